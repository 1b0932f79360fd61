/*
 * Binds its Model to the model of an IViewController through a lambda binding node, keeping only
 * models that implement IPosition; the as-cast turns any other model into null. Holding the node
 * in a readonly field keeps the binding referenced by the provider. With initSync true the
 * constructor forces one target update at once.
 */
using FentaVan.Bindings;
using FentaVan.Bindings.Nodes;
using SellaVia.Common;
using BrariTor.Project;
using BrariTor.Services;

namespace BrariTor
{
    public class PositionProvider : AbstractModelProvider<IPosition>
    {
        #region Fields (private)

        private readonly LambdaBindingNode<IModel, IPosition> m_modelBinding;

        #endregion Fields

        #region Constructors (public)

        public PositionProvider(Services.IViewController viewController, bool initSync = true)
        {
            viewController.ThrowIfNull("viewController");

            var binding = new LambdaBindingDescriptor<IModel, IPosition>(
                () => viewController.Model,
                () => Model, false, null,
                model => model as IPosition);
            m_modelBinding = new LambdaBindingNode<IModel, IPosition>(binding)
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
