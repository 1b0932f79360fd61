using System;
using System.Collections.ObjectModel;
using SellaVia;
using SellaVia.Data;
using SellaVia.Data.Internal;

namespace BrariTor.Project
{
  /// <summary>
  ///   Represents a general element collection.
  /// </summary>
  [Serializable]
  public abstract class AbstractElementCollection<T> : ObservableCollection<T>, IElementCollection<T>
  {
    /// <summary>
    ///   Adds a new element to this collection.
    /// </summary>
    public abstract T AddNew();

    /// <summary>
    ///   Insert a new element to this collection.
    /// </summary>
    public abstract T InsertNew(int index);  
  }
}
