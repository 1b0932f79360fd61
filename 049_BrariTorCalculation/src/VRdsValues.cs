/*
 * Plain holder of one set of VRds figures and their bar data, in which setting AlphaRAD also sets
 * UsedAlphaRAD.
 */
using SellaVia.Measurement;

namespace BrariTor.Calculation
{
    internal class VRdsValues
    {
        private double alphaRAD;

        /// <summary>
        /// The setter writes both fields, so UsedAlphaRAD follows AlphaRAD. To give UsedAlphaRAD a
        /// different value, set it after AlphaRAD: AlphaRAD = 0.8 then UsedAlphaRAD = 0.5 leaves
        /// 0.8 and 0.5, while the reverse order leaves both at 0.8.
        /// </summary>
        public double AlphaRAD
        {
            get => this.alphaRAD;
            set
            {
                this.alphaRAD = value;
                this.UsedAlphaRAD= value;
            }
        }
        public double UsedAlphaRAD { get; set; }

        public double VRds { get; set; }

        public double VRdsWithoutVRds_max { get; set; }
        public double VRds_max { get; set; }

        public double fyd { get; set; }

        public double Asw_Div_s { get; set; }
        public double Asw { get; set; }
        public double IntoAccount { get; set; }
        public double WeightedFactor { get; set; }
        public int BarNumber { get; set; }
        /// <summary>
        /// Ψ_Bar2
        /// </summary>
        public double PSI_Bar2 { get; set; }

        /// <summary>
        /// IntoAccount, WeightedFactor and PSI_Bar2 start at 1.0 and BarNumber at 1, whereas every
        /// other value starts at 0.
        /// </summary>
        public VRdsValues()
        {
            this.IntoAccount = 1.0;
            this.WeightedFactor = 1.0;
            this.BarNumber = 1;
            this.PSI_Bar2 = 1.0;
        }
    }
}
