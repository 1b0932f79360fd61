/*
 * Extends CalculationEU with its own concrete-class parsing, minimum-ratio check, CRd,c
 * coefficients, maximum punching resistance and eta. Calculation_CRdc computes resistances at the
 * critical perimeter and at distance d. It also stores m_VRdc_VRdMax_m, which only
 * Calculation_VRd_max reads. For VRd_max to use a current value, Calculation_CRdc must have run
 * first. Otherwise the field is still 0 and m_VRdc_max comes out as 0. Calculation_eta ignores
 * every computed value and sets eta to 1.
 */
using System;
using System.Text.RegularExpressions;
using Pririra.Contracts;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA
{
    [Serializable()]
    public class CalculationNOR : CalculationEU
    {
        /// <summary>
        /// Resistance per unit length built with the VRdMax coefficient instead of the
        /// critical-perimeter one, floored at the minimum resistance.
        /// </summary>
        private double m_VRdc_VRdMax_m;

        /// <summary>
        /// Sets the base distance factor to 1.0. The service constructor chains through here, so
        /// both construction paths get this value.
        /// </summary>
        public CalculationNOR()
        {
            this.m_DistanceFactor_ua = 1.0;
        }

        public CalculationNOR(IApplicationService serviceContainer)
            : this()
        {
            this.serviceContainer = serviceContainer;
        }

        public bool IsMaximumAggregateSizeD_maxLittle16mm { get; set; }
        public bool IsCourseAggregateAmountLittle50Procent { get; set; }
        public bool IsSoftRockAsCoarseAggregate { get; set; }

        protected override void SetConcreteValues()
        {
            // Matches "B", optional spaces, then two digits. For example, "B35" or "B 45" gives
            // fck 35 or 45. With no match, fck keeps its previous value.
            Match matchFck = Regex.Match(Concrete, @"B *(?<fck>\d\d)");
            if (matchFck.Success)
            {
                fck = Convert.ToDouble(matchFck.Groups["fck"].Value);
            }

            double GAMMA_F = 1.0;
            // The factor applies only from fck 55 upward. For fck 60 it is 1/(1.1-0.12) ≈ 1.0204,
            // so fcd = 0.85·60/(γc·1.0204).
            if (fck >= 55.0) GAMMA_F = 1.0 / (1.1 - fck / 500.0);
            fcd = 0.85 * fck / (m_GAMMA_C * GAMMA_F);
        }

        /// <summary>
        /// Calls GetMinRohM only for its side effects and returns true, so this check never fails.
        /// </summary>
        protected override bool RohGreaterEqualMinRoh()
        {
            GetMinRohM();
            return true;
        }

        protected override void Calculation_CRdc()
        {
            // The minimum factor is 0.0525 up to dm 600 and 0.0375 from dm 800, with linear
            // interpolation between. For example, dm 700 gives 0.0525-0.015·100/200 = 0.045.
            m_min_vRdc_Factor = 0.0525;
            m_min_vRdc_m_crit = 0.0525 / m_GAMMA_C * Math.Pow(m_kappa_crit, 1.5) * Math.Sqrt(fck) * m_dm_crit;
            if (m_dm_crit >= 800.0)
            {
                m_min_vRdc_Factor = 0.0375;
                m_min_vRdc_m_crit = 0.0375 / m_GAMMA_C * Math.Pow(m_kappa_crit, 1.5) * Math.Sqrt(fck) * m_dm_crit;
            }
            else if (m_dm_crit > 600.0)
            {
                m_min_vRdc_Factor = 0.0525 - 0.015 * (m_dm_crit - 600.0) / 200.0;
                m_min_vRdc_m_crit = (0.0525 - 0.015 * (m_dm_crit - 600.0) / 200.0) / m_GAMMA_C * Math.Pow(m_kappa_crit, 1.5) * Math.Sqrt(fck) * m_dm_crit;
            }

            double m_CRdc_PreFactor = 0.18;
            // Any one of the three aggregate conditions lowers the prefactor from 0.18 to 0.15.
            if (IsMaximumAggregateSizeD_maxLittle16mm || IsCourseAggregateAmountLittle50Procent || IsSoftRockAsCoarseAggregate)
            {
                m_CRdc_PreFactor = 0.15;
            }
            m_CRdc_ucrit = m_CRdc_PreFactor / m_GAMMA_C;
            m_CRdc_VRdMax = m_CRdc_ucrit;
            // The coefficient depends on u0/dm only outside GeoCase 8 and 9, for slabs or slab
            // consoles, and only when u0/dm < 4. For example, u0/dm = 2 gives 0.18/γc·0.8, never
            // below 0.15/γc. In all other cases it equals m_CRdc_ucrit.
            if (((GeoCase != 8) & (GeoCase != 9)) && (SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.Slab | SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.SlabConsole) && m_u0 / m_dm_crit < 4.0)
            {
                m_CRdc_VRdMax = Math.Max(m_CRdc_PreFactor / m_GAMMA_C * (0.1 * m_u0 / m_dm_crit + 0.6), 0.15 / m_GAMMA_C);
            }
            m_vRdc_m_crit = m_CRdc_ucrit * m_kappa_crit * Math.Pow(roh_crit * fck, 0.3333333333333333) * m_dm_crit;
            // The fatigue value is captured before the minimum floor is applied.
            m_vRdc_m_crit_fat = m_vRdc_m_crit;
            m_vRdc_m_crit = Math.Max(m_vRdc_m_crit, m_min_vRdc_m_crit);
            m_VRdc_VRdMax_m = Math.Max(m_CRdc_VRdMax * m_kappa_crit * Math.Pow(roh_crit * fck, 0.3333333333333333) * m_dm_crit, m_min_vRdc_m_crit);
            // κ is capped at 2.0. For example, d = 200 or less gives 2, and d = 800 gives 1.5.
            m_kappa_a = Math.Min(2.0, 1.0 + Math.Sqrt(200.0 / d));
            m_min_vRdc_m_a = 0.0525 / m_GAMMA_C * Math.Pow(m_kappa_a, 1.5) * Math.Sqrt(fck) * d;
            if (d >= 800.0)
            {
                m_min_vRdc_m_a = 0.0375 / m_GAMMA_C * Math.Pow(m_kappa_a, 1.5) * Math.Sqrt(fck) * d;
            }
            else if (d > 600.0)
            {
                m_min_vRdc_m_a = (0.0525 - 0.015 * (d - 600.0) / 200.0) / m_GAMMA_C * Math.Pow(m_kappa_a, 1.5) * Math.Sqrt(fck) * d;
            }
            m_CRdc_a = m_CRdc_PreFactor / m_GAMMA_C;
            m_vRdc_m_a = m_CRdc_a * m_kappa_a * Math.Pow(roh * fck, 0.3333333333333333) * d;
            // As with the critical-perimeter value, the fatigue copy is taken before the minimum
            // floor.
            m_vRdc_m_a_fat = m_vRdc_m_a;
            m_vRdc_m_a = Math.Max(m_vRdc_m_a, m_min_vRdc_m_a);
        }

        protected override void Calculation_VRd_max()
        {
            // The prefactor is 1.4 with DIN4149. Otherwise it is 2.1 for compression loading and
            // 1.5 for any other load direction.
            m_VRdcMaxPreFactor = DIN4149 ? 1.4 : ((DirectionOfLoad == EDirectionOfLoad.Compression) ? 2.1 : 1.5);
            m_VRdc_max = m_VRdcMaxPreFactor * m_VRdc_VRdMax_m * m_ucrit;
        }

        protected override void Calculation_eta()
        {
            _ = m_VRdc_VRdMax_m;
            _ = ucrit;
            eta = 1;
        }
    }
}
