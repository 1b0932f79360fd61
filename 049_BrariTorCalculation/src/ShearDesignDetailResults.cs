/*
 * Holds the figures of a shear design check: d, z, bw, fck, fcd, As, VEd, several resistance
 * values, cotTheta variants, ratio values and two lattice girder result sets. The constructor
 * creates every measurement and both lattice girder objects, and private setters keep them in
 * place. Numbers and flags are public to set and start at 0 or false.
 */
using FentaVan.Bindings;
using SellaVia.Measurement;

namespace BrariTor.Calculation
{
    internal class ShearDesignDetailResults : IShearDesignDetailResults
    {
        /// <inheritdoc/>
        public Linear d { get; private set; }

        /// <inheritdoc/>
        public Linear z { get; private set; }

        /// <inheritdoc/>
        public double k { get; set; }

        /// <inheritdoc/>
        public double c { get; set; }

        /// <inheritdoc/>
        public double cotTheta { get; set; }

        /// <inheritdoc/>
        public double cotTheta_cal { get; set; }

        /// <inheritdoc/>
        public double cotTheta_cal_without_MaxValue { get; set; }

        /// <inheritdoc/>
        public Distributedload fck { get; private set; }

        /// <inheritdoc/>
        public Distributedload fcd { get; private set; }

        /// <inheritdoc/>
        public Linear bw { get; private set; }

        /// <inheritdoc/>
        public Surface As { get; private set; }

        /// <inheritdoc/>
        public double Roh { get; set; }

        /// <inheritdoc/>
        public Lineload VEd { get; private set; }

        /// <inheritdoc/>
        public Lineload VRdc { get; private set; }

        /// <inheritdoc/>
        public Lineload VRdcWithoutVRdc_min { get; private set; }

        /// <inheritdoc/>
        public Lineload VRds { get; private set; }

        /// <inheritdoc/>
        public Lineload VRdcc { get; private set; }

        /// <inheritdoc/>
        public Lineload VRdc_min { get; private set; }

        /// <inheritdoc/>
        public bool IsShearReinforcement_necessary { get; set; }

        /// <summary>
        /// A settable flag with no doc comment; it reads false until assigned.
        /// </summary>
        public bool IsCotThetaIterative { get; set; }

        /// <inheritdoc/>
        public ILatticeGirderResults LatticeGriderServiceability { get; private set; }

        /// <inheritdoc/>
        public ILatticeGirderResults LatticeGriderAgainstShear { get; private set; }

        /// <inheritdoc/>
        public double VRds_Div_VRdsMaxDiv3 { get; set; }

        /// <summary>
        /// psi_VRds_Div_VRdsMaxDiv3 and Psi_x_VRds_Div_VRdsMaxDiv3 are two separate doubles whose
        /// names differ only in case and the x. Neither is derived from VRds_Div_VRdsMaxDiv3, and
        /// each reads 0 until set.
        /// </summary>
        public double psi_VRds_Div_VRdsMaxDiv3 { get; set; }

        public double Psi_x_VRds_Div_VRdsMaxDiv3 { get; set; }

        #region Konstruktoren

        /// <summary>
        /// Every measurement property must be created here, since each has a private setter and no
        /// other code in this class assigns it; one left out stays null.
        /// </summary>
        public ShearDesignDetailResults()
        {
            this.d = MeasurementFactory.Create<Linear>();
            this.z = MeasurementFactory.Create<Linear>();
            this.fck = MeasurementFactory.Create<Distributedload>();
            this.fcd = MeasurementFactory.Create<Distributedload>();
            this.bw = MeasurementFactory.Create<Linear>();
            this.As = MeasurementFactory.Create<Surface>();
            this.VEd = MeasurementFactory.Create<Lineload>();
            this.VRdc = MeasurementFactory.Create<Lineload>();
            this.VRdcWithoutVRdc_min = MeasurementFactory.Create<Lineload>();
            this.VRdc_min = MeasurementFactory.Create<Lineload>();
            this.VRdcc = MeasurementFactory.Create<Lineload>();
            this.VRds = MeasurementFactory.Create<Lineload>();
            this.LatticeGriderAgainstShear = new LatticeGirderResults();
            // The two lattice girder results are separate instances, so values written to one do
            // not show in the other.
            this.LatticeGriderServiceability = new LatticeGirderResults();
        }
        #endregion

        /// <summary>
        /// PSI_MT2_L and PSI_ZT2_L sit outside the documented members, the constructor does not
        /// touch them, and both read 0 until assigned.
        /// </summary>
        public double PSI_MT2_L { get; set; }
        public double PSI_ZT2_L { get; set; }
    }
}
