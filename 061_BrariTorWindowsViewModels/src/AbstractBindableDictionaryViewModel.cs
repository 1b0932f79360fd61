/*
 * Base for view models that keep their lambda bindings in a dictionary by string key, so
 * subclasses can look up or replace a single binding.
 */
using FentaVan.Windows.ViewModels;
using Hardcodet.Util.Dependencies;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace BrariTor.Windows.ViewModels {
    public abstract class AbstractBindableDictionaryViewModel : AbstractControlViewModel {

        protected readonly Dictionary<string, LambdaBinding> m_bindings;
        
        public AbstractBindableDictionaryViewModel() {
            m_bindings = new Dictionary<string, LambdaBinding>();
        }
    }
}
