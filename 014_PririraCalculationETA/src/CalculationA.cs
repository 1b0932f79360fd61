/*
 * Computes punching shear values for one design variant on top of CalculationEU, which holds the
 * shared fields. CheckIsBladeColumn clips the column sides to a1 and b1 from the effective depth.
 * Calculation_u0 and Calculation_u0_VRd_max turn a1 and b1 into perimeters. Calculation_CRdc turns
 * the perimeter, fck and the reinforcement ratio into resistances, and Calculation_VRd_max scales
 * one of these. The values only fit together when run in that order.
 */
using System;
using System.Linq;
using System.Text.RegularExpressions;

using ProFi.Contracts;
using ProFi.Project;

namespace Pririra.Calculation.ETA
{
    [Serializable()]
    public class CalculationA : CalculationEU
    {
        //member variable definition
        private double m_VRdc_VRdMax_m;

        #region Member Definition & Constructor
        /// <summary>
        /// Upper reinforcement ratio in percent: 0.4·fcd over the design yield strength fyk/1.15,
        /// rounded to two decimals and capped at 2. For fcd 20 and fyk 500 the yield term is about
        /// 434.78, giving 1.84.
        /// </summary>
        public override double max_roh
        {
            get { return Math.Min(Math.Round(0.4 * fcd / (fyk / 1.15) * 100d, 2), 2d); }
        }

        public CalculationA()
        {
            alpha_ct = 1;
        }

        public CalculationA(ProFi.Contracts.IApplicationService serviceContainer) : this()
        {
            this.serviceContainer = serviceContainer;
        }
        #endregion Member Definition & Constructor

        #region Override
        protected override void SetConcreteValues()
        {
            //Determine concrete values
            string pattern = @"C *(\d{2}) *\/ *(\d{2})";
            // Matches a class label such as "C 30/37", with optional spaces around the slash, and
            // takes the first two-digit group, so that label yields fck 30; without a match fck
            // keeps its previous value.
            Match m = Regex.Match(Concrete, pattern);
            if (m.Success)
                fck = Convert.ToDouble(m.Groups[1].Value);
            double k = 1.0d;
            // From fck 55 upward the divisor grows by 1/(1.1 − fck/500); at fck 60 that is 1/0.98,
            // about 1.02. With fck 30 and m_GAMMA_C 1.5, k stays 1 and fcd is 20.
            if (fck >= 55)
                k = 1 / (1.1 - (fck / 500));
            fcd = 1d * fck / (m_GAMMA_C * k);
        }

