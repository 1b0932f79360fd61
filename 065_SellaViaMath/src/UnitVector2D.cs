using System;

namespace SellaVia.Math
{
    /// <summary>A Vector2D scaled to length 1 when it is made.</summary>
    [Serializable]
    public class UnitVector2D : Vector2D
    {
        public UnitVector2D(Vector2D v) : base(v)
        {
            Normalize();
        }

        public new UnitVector2D Normal { get { return new UnitVector2D(base.Normal); } }
    }
}
