/*
 * A plain girder record: type, start point, normalized direction, length and a computed end point,
 * with height and dsD still settable. Translate shifts both ends by the same vector and leaves
 * direction and length unchanged.
 */
using System;
using Pririra.Contracts;
using SellaVia.Math;
using Pririra.Contracts.Factories;
using ProFi.Contracts;
using SellaVia.Data;

namespace Pririra.Calculation.Contracts
{
    [Serializable()]
    public class SimpleLatticeGirder : ISimpleLatticeGirder
    {
        public SimpleLatticeGirder(Vector2D basePoint, Vector2D direction, double length, ELatticeGirderType latticeGirderType, double height, double ds_D)
        {
            LatticeGirderType = latticeGirderType;
            BasePoint = basePoint;
            Direction = direction;
            Length = length;
            Height = height;
            dsD = ds_D;
            // Normalize changes the caller's vector in place, and that same vector is the
            // Direction property. Example: direction (3, 4) and length 500 from (0, 0) give (0.6,
            // 0.8) and an end point of (300, 400).
            direction.Normalize();
            EndPoint = this.BasePoint + direction * length;
        }

        public ELatticeGirderType LatticeGirderType
        {
            get;
            private set;
        }

        public Vector2D BasePoint { get; private set; }
        public Vector2D EndPoint { get; private set; }
        public Vector2D Direction { get; private set; }
        public double Length { get; private set; }
        public double Height { get; set; }
        public double dsD { get; set;}

        public void Translate(Vector2D v)
        {
            BasePoint += v;
            EndPoint += v;
        }
    }
}
