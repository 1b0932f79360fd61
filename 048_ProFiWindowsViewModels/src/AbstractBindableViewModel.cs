/*
 * Base for view models that keep LambdaBinding objects in a protected dictionary keyed by string,
 * created empty before any derived constructor adds bindings.
 */
using Hardcodet.Util.Dependencies;
using System.Collections.Generic;

namespace ProFi.Windows.ViewModels
{
    public abstract class AbstractBindableViewModel : AbstractControlViewModel
    {
        #region Fields

        protected readonly Dictionary<string, LambdaBinding> m_bindings;

        #endregion

        #region Constructors

        public AbstractBindableViewModel()
        {
            m_bindings = new Dictionary<string, LambdaBinding>();
        }

        #endregion
    }
}
