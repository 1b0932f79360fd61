/*
 * Pairs one row's Static and Fatigue results and reports whether the row passed.
 */
namespace BrariTor.Calculation
{
    internal class CalculationCategoryRowResults : ICalculationCategoryRowResults
    {
        #region Konstruktor
        public CalculationCategoryRowResults()
        {
        }
        #endregion

        /// <inheritdoc/>
        public IRowResults Static { get; set; }

        /// <inheritdoc/>
        public IRowResults Fatigue { get; set; }

        /// <inheritdoc/>
        public bool IsSuccessful 
        {
            get
            {
                // Fatigue is optional: when it is null, Static alone decides; otherwise both must
                // pass, so Static true with Fatigue false gives false. Static must be assigned
                // before this is read, because both branches dereference it.
                if (Fatigue != null)
                {
                    return Static.IsSuccessful && Fatigue.IsSuccessful;
                }
                else
                {
                    return Static.IsSuccessful;
                }
            }
        }
    }
}
