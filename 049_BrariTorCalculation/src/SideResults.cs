/*
 * Collects the row results of one side and reports the side as passed when no row has failed.
 */
using System.Collections.Generic;
using System.Linq;

namespace BrariTor.Calculation
{
    internal class SideResults : ISideResults
    {
        #region Konstruktor

        public SideResults()
        {
            // Starts as an empty list, which counts as passed: with no rows the check returns
            // true. With rows that pass and fail, the Where finds the failing row and the check
            // returns false.
            this.Rows = new List<ICalculationCategoryRowResults>();
        }

        #endregion

        /// <inheritdoc/>
        public List<ICalculationCategoryRowResults> Rows { get; private set; }

        /// <inheritdoc/>
        public bool IsSuccessful => Rows.Count == 0 ? true : !Rows.Where(n => !n.IsSuccessful).Any();
    }
}
