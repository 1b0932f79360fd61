/*
 * Describes one lattice girder in a check: its type, name and direction, a list of VRds value
 * entries, an optional VRdi star result, and the measurements fyd, sG, ds_DIA, h, AlphaGeo1 and
 * AlphaGeo2. The constructor creates the list and every measurement; type, direction, name and the
 * VRdi star result are left to the caller.
 */
using SellaVia.Measurement;
using System.Collections.Generic;

namespace BrariTor.Calculation
{
    internal class LatticeGirderResults : ILatticeGirderResults
    {
        #region Konstruktoren
        /// <summary>
        /// VRdiStarValuesResults and LatticeGriderName are not set here, so they stay null until
        /// assigned.
        /// </summary>
        public LatticeGirderResults()
        {
            // Starts as an empty list rather than null, so callers can Add entries directly. The
            // private setter keeps the list object itself fixed, while its contents can still
            // change.
            this.VRdsValues = new List<IVRdsValuesResults>();
            this.fyd = MeasurementFactory.Create<Distributedload>();
            this.sG = MeasurementFactory.Create<Linear>();
            this.ds_DIA = MeasurementFactory.Create<Linear>();
            this.h = MeasurementFactory.Create<Linear>();
            this.AlphaGeo1 = MeasurementFactory.Create<Degree>();
            this.AlphaGeo2 = MeasurementFactory.Create<Degree>();
        }

        #endregion

        /// <inheritdoc/>
        public ELatticeGirderType LatticeGriderType { get; set; }

        /// <inheritdoc/>
        public string LatticeGriderName { get; set; }

        /// <inheritdoc/>
        public ELatticeGirderDirection LatticeGirderDirection { get; set; }

        /// ID:EC2_2004 :: 6.2.3(8): Gl. 6.19; D&B_343 :: 8.2.3; D&B_343 :: 8.2.4
        /// <inheritdoc/>
        public List<IVRdsValuesResults> VRdsValues { get; private set; }

        /// <inheritdoc/>
        public IVRdiStarValuesResults VRdiStarValuesResults { get; set; }

        /// ID:EC2_2004 :: 6.2.3(8): Gl. 6.12; D&B_343 :: 8.2.3; D&B_343 :: 8.2.4
        /// <inheritdoc/>
        public Distributedload fyd { get; private set; }

        /// ID:D&B_343  :: 8.3.1; D&B_1250 :: 4.4.9
        /// <inheritdoc/>
        public Linear sG { get; private set; }

        /// ID:DIN_1045-2 :: 13.3.2 : Tab. 13.1
        /// <inheritdoc/>
        public Linear ds_DIA { get; private set; }

        /// ID:D&B_1250  :: 4.4.9
        /// <inheritdoc/>
        public Linear h { get; private set; }

        /// ID:EC2_2004 :: 6.2.3(8): Gl. 6.20 bis 6.22
        /// <inheritdoc/>
        public Degree AlphaGeo1 { get; private set; }

        /// ID:EC2_2004 :: 6.2.3(8): Gl. 6.20 bis 6.22
        /// <inheritdoc/>
        public Degree AlphaGeo2 { get; private set; }
    }
}
