using System;
using System.Collections.Generic;

namespace FentaVan.Extensions
{
    /// <summary>
    /// An equality comparer made of two functions. Without a hash function every value has the
    /// same hash, so the equality function alone decides.
    /// </summary>
    public class DelegateEqualityComparer<T> : IEqualityComparer<T>
    {
        private readonly Func<T, T, bool> equals;
        private readonly Func<T, int> hash;

        public DelegateEqualityComparer(Func<T, T, bool> equals, Func<T, int> hash)
        {
            this.equals = equals.ThrowIfNull("equals");
            this.hash = hash;
        }

        public bool Equals(T x, T y) => equals(x, y);

        public int GetHashCode(T obj) => hash == null ? 0 : hash(obj);
    }
}
