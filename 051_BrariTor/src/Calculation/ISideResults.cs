using System.Collections.Generic;
using System.ComponentModel;

namespace BrariTor.Calculation
{
    /// <summary>
    /// Ergebnisauflistung einer Blattseite
    /// </summary>
    /// <remarks>Blattseite entspricht oberste Lage (Aufbetonplatte, Obergurt des
    /// Fachwerkträgers) oder unterste Lage (Halbfertigteil, Untergurt des
    /// Fachwerkträgers)</remarks>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface ISideResults
    {
        #region Properties

        /// <summary>
        /// True only if every row on this side passed.
        /// </summary>
        bool IsSuccessful { get; }
        /// <summary>
        /// One entry per calculation category row, for either the top layer or the bottom layer.
        /// </summary>
        List<ICalculationCategoryRowResults> Rows { get; }

        #endregion
    }
}
