using System;
using System.Collections.Generic;

namespace SellaVia.Math
{
    /// <summary>A mutable point with double coordinates.</summary>
    [Serializable]
    public class PointD
    {
        public PointD() { }

        public PointD(double x, double y)
        {
            X = x;
            Y = y;
        }

        public double X { get; set; }
        public double Y { get; set; }
    }

    [Serializable]
    public class PointDList : List<PointD> { }
}
