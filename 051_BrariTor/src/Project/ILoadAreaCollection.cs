using System;

namespace BrariTor.Project
{
    /// <summary>
    /// The load areas of a position.
    /// </summary>
    public interface ILoadAreaCollection : IElementCollection<ILoadArea>, ICloneable
    {
    }
}
