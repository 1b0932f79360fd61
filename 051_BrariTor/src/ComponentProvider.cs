/*
 * Binds its Model to the model of an IViewController through a lambda binding node; the as-cast
 * converter turns a model that is not a StructureComponent into null. The node is kept in a
 * readonly field so the provider holds the binding for its lifetime. With initSync true the
 * constructor forces a target update at once, otherwise no update is forced here.
 */
using FentaVan.Bindings;
using FentaVan.Bindings.Nodes;
using SellaVia.Common;
using SellaVia.Data;
using BrariTor.Services;

namespace BrariTor
{
    public class ComponentProvider : AbstractModelProvider<StructureComponent>
    {
        #region Fields (private)

        private readonly LambdaBindingNode<IModel, StructureComponent> m_modelBinding;

        #endregion Fields

        #region Constructors (public)

        public ComponentProvider(Services.IViewController viewController, bool initSync = true)
        {
            // Rejects a null controller before the lambdas capture it.
            viewController.ThrowIfNull("viewController");

            var binding = new LambdaBindingDescriptor<IModel, StructureComponent>(
                () => viewController.Model,
                () => Model, false, null,
                model => model as StructureComponent);

            m_modelBinding = new LambdaBindingNode<IModel, StructureComponent>(binding)
            {
                Mode = BindingMode.Actived
            };
            if (initSync)
            {
                m_modelBinding.ForceTargetUpdate();
            }
        }

        #endregion Constructors
    }
}
