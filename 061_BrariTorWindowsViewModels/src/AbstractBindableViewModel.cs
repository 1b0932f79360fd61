/*
 * Base for view models that keep their bindings in a BindingCollection, which starts empty for
 * subclasses to fill.
 */
using FentaVan.Bindings.Storage;
using FentaVan.Bindings;
using FentaVan.Windows.ViewModels;

namespace BrariTor.Windows.ViewModels {
    public abstract class AbstractBindableViewModel : AbstractControlViewModel {

        protected readonly BindingCollection m_bindings;

        public AbstractBindableViewModel() {
            m_bindings = new BindingCollection();
        }
    }
}