        /// <summary>
        /// Fills the v_min floors, CRd,c factors and resistances first for the critical section
        /// (m_dm_crit, roh_crit) and then for the section using d and roh; it reads m_u0, so
        /// Calculation_u0 must already have stored the perimeter.
        /// </summary>
        protected override void Calculation_CRdc()
        {
            m_min_vRdc_Factor = 0.0525; //Punching shear parameter v_min: 6.4.4 NOTE 2
            m_min_vRdc_m_crit = m_min_vRdc_Factor / m_GAMMA_C * Math.Pow(m_kappa_crit, 1.5) * Math.Sqrt(fck) * m_dm_crit;
            //Decrease v_min: 6.4.4 NOTE 2
            if (m_dm_crit >= 800d)
            {
                m_min_vRdc_Factor = 0.0375; //Punching shear parameter v_min: 6.4.4 NOTE 2
                m_min_vRdc_m_crit = m_min_vRdc_Factor / m_GAMMA_C * Math.Pow(m_kappa_crit, 1.5) * Math.Sqrt(fck) * m_dm_crit;
            }
            else if (m_dm_crit > 600d)
            {
                // Between 600 and 800 the factor falls linearly from 0.0525 to 0.0375; at
                // m_dm_crit 700 it is 0.0525 − 0.015·100/200 = 0.045.
                m_min_vRdc_Factor = 0.0525 - 0.015 * (m_dm_crit - 600) / (800 - 600);  //Punching shear parameter v_min: 6.4.4 NOTE 2
                m_min_vRdc_m_crit = (0.0525 - 0.015 * (m_dm_crit - 600) / (800 - 600)) / m_GAMMA_C * Math.Pow(m_kappa_crit, 1.5) * Math.Sqrt(fck) * m_dm_crit;
            }

            m_CRdc_ucrit = 0.18 / m_GAMMA_C;
            m_CRdc_VRdMax = m_CRdc_ucrit;
            // Geometry cases 8 and 9 never get the reduction, nor do cases 2, 3, 4, 6 and 7 when
            // DesignCode is "ETAD"; otherwise it applies only while the perimeter is under four
            // times the depth.
            if (!(GeoCase == 8 || GeoCase == 9) && m_u0 / m_dm_crit < 4)
            {
                if (!(DesignCode == "ETAD" &&
                    (GeoCase == 2 || GeoCase == 3 || GeoCase == 4 || GeoCase == 6 || GeoCase == 7)))
                {
                    // The factor 0.1·u0/d + 0.6 stays below 1 while u0/d < 4 and is floored at
                    // 0.15/m_GAMMA_C; for u0/d = 2 it gives 0.18·0.8 = 0.144, so the floor 0.15
                    // wins.
                    m_CRdc_VRdMax = Math.Max(0.18 / m_GAMMA_C * (0.1 * m_u0 / m_dm_crit + 0.6), 0.15 / m_GAMMA_C);
                }
            }
            m_vRdc_m_crit = m_CRdc_ucrit * m_kappa_crit * Math.Pow(roh_crit * fck, 1 / 3d) * m_dm_crit;
            // The _fat copy keeps the resistance before the v_min floor of the next line; the
            // second section below does the same.
            m_vRdc_m_crit_fat = m_vRdc_m_crit;
            m_vRdc_m_crit = Math.Max(m_vRdc_m_crit, m_min_vRdc_m_crit);
            // Kept in the private m_VRdc_VRdMax_m for Calculation_VRd_max; like the resistance it
            // never falls below the critical section's v_min value.
            m_VRdc_VRdMax_m = Math.Max(m_CRdc_VRdMax * m_kappa_crit * Math.Pow(roh_crit * fck, 1 / 3d) * m_dm_crit, m_min_vRdc_m_crit);

            //Decrease v_min: 6.4.4 NOTE 2
            m_min_vRdc_m_a = 0.0525 / m_GAMMA_C * Math.Pow(m_kappa_a, 1.5) * Math.Sqrt(fck) * d;
            // Same v_min interpolation as above, now driven by d and m_kappa_a, while the factor
            // for this section is never reduced.
            if (d >= 800d)
            {
                m_min_vRdc_m_a = 0.0375 / m_GAMMA_C * Math.Pow(m_kappa_a, 1.5) * Math.Sqrt(fck) * d;
            }
            else if (d > 600d)
            {
                m_min_vRdc_m_a = (0.0525 - 0.015 * (d - 600) / (800 - 600))/m_GAMMA_C * Math.Pow(m_kappa_a, 1.5) * Math.Sqrt(fck) * d;
            }

            m_CRdc_a = 0.18 / m_GAMMA_C;
            m_vRdc_m_a = m_CRdc_a * m_kappa_a * Math.Pow(roh * fck, 1 / 3d) * d;
            m_vRdc_m_a_fat = m_vRdc_m_a;
            m_vRdc_m_a = Math.Max(m_vRdc_m_a, m_min_vRdc_m_a);
        }

