/*
 * Plain data holder for ISlabGeometryModel: five auto-properties of type double and a constructor
 * that sets nothing, so every value stays 0.0 until a caller assigns it.
 */
using Pririra.Calculation.Contracts;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Model für die geometrischen Abmessungen der Decke.
    /// </summary>
    internal class SlabGeometryModel : ISlabGeometryModel
    {
        #region Constructor

        #region SlabGeometryModel()
        /// <summary>
        /// Konstruktor.
        /// </summary>
        public SlabGeometryModel()
        {
        }
        #endregion

        #endregion

        #region Interface ISlabGeometryModel

        #region Properties

        public double h { get; set; }

        public double d { get; set; }

        public double d_crit { get; set; }

        public double co { get; set; }

        public double cu { get; set; }
        #endregion

        #endregion
    }
}
