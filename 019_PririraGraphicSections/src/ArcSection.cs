/*
 * Describes a circular arc by center, start and end points, a radius and a turning direction, and
 * derives its angles and length from these on every read. StartAngle and EndAngle come from the
 * end points taken relative to the center, TotalAngle joins them according to Rotation, and
 * ArcLength scales the circumference by TotalAngle. Radius is stored on its own and is not checked
 * against the end points.
 */
using System;
using SellaVia.Math;

namespace Pririra.Graphic.Sections
{
    public class ArcSection : IArcSection
    {
        public ArcSection()
        {
            StartVector = new Vector2D();
            EndVector = new Vector2D();
            CenterVector = new Vector2D();
            Radius = 0;
            Rotation = EMathRotation.Positive;
        }

        public Vector2D StartVector { get; set; }
        public Vector2D EndVector { get; set; }

        public Vector2D CenterVector { get; set; }

        public EMathRotation Rotation { get; set; }

        public double Radius { get; set; }

        public double StartAngle { get { return (this.StartVector - this.CenterVector).Angle; } }
        public double EndAngle { get { return (this.EndVector - this.CenterVector).Angle; } }
        public double TotalAngle
        {
            get
            {
                switch (this.Rotation)
                {
                    case EMathRotation.Positive:
                        // The sweep wraps through 360 when the end angle is below the start. For
                        // example, start 350 and end 10 give (10 + 360) - 350 = 20, and equal
                        // angles give 0.
                        return this.StartAngle <= this.EndAngle 
                            ? Math.Abs(this.EndAngle - this.StartAngle) % 360.0 
                            : Math.Abs((this.EndAngle + 360) - this.StartAngle) % 360.0;
                    case EMathRotation.Negative:
                        return this.EndAngle <= this.StartAngle
                            ? Math.Abs(this.StartAngle - this.EndAngle) % 360.0
                            : Math.Abs((this.StartAngle + 360) - this.EndAngle) % 360.0;
                    default:
                        return Math.Abs(this.EndAngle - this.StartAngle) % 360.0;
                }
            }
        }

        /// <summary>
        /// Circumference times the swept fraction of 360 degrees. For example, radius 1 and
        /// TotalAngle 90 give π/2.
        /// </summary>
        public double ArcLength { get { return Math.PI * (2.0 * this.Radius) * this.TotalAngle / 360.0; } }

        public override string ToString()
        {
            return $"ArcSection: " +
                   $"CenterVector: {this.CenterVector}; " +
                   $"StartVector: {this.StartVector}; " +
                   $"EndVector: {this.EndVector}; " +
                   $"Radius: {this.Radius}";
        }
    }
}