        /// <summary>
        /// Sets m_dm_crit to d minus the penetration depth, then clips the sides per geometry case
        /// and flags a side when its effective length differs from the real one by more than 0.01;
        /// a1 and b1 feed the perimeter methods.
        /// </summary>
        public override bool CheckIsBladeColumn()
        {
            // IsBladeColumn := (a - a_1)/a >= 0.3 = 30% for EU => 0.01 = 1 %;  IsBladeColumn := (a - a_1)/a >= 0.05 = 5% for DE
            m_dm_crit = d - hA_PenetrationDepth;
            double a_1Cand; //internal variable only for a_1

            double b_Cand; //internal variable only for b_1
            double difference; //internal variable only for differenzce
            switch (GeoCase)
            {
                case 1://Geometric_case == EEdgeCount.c_0edge:
                    // The shorter side is limited to 2.8·m_dm_crit and the longer to twice the
                    // shorter and to 5.6·m_dm_crit minus it. For m_dm_crit 200, a 1000, b 300: b1
                    // = 300, a1 = min(600, 820, 1000) = 600, so a is flagged.
                    if (a >= b)
                    {
                        b_Cand = Math.Min(b, 2.8 * m_dm_crit);
                        b1 = Math.Min(b_Cand, b);
                        a_1Cand = Math.Min(2.0d * b, 5.6 * m_dm_crit - b1);
                        a1 = Math.Min(a_1Cand, a);
                    }
                    else
                    {
                        a_1Cand = Math.Min(a, 2.8 * m_dm_crit);
                        a1 = Math.Min(a_1Cand, a);
                        b_Cand = Math.Min(2.0d * a, 5.6 * m_dm_crit - a1);
                        b1 = Math.Min(b_Cand, b);
                    }

                    // A negative difference means the clipped rectangle's perimeter still exceeds
                    // 11·m_dm_crit.
                    difference = 11 * m_dm_crit - 2d * (a1 + b1);
                    if (difference < -0.001)
                    {
                        //There is a blade column
                        if (a >= b)
                        {
                            // Shortening the longer side by half the excess makes 2·(a1 + b1)
                            // equal 11·m_dm_crit; difference keeps its negative value, so
                            // IsBladeColumn is set.
                            a1 += difference / 2;
                        }
                        else
                        {
                            b1 += difference / 2;
                        }
                    }
                    aIsBladeColumn = Math.Abs(a - a1) > 0.01;
                    bIsBladeColumn = Math.Abs(b - b1) > 0.01;

                    IsBladeColumn = aIsBladeColumn || bIsBladeColumn || difference < 0D;
                    return IsBladeColumn;

                // Clips as the a >= b branch of case 1 does, whichever side is longer.
                case 2://Geometric_case == EEdgeCount.c_1edge || Geometric_case == EEdgeCount.c_1edgePLUS:
                    b_Cand = Math.Min(b, 2.8 * m_dm_crit);
                    b1 = Math.Min(b_Cand, b);
                    a_1Cand = Math.Min(2.0d * b, 5.6 * m_dm_crit - b1);
                    a1 = Math.Min(a_1Cand, a);
                    difference = 11 * m_dm_crit - 2d * (a1 + b1);
                    if (difference < -0.001)
                    {
                        //There is a blade column
                        if (a >= b)
                        {
                            a1 += difference / 2;
                        }
                        else
                        {
                            b1 += difference / 2;
                        }
                    }

                    // b1 is restored to the full side, so only a1 and the sign of difference can
                    // flag this case.
                    b1 = b;
                    aIsBladeColumn = Math.Abs(a - a1) > 0.01;
                    bIsBladeColumn = 0 > 0.01;

                    IsBladeColumn = aIsBladeColumn || bIsBladeColumn || difference < 0D;

                    return IsBladeColumn;
                    
                // Clips as the a < b branch of case 1 but skips the excess reduction; b1 returns
                // to b, so only a1 and difference decide.
                case 9://Geometric_case == EEdgeCount.c_2edgePLUS:

                    a_1Cand = Math.Min(a, 2.8 * m_dm_crit);
                    a1 = Math.Min(a_1Cand, a);
                    b_Cand = Math.Min(2 * a, 5.6 * m_dm_crit - a1);
                    b1 = Math.Min(b_Cand, b);
                    difference = 11 * m_dm_crit - 2d * (a1 + b1);
                    b1 = b;

                    aIsBladeColumn = Math.Abs(a - a1) > 0.01;
                    bIsBladeColumn = 0 > 0.01;

                    IsBladeColumn = aIsBladeColumn || bIsBladeColumn || difference < 0D;

                    return IsBladeColumn;
                // Same clipping as case 9 plus the excess reduction; a1 is then restored to a, so
                // only b1 and difference decide.
                case 3://Geometric_case == EEdgeCount.c_2edge:
                    a_1Cand = Math.Min(a, 2.8 * m_dm_crit);
                    a1 = Math.Min(a_1Cand, a);
                    b_Cand = Math.Min(2 * a, 5.6 * m_dm_crit - a1);
                    b1 = Math.Min(b_Cand, b);
                    difference = 11 * m_dm_crit - 2d * (a1 + b1);
                    if (difference < -0.001)
                    {
                        //There is a blade column
                        if (a >= b)
                        {
                            a1 += difference / 2;
                        }
                        else
                        {
                            b1 += difference / 2;
                        }
                    }

                    a1 = a;
                    aIsBladeColumn = 0 > 0.01;
                    bIsBladeColumn = Math.Abs(b - b1) > 0.01;

                    IsBladeColumn = aIsBladeColumn || bIsBladeColumn || difference < 0D;
                    return IsBladeColumn;

                // The perimeter is a half circle over the shorter side plus two straight lengths,
                // for a >= b b1·π + 2·(a1 − b1); the longer effective side is raised to at least
                // the shorter side.
                case 10://Geometric_case == EEdgeCount.c_3edgePLUS:
                    if (a >= b)
                    {
                        b1 = b;
                        b_Cand = Math.Min(2.0d * b, 5.6 * m_dm_crit - b1);
                        a1 = Math.Min(b_Cand, a);
                        if (a1 < b)
                        {
                            a1 = b;
                        }
                        difference = (11 * m_dm_crit - (b1 * Math.PI + 2d * (a1 - b1)));
                    }
                    else
                    {
                        a1 = a;
                        b_Cand = Math.Min(2.0d * a, 5.6 * m_dm_crit - a1);
                        b1 = Math.Min(b_Cand, b);
                        if (b1 < a)
                        {
                            b1 = a;
                        }
                        difference = (11 * m_dm_crit - (a1 * Math.PI + 2d * (b1 - a1)));
                    }
                    aIsBladeColumn = Math.Abs(a - a1) > 0.01 ;
                    bIsBladeColumn = Math.Abs(b - b1) > 0.01;

                    IsBladeColumn = aIsBladeColumn || bIsBladeColumn || difference < 0D;
                    return IsBladeColumn;

                // Any other geometry case keeps the full sides and reports no blade column.
                default:
                    aIsBladeColumn = false;
                    bIsBladeColumn = false;
                    IsBladeColumn = false;
                    a1 = a;
                    b1 = b;
                    return false;
            }
        }

