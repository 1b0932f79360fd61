/*
 * Wraps lambda bindings in nodes that a binding collection can store and control. The non-generic
 * node holds an already live binding, reports itself as Actived, and disposes that binding with
 * itself. The generic node keeps a descriptor and builds or drops its live binding as Mode
 * changes: Actived builds a new binding, while Deactivated and Manual dispose it.
 * ForceTargetUpdate reads the source and writes the target directly by reflection, without a live
 * binding, so in Manual mode the target changes only when that method is called.
 */
using System;
using System.Reflection;

using FentaVan.Extensions;
using FentaVan.Extensions.Reflection;

using Hardcodet.Util.Dependencies;

namespace FentaVan.Bindings.Nodes
{
    internal class LambdaBindingNode : IBindingNode
    {
        /// <summary>
        /// The node owns this binding and disposes it when the node is disposed.
        /// </summary>
        private readonly LambdaBinding m_binding;
        private bool disposedValue;

        public LambdaBindingNode(LambdaBinding binding)
        {
            m_binding = GuardExtensions.ThrowIfNull(() => binding);
        }

        #region Methods (IBindingNode)
        public BindingMode Mode { get { return BindingMode.Actived; } }
        #endregion

        #region Methods (IDisposable)
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    m_binding.Dispose();
                }

                disposedValue = true;
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// This node offers no manual update, and every call throws NotSupportedException.
        /// </summary>
        public void ForceTargetUpdate()
        {
            throw new NotSupportedException();
        }
        #endregion
    }

    public class LambdaBindingNode<SourceType, TargetType> : IAdvancedBindingNode
    {
        private readonly LambdaBindingDescriptor<SourceType, TargetType> m_bindingDescriptor;

        private BindingMode m_mode;
        private FentaVan.Bindings.Settings.NodeSettings m_settings = new FentaVan.Bindings.Settings.NodeSettings();

        private LambdaBinding<SourceType, TargetType> m_binding;
        private bool disposedValue;

        /// <summary>
        /// Starts Actived with the given live binding, and builds the descriptor from it so the
        /// binding can be rebuilt after a deactivation.
        /// </summary>
        public LambdaBindingNode(LambdaBinding<SourceType, TargetType> binding)
        {
            m_binding = GuardExtensions.ThrowIfNull(() => binding);

            m_bindingDescriptor = new LambdaBindingDescriptor<SourceType, TargetType>(binding);
            m_mode = BindingMode.Actived;
        }

        /// <summary>
        /// Starts Deactivated with no live binding; the binding is built only when Mode is later
        /// set to Actived.
        /// </summary>
        public LambdaBindingNode(LambdaBindingDescriptor<SourceType, TargetType> descriptor)
        {
            m_bindingDescriptor = GuardExtensions.ThrowIfNull(() => descriptor);
            m_mode = BindingMode.Deactivated;
        }

        #region Properties (IAdvancedBindingNode)
        public BindingMode Mode
        {
            get { return m_mode; }
            set
            {
                // Setting the current mode again does nothing, so setting Actived twice never
                // builds a second binding. A value outside the three enum members falls through
                // the switch and leaves the mode unchanged.
                if (!Equals(m_mode, value))
                {
                    switch (value)
                    {
                        case BindingMode.Actived:
                            activate();
                            break;
                        case BindingMode.Deactivated:
                            deactivate();
                            break;
                        case BindingMode.Manual:
                            manulate();
                            break;
                    }
                }
            }
        }
        
        /// <summary>
        /// Null is rejected by the guard, and a settings object is read on each ForceTargetUpdate,
        /// so changes take effect on the next call.
        /// </summary>
        public FentaVan.Bindings.Settings.NodeSettings Settings
        {
            get => m_settings;
            set
            {
                GuardExtensions.ThrowIfNull(() => value);

                if (!Equals(m_settings, value))
                {
                    m_settings = value;
                }
            }
        }
        #endregion

        #region Methods (IDisposable)
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    // Disposing drops the live binding and leaves the node Deactivated, so a
                    // ForceTargetUpdate after disposal throws.
                    deactivate();
                }

                disposedValue = true;
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        public void ForceTargetUpdate()
        {
            // Manual updates work in Actived and Manual modes and are refused only in Deactivated.
            if (Mode == BindingMode.Deactivated)
            {
                throw new InvalidOperationException();
            }

            // The source is compiled and read on every call where its chain is whole; a broken
            // source chain gives DefaultValue, as a live binding does.
            var sourceDependency = DependencyBuilder.CreateDependency(m_bindingDescriptor.Source);
            var sourceValue = sourceDependency.IsChainBroken ? default(SourceType) : m_bindingDescriptor.Source.Compile().Invoke();

            TargetType targetValue;
            var targetDependency = DependencyBuilder.CreateDependency(m_bindingDescriptor.Target);
            // If the target path cannot be resolved, the write is skipped: here by Settings, else
            // below, as no object owns the target member.
            if (targetDependency.IsChainBroken)
            {
                // NodeSettings defaults this flag to true, so by default a broken target chain
                // ends the update without writing.
                if (this.Settings.SkipUpdateOnChainBroken) { return; }

                targetValue = m_bindingDescriptor.DefaultValue;
            }
            else if (sourceDependency.IsChainBroken)
            {
                targetValue = m_bindingDescriptor.DefaultValue;
            }
            else if (m_bindingDescriptor.ForwardConverter != null)
            {
                targetValue = m_bindingDescriptor.ForwardConverter(sourceValue);
            }
            else
            {
                // With no converter the value is boxed and unboxed, which works only when the
                // runtime types match. For example, int to object succeeds, but int to long throws
                // InvalidCastException.
                targetValue = (TargetType)(Object)sourceValue;
            }

            var nodeValue = targetDependency.LeafNode.ParentNode.NodeValue;
            if (nodeValue == null) { return; }
            // The member at the end of the target path is set on its owning object, and both
            // public and non-public instance members can be written.
            ReflectionExtensions.SetValue(targetDependency.LeafNode.ParentMember, nodeValue, targetValue, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
        }
        #endregion

        #region Methods
        private void activate()
        {
            // m_binding is always null here, because Actived is reached only from Deactivated or
            // Manual and both leave no live binding.
            m_binding = m_bindingDescriptor.CreateBinding();

            m_mode = BindingMode.Actived;
        }

        private void deactivate()
        {
            m_binding?.Dispose();
            m_binding = null;

            m_mode = BindingMode.Deactivated;
        }

        private void manulate()
        {
            // The live binding is disposed first so that source changes no longer reach the
            // target, which leaves ForceTargetUpdate as the only path for updates.
            deactivate();

            m_mode = BindingMode.Manual;
        }
        #endregion
    }
}
