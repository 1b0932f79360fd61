/*
 * Defines the three binding modes and a node contract for forcing a target update and reading the
 * mode.
 */
using System;

namespace FentaVan.Bindings
{
    public enum BindingMode
    {
        Actived,
        Deactivated,
        Manual
    }

    public interface IBindingNode : IDisposable
    {
        void ForceTargetUpdate();

        BindingMode Mode { get; }
    }
}