        /// <summary>
        /// Needs m_VRdc_VRdMax_m from Calculation_CRdc; the prefactor is 1.4 with DIN4149, else 2.1
        /// for compression and 1.5 otherwise, then scaled by m_ucrit.
        /// </summary>
        protected override void Calculation_VRd_max()
        {
            m_VRdcMaxPreFactor = DIN4149 ? 1.4 : DirectionOfLoad == EDirectionOfLoad.Compression ? 2.1 : 1.5;
            m_VRdc_max = m_VRdcMaxPreFactor * m_VRdc_VRdMax_m * m_ucrit;
        }

        protected override void Calculation_eta()
        {
            eta = 1.0;
        }

        /// <summary>
        /// Builds the perimeter for the maximum check and the loaded area m_ASt_u0, subtracting
        /// m_du0 from Get_du0_holes in each listed case except 8; an unlisted GeoCase leaves the
        /// perimeter at 0 and the area unchanged.
        /// </summary>
        protected override void Calculation_u0_VRd_max()
        {
            m_u0_VRd_max = 0d;
            Get_du0_holes();
            switch (GeoCase)
            {
                case 1://Geometric_case == EEdgeCount.c_0edge:
                    m_u0_VRd_max = 2 * (a1 + b1) - m_du0;
                    m_ASt_u0 = a1 * b1;
                    break;
                case 2:// Geometric_case == EEdgeCount.c_1edge:
                    m_u0_VRd_max = a1 + 2 * b1 - m_du0;
                    m_ASt_u0 = a1 * b1;
                    break;
                case 3://Geometric_case == EEdgeCount.c_2edge:
                    m_u0_VRd_max = b1 + 2 * a1 - m_du0;
                    m_ASt_u0 = a1 * b1;
                    break;
                case 4://Geometric_case == EEdgeCount.c_1edgePLUS:
                    m_u0_VRd_max = b1 + a1 - m_du0;
                    m_ASt_u0 = a1 * b1;
                    break;
                case 5://Geometric_case == EEdgeCount.c_0Rect:
                    m_u0_VRd_max = Math.Min(Math.PI * a - m_du0, 11.0 * m_dm_crit);
                    m_ASt_u0 = 0.25 * Math.PI * Math.Pow(a1, 2);
                    break;
                case 6://Geometric_case == EEdgeCount.c_1Rect:
                    // Replaces the circle by a square of equal area, side √(π·a²/4) ≈ 0.886·a; for
                    // a 400 that is about 354.5, and three sides count here, two in case 7.
                    double dIdeal = Math.Sqrt(0.25 * Math.PI * Math.Pow(a, 2));
                    m_u0_VRd_max = dIdeal + 2 * dIdeal - m_du0;
                    m_ASt_u0 = Math.Pow(dIdeal, 2);
                    break;
                case 7://Geometric_case == EEdgeCount.c_2Rect:
                    double dIdeal_1 = Math.Sqrt(0.25 * Math.PI * Math.Pow(a, 2));
                    m_u0_VRd_max = dIdeal_1 + dIdeal_1 - m_du0;
                    m_ASt_u0 = Math.Pow(dIdeal_1, 2);
                    break;
                case 8://Geometric_case == EEdgeCount.c_1Rect_Edge:
                    m_u0_VRd_max = 2 * a;
                    m_ASt_u0 = Math.Pow(a, 2) - Math.Pow(a - b, 2);
                    break;
                case 9://Geometric_case == EEdgeCount.c_2edgePLUS:
                    m_u0_VRd_max = a1 + 2 * b1 - m_du0;
                    m_ASt_u0 = a1 * b1;
                    break;
                case 10://Geometric_case == EEdgeCount.c_3edgePLUS:
                    if (a >= b)
                    {
                        m_u0_VRd_max = b1 * Math.PI + 2 * (a1 - b1) - m_du0;
                        m_ASt_u0 = Math.PI * Math.Pow(b1 / 2, 2) + (a1 - b1) * b1;
                    }
                    else
                    {
                        m_u0_VRd_max = a1 * Math.PI + 2 * (b1 - a1) - m_du0;
                        m_ASt_u0 = Math.PI * Math.Pow(a1 / 2, 2) + (b1 - a1) * a1;
                    }
                    break;
            }
        }

