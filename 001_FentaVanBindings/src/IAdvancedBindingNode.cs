/*
 * Lets a binding node's mode be set as well as read.
 */
using System;

namespace FentaVan.Bindings
{
    public interface IAdvancedBindingNode : IBindingNode, IDisposable
    {
        new BindingMode Mode { get; set; }
    }
}
