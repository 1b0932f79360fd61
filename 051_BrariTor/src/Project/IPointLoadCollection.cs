using System;

namespace BrariTor.Project
{
    /// <summary>
    /// The point loads of a load area.
    /// </summary>
    public interface IPointLoadCollection : IElementCollection<IPointLoad>, ICloneable
    {
    }
}
