/*
 * Stores point loads as a typed list of PointLoad that can also be used through IPointLoad,
 * narrowing interface-typed items to PointLoad before they reach the base collection. New items
 * start with empty measurement values, and Clone copies each load into a fresh collection.
 */
using System;
using System.Collections.Generic;

namespace BrariTor.Project
{
  [Serializable]
  public class PointLoadCollection : AbstractElementCollection<PointLoad>, IPointLoadCollection
  {
    #region ctor

    public PointLoadCollection()
      : base()
    {

    }

    #endregion

    #region ICloneable implementation
    System.Object System.ICloneable.Clone()
    {
      return this.Clone();
    }
    #endregion
    #region IEnumerable-implementation

    public new IEnumerator<IPointLoad> GetEnumerator()
    {
      return base.GetEnumerator();
    }

    #endregion
    #region ICollection-implementation

    public void Add(IPointLoad item)
    {
      item.ThrowIfNull("item");
      // Any IPointLoad that is not a PointLoad raises NotSupportedException; this is what lets
      // Clone cast every enumerated item back without a check.
      if (typeof(PointLoad).IsAssignableFrom(item.GetType()))
      {
        base.Add((PointLoad)item);
      }
      else
      {
        throw new NotSupportedException();
      }
    }

    public bool Contains(IPointLoad item)
    {
      // A null or foreign item returns false here rather than throwing, as Remove does.
      return item != null && typeof(PointLoad).IsAssignableFrom(item.GetType()) && base.Contains((PointLoad)item);
    }

    public void CopyTo(IPointLoad[] array, int arrayIndex)
    {
      // Every call throws, so the items cannot be copied out through this method.
      throw new NotSupportedException();
    }

    public bool IsReadOnly
    {
      get
      {
        return false;
      }
    }

    public bool Remove(IPointLoad item)
    {
      return item != null && typeof(PointLoad).IsAssignableFrom(item.GetType()) && base.Remove((PointLoad)item);
    }

    #endregion
    #region IElementCollection-implementation

    IPointLoad IElementCollection<IPointLoad>.AddNew()
    {
      return this.AddNew();
    }

    IPointLoad IElementCollection<IPointLoad>.InsertNew(int index)
    {
      return this.InsertNew(index);
    }

    public override PointLoad AddNew()
    {
      PointLoad item = new PointLoad();
      base.Add(item);
      return item;
    }

    public override PointLoad InsertNew(int index)
    {
      PointLoad item = new PointLoad();
      this.InsertItem(index, item);

      return item;
    }
    #endregion
    #region C#Cloning

    public PointLoadCollection Clone()
    {
      var result = new PointLoadCollection();
      // foreach picks the hiding GetEnumerator and yields IPointLoad, hence the cast back to
      // PointLoad.
      foreach (IPointLoad pointLoad in this)
      {
        result.Add(((PointLoad)pointLoad).Clone());
      }

      return result;
    }

    #endregion
  }
}
