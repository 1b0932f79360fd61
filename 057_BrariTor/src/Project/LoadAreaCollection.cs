/*
 * Holds the load areas as a typed list of LoadArea that can also be used through the ILoadArea
 * interface, so interface-typed callers can add, find, remove and enumerate items. Items typed as
 * ILoadArea are narrowed to LoadArea before they reach the base collection, and new items get a
 * one-based Position label from the current count.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace BrariTor.Project
{
  [Serializable,  XmlRoot("LoadAreas")]
  public class LoadAreaCollection : AbstractElementCollection<LoadArea>, ILoadAreaCollection
  {
    #region ctor

    public LoadAreaCollection()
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

    public new IEnumerator<ILoadArea> GetEnumerator()
    {
      return base.GetEnumerator();
    }

    #endregion
    #region ICollection-implementation

    public void Add(ILoadArea item)
    {
      item.ThrowIfNull("item");
      // Only LoadArea or a subclass can be stored; any other ILoadArea implementation raises
      // NotSupportedException instead of being accepted.
      if (typeof(LoadArea).IsAssignableFrom(item.GetType()))
      {
        base.Add((LoadArea)item);
      }
      else
      {
        throw new NotSupportedException();
      }
    }

    public bool Contains(ILoadArea item)
    {
      // Unlike Add, a null or foreign item yields false instead of throwing; Remove follows the
      // same rule.
      return item != null && typeof(LoadArea).IsAssignableFrom(item.GetType()) && base.Contains((LoadArea)item);
    }

    public void CopyTo(ILoadArea[] array, int arrayIndex)
    {
      throw new NotSupportedException();
    }

    public bool IsReadOnly
    {
      get
      {
        return false;
      }
    }

    public bool Remove(ILoadArea item)
    {
      return item != null && typeof(LoadArea).IsAssignableFrom(item.GetType()) && base.Remove((LoadArea)item);
    }

    #endregion
    #region IElementCollection-implementation

    ILoadArea IElementCollection<ILoadArea>.AddNew()
    {
      return this.AddNew();
    }

    ILoadArea IElementCollection<ILoadArea>.InsertNew(int index)
    {
      return this.InsertNew(index);
    }

    public override LoadArea AddNew()
    {
      // Position is the count plus one, as text: with three items the new one gets "4".
      LoadArea item = new LoadArea() { Position = (this.Count + 1).ToString() };
      base.Add(item);
      return item;
    }

    public override LoadArea InsertNew(int index)
    {
      // Uses the same count-based label as AddNew, so the label comes from the count before
      // insertion, whatever the index.
      LoadArea item = new LoadArea() { Position = (this.Count + 1).ToString() };
      this.InsertItem(index, item);

      return item;
    }
    #endregion

    #region C# Cloning

    public LoadAreaCollection Clone()
    {
      var result = new LoadAreaCollection();
      foreach (LoadArea loadArea in this)
      {
        result.Add(loadArea.Clone());
      }

      return result;
    }

    #endregion
  }
}
