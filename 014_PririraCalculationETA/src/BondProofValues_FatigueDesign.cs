/*
 * Adds three settable fatigue results to BondProofValues; the constructor passes every argument
 * unchanged to the base, and the fatigue values are set after construction.
 */
using System;
using SellaVia.Measurement;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA
{
    [Serializable]
    internal class BondProofValues_FatigueDesign : BondProofValues, IBondProofValues_FatigueDesign
    {
        public BondProofValues_FatigueDesign(double lu, double b, double u, double uStart, double uEnd, double Au, double veda, double ved, double vede, double vRd_max, double vRd_c, double vRd_sy_HDB, double vRd_sy_MT, double vRd_sy_ZT_1m, double req_vRd_sy_ZT, double req_Distance_ZT, double req_ExtravRd_sy_HDB, int req_ExtraHDBAnchorCount, int req_HDBDiameter, double z)
            : base(lu, b, u, uStart, uEnd, Au, veda, ved, vede, vRd_max, vRd_c, vRd_sy_HDB, vRd_sy_MT, vRd_sy_ZT_1m, req_vRd_sy_ZT, req_Distance_ZT, req_ExtravRd_sy_HDB, req_ExtraHDBAnchorCount, req_HDBDiameter, z)
        { }

        public double utilisation_VRdimax { get;set; }

        /// <summary>
        /// Both Distributedload properties start as default-constructed instances rather than null.
        /// </summary>
        public Distributedload beta_x_Vedfat_Div_uz_Div_VRdimax { get; set; } = new Distributedload();

        public Distributedload k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax { get; set; } = new Distributedload();
    }
}
