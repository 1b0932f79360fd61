/*
 * A concrete lattice girder whose reinforcement points come in pairs, placed at Direction.Normal
 * scaled by +15 and -15 from the girder axis. The pairs start at the base point and repeat along
 * the direction. Without diagonals, every pair carries the shear area at a spacing of 200. With
 * diagonals, the spacing is 100 and pairs alternate between the diagonal and the shear area,
 * starting with a diagonal pair at the first step. Both areas depend on Height through
 * ValueFactoty's angle tables.
 */
using System;
using System.Collections.Generic;
using Pririra.Contracts;
using Pririra.Contracts.Factories;
using SellaVia.Math;
using SellaVia.Data;
using ProFi.Contracts;

namespace Pririra.Calculation.Contracts
{
    [Serializable()]
    public class LatticeGirderFDBII : LatticeGirderBase
    {
        /// <summary>
        /// This overload fixes UpperLoopOfDiagonals at 50, the same default that CreateFromXML
        /// uses.
        /// </summary>
        public LatticeGirderFDBII(Vector2D basePoint, Vector2D direction, double length, double height, bool isIncludingDiagonals = false)
            : base(basePoint, direction, length, height, 50, isIncludingDiagonals)
        {
            LatticeGirderType = ELatticeGirderType.FDB;
        }

        public LatticeGirderFDBII(Vector2D basePoint, Vector2D direction, double length, double height, double upperLoopOfDiagonals, bool isIncludingDiagonals)
            : base(basePoint, direction, length, height, upperLoopOfDiagonals, isIncludingDiagonals)
        {
            LatticeGirderType = ELatticeGirderType.FDB;
        }

        #region ILatticeGirder Members

        protected override List<AsValue> CreateAsValues()
        {
            return CreateAsValues(IsIncludingDiagonals);
        }

        protected override List<AsValue> CreateAsValues(bool isIncludingDiagonals)
        {
            // Returns null, not an empty list, while the base point or direction is missing or
            // Length or Height is below 0.01. The base constructor reaches this case when given a
            // zero length or height.
            if (BasePoint == null || Direction == null || Length < 0.01 || Height < 0.01) return null;
            double length = 0;
            bool even = false;
            double alpha_1 = ValueFactoty.Alpha1(Height);
            double alpha_2 = ValueFactoty.Alpha2(Height);
            // Both areas are π·9²/4 times the sine of a height-dependent angle. For heights
            // missing from ValueFactoty's tables the angle is 0, so the area is 0 too.
            double asDiagonal = Math.PI * 9 * 9 / 4 * Math.Sin(alpha_1);
            double asShear = Math.PI * 9 * 9 / 4 * Math.Sin(alpha_2);
            List<AsValue> values = new List<AsValue>();
            // The isIncludingDiagonals parameter, not the property, decides the spacing. This lets
            // CreateAsValues(true) build the diagonal variant for any girder.
            double laenge = isIncludingDiagonals ? 100 : 200;
            Vector2D L = new Vector2D(Direction);
            L.Normalize();
            L *= laenge;
            Vector2D N = Direction.Normal;
            N *= 15;
            Vector2D NN = Direction.Normal;
            NN *= -15;
            N += BasePoint;
            NN += BasePoint;
            values.Add(new AsValue(N, asShear));
            values.Add(new AsValue(NN, asShear));
            // Steps stop once no more than 10 would remain beyond the next step. Length 600
            // without diagonals places pairs at 0, 200 and 400, six values in all. With diagonals,
            // the pairs sit at 0 through 500 in steps of 100, alternating shear, diagonal, shear
            // and so on.
            while (Length - length - laenge > 10)
            {
                if (isIncludingDiagonals)
                    even = !even;
                length += laenge;
                N += L;
                NN += L;
                if (even)
                {
                    values.Add(new AsValue(N, asDiagonal));
                    values.Add(new AsValue(NN, asDiagonal));
                }
                else
                {
                    values.Add(new AsValue(N, asShear));
                    values.Add(new AsValue(NN, asShear));
                }
            }
            return values;
        }

        #endregion

        public override string ToString()
        {
            return 
            string.Format("BasePoint= {0}; Direction= {1}; Length= {2}, Height= {3}; IsIncludingDiagonals= {4}", BasePoint, Direction, Length, Height, IsIncludingDiagonals);
        }
    }
}
