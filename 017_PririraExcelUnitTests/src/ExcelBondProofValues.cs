/*
 * Two bond proof value classes pass their twenty constructor arguments unchanged to the plain and
 * fatigue design base classes. Each adds one settable double, VB_v_Ed_DiV_v_Rdmax, which the base
 * constructors do not set, so it stays 0 until assigned.
 */
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using ProFi.Project;

namespace Pririra.ExcelUnitTests
{
    class ExcelBondProofValues: BondProofValues
    {
        public ExcelBondProofValues(double lu, double b, double u, double uStart, double uEnd, double Au, double veda, double ved, double vede, double vRd_max, double vRd_c,
        double vRd_sy_HDB, double vRd_sy_MT, double vRd_sy_ZT_1m, double req_vRd_sy_ZT, double req_Distance_ZT, double req_ExtravRd_sy_HDB, int req_ExtraHDBAnchorCount, int req_HDBDiameter, double z)
            : base( lu,  b,  u,  uStart,  uEnd,  Au,  veda,  ved,  vede,  vRd_max,  vRd_c,
         vRd_sy_HDB,  vRd_sy_MT,  vRd_sy_ZT_1m,  req_vRd_sy_ZT,  req_Distance_ZT,  req_ExtravRd_sy_HDB,  req_ExtraHDBAnchorCount,  req_HDBDiameter,  z)
        { }

        /// <summary>
        /// Extra value on top of the base data; never set by the constructor.
        /// </summary>
        public double VB_v_Ed_DiV_v_Rdmax { get; set; }
    }

    class ExcelBondProofValues_FatigueDesign : BondProofValues_FatigueDesign
    {
        public ExcelBondProofValues_FatigueDesign(double lu, double b, double u, double uStart, double uEnd, double Au, double veda, double ved, double vede, double vRd_max, double vRd_c,
        double vRd_sy_HDB, double vRd_sy_MT, double vRd_sy_ZT_1m, double req_vRd_sy_ZT, double req_Distance_ZT, double req_ExtravRd_sy_HDB, int req_ExtraHDBAnchorCount, int req_HDBDiameter, double z)
            : base(lu, b, u, uStart, uEnd, Au, veda, ved, vede, vRd_max, vRd_c,
         vRd_sy_HDB, vRd_sy_MT, vRd_sy_ZT_1m, req_vRd_sy_ZT, req_Distance_ZT, req_ExtravRd_sy_HDB, req_ExtraHDBAnchorCount, req_HDBDiameter, z)
        { }

        /// <summary>
        /// Same extra value as in the plain variant, here kept alongside the fatigue design data.
        /// </summary>
        public double VB_v_Ed_DiV_v_Rdmax { get; set; }
    }
}
