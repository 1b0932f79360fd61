/*
 * Pairs a static and a fatigue row result with an overall success flag, expandable in a property
 * grid.
 */
namespace BrariTor.Calculation
{
    using System.ComponentModel;

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface ICalculationCategoryRowResults
    {
        #region Properties (public)

        // Public Properties (3) 
        bool IsSuccessful { get; }

        IRowResults Static { get; }

        IRowResults Fatigue { get; }

        #endregion Properties
    }
}
