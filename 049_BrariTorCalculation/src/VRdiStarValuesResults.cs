/*
 * Holds the figures behind one VRdi star result: Alpha1, Alpha2, Roh, fyd, mue, VRdiStar and VRdi.
 * The constructor creates the five measurements, while Roh and mue are plain doubles that read 0
 * until set.
 */
using SellaVia.Measurement;

namespace BrariTor.Calculation
{
    internal class VRdiStarValuesResults : IVRdiStarValuesResults
    {
        /// <summary>
        /// Each measurement has a private setter, so it is created only here; a measurement added
        /// later must also be created here, or it stays null.
        /// </summary>
        public VRdiStarValuesResults()
        {
            this.Alpha1 = MeasurementFactory.Create<Degree>();
            this.Alpha2 = MeasurementFactory.Create<Degree>();
            this.fyd = MeasurementFactory.Create<Distributedload>();
            this.VRdiStar = MeasurementFactory.Create<Distributedload>();
            this.VRdi = MeasurementFactory.Create<Distributedload>();
        }

        /// <inheritdoc/>
        public Degree Alpha1 { get; private set; }

        /// <inheritdoc/>
        public Degree Alpha2 { get; private set; }

        public double Roh { get; set; }

        /// <inheritdoc/>
        public Distributedload fyd { get; private set; }

        public double mue { get; set; }

        /// <inheritdoc/>
        public Distributedload VRdiStar { get; private set; }

        /// <inheritdoc/>
        public Distributedload VRdi { get; private set; }
    }
}
