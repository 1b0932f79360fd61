using SellaVia.Math;

namespace Pririra.Calculation.Contracts
{
    /// <summary>
    /// The position is given by xs and ys and the size by dx and dy.
    /// </summary>
    public interface IOpeningModel
    {
        /// <summary>
        /// Gets or sets the x-position.
        /// </summary>
        /// <value>The x position.</value>
        double xs { get; set; }

        /// <summary>
        /// Gets or sets the y position.
        /// </summary>
        /// <value>The y position.</value>
        double ys { get; set; }

        /// <summary>
        /// Gets or sets the opening size in X direction.
        /// </summary>
        /// <value>The x value.</value>
        double dx { get; set; }

        /// <summary>
        /// Gets or sets the opening size in Y direction.
        /// </summary>
        /// <value>The y value.</value>
        double dy { get; set; }

        /// <summary>
        /// The two tangent directions that bound the opening, as seen from the column.
        /// </summary>
        Vector2D Tangent1 { get; set; }
        Vector2D Tangent2 { get; set; }
    }
}
