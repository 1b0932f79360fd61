/*
 * Collection contract merging generic and non-generic list access with change notification, plus
 * two factory methods for new elements.
 */
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;

namespace BrariTor.Project
{
    /// <summary>
    /// Schnittstellenbeschreibung für Collection
    /// </summary>
    public interface IElementCollection<T> : ICollection<T>, IList, INotifyCollectionChanged
    {
        /// <summary>
        /// Clear and Count are redeclared with new because ICollection&lt;T&gt; and IList both
        /// declare them; this resolves the ambiguity for callers.
        /// </summary>
        new void Clear();
        new int Count { get; }
        T AddNew();
        T InsertNew(int index);
    }
}
