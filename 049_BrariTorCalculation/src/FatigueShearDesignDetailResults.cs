/*
 * Holds the figures of a shear design check: strengths, bw and z, the resistances VRdc, VRdcc,
 * VRds and VRdiMax, and the loads VEd, DeltaVEd, VEd_max, VEd_min and VEdi. It also carries two
 * lattice girder result sets. Get-only initializers create every measurement and both lattice
 * girder objects, so none of them can be reassigned. The flags, cotTheta values, cycle count and
 * factors are settable and start at false or 0.
 */
using FentaVan.Bindings;
using SellaVia.Measurement;

namespace BrariTor.Calculation
{
    internal sealed class FatigueShearDesignDetailResults : IFatigueShearDesignDetailResults
    {
        /// <inheritdoc/>
        public Distributedload fck { get; } = MeasurementFactory.Create<Distributedload>();

        /// <inheritdoc/>
        public Distributedload fcd { get; } = MeasurementFactory.Create<Distributedload>();

        /// <inheritdoc/>
        public Linear bw { get; } = MeasurementFactory.Create<Linear>();

        /// <inheritdoc/>
        public Linear z { get; } = MeasurementFactory.Create<Linear>();

        /// <inheritdoc/>
        public Lineload VRdc { get; } = MeasurementFactory.Create<Lineload>();

        /// <inheritdoc/>
        public Lineload VRdcc { get; } = MeasurementFactory.Create<Lineload>();

        /// <inheritdoc/>
        public Lineload VEd { get; } = MeasurementFactory.Create<Lineload>();

        /// <inheritdoc/>
        public Lineload DeltaVEd { get; } = MeasurementFactory.Create<Lineload>();

        /// <inheritdoc/>
        public Lineload VEd_max { get; } = MeasurementFactory.Create<Lineload>();

        /// <inheritdoc/>
        public Lineload VEd_min { get; } = MeasurementFactory.Create<Lineload>();

        /// <inheritdoc/>
        public Lineload VRds { get; } = MeasurementFactory.Create<Lineload>();

        /// <inheritdoc/>
        public Distributedload VRdiMax { get; } = MeasurementFactory.Create<Distributedload>();

        /// <inheritdoc/>
        public Distributedload VEdi { get; } = MeasurementFactory.Create<Distributedload>();

        /// <inheritdoc/>
        public ILatticeGirderResults LatticeGriderServiceability { get; } = new LatticeGirderResults();

        /// <inheritdoc/>
        public ILatticeGirderResults LatticeGriderAgainstShear { get; } = new LatticeGirderResults();

        #region Konstruktor

        /// <summary>
        /// Empty, because the initializers above already create every measurement.
        /// </summary>
        public FatigueShearDesignDetailResults()
        {

        }
        #endregion
        /// <inheritdoc/>
        public bool IsShearReinforcement_necessary { get; set; }

        /// <inheritdoc/>
        public double cotTheta { get; set; }

        /// <inheritdoc/>
        public double cotTheta_cal { get; set; }

        /// <summary>
        /// A settable flag with no doc comment; it reads false until assigned.
        /// </summary>
        public bool IsCotThetaIterative { get; set; }

        /// <inheritdoc/>
        public int NumberOfLoadCycles { get; set; }

        /// <summary>
        /// GammaC and Gamma_fat carry no doc comment; both read 0 until set.
        /// </summary>
        public double GammaC { get; set; }

        /// <inheritdoc/>
        public double GammaS_fat { get; set; }

        public double Gamma_fat { get; set; }

    }
}
