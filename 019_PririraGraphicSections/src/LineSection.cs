/*
 * Straight section between two points. Its direction and length are recomputed from the points on
 * each read. IsLengthNegative is a stored flag that neither computation reads.
 */
using SellaVia.Math;

namespace Pririra.Graphic.Sections
{
    public class LineSection : ILineSection
    {
        public LineSection()
        {
            this.StartVector = new Vector2D();
            this.EndVector = new Vector2D(1, 0);
            this.IsLengthNegative = false;
        }

        public Vector2D StartVector { get; set; }
        public Vector2D EndVector { get; set; }

        public Vector2D DirectionVector
        {
            get
            {
                // The difference runs from StartVector towards EndVector, so swapping the points
                // reverses the direction.
                Vector2D result = this.EndVector - this.StartVector;
                result.Normalize();
                return result;
            }
        }

        /// <summary>
        /// This is the plain distance between the points, and IsLengthNegative has no effect on it.
        /// </summary>
        public double Length { get { return (this.EndVector - this.StartVector).Length; } }
        public bool IsLengthNegative { get; set; }

        public override string ToString()
        {
            return $"LineSection: StartVector: {this.StartVector}; EndVector: {this.EndVector}";
        }
    }
}
