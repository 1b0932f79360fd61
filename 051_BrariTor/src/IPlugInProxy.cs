using System.Drawing;
using SellaVia.Common;

namespace BrariTor
{
    /// <summary>
    /// Summary description for IPlugInProxy.
    /// </summary>
    public interface IPlugInProxy
    {
        #region Properties (public)

        // Public Properties (4) 

        /// <summary>
        /// Get unique Id.
        /// </summary>
        string Id { get; }

        /// <summary>
        /// Get Image.
        /// </summary>
        Image Image { get; }

        /// <summary>
        /// Get the Name.
        /// </summary>
        string Name { get; }

        /// <summary>
        /// Get IPlugIn.
        /// </summary>
        IPlugIn PlugIn { get; }

        #endregion Properties
    }
}
