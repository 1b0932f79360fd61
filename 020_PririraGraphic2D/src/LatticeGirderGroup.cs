/*
 * Groups lattice girders that lie on one straight line with the same direction into ordered runs,
 * and measures each run. FromArrangement keys each girder by its direction and by the cross
 * product of its base point with that direction, collects girders with equal keys, and sorts each
 * group along the direction. The group's properties read its first and last members, so a group
 * must not be empty.
 */
using System.Collections.Generic;
using System.Linq;
using System.Diagnostics;
using Pririra.Contracts;
using FentaVan.Extensions;
using SellaVia.Math;

namespace Pririra.Graphic2D
{
    [DebuggerDisplay("Start = {StartPoint}, Direction = {Direction}, Length = {Length}, SumLength = {SumLength}")]
    public class LatticeGirderGroup: List<ILatticeGirder>
    {
        public LatticeGirderGroup(IEnumerable<ILatticeGirder> elements): base(elements)
        {

        }

        public Vector2D StartPoint
        {
            get
            {
                return this.First().BasePoint;
            }
        }

        public Vector2D Direction
        {
            get
            {
                return this.First().Direction;
            }
        }

        public double Length
        {
            get
            {
                var lastLG = this.Last();
                // Distance from the first base point to the last one, plus the last girder's own
                // extent; e.g. start (0,0) and last girder at (5,0) with direction (1,0) and
                // length 2 gives 5 + 2 = 7.
                return (StartPoint - lastLG.BasePoint).Length + (lastLG.Direction * lastLG.Length).Length;
            }
        }

        public double SumLength
        {
            get
            {
                // Unlike Length, this adds only girder lengths, so gaps between girders are left
                // out and overlaps count twice.
                return this.Sum(e => e.Length);
            }
        }

        [DebuggerDisplay("Direction={Direction} CrossProduct = {CrossProduct}")]
        struct DirectionalKey
        {
            public Vector2D Direction;
            public Vector2D CrossProduct;

            public static DirectionalKey Create(ILatticeGirder lg)
            {
                return new DirectionalKey
                {
                    Direction = lg.Direction,
                    CrossProduct = new Vector2D(lg.BasePoint.X * lg.Direction.Y - lg.BasePoint.Y * lg.Direction.X, 0)
                };
            }

            public static bool Equals(DirectionalKey k1, DirectionalKey k2)
            {
                return k1.Direction == k2.Direction && k1.CrossProduct == k2.CrossProduct;
            }
        }

        public static IEnumerable<LatticeGirderGroup> FromArrangement(ILatticeGirderArrangement arrangement)
        {
            var comparer = new DelegateEqualityComparer<DirectionalKey>(DirectionalKey.Equals, null);
            var lookup = arrangement.LatticeGirders.ToLookup(lg => DirectionalKey.Create(lg), comparer);
            var dictionary = lookup.ToDictionary(l => l.Key, e => e);
            // Each lookup grouping holds at least one girder, so every yielded group has a first
            // and last member.
            foreach (var key in dictionary.Keys)
            {
                // Sorting by the position of the base point along the direction orders each run from start to end.
                yield return new LatticeGirderGroup(dictionary[key].OrderBy(lg => lg.BasePoint.X * lg.Direction.X + lg.BasePoint.Y * lg.Direction.Y));
            }            
        }
    }
}