        /// <summary>
        /// Builds m_u0 for the resistance formulas: the full rectangle 2·(a1 + b1) for cases 1 to 4
        /// and 9, the circle π·a for 5 to 7, 4·a for 8 and the half-circle shape for 10, each less
        /// m_du0.
        /// </summary>
        protected override void Calculation_u0()
        {
            m_u0 = 0d;
            switch (GeoCase)
            {
                case 1://Geometric_case == EEdgeCount.c_0edge:
                case 2://Geometric_case == EEdgeCount.c_1edge:
                case 3://Geometric_case == EEdgeCount.c_2edge:
                case 4://Geometric_case == EEdgeCount.c_1edgePLUS:
                    Get_du0_holes();
                    m_u0 = 2 * (a1 + b1) - m_du0;
                    break;

                case 5://Geometric_case == EEdgeCount.c_0Rect:
                case 6://Geometric_case == EEdgeCount.c_1Rect:
                case 7://Geometric_case == EEdgeCount.c_2Rect:
                    Get_du0_holes();
                    m_u0 = Math.PI * a - m_du0;
                    break;
                case 8://Geometric_case == EEdgeCount.c_1Rect_Edge:
                    m_u0 = 4 * a;
                    Get_du0_holes();
                    m_u0 -= m_du0;
                    break;
                case 9://Geometric_case == EEdgeCount.c_2edgePLUS:
                    m_u0 = 2 * (a1 + b1);
                    Get_du0_holes();
                    m_u0 -= m_du0;
                    break;
                case 10://Geometric_case == EEdgeCount.c_3edgePLUS:
                    Get_du0_holes();
                    if (a >= b)
                    {
                        m_u0 = b1 * Math.PI + 2 * (a1 - b1) - m_du0;
                    }
                    else
                    {
                        m_u0 = a1 * Math.PI + 2 * (b1 - a1) - m_du0;
                    }
                    break;
            }
            // Every case is capped at 11·m_dm_crit; for a1 600, b1 300, no holes and m_dm_crit
            // 200, the perimeter 1800 stays below the cap of 2200. An unlisted GeoCase leaves 0.
            m_u0 = Math.Min(m_u0, 11.0 * m_dm_crit);
        }
        #endregion Override
        //end of class
    }
}
