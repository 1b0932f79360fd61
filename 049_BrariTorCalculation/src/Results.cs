/*
 * Top-level result with a left and a right side. The constructor creates both sides, and private
 * setters keep them in place. The whole result passes only when both sides pass.
 */
namespace BrariTor.Calculation
{
    internal class Results : IResults
    {
        #region Konstruktor

        public Results()
        {
            this.Left = new SideResults();
            this.Right = new SideResults();
        }

        #endregion

        /// <inheritdoc/>
        public bool IsSuccessful => Left.IsSuccessful && Right.IsSuccessful;

        /// <inheritdoc/>
        public ISideResults Left { get; private set; }

        /// <inheritdoc/>
        public ISideResults Right { get; private set; }
    }
}
