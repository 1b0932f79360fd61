/*
 * A 2D position carrying a numeric value. As a Vector2D it is rotated and transformed like any
 * point, and Value travels with it unchanged.
 */
using System;
using SellaVia.Math;

namespace Pririra.Contracts
{
    [Serializable()]
    public class AsValue : Vector2D
    {
        public AsValue(double x, double y, double value)
            : base(x, y)
        {
            this.Value = value;
        }

        public AsValue(Vector2D vector, double value)
            : base(vector)
        {
            this.Value = value;
        }

        public double Value { get; set; }
    }
}
