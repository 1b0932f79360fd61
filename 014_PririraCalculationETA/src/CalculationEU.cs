/*
 * Computes shear resistances around a column footprint in a slab and, when they are not enough,
 * sizes shear reinforcement rings and a lattice girder layout. Init resets the results, derives
 * the effective sides, the depth m_dm_crit, the inner perimeter and the size factors, and must run
 * before Calculation. Calculation derives the resistances, decides whether reinforcement is needed
 * (by a static or a fatigue test), bisects the outward length ls_req, fills the ring tables and
 * asks the arrangement strategies for girders. Perimeter evaluation is shared state: Calculation_u
 * reads m_PerimeterID and overwrites m_dui, m_TempPerimeterType and OuterPerimeterType, so its
 * callers save and restore these values. Failures set ErrorCode and send requests through
 * OnRequesting unless IsDataWritingBack is set, and some set IsRepeated so the run can be
 * repeated.
 */
using Pririra.Calculation.Contracts;
using Pririra.Calculation.Contracts.Request;
using Pririra.Calculation.ETA.Factories;
using Pririra.Contracts;
using SellaVia.Math;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Contracts.Calculation;
using ProFi.Contracts.Calculation.Perimeter;
using ProFi.Contracts.EnumDictionary;
using ProFi.Project;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Marked serializable, but the strategy, model, arrangement and bond-proof helper fields are
    /// NonSerialized. After deserialization they are null until Calculation runs again. The
    /// properties that read them (BoundProofIsSuccess, BoundProofList, AdditionalCADExportGirders,
    /// BoundProofLatticeGirderAgainstShearSummary) then return true, null or an empty string.
    /// </summary>
    [Serializable]
    public class CalculationEU : CalculationBase, Pririra.Contracts.IETAResults, Pririra.Contracts.IResults, ICalculationResult, ICalculationErrorResult, IReinforcementRatioResult, IBondProofResults, Pririra.Contracts.IETAfatResults, IInnerPerimeterResultETA<PerimeterType>, IOuterPerimeterResultETA<PerimeterType>, IOuterPerimeterResultEC2<PerimeterType>, IOuterPerimeterResultBase, IValuesForCalculationOfPerimeter
    {
        /// <summary>
        /// Fatigue counterparts of the static resistances. m_VRdc_fat is built from the per-length
        /// resistance before the lower bound is applied, so it is never larger than m_VRdc and the
        /// fatigue ratios are at least as large as the static ones. m_VRd_max_fat is recomputed
        /// inside IsVRdmaxFatGreaterAllowed.
        /// </summary>
        protected double m_VRdc_fat;
        protected double m_vRdc_m_crit_fat;
        protected double m_vRdc_m_a_fat;
        protected double m_VRd_max_fat;
        /// <summary>
        /// Effective depth d minus hA_PenetrationDepth. It is set by CheckIsBladeColumn and
        /// GetInnerPerimeterType and exposed as d_crit. It scales the inner perimeter distance
        /// 2·m_dm_crit, kappa, the ring widths and both bisection brackets for ls_req.
        /// </summary>
        protected double m_dm_crit;
        /// <summary>
        /// Opening deduction left by the most recent Calculation_u call. Every perimeter evaluation
        /// overwrites it, so Get_ua, the bond proof methods and PerimeterCalculationSetUiPerimeter
        /// save it beforehand and write it back afterwards.
        /// </summary>
        private double m_dui;
        /// <summary>
        /// Opening deduction of the outer perimeter, captured by Get_ua right after it evaluates ua
        /// and before m_dui is restored.
        /// </summary>
        private double m_dua;
        /// <summary>
        /// Perimeter directly at the column face after openings are deducted, set by
        /// Calculation_u0. Calculation_CRdc divides it by m_dm_crit to decide whether CRdc_ucrit is
        /// reduced.
        /// </summary>
        protected double m_u0;
        /// <summary>
        /// Gross minus net face perimeter from the perimeter service, or 0 without openings.
        /// </summary>
        protected double m_du0;
        /// <summary>
        /// Shape chosen by the latest Calculation_u or GetInnerPerimeterType call. Calculation
        /// copies it into InnerPerimeterType and Get_vorhua into OuterPerimeterType, so whichever
        /// evaluation ran last decides the reported shape.
        /// </summary>
        private PerimeterType m_TempPerimeterType;
        /// <summary>
        /// Inner perimeter at distance 2·m_dm_crit, computed once in Init. Multiplying it by the
        /// per-length resistances gives m_VRdc, m_VRdc_fat and V_min.
        /// </summary>
        protected double m_ucrit;
        /// <summary>
        /// Outer perimeter at m_ls_req + m_DistanceFactor_ua·d, refreshed by every Get_ua call.
        /// Get_VRd_ct_a and Get_VRd_ct_a_fat multiply it by the outer per-length resistance, so
        /// Get_ua has to run first for each trial length.
        /// </summary>
        private double m_ua;
        /// <summary>
        /// Divisor for concrete terms: fcd, both CRdc coefficients and both lower-bound resistances
        /// divide by it.
        /// </summary>
        protected double m_GAMMA_C = 1.50;
        /// <summary>
        /// Divisor for steel stresses: fyk_FDBII in the static area and DeltaSigmaRsk in the
        /// fatigue area are divided by it before the load is divided by the result.
        /// </summary>
        protected double m_GAMMA_S = 1.15;
        /// <summary>
        /// Size factors min(2, 1 + √(200/depth)), using m_dm_crit for the inner perimeter and d for
        /// the outer one. A depth of 200 gives exactly 2, and a depth of 250 gives 1 + 0.894 =
        /// 1.894.
        /// </summary>
        protected double m_kappa_crit;
        protected double m_kappa_a;
        /// <summary>
        /// Inner coefficient, starting at 0.18/m_GAMMA_C = 0.12 and possibly lowered in
        /// Calculation_CRdc. m_CRdc_VRdMax is a plain copy of it.
        /// </summary>
        protected double m_CRdc_ucrit;
        protected double m_CRdc_VRdMax;
        /// <summary>
        /// Outer coefficient: 0.15/m_GAMMA_C = 0.10 for "ETAD", otherwise multiplied by 1.2 to
        /// 0.12.
        /// </summary>
        protected double m_CRdc_a;
        private string m_Concrete;
        /// <summary>
        /// Mirror of m_vRdc_m_crit, written in Calculation and in the trial lambda of
        /// Calculation_RohVRdmax.
        /// </summary>
        private double m_vRdc_m;
        protected double m_VRdc;
        /// <summary>
        /// Per-length resistances after taking the maximum with m_min_vRdc_m_crit and
        /// m_min_vRdc_m_a. The _fat fields keep the values from before that maximum.
        /// </summary>
        protected double m_vRdc_m_crit;
        protected double m_vRdc_m_a;
        /// <summary>
        /// Outer resistance m_vRdc_m_a·m_ua from the latest Get_VRd_ct_a call. The static bisection
        /// compares it with m_VEd·m_BETA_red.
        /// </summary>
        private double m_VRdc_a;
        /// <summary>
        /// Chooses the perimeter entry that the perimeter service updates, and whether
        /// Calculation_u writes OuterPerimeterType. It stays "ucrit" except while Get_ua and
        /// Get_vorhua set "ua" and then restore it.
        /// </summary>
        private string m_PerimeterID = "ucrit";
        protected double m_min_vRdc_m_crit;
        protected double m_min_vRdc_m_a;
        /// <summary>
        /// Lower-bound coefficient behind m_min_vRdc_m_crit: 0.0525 up to a depth of 600, 0.0375
        /// from 800, linear between. Calculation_RohVRdmax reuses it to rebuild the bound for each
        /// trial.
        /// </summary>
        protected double m_min_vRdc_Factor;
        /// <summary>
        /// 1.4 when DIN4149 is set, otherwise 2.1 for a compression load direction and 1.5 for any
        /// other direction. It multiplies VRdc to give VRdc_max and m_VRdc_fat to give
        /// m_VRd_max_fat.
        /// </summary>
        protected double m_VRdcMaxPreFactor;
        protected double m_VRdc_max;
        /// <summary>
        /// Factored load VEd·BetaFactor, fixed in Init. A VEd change after Init is not seen by the
        /// comparisons in Calculation or Calculation_AsReq.
        /// </summary>
        protected double m_VEd_BetaFak;
        /// <summary>
        /// Ratio found by Calculation_RohVRdmax that lifts the maximum capacity above the factored
        /// load; it stays -1 when even max_roh is not enough.
        /// </summary>
        private double m_erf_roh;
        /// <summary>
        /// Working load and raw input load; the VEd setter writes both. Calculation_RohVRdmax and
        /// Get_vorhua copy the saved value back, so their trial runs leave m_VEd unchanged.
        /// </summary>
        private double m_VEd;
        private double m_VEdInput;
        /// <summary>
        /// Start multiplier for the ls_req searches; Init sets 1, so each search begins at one
        /// d_crit.
        /// </summary>
        private double m_zcf;
        /// <summary>
        /// Required outward length, found by the bisection in Calculation_erfls and possibly raised
        /// for DIN4149. Get_vorhua and the internal Calculation_Arrangement overload overwrite it
        /// temporarily and restore it.
        /// </summary>
        private double m_ls_req;
        /// <summary>
        /// Length provided by the chosen lattice girder arrangement, read from Arrangement.ls_prov.
        /// It equals ls_req when no arrangement is found.
        /// </summary>
        private double m_ls_prov;
        /// <summary>
        /// Outer perimeter at the required and at the provided length, recorded by Get_vorhua for
        /// UReq and UAvailable.
        /// </summary>
        private double m_ua_req;
        private double m_ua_prov;
        /// <summary>
        /// The outer perimeter lies this many d beyond ls_req. The same distance appears in lout,
        /// GetInnerPerimeterType and the bar-length formulas.
        /// </summary>
        protected double m_DistanceFactor_ua = 1.5;

        /// <summary>
        /// Reduced load factor from Get_VRd_ct_a and Get_VRd_ct_a_fat, which falls as ls_req grows.
        /// m_BETA_red_req keeps the value at the required length before Get_vorhua re-evaluates it
        /// at the provided length.
        /// </summary>
        private double m_BETA_red;
        private double m_BETA_red_req;
        /// <summary>
        /// Floor for BETA_red in the default geometry branch: 1.1 for "ETAD" and 1.15 otherwise,
        /// set in Init.
        /// </summary>
        private double m_BETA_red_Limit;
        /// <summary>
        /// Handed to the bond proof strategy as Alpha_ct in Calculation_BondProof.
        /// </summary>
        protected double alpha_ct = 0.85;

        /// <summary>
        /// Minimum ratios from GetMinRohM: separate x and y values and their geometric mean.
        /// RohGreaterEqualMinRoh checks the mean against roh and roh_crit.
        /// </summary>
        private double m_min_roh_M;
        private double m_min_roh_Mx;
        private double m_min_roh_My;
        private double m_SIGMA_0;
        /// <summary>
        /// Capacity at the column face. Outside "ETAD" it is compared against BetaFactor times the
        /// input load. m_u0_VRd_max and m_ASt_u0 are the face perimeter and the area it is built
        /// from.
        /// </summary>
        private double m_VRd_max_u0;
        protected double m_u0_VRd_max;
        protected double m_ASt_u0;
        /// <summary>
        /// DIN4149 minimum ratio chosen from the concrete label, the perimeter at 3.5·h, and the
        /// resulting minimum area. All three stay 0 unless Calculation_AsCreq runs with DIN4149
        /// set.
        /// </summary>
        private double m_minRohDIN4149;
        private double m_u35h;
        private double m_AscDIN4149;
        /// <summary>
        /// First-ring area before any DIN4149 minimum, from the fatigue or the static formula
        /// depending on IsFatigueDesign.
        /// </summary>
        private double m_Asc;

        private double m_SIGMA_0_RedFactor;
        /// <summary>
        /// Reset to 0 in Init, multiplied into the load check of Calculation_AsCreq, and reported
        /// as ACrit.
        /// </summary>
        protected double m_Acrit;
        [NonSerialized]
        private BondProofStrategy bondProofStrategy;
        private double m_reqRohBondProof15d;
        [NonSerialized]
        private BondProofCADExportStrategy bondProofCADExportStrategy;

        /// <summary>
        /// Default handed to both the bond proof and the arrangement lattice girder models.
        /// </summary>
        public double MinLatticeGirderLength { get; set; } = 400;


        [NonSerialized]
        private Pririra.Calculation.Contracts.ILatticeGirderArrangementStrategyModel strategyModel;

        [NonSerialized]
        private Pririra.Contracts.ILatticeGirderArrangement arrangement;

        /// <summary>
        /// Minimum bar lengths per direction with their display formulas. The Slablength values are
        /// filled only for GeoCase 8 (x) and 9 (y); otherwise they keep the zero and empty values
        /// from Init.
        /// </summary>
        protected double m_l_bar_x;
        protected double m_l_bar_y;

        protected string m_l_bar_x_Formula;
        protected string m_l_bar_y_Formula;

        protected double m_l_bar_x_Slablength;
        protected double m_l_bar_y_Slablength;

        protected string m_l_bar_x_Slablength_Formula;
        protected string m_l_bar_y_Slablength_Formula;

        /// <summary>
        /// Sets material and joint defaults and creates the result lists once. Init clears these
        /// lists instead of replacing them, so every run appends to empty lists.
        /// </summary>
        public CalculationEU()
        {
            fyk = 500.0;
            fyk_FDBII = 500.0;
            AsReq = new List<double>();
            AsReqUaDelta1cm = new List<double>();
            CircularRingWidths = new List<double>();
            LatticeGirderDirection = default(ELatticeGirderDirection);
            JointParallelToFDB = false;
            JointPerpendicularToFDB = false;
            JointHorizontalAlignment = default(EJointHorizontalAlignment);
            JointVerticalAlignment = default(EJointVerticalAlignment);
            DistanceToFaceOfColumn = 0.0;
            // Default handed to the lattice girder models in FindArrangement and
            // Calculation_ReqRohBondProof15d.
            DistanceBesideColumn = 39.0;
            GirdersCount = new Dictionary<string, int>();
        }

        /// <summary>
        /// The container is later passed to BondProofCADExportStrategy when a bond proof passes or
        /// its errors are skipped.
        /// </summary>
        public CalculationEU(IApplicationService serviceContainer) : this()
        {
            this.serviceContainer = serviceContainer;
        }

        public bool IsFatigueDesign { get; set; }

        public EFatigueLoadingCase FatigueLoadingCase { get; set; }

        public double Min_VEd_fat { get; set; }

        public double Max_VEd_fat { get; set; }

        public int NumberOfLoadCycles { get; set; }


        /// <summary>
        /// Written by IsAsFatNecessary and reset to false in Init.
        /// </summary>
        public bool Is_As_necessary_fat { get; private set; }

        /// <summary>
        /// This property and the ratio and limit properties below are written by IsAsFatNecessary,
        /// IsVRdmaxFatGreaterAllowed and Get_VRd_ct_a_fat so the intermediate fatigue values can be
        /// reported.
        /// </summary>
        public double k_Fat_VRdc { get; set; }

        public double beta_x_max_Ved_Div_VRdc { get; set; }

        public double k_Add_045_x_beta_x_minVed_Div_VRdc { get; set; }

        public double k_Fat_VRdmax { get; set; }

        public double beta_x_max_Ved_Div_VRdmax { get; set; }

        public double k_Add_045_x_beta_x_minVed_Div_VRdmax { get; set; }

        public double k_Fat_VRdc_out { get; set; }

        public double betaRed_x_max_Ved_Div_VRdc_out { get; set; }

        public double k_Add_045_x_betaRed_x_minVed_Div_VRdc_out { get; set; }

        /// <summary>
        /// 1.2 for the two-directions case and 1.0 otherwise, set together with DeltaSigmaRsk by
        /// Calculation_DeltaSigmaRsk.
        /// </summary>
        public double Gamma_fat { get; set; }

        public double VRdc_out_fat { get; private set; }

        public double DeltaSigmaRsk { get; set; }

        public double As_req_fat { get; set; }


        /// <summary>
        /// Fatigue test for whether reinforcement is needed. BetaFactor·Max_VEd_fat/m_VRdc_fat is
        /// compared with min(0.9, k + 0.45·BetaFactor·Min_VEd_fat/m_VRdc_fat). k is 0.5, and in the
        /// one-direction case it drops to 1 - log10(N)/14 when that is smaller (N = 10^8 gives
        /// 0.4286). Example: BetaFactor 1.1, Max 500, Min 200 and m_VRdc_fat 1000 give 0.55 against
        /// 0.5 + 0.099 = 0.599, so false. DeltaSigmaRsk is computed in every fatigue call for the
        /// area and the bond proof strategy.
        /// </summary>
        private bool IsAsFatNecessary()
        {
            if (!IsFatigueDesign)
                return false;
            k_Fat_VRdc = 0.5;
            if (FatigueLoadingCase == EFatigueLoadingCase.Case1_1Directions)
                k_Fat_VRdc = Math.Min(k_Fat_VRdc, 1.0 - Math.Log10(NumberOfLoadCycles) / 14.0);
            beta_x_max_Ved_Div_VRdc = BetaFactor * Max_VEd_fat / m_VRdc_fat;
            k_Add_045_x_beta_x_minVed_Div_VRdc = Math.Min(0.9, k_Fat_VRdc + 0.45 * BetaFactor * Min_VEd_fat / m_VRdc_fat);
            Is_As_necessary_fat = beta_x_max_Ved_Div_VRdc > k_Add_045_x_beta_x_minVed_Div_VRdc;
            Calculation_DeltaSigmaRsk();
            return Is_As_necessary_fat;
        }

        /// <summary>
        /// Fatigue counterpart of the maximum-capacity check. A true result means the ratio exceeds
        /// its limit, and Calculation then stops with ErrorCode 10. k is 1 - log10(N)/14 for one
        /// direction and 1 - 6/14 = 0.5714 for two directions (10^6 cycles). Any other
        /// FatigueLoadingCase keeps the previous k_Fat_VRdmax. Unlike the VRdc test, k is not
        /// capped at 0.5.
        /// </summary>
        private bool IsVRdmaxFatGreaterAllowed()
        {
            if (!IsFatigueDesign)
                return false;
            switch (FatigueLoadingCase)
            {
                case EFatigueLoadingCase.Case1_1Directions:
                    k_Fat_VRdmax = 1.0 - Math.Log10(NumberOfLoadCycles) / 14.0;
                    break;
                case EFatigueLoadingCase.Case2_2Directions:
                    k_Fat_VRdmax = 1.0 - Math.Log10(1000000) / 14.0;
                    break;
            }
            // Same pre-factor rule as Calculation_VRd_max, recomputed here from the current flags;
            // it overwrites the shared field.
            m_VRdcMaxPreFactor = this.DIN4149 ? 1.4 : this.DirectionOfLoad == EDirectionOfLoad.Compression ? 2.1 : 1.5;
            m_VRd_max_fat = m_VRdcMaxPreFactor * m_VRdc_fat;
            beta_x_max_Ved_Div_VRdmax = BetaFactor * Max_VEd_fat / m_VRd_max_fat;
            k_Add_045_x_beta_x_minVed_Div_VRdmax = Math.Min(0.9, k_Fat_VRdmax + 0.45 * BetaFactor * Min_VEd_fat / m_VRd_max_fat);
            Is_VRdmaxFatGreaterAllowed = beta_x_max_Ved_Div_VRdmax > k_Add_045_x_beta_x_minVed_Div_VRdmax;
            return Is_VRdmaxFatGreaterAllowed;
        }

        /// <summary>
        /// Searches for the shortest ls_req that keeps the fatigue ratio at the outer perimeter
        /// within its limit. It tries m_zcf·d_crit, then 10·d_crit, then bisects between them. Each
        /// trial runs Get_ua before Get_VRd_ct_a_fat, because the ratio reads the fresh m_ua and
        /// the reduced factor depends on the trial length. If even 10·d_crit fails, it returns
        /// false with ErrorCode 1020.
        /// </summary>
        protected bool Calculation_erfls_fat()
        {
            // Same k rule as IsAsFatNecessary: 0.5, lowered for one direction when 1 - log10(N)/14
            // is smaller.
            k_Fat_VRdc_out = 0.5;
            if (FatigueLoadingCase == EFatigueLoadingCase.Case1_1Directions)
                k_Fat_VRdc_out = Math.Min(k_Fat_VRdc_out, 1.0 - Math.Log10(NumberOfLoadCycles) / 14.0);
            m_ls_req = m_zcf * d_crit;
            Get_ua();
            Get_VRd_ct_a_fat();
            // The shortest candidate already passes, so ls_req stays at m_zcf·d_crit, e.g. 200 for
            // a d_crit of 200.
            if (betaRed_x_max_Ved_Div_VRdc_out <= k_Add_045_x_betaRed_x_minVed_Div_VRdc_out)
            {
                Reporting.WriteLine(string.Format("{0} = {1}", "Beta_red", m_BETA_red));
                Reporting.WriteLine(string.Format("{0} = {1}", "d", d));
                return true;
            }
            else
            {
                double erf_ls_min = m_zcf * d_crit;
                double erf_ls_max = 10d * d_crit;
                m_ls_req = 10d * d_crit;
                Get_ua();
                Get_VRd_ct_a_fat();
                // The longest allowed length still fails, so no length up to 10·d_crit works. The
                // request carries that multiplier as n_x_dm.
                if (betaRed_x_max_Ved_Div_VRdc_out > k_Add_045_x_betaRed_x_minVed_Div_VRdc_out)
                {
                    ErrorCode = 1020;
                    if (!IsDataWritingBack)
                        OnRequesting(new ParameterRequest<OkRequest>("lsGreaterMaxls", OkRequest.Ok, new KeyValuePair<string, double>("n_x_dm", 10d)));
                    Reporting.WriteLine(string.Format("{0} = {1}", "Beta_red", m_BETA_red));
                    Reporting.WriteLine(string.Format("{0} = {1}", "d", d));
                    return false;
                }
                erf_ls_min = m_zcf * d_crit;
                erf_ls_max = 10d * d_crit;
                // The first trial is the midpoint of the bracket. For d_crit 200 the bracket is
                // 200..2000 and the first trial is 1100.
                m_ls_req = (erf_ls_max - erf_ls_min) / 2.0 + erf_ls_min;
                // Stops when the bracket is narrower than 0.001; halving a width of 1800 takes
                // about 21 passes. After the loop m_ls_req holds the next midpoint, while m_ua and
                // the ratios belong to the trial before it.
                while (Math.Abs(erf_ls_max - erf_ls_min) > 1E-3)
                {
                    Get_ua();
                    Get_VRd_ct_a_fat();
                    // A ratio strictly below the limit means the length suffices, so it becomes
                    // the upper bound and the next trial moves halfway down. Equality moves the
                    // search up.
                    if (betaRed_x_max_Ved_Div_VRdc_out < k_Add_045_x_betaRed_x_minVed_Div_VRdc_out)
                    {
                        erf_ls_max = m_ls_req;
                        m_ls_req = m_ls_req - (m_ls_req - erf_ls_min) / 2.0;
                    }
                    else
                    {
                        erf_ls_min = m_ls_req;
                        m_ls_req = (erf_ls_max - m_ls_req) / 2.0 + m_ls_req;
                    }
                }

                Reporting.WriteLine(string.Format("{0} = {1}", "Beta_red", m_BETA_red));
                Reporting.WriteLine(string.Format("{0} = {1}", "d", d));
                return true;
            }

        }

        /// <summary>
        /// Sets BETA_red for the current m_ls_req and the fatigue ratio at the outer perimeter. k =
        /// 1/(1.2 + BetaFactor·ls/(n·d_crit)), with n = 20 for GeoCase 2, 3 and 6, 15 for 4 and 7,
        /// and 40 otherwise. Example, default branch: BetaFactor 1.5, ls 400 and d_crit 200 give k
        /// = 1/1.275 = 0.784 and k·BetaFactor = 1.176, above the 1.15 floor.
        /// </summary>
        protected void Get_VRd_ct_a_fat()
        {
            double k = 1.0;
            switch (GeoCase)
            {
                case 2:
                case 3:
                case 6:
                    k = 1.0 / (1.2 + BetaFactor * m_ls_req / (20 * d_crit));
                    this.m_BETA_red = Math.Max(k * this.BetaFactor, 1.1);
                    break;
                case 4:
                case 7:
                    k = 1.0 / (1.2 + BetaFactor * m_ls_req / (15 * d_crit));
                    this.m_BETA_red = Math.Max(k * this.BetaFactor, 1.1);
                    break;
                default:
                    k = 1.0 / (1.2 + BetaFactor * m_ls_req / (40 * d_crit));
                    // The floor here is m_BETA_red_Limit instead of the fixed 1.1 used in the edge
                    // and corner branches.
                    this.m_BETA_red = Math.Max(k * this.BetaFactor, m_BETA_red_Limit);
                    break;
            }
            // BetaRedEQBeta turns the reduction off and uses the full factor.
            if (this.BetaRedEQBeta)
                this.m_BETA_red = this.BetaFactor;
            // Uses the outer resistance from before the lower bound and m_ua from the preceding
            // Get_ua call.
            VRdc_out_fat = m_vRdc_m_a_fat * m_ua;

            betaRed_x_max_Ved_Div_VRdc_out = m_BETA_red * Max_VEd_fat / VRdc_out_fat;
            k_Add_045_x_betaRed_x_minVed_Div_VRdc_out = Math.Min(0.9, k_Fat_VRdc_out + 0.45 * m_BETA_red * Min_VEd_fat / VRdc_out_fat);
        }

        /// <summary>
        /// Area from the load range: Gamma_fat·BetaFactor·(Max - Min)/(DeltaSigmaRsk/m_GAMMA_S).
        /// Example: Gamma_fat 1.0, BetaFactor 1.1, a range of 300 and DeltaSigmaRsk 115 give
        /// 115/1.15 = 100 and an area of 3.3. It reads the values IsAsFatNecessary set, and
        /// Calculation evaluates that method before any area is computed.
        /// </summary>
        private double Calculation_AsReq_fat()
        {
            As_req_fat = Gamma_fat * BetaFactor * (Max_VEd_fat - Min_VEd_fat) / (DeltaSigmaRsk / m_GAMMA_S);
            return As_req_fat;
        }

        /// <summary>
        /// Sets the fatigue factor and stress range. The two-directions case uses Gamma_fat 1.2 and
        /// a fixed 10^6 cycles; every other case uses 1.0 and NumberOfLoadCycles. The cycle count
        /// enters only through log10(N) raised to the fixed exponent. The base of the outer power
        /// is below 1, so more cycles give a smaller DeltaSigmaRsk.
        /// </summary>
        private void Calculation_DeltaSigmaRsk()
        {
            if (FatigueLoadingCase == EFatigueLoadingCase.Case2_2Directions)
            {
                Gamma_fat = 1.2;
                DeltaSigmaRsk = 66.86 + 336.91 * Math.Pow(0.999956911, Math.Pow(Math.Log10(1000000), 5.912631783));
            }
            else
            {
                Gamma_fat = 1.0;
                DeltaSigmaRsk = 66.86 + 336.91 * Math.Pow(0.999956911, Math.Pow(Math.Log10(NumberOfLoadCycles), 5.912631783));
            }
        }
        /// <summary>
        /// Required ratio returned by the bond proof strategy; 0 until
        /// Calculation_ReqRohBondProof15d runs, and reset in Init.
        /// </summary>
        public double ReqRohBondProof15d
        {
            get { return m_reqRohBondProof15d; }
        }

        /// <summary>
        /// Static unless Calculation_AsCreq marks the DIN4149 minimum as MinReinf or Seismic; the
        /// internal Calculation_Arrangement overload sets it directly.
        /// </summary>
        public EDecisiveCalculation DecisiveReinforcement { get; private set; }
        
        
        /// <summary>
        /// Girder name mapped to its count in the current arrangement, rebuilt by FindArrangement.
        /// </summary>
        public Dictionary<string, int> GirdersCount { get; private set; }

        public Pririra.Calculation.Contracts.ILatticeGirderArrangementStrategyModel StrategyModel
        {
            get => strategyModel;
            private set => strategyModel = value;
        }

        /// <summary>
        /// Setting the label reparses fck and recomputes fcd through SetConcreteValues, which reads
        /// DesignCode at that moment. Set DesignCode first, or fcd keeps the factor of the previous
        /// code.
        /// </summary>
        public string Concrete 
        {
            get => m_Concrete; 
            set 
            { 
                m_Concrete = value; 
                SetConcreteValues(); 
            }
        }  

        public string DesignCode { get; set; }

        /// <summary>
        /// Selects the branch in every geometry switch of this class. A value outside the handled
        /// cases makes Calculation_u and Calculation_u0 return 0 and leaves PerimeterType unchanged
        /// in Init.
        /// </summary>
        public int GeoCase { get; set; }

        public bool HasOpenings { get; set; }

        public OpeningList Openings { get; set; }

        public double h { get; set; }

        public double d { get; set; }

        public double a { get; set; }

        public double b { get; set; }

        public double c { get; set; }

        public double e { get; set; }

        public double hA_PenetrationDepth { get; set; }

        public Pririra.Contracts.EPositionOfEdge PositionOfEdge { get; set; }

        public double co { get; set; }

        public double cu { get; set; }

        /// <summary>
        /// Ratio for the inner perimeter. Init copies roh into it and caps both at max_roh.
        /// Calculation_RohVRdmax varies it during its search and then restores it.
        /// </summary>
        protected double roh_crit { get; set; }

        public double roh { get; set; }

        public ELatticeGirderDirection LatticeGirderDirection { get; set; }

        public bool JointParallelToFDB { get; set; }

        public bool JointPerpendicularToFDB { get; set; }

        public double DistanceBesideColumn { get; set; }

        public double DistanceToFaceOfColumn { get; set; }

        public bool IsVerificationOfShearAtTheInterface { get; set; }

        public bool IsSkipBoundproofErrors { get; set; }

        public Pririra.Contracts.ESurfaceRoughness SurfaceRoughness { get; set; }

        public SlabTyp SlabType { get; set; }

        public EArrangementStrategy ArrangementStrategy { get; set; }

        public bool ArrangeFdbIIConstructively { get; set; }

        /// <summary>
        /// Writes both the working load and the input load. Init derives m_VEd_BetaFak and the
        /// minimum ratios from this value, so set it before Init.
        /// </summary>
        public double VEd
        {
            get { return m_VEd; }
            set
            {
                m_VEd = value;
                m_VEdInput = value;
            }
        }

        public double p { get; set; }

        public double Beta { get; set; }

        /// <summary>
        /// When true, both Get_VRd_ct_a variants skip the reduction and use BetaFactor itself as
        /// BETA_red.
        /// </summary>
        public bool BetaRedEQBeta { get; set; }

        /// <summary>
        /// Beta is taken as a percentage: Beta 15 gives 1.15.
        /// </summary>
        public double BetaFactor { get { return 1.0 + Beta / 100.0; } }

        /// <summary>
        /// Forces the reinforcement path in Calculation, lowers the maximum-capacity pre-factor to
        /// 1.4, and turns on the minimum-area and 3.5·h rules.
        /// </summary>
        public bool DIN4149 { get; set; }


        /// <summary>
        /// Strategies are read through static members of LatticeGirderArrangementFactory rather
        /// than held per instance.
        /// </summary>
        public ILatticeGirderArrangementStrategy latticeGirderArrangementStrategy 
        { 
            get 
            { 
                return LatticeGirderArrangementFactory.LatticeGirderArrangementStrategy; 
            } 
        }

        public ILatticeGirderArrangementStrategy latticeGirderArrangementSimple075dStrategy
        {
            get
            {
                return LatticeGirderArrangementFactory.LatticeGirderArrangementSimple075dStrategy;
            }
        }

        public ILatticeGirderArrangementStrategy latticeGirderArrangementCrosswiseStrategy
        {
            get
            {
                return LatticeGirderArrangementFactory.LatticeGirderArrangementCrosswiseStrategy;
            }
        }

        /// <summary>
        /// Candidate arrangements of the strategy matching ArrangementStrategy; null for any other
        /// enum value.
        /// </summary>
        public List<Pririra.Contracts.ILatticeGirderArrangement> Arrangements
        {
            get
            {
                switch (ArrangementStrategy)
                {
                    case EArrangementStrategy.Simple075d:
                        return latticeGirderArrangementSimple075dStrategy.Arrangements;
                    case EArrangementStrategy.Standard:
                        return latticeGirderArrangementStrategy.Arrangements;
                    case EArrangementStrategy.Crosswise:
                        return latticeGirderArrangementCrosswiseStrategy.Arrangements;
                }
                return null;
            }
        }

        public bool IsSimultaneouslyStaticAndFatigueLoading { get; set; }

        /// <summary>
        /// Set by CheckIsBladeColumn. A side counts as reduced when its effective length a1 or b1
        /// differs from the input by more than 0.01.
        /// </summary>
        public bool aIsBladeColumn { get; internal set; }

        public bool bIsBladeColumn { get; internal set; }

        public bool IsBladeColumn { get; internal set; }

        public double a1 { get; internal set; }

        public double b1 { get; internal set; }


        public double fck { get; protected set; }

        public double fcd { get; protected set; }

        /// <summary>
        /// Steel strength for the ratio limits. fyk_FDBII is the strength used in the static area
        /// and in the bond proof.
        /// </summary>
        public double fyk { get; set; }

        public double fyk_FDBII { get; set; }

        /// <summary>
        /// For "ETAD" the limit is 0.5·fcd/(fyk/1.15)·100, rounded to two decimals and capped at
        /// 2.0. With fcd 17 and fyk 500 this is 0.5·17/434.78·100 = 1.96. Every other code uses
        /// 2.0. DesignCode must be non-null, because Equals is called on it.
        /// </summary>
        public virtual double max_roh
        {
            get
            {
                if (DesignCode.Equals("ETAD"))
                {
                    return Math.Min(Math.Round(0.5 * this.fcd / (this.fyk / 1.15) * 100.0, 2), 2.0);
                }
                else
                {
                    return 2.0;
                }

            }
        }

        public double ucrit
        {
            get { return m_ucrit; }
        }

        public double u0
        {
            get { return m_u0; }
        }

        public double u0_VRd_max
        {
            get { return m_u0_VRd_max; }
        }

        public double ua_req
        {
            get { return m_ua_req; }
        }

        public double vRdc_m_crit
        {
            get { return m_vRdc_m_crit; }
        }

        public double vRdc_m_a
        {
            get { return m_vRdc_m_a; }
        }

        public double min_vRdc_m_crit
        {
            get
            {
                return m_min_vRdc_m_crit;
            }
        }

        /// <summary>
        /// Lower-bound per-length resistance times the inner perimeter.
        /// </summary>
        public double V_min
        {
            get
            {
                return m_min_vRdc_m_crit * ucrit;
            }
        }

        public double min_vRdc_m_a
        {
            get
            {
                return m_min_vRdc_m_a;
            }
        }

        public double VRdc
        {
            get { return m_VRdc; }
        }

        public double VRdc_max
        {
            get { return m_VRdc_max; }
        }

        public double CRdc_ucrit
        {
            get { return m_CRdc_ucrit; }
        }

        public double CRdc_a
        {
            get { return m_CRdc_a; }
        }

        public bool Is_As_necessary
        {
            get; private set;
        }

        
        public bool Is_VRdmaxFatGreaterAllowed
        {
            get; private set;
        }
        
        public PerimeterType PerimeterType { get; private set; }

        public PerimeterType InnerPerimeterType { get; private set; }

        public PerimeterType OuterPerimeterType { get; private set; }
        
        public double eta { get; protected set; }

        public List<double> AsReq { get; private set; }
        /// <summary>
        /// Copy of AsReq made in Calculation_AsReq before FindArrangement may replace the last
        /// entry, so it keeps the unadjusted ring areas. It is null from Init until that copy is
        /// made.
        /// </summary>
        public List<double> As_Req { get; private set; }

        /// <summary>
        /// Area of the last ring for widths that grow in steps of 10 from its computed width.
        /// FindArrangement picks an entry when the provided length differs from ls_req.
        /// </summary>
        public List<double> AsReqUaDelta1cm { get; private set; }

        /// <summary>
        /// Ring widths matching AsReq entry by entry: first 1.125·d_crit, then rings of
        /// 0.75·d_crit, with the last ring cut at ls_req.
        /// </summary>
        public List<double> CircularRingWidths { get; private set; }

        public Pririra.Contracts.ILatticeGirderArrangement Arrangement
        {
            get => arrangement;
            private set => arrangement = value;
        }

        public EDirectionOfLoad DirectionOfLoad { get; set; }

        /// <summary>
        /// Subtracted from the available height when CheckGirderHeight computes the maximum girder
        /// height.
        /// </summary>
        public double UpperLoopOfDiagonals { get; set; }
        
        public EJointHorizontalAlignment JointHorizontalAlignment { get; set; }

        public EJointVerticalAlignment JointVerticalAlignment { get; set; }

        public double MaxLatticeGirderLength { get; set; }

        public double JointWidth { get; set; }

        public IBondProof BondProof { get; set; }

        public IBondProofPririra BondProofPririra { get; set; }

        /// <summary>
        /// Required length reported by the bond proof strategy; 0 until Calculation_BondProof runs.
        /// </summary>
        public double l_sw_BondProof
        {
            get; private set;
        }

        public bool IsManualInputMaxGirdBesidesCount { get; set; }

        public bool IsManualInputMaxGirdFrontCount { get; set; }

        public int MaxGirdBesidesCount { get; set; }

        public int MaxGirdFrontCount { get; set; }

        /// <summary>
        /// erforderliche Auskraglänge unter dem Stützenkopf in Trägerlängsrichtung (Gitterträgerseite)
        /// </summary>
        public double ls_req
        {
            get { return m_ls_req; }
        }

        public double ls_prov
        {
            get { return m_ls_prov; }
        }
        
        public double VRdmax_u0
        {
            get { return m_VRd_max_u0; }
        }

        /// <summary>
        /// Resets results and derives geometry before Calculation, in an order that matters.
        /// CheckIsBladeColumn runs first because it sets m_dm_crit, a1 and b1, which the perimeter
        /// and kappa formulas read. roh_crit is copied before RohGreaterEqualMinRoh compares it,
        /// and both ratios are capped only after that check. A false minimum check ends Init early,
        /// and the fields reset further down keep their previous values.
        /// </summary>
        protected override bool Init()
        {            
            DecisiveReinforcement = EDecisiveCalculation.Static;
            IsOk = false;
            ErrorCode = 0;
            AsReq.Clear();
            AsReqUaDelta1cm.Clear();
            CircularRingWidths.Clear();
            GirdersCount.Clear();
            StrategyModel = null;
            Arrangement = null;
            bondProofStrategy = null;
            bondProofCADExportStrategy = null;
            m_BETA_red_Limit = DesignCode == "ETAD" ? 1.1 : 1.15;

            As_Req = null;
            Is_As_necessary_fat = false;
            Is_VRdmaxFatGreaterAllowed = false;
            // Maps the geometry case to the reported perimeter shape; an unlisted GeoCase keeps
            // the previous PerimeterType.
            switch (GeoCase)
            {
                case 1:
                case 5:
                case 10: PerimeterType = PerimeterType.Rectangular; break;
                case 2:
                case 3:
                case 6: PerimeterType = PerimeterType.RectangularFk; break;
                case 4:
                case 7: PerimeterType = PerimeterType.RectangularDk; break;
                case 8: PerimeterType = PerimeterType.RundstuetzeRandlage; break;
                case 9: PerimeterType = PerimeterType.RundstuetzeInnenlage; break;
            }

            InnerPerimeterType = PerimeterType;

            CheckIsBladeColumn();

            roh_crit = roh;

            if (!RohGreaterEqualMinRoh())
                return false;

            roh_crit = Math.Min(max_roh, roh_crit);
            // Caps both ratios, e.g. roh 2.5 becomes 2.0 when max_roh is 2.0.
            roh = Math.Min(max_roh, roh);

            Calculation_u0();
            // Inner perimeter at twice m_dm_crit. This call also leaves m_TempPerimeterType, which
            // Calculation later copies into InnerPerimeterType.
            m_ucrit = Calculation_u(2.00 * m_dm_crit);

            m_kappa_crit = Math.Min(2.0, 1.0 + Math.Sqrt(200.0 / m_dm_crit));
            // The outer size factor uses d, not m_dm_crit.
            m_kappa_a = Math.Min(2.0, 1.0 + Math.Sqrt(200.0 / d));

            m_VEd_BetaFak = VEd * BetaFactor;
            // Assumed needed until the else branch of Calculation clears it.
            Is_As_necessary = true;
            
            m_zcf = 1.0;
            eta = 1.0;

            // Face values are zeroed because "ETAD" runs skip Calculation_u0_VRd_max and therefore
            // report 0 for the face perimeter and area.
            m_VRd_max_u0 = 0.0;
            m_u0_VRd_max = 0.0;
            m_ASt_u0 = 0.0;
            m_Acrit = 0.0;
            m_reqRohBondProof15d = 0.0;
            m_minRohDIN4149 = 0.0;
            m_u35h = 0.0;
            m_AscDIN4149 = 0.0;
            m_SIGMA_0_RedFactor = 1.0;
            l_sw_BondProof = 0.0;

            m_ua_req = 0.0;
            m_ls_req = 0.0;
            m_ls_prov = 0.0;
            m_VRdc_a = 0.0;
            
            m_l_bar_x = 0.0;
            m_l_bar_y = 0.0;
            m_l_bar_x_Slablength = 0.0;
            m_l_bar_y_Slablength = 0.0;
            m_l_bar_x_Formula = string.Empty;
            m_l_bar_y_Formula = string.Empty;
            m_l_bar_x_Slablength_Formula = string.Empty;
            m_l_bar_y_Slablength_Formula = string.Empty;
            return true;
        }

        /// <summary>
        /// Builds the inner resistances and decides whether reinforcement is needed. On that path
        /// it validates heights and maximum capacity, finds ls_req, fills the rings and arranges
        /// girders. Every failure sets ErrorCode and returns at once, so the bond proof, the bar
        /// lengths and Refresh run only when the reinforcement path passes or is not taken.
        /// </summary>
        protected override void Calculation()
        {
            Calculation_CRdc();
            
            m_vRdc_m = m_vRdc_m_crit;
            m_VRdc = m_vRdc_m_crit * m_ucrit;
            // The fatigue resistance uses the per-length value from before the lower bound.
            m_VRdc_fat = m_vRdc_m_crit_fat * m_ucrit;

            // m_TempPerimeterType still holds the shape chosen by the ucrit evaluation in Init.
            InnerPerimeterType = m_TempPerimeterType;

            Calculation_VRd_max();
            Calculation_VRd_max_u0();

            // IsAsFatNecessary is evaluated first on every run; it returns false outside fatigue
            // design, so static runs fall through to the second operand. Static runs need
            // reinforcement when the factored load exceeds VRdc, when a code other than "ETAD"
            // exceeds the face capacity, or when DIN4149 or ArrangeFdbIIConstructively forces it.
            // Fatigue runs rely on the fatigue test alone.
            if
            (
                IsAsFatNecessary() ||
                (
                    !IsFatigueDesign &&
                    (
                        m_VEd_BetaFak > m_VRdc ||
                        (DesignCode != "ETAD" && BetaFactor * m_VEdInput > m_VRd_max_u0) ||
                        DIN4149 ||
                        this.ArrangeFdbIIConstructively
                    )
                )
            )
            {
                // CheckGirderHeight has already sent its request and set IsRepeated when it fails.
                if (!CheckGirderHeight())
                {
                    ErrorCode = 1050;
                    return;
                }

                // Height available for the girders: h minus both covers and the part of the
                // transverse bar diameter above 9, rounded by MathPlus.Round with -1 digits. For
                // example, h 250, co 20, cu 25 and diameter 12 give 202 before rounding.
                var heightFDB = SellaVia.Math.MathPlus.Round(h - co - cu - Math.Max(0, DiameterTransverseReinforcement - 9.0), -1, MidpointRounding.AwayFromZero);
                // Heights outside 130..300 stop the run with 1030 or 1060; the small tolerances
                // keep the exact bounds valid.
                if (heightFDB > 300.00001)
                {
                    ErrorCode = 1030;
                    return;
                }

                if (heightFDB < 129.99999)
                {
                    ErrorCode = 1060;
                    return;
                }

                // The static load exceeds VRdc_max, so Calculation_RohVRdmax searches for a ratio
                // that would be enough. If that ratio lies in (0, max_roh], the user may accept
                // it, which sets IsRepeated and returns without the generic error request.
                // Otherwise the error request is sent. ErrorCode 10 stays set on both paths.
                if (!IsFatigueDesign && m_VEd_BetaFak > m_VRdc_max)
                {
                    ErrorCode = 10;
                    Calculation_RohVRdmax();
                    if (m_erf_roh > 0 & m_erf_roh <= max_roh)
                    {
                        if (VEdGreaterVRdmaxIncreaseRohRequest())
                        {
                            return;
                        }
                    }
                    if (!IsDataWritingBack)
                        OnRequesting(new OkSimpleRequest("VEdGreaterVRdmaxError"));                    
                    return;
                }

                // Static runs get false here, because IsVRdmaxFatGreaterAllowed tests
                // IsFatigueDesign first.
                if (IsVRdmaxFatGreaterAllowed())
                {
                    ErrorCode = 10;
                    if (!IsDataWritingBack)
                        OnRequesting(new OkSimpleRequest("VEdGreaterVRdmaxError"));
                    return;
                }
                // A slab thinner than 180 stops the run with 1040; the check is made only on the
                // reinforcement path.
                if (this.h < 179.99900)
                {
                    ErrorCode = 1040;
                    if (!this.IsDataWritingBack)
                        OnRequesting(new OkSimpleRequest("MinimumSlabThicknessError"));
                    return;
                }
                // On failure, Calculation_erfls has already set 1020 and sent its request.
                if (!Calculation_erfls())
                {
                    IsOk = false;
                    return;
                }
                // DIN4149 demands at least 3.5·h of ls_req, e.g. 700 for h 200. Get_ua moves the
                // outer perimeter to the new length, while BETA_red and VRdc_a keep the values
                // from the bisection.
                if (DIN4149 && m_ls_req < 3.5 * this.h)
                {
                    m_ls_req = 3.5 * this.h;
                    //Berechnung ua + 1.5 * d
                    Get_ua();
                }  
                Calculation_AsReq();// Durchstanzbewehrung

                // Runs before the arrangement because FindArrangement passes m_reqRohBondProof15d
                // into the strategy model.
                if (IsVerificationOfShearAtTheInterface)
                {
                    Calculation_ReqRohBondProof15d();
                }

                Calculation_Arrangement();

            }
            else
            {                
                // The resistance suffices. When interface verification is requested, the bond
                // proof ratio is still computed, with ls_req passed as 0 in its model.
                Is_As_necessary = false;
                if (IsVerificationOfShearAtTheInterface)
                {
                    Calculation_ReqRohBondProof15d();
                }
            }

            // Both branches create bondProofStrategy under this same flag, so
            // Calculation_BondProof can complete it with the arrangement now known. It does
            // nothing when an error code is set.
            if (IsVerificationOfShearAtTheInterface)
            {
                Calculation_BondProof();
            }

            // The "ETAD" variant uses Is_As_necessary to pick its anchorage length, so bar lengths
            // exist even when no reinforcement is needed.
            Calculation_Minimum_Bar_Length();

            Refresh();
        }
        
        /// <summary>
        /// Per-length resistances for both perimeters. The lower-bound factor is 0.0525 up to a
        /// depth of 600, then falls linearly to 0.0375 at 800 and stays there; a depth of 700 gives
        /// 0.0525 - 0.015·100/200 = 0.045. The bound is factor/m_GAMMA_C·kappa^1.5·√fck·depth. The
        /// main term is CRdc·kappa·(ratio·fck)^(1/3)·depth, and the larger of term and bound is
        /// kept.
        /// </summary>
        protected virtual void Calculation_CRdc()
        {
            m_min_vRdc_Factor = 0.0525;
            m_min_vRdc_m_crit = 0.0525 / m_GAMMA_C * Math.Pow(m_kappa_crit, 1.5) * Math.Sqrt(fck) * m_dm_crit;
            if (m_dm_crit >= 800.0)
            {
                m_min_vRdc_Factor = 0.0375;
                m_min_vRdc_m_crit = 0.0375 / m_GAMMA_C * Math.Pow(m_kappa_crit, 1.5) * Math.Sqrt(fck) * m_dm_crit;
            }
            else if (m_dm_crit > 600.0)
            {
                m_min_vRdc_Factor = 0.0525 - 0.015 * (m_dm_crit - 600) / 200.0;
                m_min_vRdc_m_crit = (0.0525 - 0.015 * (m_dm_crit - 600) / 200.0) / m_GAMMA_C * Math.Pow(m_kappa_crit, 1.5) * Math.Sqrt(fck) * m_dm_crit;
            }
            m_CRdc_ucrit = 0.18 / m_GAMMA_C;

            // For GeoCase 5 to 7 with u0 above 12·m_dm_crit, the coefficient is scaled by
            // 12·m_dm_crit/u0 but not below 0.10. For example, u0 3000 and m_dm_crit 200 give
            // 0.12·0.8 = 0.096, raised to 0.10.
            if ((GeoCase == 5 | GeoCase == 6 | GeoCase == 7) && m_u0 > (12 * m_dm_crit))
            {
                m_CRdc_ucrit *= 12.0 * m_dm_crit / m_u0;
                m_CRdc_ucrit = Math.Max(m_CRdc_ucrit, 0.15 / m_GAMMA_C);
            }
            // For non-circular cases with u0/m_dm_crit below 4, the coefficient is recomputed from
            // the base as 0.12·(0.1·ratio + 0.6), floored at 0.10, which replaces any earlier
            // reduction. A ratio of 3 gives 0.108, and a ratio of 2 gives 0.096, raised to 0.10.
            // Under "ETAD" the edge and corner cases 2, 3, 4, 6 and 7 skip this step.
            if (!(GeoCase == 8) && !(GeoCase == 9) && (m_u0 / m_dm_crit) < 4.0)
            {
                if (!(DesignCode == "ETAD") ||
                    !(GeoCase == 2 | GeoCase == 3 | GeoCase == 4 | GeoCase == 6 | GeoCase == 7))
                {
                    m_CRdc_ucrit = Math.Max(0.18 / m_GAMMA_C * (0.1 * (m_u0 / m_dm_crit) + 0.6), 0.15 / m_GAMMA_C);
                }
            }

            m_CRdc_VRdMax = m_CRdc_ucrit;
            // Example: CRdc 0.12, kappa 2, roh_crit 1.0, fck 30 and m_dm_crit 200 give
            // 0.12·2·3.107·200 = 149.1.
            m_vRdc_m_crit = m_CRdc_ucrit * m_kappa_crit * Math.Pow(roh_crit * fck, 1.0 / 3.0) * m_dm_crit;
            m_vRdc_m_crit_fat = m_vRdc_m_crit;
            m_vRdc_m_crit = Math.Max(m_vRdc_m_crit, m_min_vRdc_m_crit);

            // Same lower-bound scheme for the outer perimeter, keyed on d instead of m_dm_crit.
            m_min_vRdc_m_a = 0.0525 / m_GAMMA_C * Math.Pow(m_kappa_a, 1.5) * Math.Sqrt(fck) * d;
            if (d >= 800.0)
            {
                m_min_vRdc_m_a = 0.0375 / m_GAMMA_C * Math.Pow(m_kappa_a, 1.5) * Math.Sqrt(fck) * d;
            }
            else if (d > 600.0)
            {
                m_min_vRdc_m_a = (0.0525 - 0.015 * (d - 600) / 200.0) / m_GAMMA_C * Math.Pow(m_kappa_a, 1.5) * Math.Sqrt(fck) * d;
            }

            m_CRdc_a = 0.15 / m_GAMMA_C;
            if(DesignCode != "ETAD")
            {
                m_CRdc_a *= 1.2;
            }
            // The outer term uses roh, not roh_crit.
            m_vRdc_m_a = m_CRdc_a * m_kappa_a * Math.Pow(roh * fck, 1.0 / 3.0) * d;
            m_vRdc_m_a_fat = m_vRdc_m_a;
            m_vRdc_m_a = Math.Max(m_vRdc_m_a, m_min_vRdc_m_a);
        }

        /// <summary>
        /// VRdc_max = pre-factor·VRdc; VRdc 600 with a compression load direction gives 2.1·600 =
        /// 1260.
        /// </summary>
        protected virtual void Calculation_VRd_max()
        {
            m_VRdcMaxPreFactor = DIN4149 ? 1.4 : DirectionOfLoad == EDirectionOfLoad.Compression ? 2.1 : 1.5;
            m_VRdc_max = m_VRdcMaxPreFactor * m_VRdc;
        }

        /// <summary>
        /// Length of the perimeter at distance ls around the effective footprint, minus the opening
        /// deduction from Get_du_holes. Edge and corner cases also compute the variants that run to
        /// the free edges and keep the strictly shortest one, recording its shape in
        /// m_TempPerimeterType. m_dui is overwritten along the way. With ID "ua" the method also
        /// writes OuterPerimeterType. Unhandled cases return 0.
        /// </summary>
        protected double Calculation_u(double ls)
        {            
            double result = 0.0;
            switch (GeoCase)
            {
                default:
                    break;
                case 1:
                    Get_du_holes(ls, false);
                    // Rectangle with rounded corners: 2(a1 + b1) + 2π·ls. a1 300, b1 400 and ls
                    // 400 give 1400 + 2513.3 = 3913.3. The first Get_du_holes call in a case
                    // passes affin false; the later ones use the default true.
                    result = 2.0 * (a1 + b1) + 2.0 * ls * Math.PI - m_dui;
                    m_TempPerimeterType = PerimeterType.Rectangular;
                    break;
                case 2:
                    //Rand links
                    {
                        Get_du_holes(ls, false);
                        result = 2.0 * (a1 + b1) + 2.0 * ls * Math.PI - m_dui;
                        m_TempPerimeterType = PerimeterType.Rectangular;
                        // Saves the deduction of the full perimeter so m_dui can be put back when
                        // the edge variant is not shorter.
                        double temp_du = m_dui;
                        if (m_PerimeterID == "ua")
                        {
                            OuterPerimeterType = PerimeterType.RectangularFk;
                        }
                        Get_du_holes(ls);
                        // Variant running to one edge: a1 + 2(b + e) + π·ls. With a1 300, b 400, e
                        // 200 and ls 400 it is 300 + 1200 + 1256.6 = 2756.6, shorter than 3913.3,
                        // so it wins; equal lengths keep the full perimeter.
                        double uTemp = a1 + 2 * (b + e) + ls * Math.PI - m_dui;
                        if (uTemp < result)
                        {
                            result = uTemp;
                            m_TempPerimeterType = PerimeterType.RectangularFk;
                        }
                        else
                        {
                            m_dui = temp_du;
                        }
                    }
                    break;
                case 3:
                    //RandlageOben
                    {
                        Get_du_holes(ls, false);
                        result = 2.0 * (a1 + b1) + 2.0 * ls * Math.PI - m_dui;
                        m_TempPerimeterType = PerimeterType.Rectangular;
                        double temp_du = m_dui;
                        if (m_PerimeterID == "ua")
                        {
                            OuterPerimeterType = PerimeterType.RectangularFk;
                        }
                        Get_du_holes(ls);
                        double uTemp = b1 + 2 * (a + c) + ls * Math.PI - m_dui;
                        if (uTemp < result)
                        {
                            result = uTemp;
                            m_TempPerimeterType = PerimeterType.RectangularFk;
                        }
                        else
                        {
                            m_dui = temp_du;
                        }
                    }
                    break;
                case 4:
                    //Randecke
                    {
                        Get_du_holes(ls, false);
                        // The corner case starts from the full perimeter around a and b, then
                        // tries the corner, left-edge and top-edge variants in turn. Each variant
                        // must beat the best so far, so on ties the earlier shape stays.
                        result = 2.0 * (a + b) + 2.0 * ls * Math.PI - m_dui;
                        m_TempPerimeterType = PerimeterType.Rectangular;
                        double temp_du = m_dui;
                        //Randecke
                        if (m_PerimeterID == "ua")
                        {
                            OuterPerimeterType = PerimeterType.RectangularDk;
                        }
                        Get_du_holes(ls);
                        // Corner variant with a quarter arc: a + b + c + e + π·ls/2.
                        double uTemp_Edge = a + b + c + e + ls * Math.PI / 2.0 - m_dui;
                        if (uTemp_Edge < result)
                        {
                            result = uTemp_Edge;
                            m_TempPerimeterType = PerimeterType.RectangularDk;
                        }
                        else
                        {
                            m_dui = temp_du;
                        }
                        //RandlageLinks
                        if (m_PerimeterID == "ua")
                        {
                            OuterPerimeterType = PerimeterType.RectangularFkLeft;
                        }
                        Get_du_holes(ls);
                        double uTemp_Left = a + 2 * (b + e) + ls * Math.PI - m_dui;
                        if (uTemp_Left < result)
                        {
                            result = uTemp_Left;
                            m_TempPerimeterType = PerimeterType.RectangularFkLeft;
                        }
                        else
                        {
                            m_dui = temp_du;
                        }

                        //RandlageOben
                        if (m_PerimeterID == "ua")
                        {
                            OuterPerimeterType = PerimeterType.RectangularFkUp;
                        }
                        Get_du_holes(ls);
                        double uTemp_Up = b + 2 * (a + c) + ls * Math.PI - m_dui;
                        if (uTemp_Up < result)
                        {
                            result = uTemp_Up;
                            m_TempPerimeterType = PerimeterType.RectangularFkUp;
                        }
                        else
                        {
                            m_dui = temp_du;
                        }
                    }
                    break;
                case 5:
                    Get_du_holes(ls, false);
                    // Circular footprint: a circle of diameter a + 2·ls. a 400 and ls 400 give
                    // 1200π = 3769.9.
                    result = (a + 2.0 * ls) * Math.PI - m_dui;
                    m_TempPerimeterType = PerimeterType.Rectangular;
                    break;
                case 6:
                    //Rand links
                    {
                        Get_du_holes(ls, false);
                        result = (a + 2.0 * ls) * Math.PI - m_dui;
                        m_TempPerimeterType = PerimeterType.Rectangular;
                        double temp_du = m_dui;
                        if (m_PerimeterID == "ua")
                        {
                            OuterPerimeterType = PerimeterType.RectangularFk;
                        }
                        Get_du_holes(ls);
                        // Half circle plus straight legs to the edge: (a + 2ls)·π/2 + a + 2e.
                        double uTemp_Left = (a + 2.0 * ls) * Math.PI / 2.0 + a + 2 * e - m_dui;
                        if (uTemp_Left < result)
                        {
                            result = uTemp_Left;
                            m_TempPerimeterType = PerimeterType.RectangularFk;
                        }
                        else
                        {
                            m_dui = temp_du;
                        }
                    }
                    break;
                case 7:
                    //Randecke
                    {
                        Get_du_holes(ls, false);
                        result = (a + 2.0 * ls) * Math.PI - m_dui;
                        m_TempPerimeterType = PerimeterType.Rectangular;
                        double temp_du = m_dui;
                        //Randecke
                        if (m_PerimeterID == "ua")
                        {
                            OuterPerimeterType = PerimeterType.RectangularDk;
                        }
                        Get_du_holes(ls);
                        double uTemp_Edge = (a + 2.0 * ls) * Math.PI / 4.0 + a + c + e - m_dui;
                        if (uTemp_Edge < result)
                        {
                            result = uTemp_Edge;
                            m_TempPerimeterType = PerimeterType.RectangularDk;
                        }
                        else
                        {
                            m_dui = temp_du;
                        }
                        //RandlageLinks
                        if (m_PerimeterID == "ua")
                        {
                            OuterPerimeterType = PerimeterType.RectangularFkLeft;
                        }
                        Get_du_holes(ls);
                        double uTemp_Left = (a + 2.0 * ls) * Math.PI / 2.0 + a + 2 * e - m_dui;
                        if (uTemp_Left < result)
                        {
                            result = uTemp_Left;
                            m_TempPerimeterType = PerimeterType.RectangularFkLeft;
                        }
                        else
                        {
                            m_dui = temp_du;
                        }
                        //RandlageOben
                        if (m_PerimeterID == "ua")
                        {
                            OuterPerimeterType = PerimeterType.RectangularFkUp;
                        }
                        Get_du_holes(ls);
                        double uTemp_Up = (a + 2.0 * ls) * Math.PI / 2.0 + a + 2 * c - m_dui;
                        if (uTemp_Up < result)
                        {
                            result = uTemp_Up;
                            m_TempPerimeterType = PerimeterType.RectangularFkUp;
                        }
                        else
                        {
                            m_dui = temp_du;
                        }
                    }
                    break;
                case 8:
                    Get_du_holes(ls);
                    // GeoCase 8 has a single formula, 2a + π·ls/2, with the affin deduction and no
                    // comparison.
                    result = 2.0 * a + ls * Math.PI / 2.0 - m_dui;
                    m_TempPerimeterType = PerimeterType.RundstuetzeRandlage;
                    break;
                case 9:
                    Get_du_holes(ls);
                    // GeoCase 9 has a single formula, a1 + 2b + π·ls.
                    result = a1 + 2.0 * b + ls * Math.PI - m_dui;
                    m_TempPerimeterType = PerimeterType.RundstuetzeInnenlage;
                    break;
                case 10:
                    // Oblong footprint with semicircles on the shorter side plus twice the
                    // straight difference. a1 600, b1 300 and ls 400 give (300 + 800)π + 600 =
                    // 4055.8.
                    if (a >= b)
                    {
                        Get_du_holes(ls);
                        result = (b1 + 2.0 * ls) * Math.PI + 2.0 * (a1 - b1) - m_dui;
                    }
                    else
                    {
                        Get_du_holes(ls);
                        result = (a1 + 2.0 * ls) * Math.PI + 2.0 * (b1 - a1) - m_dui;
                    }
                    m_TempPerimeterType = PerimeterType.Rectangular;
                    break;
            }
            // The final shape overrides the temporary OuterPerimeterType values set before each
            // variant's Get_du_holes call.
            if (m_PerimeterID == "ua")
            {
                OuterPerimeterType = m_TempPerimeterType;
            }

            return result;
        }

        /// <summary>
        /// Face perimeter minus m_du0: 2(a1 + b1) for cases 1 to 4 and 9, π·a for cases 5 to 7 (a
        /// 400 gives 1256.6), 4a for case 8, the oblong formula for case 10, and 0 otherwise.
        /// </summary>
        protected virtual void Calculation_u0()
        {
            m_u0 = 0;
            switch (GeoCase) 
            {
                default:
                    break;
                case 1:
                case 2:
                case 3:
                case 4:
                    Get_du0_holes();
                    m_u0 = 2.0 * (a1 + b1) - m_du0;
                    break;
                case 5:
                case 6:
                case 7:
                    Get_du0_holes();
                    m_u0 = Math.PI * a - m_du0;
                    break;
                case 8:
                    m_u0 = 4.0 * a;
                    Get_du0_holes();
                    m_u0 -= m_du0;
                    break;
                case 9:
                    m_u0 = 2.0 * (a1 + b1);
                    Get_du0_holes();
                    m_u0 -= m_du0;
                    break;
                case 10:
                    Get_du0_holes();
                    if (a >= b)
                    {
                        m_u0 = b1 * Math.PI + 2.0 * (a1 - b1) - m_du0;
                    }
                    else
                    {
                        m_u0 = a1 * Math.PI + 2.0 * (b1 - a1) - m_du0;
                    }                    
                    break;
            }
        }

        /// <summary>
        /// Looks for the smallest ratio at which pre-factor·vRdc·ucrit reaches BetaFactor times the
        /// input load. The lambda recomputes both resistances for a trial ratio and returns true
        /// once the load no longer exceeds that maximum. If max_roh itself fails, m_erf_roh stays
        /// -1. Otherwise the search bisects [0, max_roh] down to 0.0001. Afterwards roh_crit is
        /// restored and the lambda is rerun, so the shared fields match the real ratio again.
        /// </summary>
        private void Calculation_RohVRdmax()
        {
            double buffer_roh_crit = roh_crit;
            // Rebuilds the unfloored lower bound from the saved factor, so every trial resets
            // m_min_vRdc_m_crit before taking the maximum.
            double min_vRd_ct_m_critBuffer = m_min_vRdc_Factor / m_GAMMA_C * Math.Pow(m_kappa_crit, 1.5) * Math.Sqrt(fck) * m_dm_crit;

            // The lambda parameter hides the roh property, so the outer term also uses the trial
            // ratio.
            Func<double, bool> calculation = (roh) =>
                {
                    m_min_vRdc_m_crit = min_vRd_ct_m_critBuffer;
                    m_VEd = m_VEdInput;
                    m_vRdc_m_crit = m_CRdc_ucrit * m_kappa_crit * Math.Pow(roh * fck, 1.0 / 3.0) * m_dm_crit;
                    m_vRdc_m_crit = Math.Max(m_vRdc_m_crit, m_min_vRdc_m_crit);
                    m_vRdc_m_a = m_CRdc_a * m_kappa_a * Math.Pow(roh * fck, 1.0 / 3.0) * d;
                    m_vRdc_m_a = Math.Max(m_vRdc_m_a, m_min_vRdc_m_a);

                    m_vRdc_m = m_vRdc_m_crit;
                    m_VRdc = m_vRdc_m_crit * m_ucrit;

                    return !IsVEdGreaterVRdmax();
                };

            m_erf_roh = -1;

            roh_crit = Math.Round(max_roh, 2);
            if (calculation(roh_crit))
            {
                double min_roh = 0;
                // This local hides the max_roh property and serves as the upper bound of the
                // bracket.
                double max_roh = roh_crit;

                roh_crit = (max_roh - min_roh) / 2.0 + min_roh;
                while (Math.Abs(max_roh - min_roh) > 0.0001)
                {
                    // A passing trial becomes the upper bound and a failing one the lower bound,
                    // halving the bracket on each pass.
                    if (calculation(roh_crit))
                    {
                        max_roh = roh_crit;
                        roh_crit -= (roh_crit - min_roh) / 2.0;
                    }
                    else
                    {
                        min_roh = roh_crit;
                        roh_crit = (max_roh - roh_crit) / 2.0 + roh_crit;
                    }
                }
                // Rounded with MathPlus.RoundUp to two decimals before it is offered to the user.
                m_erf_roh = MathPlus.RoundUp(roh_crit, 2);
            }
            roh_crit = buffer_roh_crit;
            calculation(roh_crit);
        }

        /// <summary>
        /// Dispatches to the fatigue or the static search for ls_req according to IsFatigueDesign.
        /// </summary>
        protected bool Calculation_erfls()
        {
            if (IsFatigueDesign)
                return Calculation_erfls_fat();
            else
                return Calculation_erfls_static();
        }

        /// <summary>
        /// Static search for the shortest ls_req at which m_VRdc_a carries m_VEd·m_BETA_red. It
        /// tries m_zcf·d_crit, then 10·d_crit (ErrorCode 1020 and false if that fails), then
        /// bisects down to 0.001. The unfactored m_VEd times the reduced factor is compared here,
        /// not m_VEd_BetaFak. For d_crit 200 the bracket is 200..2000 and the first midpoint is
        /// 1100.
        /// </summary>
        protected bool Calculation_erfls_static()
        {
            m_ls_req = m_zcf * d_crit;

            Get_ua();
            Get_VRd_ct_a();

            // Both BETA_red and m_VRdc_a depend on m_ls_req, so each trial calls Get_ua and then
            // Get_VRd_ct_a.
            if (m_VEd * m_BETA_red <= m_VRdc_a)
            {
                Reporting.WriteLine(string.Format("{0} = {1}", "Beta_red", m_BETA_red));
                Reporting.WriteLine(string.Format("{0} = {1}", "d", d));
                return true;
            }
            
            double erf_ls_min = m_zcf * d_crit;
            double erf_ls_max = 10d * d_crit;
            m_ls_req = 10d * d_crit;
            Get_ua();
            Get_VRd_ct_a();
            if (m_VEd * m_BETA_red > m_VRdc_a)
            {
                ErrorCode = 1020;
                if (!IsDataWritingBack)
                    OnRequesting(new ParameterRequest<OkRequest>("lsGreaterMaxls", OkRequest.Ok, new KeyValuePair<string, double>("n_x_dm", 10d)));
                Reporting.WriteLine(string.Format("{0} = {1}", "Beta_red", m_BETA_red));
                Reporting.WriteLine(string.Format("{0} = {1}", "d", d));
                return false;
            }
            
            erf_ls_min = m_zcf * d_crit;
            erf_ls_max = 10d * d_crit;                
            m_ls_req = (erf_ls_max - erf_ls_min) / 2.0 + erf_ls_min;
            
            while (Math.Abs(erf_ls_max - erf_ls_min) > 0.001)
            {
                Get_ua();
                Get_VRd_ct_a();

                // A strictly smaller load means the length suffices and becomes the upper bound;
                // equality moves the search up.
                if (m_VEd * m_BETA_red < m_VRdc_a)
                {
                    erf_ls_max = m_ls_req;
                    m_ls_req = m_ls_req - (m_ls_req - erf_ls_min) / 2.0;
                }
                else
                {
                    erf_ls_min = m_ls_req;
                    m_ls_req = (erf_ls_max - m_ls_req) / 2.0 + m_ls_req;
                }
            }
            
            Reporting.WriteLine(string.Format("{0} = {1}", "Beta_red", m_BETA_red));
            Reporting.WriteLine(string.Format("{0} = {1}", "d", d));

            return true;
        }

        /// <summary>
        /// Virtual factor applied to the static area; it is 1 here.
        /// </summary>
        protected virtual void Calculation_eta()
        {
            eta = 1;
        }

        /// <summary>
        /// Builds the ring table. The first ring is 1.125·d_crit wide with the full area. Further
        /// rings of 0.75·d_crit get max(first/2, m_AscDIN4149/1.5) up to ls_req, and the last ring
        /// is cut to fit with its area scaled by its width share. Example, d_crit 200 and ls_req
        /// 500: widths 225, 150, 125 with areas A, A/2, A/2·125/150. It appends to the lists Init
        /// cleared, so it must run once per Init.
        /// </summary>
        protected void Calculation_AsReq()
        {
            Calculation_eta();
            CircularRingWidths.Add(1.125d * d_crit);

            if (IsFatigueDesign)
                m_Asc = Calculation_AsReq_fat();
            else
                m_Asc = m_VEd_BetaFak * eta / (fyk_FDBII / m_GAMMA_S);

            // Calculation_AsCreq may raise the area to the DIN4149 minimum and sets m_AscDIN4149,
            // which the rest-area line below reads.
            AsReq.Add(Calculation_AsCreq(m_Asc));

            double Defined_Element_Staggering = CircularRingWidths[0];
            double rest_AsReq = Math.Max(AsReq[0] / 2.0, m_AscDIN4149 / 1.5);
            // A ring ending exactly at ls_req keeps its full width. When ls_req is at most
            // 1.125·d_crit, only the first ring exists.
            while (Defined_Element_Staggering < ls_req)
            {
                Defined_Element_Staggering += 0.75 * d_crit;
                if (Defined_Element_Staggering <= ls_req)
                {
                    AsReq.Add(rest_AsReq);
                    CircularRingWidths.Add(0.75d * d_crit);
                }
                else
                {
                    double rest = ls_req - (Defined_Element_Staggering - 0.75 * d_crit);
                    AsReq.Add(rest_AsReq * rest / (0.75 * d_crit));
                    CircularRingWidths.Add(rest);
                }
            }
            this.As_Req = AsReq.ToList();

            // Continuation table for the last ring: its own area first, then widths last + 10,
            // last + 20 and so on while they stay below 0.75·d_crit, each scaled like the last
            // ring. With last 125 and d_crit 200 the widths are 125, 135, 145, so index i stands
            // for a ring 10·i wider.
            double last = CircularRingWidths.Last();
            AsReqUaDelta1cm.Add(AsReq.Last());
            while (last > 0 && last + 10 < (0.75d * d_crit))
            {
                last += 10;
                AsReqUaDelta1cm.Add(rest_AsReq * last / (0.75 * d_crit));
            }
            return;
        }

        /// <summary>
        /// Returns the area unchanged unless DIN4149 is set. Otherwise it takes a minimum ratio
        /// from the trimmed concrete label, with or without a space after C; any other label throws
        /// NotImplementedException. The minimum area is ratio/1000·0.75·d_crit·u35h·1.5. For
        /// example, 0.93, d_crit 200 and u35h 5000 give 0.00093·150·5000·1.5 = 1046.25. Its
        /// Calculation_u call overwrites m_dui and m_TempPerimeterType.
        /// </summary>
        protected double Calculation_AsCreq(double asc)
        {
            if (!DIN4149)
                return asc;

            switch (Concrete.Trim())
            {
                case "C20/25":
                case "C 20/25":
                    m_minRohDIN4149 = 0.7;
                    break;
                case "C25/30":
                case "C 25/30":
                    m_minRohDIN4149 = 0.83;
                    break;
                case "C30/37":
                case "C 30/37":
                    m_minRohDIN4149 = 0.93;
                    break;
                case "C35/45":
                case "C 35/45":
                    m_minRohDIN4149 = 1.02;
                    break;
                case "C40/50":
                case "C 40/50":
                    m_minRohDIN4149 = 1.12;
                    break;
                case "C45/55":
                case "C 45/55":
                    m_minRohDIN4149 = 1.21;
                    break;
                case "C50/60":
                case "C 50/60":
                    m_minRohDIN4149 = 1.31;
                    break;
                default:
                    throw new NotImplementedException(string.Format("Calculation_AsCreq : {0} is not implemented.", Concrete));                    
            }

            var ls = 0.75d * d_crit;
            m_u35h = Calculation_u(3.5 * h);

            m_AscDIN4149 = m_minRohDIN4149 / 1000.0d * ls * m_u35h * 1.5;

            // When the inner resistance alone carries the load, or the slab is damp-proof or a
            // console, and the conditions below hold, the minimum area replaces the computed one
            // and is marked MinReinf.
            if (
                    SlabType == SlabTyp.SlabDampProof || SlabType == SlabTyp.SlabConsole ||
                    (m_VEd_BetaFak / m_ucrit) <= m_vRdc_m_crit
                )
            {
                // Damp-proof and console slabs must not exceed VRdc. The factored load plus the
                // m_Acrit·m_SIGMA_0 term must stay within VRdc_max. Outside "ETAD" the face
                // capacity must not be exceeded either.
                if (
                        !((SlabType == SlabTyp.SlabDampProof | SlabType == SlabTyp.SlabConsole) & m_VEd_BetaFak > m_VRdc)
                        && m_VEd_BetaFak + m_SIGMA_0_RedFactor * m_Acrit * m_SIGMA_0 * BetaFactor <= m_VRdc_max
                        && !(DesignCode != "ETAD" && m_VEdInput * BetaFactor > m_VRd_max_u0)
                    )
                {
                    asc = m_AscDIN4149;
                    DecisiveReinforcement = EDecisiveCalculation.MinReinf;
                }
            }
            // A computed area below the minimum is marked Seismic, and the returned area is never
            // below m_AscDIN4149.
            if (asc < m_AscDIN4149)
            {
                DecisiveReinforcement = EDecisiveCalculation.Seismic;
            }
            asc = Math.Max(asc, m_AscDIN4149);
            return asc;
        }

        /// <summary>
        /// Face perimeter and loaded area for the face-capacity check, per GeoCase. Edge and corner
        /// cases count only the sides facing the slab, e.g. a1 + 2b1 for GeoCase 2. Circular edge
        /// and corner columns use an equivalent square with side √(π a²/4) ≈ 0.886a; a 400 gives
        /// 354.5. The interior circular case is capped at 12·m_dm_crit.
        /// </summary>
        protected virtual void Calculation_u0_VRd_max()
        {
            m_u0_VRd_max = 0.0;
            Get_du0_holes();
            switch (GeoCase)
            {
                default:
                    break;
                case 1:
                    m_u0_VRd_max = 2.0 * (a1 + b1) - m_du0;
                    m_ASt_u0 = a1 * b1;
                    break;
                case 2:
                    m_u0_VRd_max = a1 + 2.0 * b1 - m_du0;
                    m_ASt_u0 = a1 * b1;
                    break;
                case 3:
                    m_u0_VRd_max = b1 + 2.0 * a1 - m_du0;
                    m_ASt_u0 = a1 * b1;
                    break;
                case 4:
                    m_u0_VRd_max = b1 + a1 - m_du0;
                    m_ASt_u0 = a1 * b1;
                    break;
                case 5:
                    m_u0_VRd_max = Math.Min(Math.PI * a - m_du0, 12 * m_dm_crit);
                    m_ASt_u0 = 0.25 * Math.PI * Math.Pow(a1, 2.0);
                    break;
                case 6:
                    double a_sweriger_Kreis1 = Math.Sqrt(0.25 * Math.PI * Math.Pow(a, 2.0));
                    m_u0_VRd_max = a_sweriger_Kreis1 + 2.0 * a_sweriger_Kreis1 - m_du0;
                    m_ASt_u0 = Math.Pow(a_sweriger_Kreis1, 2.0);
                    break;
                case 7:
                    double a_sweriger_Kreis2 = Math.Sqrt(0.25 * Math.PI * Math.Pow(a, 2.0));
                    m_u0_VRd_max = a_sweriger_Kreis2 + a_sweriger_Kreis2 - m_du0;
                    m_ASt_u0 = Math.Pow(a_sweriger_Kreis2, 2.0);
                    break;
                case 8:
                    m_u0_VRd_max = 2.0 * a;
                    m_ASt_u0 = Math.Pow(a, 2.0) - Math.Pow((a - b), 2.0);
                    break;
                case 9:
                    m_u0_VRd_max = a1 + 2.0 * b1 - m_du0;
                    m_ASt_u0 = a1 * b1;
                    break;
                case 10:
                    if (a >= b)
                    {
                        m_u0_VRd_max = b1 * Math.PI + 2.0 * (a1 - b1) - m_du0;
                        m_ASt_u0 = Math.PI * Math.Pow(b1 / 2.0, 2.0) + (a1 - b1) * b1;
                    }
                    else
                    {
                        m_u0_VRd_max = a1 * Math.PI + 2.0 * (b1 - a1) - m_du0;
                        m_ASt_u0 = Math.PI * Math.Pow(a1 / 2.0, 2.0) + (b1 - a1) * a1;
                    }
                    break;
            }
        }

        /// <summary>
        /// For "ETAD" the face capacity equals VRdc and no face perimeter is computed. Otherwise it
        /// is 0.4·k·fcd·u0·m_dm_crit plus area·m_SIGMA_0·BetaFactor, with k = 0.6(1 - fck/250); fck
        /// 30 gives k = 0.528.
        /// </summary>
        protected void Calculation_VRd_max_u0()
        {
            if (DesignCode == "ETAD")
            {
                m_VRd_max_u0 = m_VRdc;
                return;
            }

            Calculation_u0_VRd_max();

            double k = 0.6 * (1.0 - fck / 250.0);
            m_VRd_max_u0 = 0.4 * k * fcd * m_u0_VRd_max * m_dm_crit + m_ASt_u0 * m_SIGMA_0 * BetaFactor;
        }


        /// <summary>
        /// Fatigue runs get the "ETAD" or the other fatigue strategy, fed with the cycle count and
        /// the DeltaSigmaRsk computed in IsAsFatNecessary. Static runs get the base strategy.
        /// </summary>
        private BondProofStrategy CreateBondProofStrategy()
        {
            if (this.IsFatigueDesign)
            {
                if(DesignCode == "ETAD")
                {
                    return new BondProofWithFatigueDesignStrategy_DE(NumberOfLoadCycles, this.DeltaSigmaRsk, this.FatigueLoadingCase);
                }
                else
                {
                    return new BondProofWithFatigueDesignStrategy_EU(NumberOfLoadCycles, this.DeltaSigmaRsk, this.FatigueLoadingCase);
                }
            }
            else
            {
                return new BondProofStrategy();
            }
        }

        /// <summary>
        /// Creates a new bond proof strategy, copies the slab, load, material, column, opening and
        /// lattice girder settings into its model, and asks for the required ratio. Arrangement may
        /// still be null here, because Calculation_BondProof supplies the current one later.
        /// </summary>
        protected void Calculation_ReqRohBondProof15d()
        {
            var original_dui = m_dui;

            bondProofStrategy = CreateBondProofStrategy();
            var model = new BondProofStrategyModel();
                     
            bondProofStrategy.Model = model;
            bondProofStrategy.fyk_FDBII = fyk_FDBII;
            model.IsSimultaneouslyStaticAndFatigueLoading = this.IsSimultaneouslyStaticAndFatigueLoading;
            model.DesignCode = DesignCode;
            model.IsPunchingShearReinforcementNecessary = Is_As_necessary;
            // The outward length counts only when reinforcement is needed; otherwise the model
            // gets 0.
            model.ls_req = this.Is_As_necessary ? m_ls_req : 0.0;
            model.Arrangement = this.Arrangement;
            model.SurfaceRoughness = this.SurfaceRoughness;

            var slabGeometryModel = new SlabGeometryModel();
            model.Slab = slabGeometryModel;

            slabGeometryModel.h = this.h;
            slabGeometryModel.d = this.d;
            slabGeometryModel.d_crit = this.d_crit;
            slabGeometryModel.co = this.co;
            slabGeometryModel.cu = this.cu;
           
            var loadModel = new LoadModel();
            model.Load = loadModel;
            loadModel.VEd = this.VEd;
            loadModel.Beta = this.BetaFactor;
            loadModel.Min_VEd_fat = Min_VEd_fat;
            loadModel.Max_VEd_fat = Max_VEd_fat;

            var materialModel = new MaterialModel();
            model.Material = materialModel;
            materialModel.fck = fck;
            materialModel.fcd = fcd;

            var columnGeometryModel = new ColumnGeometryModel();
            model.Column = columnGeometryModel;
            columnGeometryModel.GeoCase = GeoCase;
            columnGeometryModel.a = a;
            columnGeometryModel.a1 = a1;
            columnGeometryModel.b = b;
            columnGeometryModel.b1 = b1;
            columnGeometryModel.c = c;
            columnGeometryModel.e = e;
            columnGeometryModel.PositionOfEdge = PositionOfEdge;
            columnGeometryModel.IsBladeColumn = IsBladeColumn;
            columnGeometryModel.A_IsBladeColumn = aIsBladeColumn;
            columnGeometryModel.B_IsBladeColumn = bIsBladeColumn;

            model.Openings = GetOpeningModels();

            var latticeGirderModel = new LatticeGirderModel();
            model.LatticeGirder = latticeGirderModel;
            latticeGirderModel.Direction = LatticeGirderDirection;
            latticeGirderModel.JointParallelToFDB = JointParallelToFDB;
            latticeGirderModel.JointPerpendicularToFDB = JointPerpendicularToFDB;
            latticeGirderModel.DistanceBesideColumn = DistanceBesideColumn;
            latticeGirderModel.DistanceToFaceOfColumn = DistanceToFaceOfColumn;
            latticeGirderModel.DirectionOfLoad = DirectionOfLoad;
            latticeGirderModel.UpperLoopOfDiagonals = UpperLoopOfDiagonals;
            latticeGirderModel.MaxLatticeGirderLength = MaxLatticeGirderLength;
            latticeGirderModel.MinLatticeGirderLength = MinLatticeGirderLength;
            latticeGirderModel.JointWidth = JointWidth;
            latticeGirderModel.IsManualInputMaxGirdBesidesCount = IsManualInputMaxGirdBesidesCount;
            latticeGirderModel.IsManualInputMaxGirdFrontCount = IsManualInputMaxGirdFrontCount;
            latticeGirderModel.MaxGirdBesidesCount = MaxGirdBesidesCount;
            latticeGirderModel.MaxGirdFrontCount = MaxGirdFrontCount;
            latticeGirderModel.JointHorizontalAlignment = JointHorizontalAlignment;
            latticeGirderModel.JointVerticalAlignment = JointVerticalAlignment;

            model.BondProof = this.BondProof;
            model.BondProofPririra = this.BondProofPririra;

            // Perimeter calls from the strategy go through this class's Calculation_u, which
            // overwrites m_dui, so the saved value is written back below. The lambda parameter is
            // only a distance.
            bondProofStrategy.Calculation_u = m_dui => Calculation_u(m_dui);

            m_reqRohBondProof15d = bondProofStrategy.Calculation_reqRoh15d();

            m_dui = original_dui;
        }

        /// <summary>
        /// Completes the bond proof started in Calculation_ReqRohBondProof15d, using the current
        /// Arrangement and ls_req, and stores the required length. It returns at once when an error
        /// is already set. Re-evaluating the inner perimeter afterwards puts m_TempPerimeterType
        /// back on the ucrit shape, and m_dui is restored.
        /// </summary>
        protected void Calculation_BondProof()
        {
            if (ErrorCode != 0)
            {
                return;
            }

            var original_dui = m_dui;

            bondProofStrategy.Alpha_ct = alpha_ct;
            bondProofStrategy.fyk_FDBII = fyk_FDBII;
            bondProofStrategy.Model.Arrangement = this.Arrangement;
            bondProofStrategy.Model.ls_req = this.ls_req;

            bondProofStrategy.Calculation_BondProof();

            l_sw_BondProof = bondProofStrategy.erf_lBondProof;

            Calculation_u(2.00 * m_dm_crit);
            // Failures are reported unless IsSkipBoundproofErrors is set; with that flag even a
            // failed proof goes to the CAD export branch.
            if (bondProofStrategy.IsSucess == false && !IsSkipBoundproofErrors)
            {
                ErrorCode = bondProofStrategy.ErrorCode;
                switch (bondProofStrategy.ErrorCode)
                {
                    case 210:
                        // Code 210: when no reinforcement is needed, h is at least 180 and the
                        // girders are not already arranged constructively, the user may switch to
                        // that mode, and Yes sets IsRepeated. Otherwise an OK message with the
                        // roughness is sent, skipped when writing back.
                        if (!IsDataWritingBack && this.h > 179.99900 && !Is_As_necessary && !this.ArrangeFdbIIConstructively)
                        {
                            var switchToFDBIIRequest = new ParameterRequest<YesNoRequest>("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);
                            OnRequesting(switchToFDBIIRequest);
                            if (switchToFDBIIRequest.Answer != YesNoRequest.Yes)
                                break;
                            IsRepeated = true;
                        }
                        else
                        {
                            var proFiRequest = new ParameterRequest<OkRequest>("BondProofLatticeGriderDistanceToSmall", OkRequest.Ok);
                            proFiRequest.Params.Add("showHDBInfo", 0);
                            proFiRequest.Params.Add("Product", 1);
                            proFiRequest.Params.Add("SurfaceRoughness", (double)SurfaceRoughness);
                            if (IsDataWritingBack)
                            {
                                break;
                            }
                            OnRequesting(proFiRequest);
                        }
                        break;
                    case 230:
                        ParameterRequest<OkRequest> bondProofVEdGreaterErrorRequest = new ParameterRequest<OkRequest>("BondProofLatticeGriderVEdGreaterVRdmax", OkRequest.Ok);
                        bondProofVEdGreaterErrorRequest.Params.Add("Product", 1);
                        bondProofVEdGreaterErrorRequest.Params.Add("SurfaceRoughness", (double)SurfaceRoughness);
                        if (IsDataWritingBack)
                        {
                            break;
                        }
                        OnRequesting(bondProofVEdGreaterErrorRequest);
                        break;
                    default:
                        ParameterRequest<OkRequest> bondProofErrorRequest = new ParameterRequest<OkRequest>("BondProofFailed", OkRequest.Ok);
                        if (IsDataWritingBack)
                        {
                            break;
                        }
                        OnRequesting(bondProofErrorRequest);
                        break;
                }
            }
            else
            {
                // A passing or skipped proof builds the extra CAD export girders from the
                // strategy's values list and required length.
                bondProofCADExportStrategy = new BondProofCADExportStrategy(serviceContainer, bondProofStrategy.Model, bondProofStrategy.BondProofValuesList, bondProofStrategy.erf_lBondProof);
                bondProofCADExportStrategy.CreateCADExportGirders();
            }
            m_dui = original_dui;
            return;
        }

        /// <summary>
        /// Evaluates the outer perimeter at m_ls_req + 1.5·d (ls 400 and d 220 give 730) under ID
        /// "ua", so OuterPerimeterType follows the chosen shape. m_dua keeps the outer deduction,
        /// while m_dui and the ID are restored and the inner results stay intact.
        /// </summary>
        protected void Get_ua()
        {
            string id_Temp = m_PerimeterID;
            m_PerimeterID = "ua";
            var duiBuffer = m_dui;
            m_ua = Calculation_u(m_ls_req + m_DistanceFactor_ua * d);
            m_dua = m_dui;
            m_dui = duiBuffer;
            m_PerimeterID = id_Temp;
        }

        /// <summary>
        /// Static counterpart of Get_VRd_ct_a_fat: same BETA_red rule, then m_VRdc_a = the
        /// lower-bounded outer per-length resistance times m_ua.
        /// </summary>
        protected void Get_VRd_ct_a()
        {
            double k = 1.0;
            switch (GeoCase)
            {
                case 2:
                case 3:
                case 6:
                    k = 1.0 / (1.2 + BetaFactor * m_ls_req / (20 * d_crit));
                    this.m_BETA_red = Math.Max(k * this.BetaFactor, 1.1);
                    break;
                case 4:
                case 7:
                    k = 1.0 / (1.2 + BetaFactor * m_ls_req / (15 * d_crit));
                    this.m_BETA_red = Math.Max(k * this.BetaFactor, 1.1);
                    break;
                default:
                    k = 1.0 / (1.2 + BetaFactor * m_ls_req / (40 * d_crit));
                    this.m_BETA_red = Math.Max(k * this.BetaFactor, m_BETA_red_Limit);
                    break;
            }
            if (this.BetaRedEQBeta)
                this.m_BETA_red = this.BetaFactor;
            m_VRdc_a = m_vRdc_m_a * m_ua;
        }

        /// <summary>
        /// Face deduction. With openings, a perimeter at the tiny distance 0.0001 is set for the
        /// current ID, and m_du0 becomes its gross minus net length; without openings it is 0. For
        /// GeoCase 8, b takes the value of a during the call and is restored afterwards.
        /// </summary>
        protected virtual void Get_du0_holes()
        {
            m_du0 = 0;
            if (HasOpenings)
            {
                string id = m_PerimeterID;
                double ls = 0.0001;
                switch (GeoCase)
                {
                    default:
                        break;
                    case 1:
                    case 2:
                    case 3:
                    case 4:
                        PerimeterCalculation.SetUiPerimeter(id, ls, 1);
                        break;
                    case 5:
                    case 6:
                    case 7:
                        PerimeterCalculation.SetUiPerimeter(id, ls, 5);
                        break;
                    case 8:
                        double a_temp = b;
                        b = a;
                        PerimeterCalculation.SetUiPerimeter(id, ls, 1);
                        b = a_temp;
                        break;
                    case 9:
                        PerimeterCalculation.SetUiPerimeter(id, ls, 1);
                        break;
                    case 10:
                        PerimeterCalculation.SetUiPerimeter(id, ls, 10);
                        break;
                }
                m_du0 = PerimeterService[id].Gross[Linear.mm] - PerimeterService[id].Net[Linear.mm];
            }
        }

        private void Get_du_holes(double ls)
        {
            Get_du_holes(ls, true);
        }

        /// <summary>
        /// Sets m_dui from the perimeter service's deduction at distance ls, or 0 when there are no
        /// openings or no perimeter calculation.
        /// </summary>
        private void Get_du_holes(double ls, bool affin)
        {
            m_dui = 0;
            if (HasOpenings && (PerimeterCalculation != null))
            {
                PerimeterCalculation.SetUiPerimeter(m_PerimeterID, ls, affin);
                var perimeter = PerimeterService[m_PerimeterID];
                m_dui = perimeter.get_deltaU(Linear.mm);
            }
        }

        /// <summary>
        /// Sets m_dm_crit and the effective sides a1 and b1, limiting the long side by 2·short and
        /// 6·m_dm_crit - short, and the short side by 3·m_dm_crit. It reports whether a side was
        /// cut or the perimeter test turned negative. Example GeoCase 1 with a 1200, b 300,
        /// m_dm_crit 200: b1 = 300 and a1 = min(600, 1200 - 300) = 600, so aIsBladeColumn is true;
        /// the test gives 2400 - 1800 = 600. Unhandled cases use the full sides.
        /// </summary>
        public virtual bool CheckIsBladeColumn()
        {
            m_dm_crit = d - hA_PenetrationDepth;
            switch (GeoCase)
            {
                default:
                    aIsBladeColumn = false;
                    bIsBladeColumn = false;
                    IsBladeColumn = false;
                    a1 = a;
                    b1 = b;
                    return false;
                case 1:
                    if (a >= b)
                    {
                        var b1_1 = Math.Min(b, 3 * m_dm_crit);
                        b1 = Math.Min(b1_1, b);
                        var a1_1 = Math.Min(2 * b, 6 * m_dm_crit - b1);
                        a1 = Math.Min(a1_1, a);
                    }
                    else
                    {
                        var a1_2 = Math.Min(a, 3 * m_dm_crit);
                        a1 = Math.Min(a1_2, a);
                        var b1_2 = Math.Min(2 * a, 6 * m_dm_crit - a1);
                        b1 = Math.Min(b1_2, b);
                    }

                    {
                        double test = 12 * m_dm_crit - 2 * (a1 + b1);
                        aIsBladeColumn = (Math.Abs(a - a1) > 0.01);
                        bIsBladeColumn = (Math.Abs(b - b1) > 0.01);
                        IsBladeColumn = aIsBladeColumn | bIsBladeColumn | test < 0;
                        return IsBladeColumn;
                    }
                case 2:
                    {
                        var b1_1 = Math.Min(b, 3 * m_dm_crit);
                        b1 = Math.Min(b1_1, b);
                        var a1_1 = Math.Min(2 * b, 6 * m_dm_crit - b1);
                        a1 = Math.Min(a1_1, a);
                        // Edge cases test against 11·m_dm_crit, then restore the side along the
                        // edge to its full length, so only the other side can be flagged.
                        double test = 11 * m_dm_crit - 2 * (a1 + b1);
                        b1 = b;
                        aIsBladeColumn = (Math.Abs(a - a1) > 0.01);
                        bIsBladeColumn = false;
                        IsBladeColumn = aIsBladeColumn | bIsBladeColumn | test < 0;
                        return IsBladeColumn;
                    }
                case 9:
                    {
                        var a1_2 = Math.Min(a, 3 * m_dm_crit);
                        a1 = Math.Min(a1_2, a);
                        var b1_2 = Math.Min(2 * a, 6 * m_dm_crit - a1);
                        b1 = Math.Min(b1_2, b);
                        double test = 11 * m_dm_crit - 2 * (a1 + b1);
                        b1 = b;
                        aIsBladeColumn = (Math.Abs(a - a1) > 0.01);
                        bIsBladeColumn = false;
                        IsBladeColumn = aIsBladeColumn | bIsBladeColumn | test < 0;
                        return IsBladeColumn;
                    }
                case 3:
                    {
                        var a1_2 = Math.Min(a, 3 * m_dm_crit);
                        a1 = Math.Min(a1_2, a);
                        var b1_2 = Math.Min(2 * a, 6 * m_dm_crit - a1);
                        b1 = Math.Min(b1_2, b);
                        double test = 11 * m_dm_crit - 2 * (a1 + b1);
                        a1 = a;
                        aIsBladeColumn = false;
                        bIsBladeColumn = (Math.Abs(b - b1) > 0.01);
                        IsBladeColumn = aIsBladeColumn | bIsBladeColumn | test < 0;
                        return IsBladeColumn;
                    }
                case 10:
                    {
                        double test2;
                        // Oblong case: the shorter side stays full, and the longer one is limited
                        // to min(2·short, 6·m_dm_crit - short) but not below the shorter side. The
                        // test uses the oblong face perimeter.
                        if (a >= b)
                        {
                            b1 = b;
                            var a1_1 = Math.Min(2 * b, 6 * m_dm_crit - b1);
                            a1 = Math.Min(a1_1, a);
                            if (a1 < b)
                                a1 = b;
                            test2 = 12 * m_dm_crit - (b1 * Math.PI + 2 * (a1 - b1));
                        }
                        else
                        {
                            a1 = a;
                            var b1_1 = Math.Min(2 * a, 6 * m_dm_crit - a1);
                            b1 = Math.Min(b1_1, b);
                            if (b1 < a)
                                b1 = a;
                            test2 = 12 * m_dm_crit - (a1 * Math.PI + 2 * (b1 - a1));
                        }

                        aIsBladeColumn = (Math.Abs(a - a1) > 0.01);
                        bIsBladeColumn = (Math.Abs(b - b1) > 0.01);
                        IsBladeColumn = aIsBladeColumn | bIsBladeColumn | test2 < 0;
                        return IsBladeColumn;
                    }
            }
        }

        /// <summary>
        /// Parses fck as the first two-digit number of labels such as "C30/37" or "C 30 / 37"; a
        /// label that does not match leaves fck unchanged. From fck 55 on, a divisor 1/(1.1 -
        /// fck/500) applies. fcd = factor·fck/(1.5·divisor), with factor 1.0 for "ETA" and 0.85 for
        /// every other code. fck 30 under another code gives 17; fck 60 gives a divisor of 1.0204
        /// and fcd 33.3.
        /// </summary>
        protected virtual void SetConcreteValues()
        {
            string concrete = "C *(\\d{2}) *\\/ *(\\d{2})";
            Match concreteMatch = Regex.Match(m_Concrete, concrete);
            if (concreteMatch.Success)
            {
                string concreteStrengthValue = concreteMatch.Groups[1].Value;
                fck = Convert.ToDouble(concreteStrengthValue);
            }

            double fckReductionTon2 = 1.0;
            if (fck >= 55.0)
            {
                fckReductionTon2 = 1.0 / (1.1 - fck / 500.0);
            }

            if (DesignCode == "ETA")
            {
                fcd = 1.0 * fck / (m_GAMMA_C * fckReductionTon2);
            }
            else
            {
                fcd = 0.85 * fck / (m_GAMMA_C * fckReductionTon2);
            }
            
        }
        
        /// <summary>
        /// Used by the trial lambda in Calculation_RohVRdmax; compares the factored input load with
        /// the maximum for the current per-length resistance.
        /// </summary>
        private bool IsVEdGreaterVRdmax()
        {
            double maxV = m_VRdcMaxPreFactor * m_vRdc_m_crit * ucrit;
            return BetaFactor * m_VEdInput > maxV;
        }

        /// <summary>
        /// Records the required ua and BETA_red, then re-evaluates the perimeter and BETA_red at
        /// ls_prov for m_ua_prov and OuterPerimeterType. m_VEd and m_ls_req are restored, but m_ua,
        /// m_BETA_red and m_VRdc_a keep the provided-length values; the internal
        /// Calculation_Arrangement overload copies m_BETA_red_req back before it reruns. Finally
        /// the "ua" perimeter entry is set at the provided length.
        /// </summary>
        protected void Get_vorhua()
        {
            var original_VEd = m_VEd;
            var original_ls_req = m_ls_req;
            m_ua_req = m_ua;
            m_BETA_red_req = m_BETA_red;            
            m_ls_req = m_ls_prov;
            Get_ua();
            Get_VRd_ct_a();
            m_ua_prov = m_ua;
            OuterPerimeterType= m_TempPerimeterType;
            m_VEd = original_VEd;
            m_ls_req = original_ls_req;

            string temp_id = m_PerimeterID;
            m_PerimeterID = "ua";
            PerimeterCalculationSetUiPerimeter("ua", m_ls_prov + m_DistanceFactor_ua * d);
            m_PerimeterID = temp_id;
        }

        /// <summary>
        /// Sets a perimeter entry while keeping m_dui and m_dua; does nothing without a perimeter
        /// calculation.
        /// </summary>
        protected virtual void PerimeterCalculationSetUiPerimeter(string id, double ls)
        {
            if (PerimeterCalculation != null)
            {
                double temp_dui = m_dui;
                double temp_dua = m_dua;
                PerimeterCalculation.SetUiPerimeter(id, ls);
                m_dui = temp_dui;
                m_dua = temp_dua;
            }
        }

        /// <summary>
        /// Chooses the shape from net lengths reported by the perimeter service instead of the
        /// formulas in Calculation_u. The distance is 2·m_dm_crit for the inner ID, or ls_req +
        /// 1.5·d for "ua". A candidate wins only when it is strictly shorter, so ties go to the
        /// later candidate. Cases 2 to 4, 6 and 7 need PerimeterCalculation. The result goes to
        /// InnerPerimeterType or OuterPerimeterType according to the ID.
        /// </summary>
        public PerimeterType GetInnerPerimeterType()
        {
            string id = m_PerimeterID;
            m_dm_crit = d - hA_PenetrationDepth;
            double ls = 2.00 * m_dm_crit;
            if (id == "ua")
                ls = m_ls_req + m_DistanceFactor_ua * d;


            switch (GeoCase)
            {
                case 1:
                case 5:
                case 10:
                    m_TempPerimeterType = PerimeterType.Rectangular;
                    break;
                case 2:
                    PerimeterCalculation.SetUiPerimeter(id, ls, 1);//Links
                    var Rectangular1_Link = PerimeterService[id].Net[Linear.mm];
                    PerimeterCalculation.SetUiPerimeter(id, ls, 2);//RechtsFK
                    var RectangularFk1_Rechts = PerimeterService[id].Net[Linear.mm];

                    if (Rectangular1_Link < RectangularFk1_Rechts)
                        m_TempPerimeterType = PerimeterType.Rectangular;
                    else
                        m_TempPerimeterType = PerimeterType.RectangularFk;
                    break;
                case 3:
                    PerimeterCalculation.SetUiPerimeter(id, ls, 1);//Links
                    var Rectangular1_LinksDk= PerimeterService[id].Net[Linear.mm];
                    PerimeterCalculation.SetUiPerimeter(id, ls, 3);//Unten
                    var Rectangular1_Unten = PerimeterService[id].Net[Linear.mm];
                    if (Rectangular1_LinksDk < Rectangular1_Unten)
                        m_TempPerimeterType = PerimeterType.Rectangular;
                    else
                        m_TempPerimeterType = PerimeterType.RectangularFk;
                    break;
                case 4:
                    PerimeterCalculation.SetUiPerimeter(id, ls, 1);//Links
                    var dk_1_Link = PerimeterService[id].Net[Linear.mm];
                    PerimeterCalculation.SetUiPerimeter(id, ls, 2);//RechtsFK
                    var dk_FK_Rechts = PerimeterService[id].Net[Linear.mm];
                    PerimeterCalculation.SetUiPerimeter(id, ls, 3);//Unten
                    var dk_1_Unten = PerimeterService[id].Net[Linear.mm];
                    PerimeterCalculation.SetUiPerimeter(id, ls, 4);//LinksDK
                    var dk_DK_LinksDk = PerimeterService[id].Net[Linear.mm];

                    if (dk_1_Link < dk_FK_Rechts & dk_1_Link < dk_1_Unten & dk_1_Link < dk_DK_LinksDk)
                        m_TempPerimeterType = PerimeterType.Rectangular;
                    else if (dk_FK_Rechts < dk_1_Unten & dk_FK_Rechts < dk_DK_LinksDk)
                        m_TempPerimeterType = PerimeterType.RectangularFkLeft;
                    else if (dk_1_Unten < dk_DK_LinksDk)
                        m_TempPerimeterType = PerimeterType.RectangularFkUp;
                    else
                        m_TempPerimeterType = PerimeterType.RectangularDk;
                    break;
                case 6:
                    PerimeterCalculation.SetUiPerimeter(id, ls, 5);//Links
                    var Rundstuetze1_Links = PerimeterService[id].Net[Linear.mm];


                    if (IsEdgeUp | IsEdgeDown)//Oben Unten
                        PerimeterCalculation.SetUiPerimeter(id, ls, 62);
                    else     //rechts Links
                        PerimeterCalculation.SetUiPerimeter(id, ls, 63);

                    var RundstuetzeFK1_Links = PerimeterService[id].Net[Linear.mm];
                    if (Rundstuetze1_Links < RundstuetzeFK1_Links)
                        m_TempPerimeterType = PerimeterType.Rectangular;
                    else
                        m_TempPerimeterType = PerimeterType.RectangularFk;
                    break;
                case 7:
                    PerimeterCalculation.SetUiPerimeter(id, ls, 5);//Links
                    var Rundstuetze2_Links = PerimeterService[id].Net[Linear.mm];
                    PerimeterCalculation.SetUiPerimeter(id, ls, 62);
                    var Rundstuetze2FK1_Links = PerimeterService[id].Net[Linear.mm];
                    PerimeterCalculation.SetUiPerimeter(id, ls, 63);//Unten
                    var Rundstuetze2FK1_Rechts = PerimeterService[id].Net[Linear.mm];
                    PerimeterCalculation.SetUiPerimeter(id, ls, 7);//Ecke
                    var Rundstuetze2DK_Ecke = PerimeterService[id].Net[Linear.mm];

                    if (Rundstuetze2_Links < Rundstuetze2FK1_Links & Rundstuetze2_Links < Rundstuetze2FK1_Rechts & Rundstuetze2_Links < Rundstuetze2DK_Ecke)
                        m_TempPerimeterType = PerimeterType.Rectangular;
                    else if (Rundstuetze2FK1_Links < Rundstuetze2FK1_Rechts & Rundstuetze2FK1_Links < Rundstuetze2DK_Ecke)
                        m_TempPerimeterType = PerimeterType.RectangularFkLeft;
                    else if (Rundstuetze2FK1_Rechts < Rundstuetze2DK_Ecke)
                        m_TempPerimeterType = PerimeterType.RectangularFkUp;
                    else
                        m_TempPerimeterType = PerimeterType.RectangularDk;
                    break;
                case 8:
                    m_TempPerimeterType = PerimeterType.RundstuetzeRandlage;
                    break;
                case 9:
                    m_TempPerimeterType = PerimeterType.RundstuetzeInnenlage;
                    break;
            }
            if (id == "ua")
                OuterPerimeterType = m_TempPerimeterType;
            else
                InnerPerimeterType = m_TempPerimeterType;

            return m_TempPerimeterType;
        }

        /// <summary>
        /// Offers the ratio from Calculation_RohVRdmax; the first three values passed are all
        /// m_erf_roh. Any answer other than Cancel sets IsRepeated and returns true, which makes
        /// Calculation return without the error request. Writing back or a null request gives
        /// false.
        /// </summary>
        protected virtual bool VEdGreaterVRdmaxIncreaseRohRequest()
        {
            if (IsDataWritingBack)
                return false;
            if (m_erf_roh <= max_roh)
            {
                IOptionsRequest rohIncreaseRequest = GetReinforcementRationOptionsRequest("VEdGreaterVRdmax", m_erf_roh, m_erf_roh, m_erf_roh, max_roh);
                if (rohIncreaseRequest == null)
                    return false;

                OnRequesting(rohIncreaseRequest);
                if (rohIncreaseRequest.Answer.ID != "Cancel")
                {
                    IsRepeated = true;
                    return true;
                }
                return false;
            }
            return false;
        }

        /// <summary>
        /// Minimum ratios from coefficients per GeoCase: 1/8 both ways for 1, 5, 8, 10 and
        /// unhandled cases; x 0.25 with y 1/8 for 2, 6, 9, 11; the reverse for 3; 0.5 both ways for
        /// 4 and 7. Each value is MathPlus.RoundUp(coef·m_VEd·1.15/(fyk·0.9·d²)·100, 2), and the
        /// two are combined by geometric mean. Example: 0.125, m_VEd 500000, fyk 500, d 200 give
        /// 71875/18000000·100 = 0.399, rounded to 0.40.
        /// </summary>
        protected void GetMinRohM()
        {
            double x = 1 / 8.0;
            double y = 1 / 8.0;

            switch (GeoCase)
            {
                case 1:
                case 5:
                case 10:
                    x = 1 / 8.0;
                    y = 1 / 8.0;
                    break;
                case 2:
                    x = 0.25;
                    y = 1 / 8.0;
                    break;
                case 3:
                    x = 1 / 8.0;
                    y = 0.25;
                    break;
                case 4:
                    x = 0.50;
                    y = 0.50;
                    break;
                case 6:
                    x = 0.25;
                    y = 1 / 8.0;
                    break;
                case 7:
                    x = 0.50;
                    y = 0.50;
                    break;
                case 8:
                    x = 1 / 8.0;
                    y = 1 / 8.0;
                    break;
                case 9:
                    x = 0.25;
                    y = 1 / 8.0;
                    break;
                case 11:
                    x = 0.25;
                    y = 1 / 8.0;
                    break;
            }
            m_min_roh_Mx = MathPlus.RoundUp(x * m_VEd * 1.15 / (fyk * 0.9 * Math.Pow(d, 2.0)) * 100.0, 2);
            m_min_roh_My = MathPlus.RoundUp(y * m_VEd * 1.15 / (fyk * 0.9 * Math.Pow(d, 2.0)) * 100.0, 2);
            m_min_roh_M = Math.Sqrt(m_min_roh_Mx * m_min_roh_My);
        }

        /// <summary>
        /// GetMinRohM runs on every Init, but only "ETAD" compares the result. A minimum above roh
        /// or roh_crit by more than 0.0001 fails. When writing back, the error is 100. Within
        /// max_roh the user may raise the ratio: any answer but Cancel sets IsRepeated, and Cancel
        /// sets 100. Beyond max_roh, 100 is set and an information request is sent. Every failure
        /// returns false, so Init stops.
        /// </summary>
        protected virtual bool RohGreaterEqualMinRoh()
        {
            GetMinRohM();

            if (DesignCode != "ETAD")
                return true;


            Double buffer2 = Math.Round(m_min_roh_M, 2);
            double buffer1 = 0.0001;

            if (buffer2 > (roh + buffer1) | (buffer2 > (roh_crit + buffer1)))
            {

                if (buffer2 > max_roh)
                {
                    ErrorCode = 100;
                }

                if (IsDataWritingBack)
                {
                    ErrorCode = 100;
                    return false;
                }
                if (buffer2 <= max_roh)
                {
                    IOptionsRequest optionsRequest = GetReinforcementRationOptionsRequest("MinRoh", m_min_roh_Mx, m_min_roh_My, buffer2, max_roh);
                    if (optionsRequest == null)
                        return false;

                    OnRequesting(optionsRequest);
                    if (optionsRequest.Answer.ID != "Cancel")
                    {
                        IsRepeated = true;
                        return false;
                    }
                    else
                    {
                        ErrorCode = 100;
                        return false;
                    }
                }
                else
                {
                    ParameterRequest<YesNoRequest> ResultItem = new ParameterRequest<YesNoRequest>("RohGreaterEqualMinRoh", YesNoRequest.Yes);
                    ResultItem.Params.Add("min_roh_Mx", m_min_roh_Mx);
                    ResultItem.Params.Add("min_roh_My", m_min_roh_My);
                    ResultItem.Params.Add("min_roh_M", buffer2);
                    ResultItem.Params.Add("max_roh_M", max_roh);
                    OnRequesting(ResultItem);
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Fails with 1100 when roh or roh_crit exceeds the rounded max_roh by more than 0.0001,
        /// and sends a request unless writing back.
        /// </summary>
        protected bool RohGreaterMaxRoh()
        {
            Double buffer2 = Math.Round(max_roh, 2);
            double buffer1 = 0.0001;

            if ((buffer2 < (roh - buffer1)) | (buffer2 < (roh_crit - buffer1)))
            {
                if (!IsDataWritingBack)
                    OnRequesting(new ParameterRequest<OkRequest>("RohGreaterMaxRoh", OkRequest.Ok,  new KeyValuePair<string, double>("roh", roh), new KeyValuePair<string, double>("maxRoh", buffer2)));
                ErrorCode = 1100;
                return false;
            }
            return true;
        }


        /// <summary>
        /// Returns true without interface verification, with freely chosen heights, or when the
        /// available height is below 129. Otherwise each girder's maximum height is the available
        /// height minus UpperLoopOfDiagonals, minus 10 more for types other than EQ; 200 with a
        /// loop of 20 gives 180 for EQ and 170 otherwise. A girder exceeding its maximum by over
        /// 0.001 triggers a request and sets IsRepeated.
        /// </summary>
        protected bool CheckGirderHeight()
        {
            if (!this.IsVerificationOfShearAtTheInterface || this.LatticeGirderHeightsFreely)
                return true;
            var heightFDB = SellaVia.Math.MathPlus.Round(h - co - cu - Math.Max(0, DiameterTransverseReinforcement - 9.0), -1, MidpointRounding.AwayFromZero);
            if (heightFDB < 129.0)
                return true;

            Func<ILatticeGirderProperties, double> actualHeightOfGirder = girderProperties => 
            {
                if(girderProperties.Type == ELatticeGirderType.EQ)
                {
                    return heightFDB - this.UpperLoopOfDiagonals;
                }
                else
                {
                    return heightFDB - this.UpperLoopOfDiagonals - 10.0;
                }
            };

            double assemblingLatticeGirderHeight = actualHeightOfGirder(this.BondProofPririra.AssemblingLatticeGirderProperties);
            double additionalLatticeGirderHeight = actualHeightOfGirder(this.BondProofPririra.AdditionalLatticeGirderProperties);

            if (assemblingLatticeGirderHeight < this.BondProofPririra.AssemblingLatticeGirderProperties.Height.get_Value(Linear.mm) - 0.001 ||
                additionalLatticeGirderHeight < this.BondProofPririra.AdditionalLatticeGirderProperties.Height.get_Value(Linear.mm) - 0.001)
            {
                var request = new ParameterRequest<OkRequest>("LatticeGirdersForBondProofTooHigh", OkRequest.Ok);
                request.Params.Add("AssemblingLatticeGirderHeight", this.BondProofPririra.AssemblingLatticeGirderProperties.Height.get_Value(Linear.mm));
                request.Params.Add("AdditionalLatticeGirderHeight", this.BondProofPririra.AdditionalLatticeGirderProperties.Height.get_Value(Linear.mm));
                request.Params.Add("AssemblingLatticeGirderMaxHeight", assemblingLatticeGirderHeight);
                request.Params.Add("AdditionalLatticeGirderMaxHeight", additionalLatticeGirderHeight);
                this.OnRequesting(request);

                this.IsRepeated = true;
                return false;
            }
            return true;
        }


        /// <summary>
        /// Refreshes the effective sides and m_dm_crit. For composite slabs it also sets the ucrit
        /// perimeter at 2·d_crit, using the depth just derived.
        /// </summary>
        public override void DesignCodeCalculationRefresh()
        {
            CheckIsBladeColumn();

            if (PerimeterCalculation != null)
            {
                switch (this.SlabType)
                {
                    case SlabTyp.Composite:
                        PerimeterCalculation.SetUcritPerimeter(2 * d_crit);
                        break;
                }
            }            
        }

        /// <summary>
        /// Builds the strategy model from the current geometry, ring tables and settings, then asks
        /// the selected strategy for an arrangement. Simple075d and Crosswise fall back to the
        /// standard strategy when they return null. Afterwards it counts the girders, reads ls_prov
        /// and adjusts the last ring area.
        /// </summary>
        private void FindArrangement()
        {
            {
                var column = new ColumnGeometryModel();
                column.GeoCase = this.GeoCase;
                column.a = this.a;
                column.a1 = this.a1;
                column.b = this.b;
                column.b1 = this.b1;
                column.c = this.c;
                column.e = this.e;
                column.IsBladeColumn = this.IsBladeColumn;
                column.A_IsBladeColumn = this.aIsBladeColumn;
                column.B_IsBladeColumn = this.bIsBladeColumn;
                column.PositionOfEdge = this.PositionOfEdge;

                var slab = new SlabGeometryModel();
                slab.h = this.h;
                slab.d = this.d;
                slab.d_crit = this.d_crit;
                slab.co = this.co;
                slab.cu = this.cu;


                var latticeGirder = new LatticeGirderModel();
                latticeGirder.Direction = this.LatticeGirderDirection;
                latticeGirder.JointParallelToFDB = this.JointParallelToFDB;
                latticeGirder.JointPerpendicularToFDB = this.JointPerpendicularToFDB;
                latticeGirder.DistanceBesideColumn = this.DistanceBesideColumn;
                latticeGirder.DistanceToFaceOfColumn = this.DistanceToFaceOfColumn;
                latticeGirder.DirectionOfLoad = this.DirectionOfLoad;
                latticeGirder.UpperLoopOfDiagonals = this.UpperLoopOfDiagonals;
                latticeGirder.MaxLatticeGirderLength = this.MaxLatticeGirderLength;
                latticeGirder.MinLatticeGirderLength = this.MinLatticeGirderLength;
                latticeGirder.JointWidth = this.JointWidth;
                latticeGirder.IsManualInputMaxGirdBesidesCount = this.IsManualInputMaxGirdBesidesCount;
                latticeGirder.IsManualInputMaxGirdFrontCount = this.IsManualInputMaxGirdFrontCount;
                latticeGirder.MaxGirdBesidesCount = this.MaxGirdBesidesCount;
                latticeGirder.MaxGirdFrontCount = this.MaxGirdFrontCount;
                latticeGirder.JointHorizontalAlignment = this.JointHorizontalAlignment;
                latticeGirder.JointVerticalAlignment = this.JointVerticalAlignment;

                var model = new LatticeGirderArrangementStrategyModel();
                StrategyModel = model;
                model.Column = column;
                model.Slab = slab;
                model.LatticeGirder = latticeGirder;
                model.AsReq = this.AsReq;
                model.AsReqUaDelta1cm = this.AsReqUaDelta1cm;
                model.CircularRingWidths = this.CircularRingWidths;
                model.ls_req = this.ls_req;
                model.Openings = GetOpeningModels();
                model.ElementStaggering = this.ElementStaggering;
                model.ParallelAligned = this.ParallelAligned;
                model.DiameterTransverseReinforcement = this.DiameterTransverseReinforcement;
                model.DiameterLongitudinalReinforcement = this.DiameterLongitudinalReinforcement;
                model.ArrangementStrategy = this.ArrangementStrategy;

                if (this.IsVerificationOfShearAtTheInterface)
                {
                    model.reqRohBondProof15d = m_reqRohBondProof15d;
                    model.BondProofCircularRingWidths = new List<double> { 1.5 * d_crit };
                }
                // Spacing sc is 1.25·d_crit while m_VEd_BetaFak/VRdc is at most 1.8. Above that,
                // it comes from MathPlus.Interpolation between (1.8, 1.25) and (2.1, 0.75), with
                // the ratio capped at 2.1.
                if (m_VEd_BetaFak / VRdc > 1.8)
                    model.sc = MathPlus.Interpolation(1.8, 1.25, 2.1, 0.75, Math.Min(2.1, m_VEd_BetaFak / VRdc)) * d_crit;
                else
                    model.sc = 1.25 * d_crit;
            }
            var strategyModel = (LatticeGirderArrangementStrategyModel)StrategyModel;

            switch (ArrangementStrategy)
            {
                case EArrangementStrategy.Simple075d:
                    Arrangement = latticeGirderArrangementSimple075dStrategy.GetArrangement(strategyModel);
                    if (Arrangement == null)
                    {
                        Arrangement = latticeGirderArrangementStrategy.GetArrangement(strategyModel);
                    }
                    break;
                case EArrangementStrategy.Standard:
                    Arrangement = latticeGirderArrangementStrategy.GetArrangement(strategyModel);
                    break;
                case EArrangementStrategy.Crosswise:
                    Arrangement = latticeGirderArrangementCrosswiseStrategy.GetArrangement(strategyModel);
                    if (Arrangement == null)
                    {
                        Arrangement = latticeGirderArrangementStrategy.GetArrangement(strategyModel);
                    }
                    break;
            }

            GirdersCount.Clear();
            if (Arrangement != null)
            {
                // Any girder lower than 129 discards the arrangement and sets ErrorCode 40.
                if (Arrangement.LatticeGirders.Any(n => ((ISimpleLatticeGirder)n).Height < 129.0))
                {
                    Arrangement = null;
                    ErrorCode = 40;
                    if (!IsDataWritingBack)
                        OnRequesting(new OkSimpleRequest("MinimumHeightFDBundershot"));
                }
                else
                {
                    // Names are ordered by girder length, then each distinct name is counted over
                    // all girders.
                    var List = Arrangement.LatticeGirders.OrderBy(n => ((ISimpleLatticeGirder)n).Length).Select(m => m.Name).Distinct().ToList();
                    List.ForEach(name => GirdersCount.Add(name, Arrangement.LatticeGirders.Where(k => k.Name == name).Count()));
                    m_ls_prov = Arrangement.ls_prov.get_Value(Linear.mm);

                    // When the provided and required lengths differ by more than 9, the last ring
                    // area is taken from AsReqUaDelta1cm at index round(diff/10). ls_req 500 and
                    // ls_prov 520 select index 2, the area of a last ring 20 wider.
                    if (Math.Abs(m_ls_prov - ls_req) > 9.0)
                    {
                        var index = (int)Math.Round((m_ls_prov - ls_req) / 10.0);
                        AsReq[AsReq.Count - 1] = AsReqUaDelta1cm[index];
                    }
                }
            }
            else
            {
                // Without an arrangement, the provided length is taken as the required one and
                // ErrorCode 40 is set.
                m_ls_prov = ls_req;
                ErrorCode = 40;
            }
        }

        /// <summary>
        /// The order matters: Get_vorhua reads the m_ls_prov that FindArrangement has just set, and
        /// the bar lengths follow.
        /// </summary>
        private bool Calculation_Arrangement()
        {
            FindArrangement();
            Get_vorhua();
            Calculation_Minimum_Bar_Length();
            return true;
        }

        /// <summary>
        /// Reruns the arrangement for externally supplied ring widths, areas, ls_req, decisive type
        /// and bond ratio. It rebuilds the last-ring table from them with the current m_AscDIN4149.
        /// m_ls_req, m_ua_req and AsReq are restored afterwards, while CircularRingWidths keeps the
        /// supplied list. The bond proof is redone when interface verification is on, which needs
        /// bondProofStrategy from a previous run.
        /// </summary>
        internal bool Calculation_Arrangement(List<double> circularRingWidths, List<double> asReq, double lsreq, EDecisiveCalculation decisiveReinforcement, double reqRohBondProof15d)
        {
            var original_ls_req = m_ls_req;
            var original_ua_req = m_ua_req;
            var original_AsReq = this.AsReq;
            this.CircularRingWidths = circularRingWidths;
            this.AsReq = asReq;
            double last = this.CircularRingWidths.Last();
            AsReqUaDelta1cm.Clear();
            AsReqUaDelta1cm.Add(this.AsReq.Last());
            double rest_AsReq = Math.Max(this.AsReq[0] / 2.0, m_AscDIN4149 / 1.5);
            while (last > 0 && last + 10 < (0.75d * d_crit))
            {
                last += 10;
                AsReqUaDelta1cm.Add(rest_AsReq * last / (0.75 * d_crit));
            }
            m_ls_req = lsreq;
            DecisiveReinforcement = decisiveReinforcement;
            m_reqRohBondProof15d = reqRohBondProof15d;
            // Restores the required-length BETA_red, which Get_vorhua had replaced with the
            // provided-length value.
            m_BETA_red = m_BETA_red_req;

            Calculation_Arrangement();
            if (IsVerificationOfShearAtTheInterface)
            {
                // Reinforcement counts as needed when any supplied area is positive.
                bondProofStrategy.Model.IsPunchingShearReinforcementNecessary = asReq != null && asReq.Max(n => n) > 0.0;
                Calculation_BondProof();

            }

            m_ls_req = original_ls_req;
            m_ua_req = original_ua_req;
            this.AsReq = original_AsReq;
            return true;
        }

        /// <summary>
        /// Sends one of two yes/no requests carrying a load increase factor. When a side is
        /// reduced: 50 if both sides of GeoCase 1, 5 or 10 are reduced and 35 if one is; 50 for
        /// GeoCase 2, 3 and 9; 40 for the other cases. When no side is reduced, GetLoadIncrease
        /// supplies the factor.
        /// </summary>
        public void BladeColumnRequest()
        {
            if (aIsBladeColumn || bIsBladeColumn)
            {
                double LoadIncreaseFactor = 40;
                switch (GeoCase)
                {
                    case 1:
                    case 5:
                    case 10:
                        if (aIsBladeColumn && bIsBladeColumn)
                            LoadIncreaseFactor = 50;
                        else
                            LoadIncreaseFactor = 35;
                        break;
                    case 2:
                    case 3:
                    case 9:
                        LoadIncreaseFactor = 50;
                        break;
                }

                ParameterRequest<YesNoRequest> bladeParameterRequest = new ParameterRequest<YesNoRequest>("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
                bladeParameterRequest.Params.Add("LoadIncreaseFactor", LoadIncreaseFactor);
                OnRequesting(bladeParameterRequest);
            }
            else
            {
                double LoadIncreaseFactor = GetLoadIncrease(GeoCase);

                ParameterRequest<YesNoRequest> bladeParameterRequest = new ParameterRequest<YesNoRequest>("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
                bladeParameterRequest.Params.Add("LoadIncreaseFactor", LoadIncreaseFactor);
                OnRequesting(bladeParameterRequest);
            }
        }

        /// <summary>
        /// Minimum bar lengths per direction; console slabs are skipped and "ETAD" uses the variant
        /// below. Two-sided directions take max(side + 2·ls_req + 3d, side + 6d). One-sided
        /// directions take max(side + ls_req + 1.5d, side + 3d) plus c or e. Example: a 400, ls_req
        /// 500, d 200 give max(2000, 1600) = 2000.
        /// </summary>
        protected virtual void Calculation_Minimum_Bar_Length()
        {
            if (SlabType == SlabTyp.SlabConsole)
                return;

            if (DesignCode == "ETAD")
            {
                Calculation_Minimum_Bar_Length_DE();
                return;
            }

            double outerLength = m_ls_req + m_DistanceFactor_ua * d;
            switch (GeoCase)
            {
                case 1:
                case 10:
                    m_l_bar_x_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_x = Math.Max(a + 2.0 * m_ls_req + 2.0 * m_DistanceFactor_ua * d, a + 6.0 * d);
                    m_l_bar_y = Math.Max(b + 2.0 * m_ls_req + 2.0 * m_DistanceFactor_ua * d, b + 6.0 * d);
                    break;
                case 2:
                    m_l_bar_x_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + l</BOT/bd/>";
                    m_l_bar_x = Math.Max(a + 2.0 * m_ls_req + 2.0 * m_DistanceFactor_ua * d, a + 6.0 * d);
                    m_l_bar_y = Math.Max(b + outerLength, b + 3.0 * d) + e;
                    break;
                case 3:
                    m_l_bar_x_Formula = "{0} + l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_x = Math.Max(a + outerLength, a + 3.0 * d) + c;
                    m_l_bar_y = Math.Max(b + 2.0 * m_ls_req + 2.0 * m_DistanceFactor_ua * d, b + 6.0 * d);
                    break;
                case 4:
                    m_l_bar_x_Formula = "{0} + l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + l</BOT/bd/>";
                    m_l_bar_x = Math.Max(a + outerLength, a + 3.0 * d) + c;
                    m_l_bar_y = Math.Max(b + outerLength, b + 3.0 * d) + e;
                    break;
                case 5:
                    m_l_bar_x_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_x = Math.Max(a + 2.0 * m_ls_req + 2.0 * m_DistanceFactor_ua * d, a + 6.0 * d);
                    m_l_bar_y = m_l_bar_x;
                    break;
                case 6:
                    m_l_bar_x_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + l</BOT/bd/>";
                    m_l_bar_x = Math.Max(a + 2.0 * m_ls_req + 2.0 * m_DistanceFactor_ua * d, a + 6.0 * d);
                    m_l_bar_y = Math.Max(a + outerLength, a + 3.0 * d) + e;
                    break;
                case 7:
                    m_l_bar_x_Formula = "{0} + l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + l</BOT/bd/>";
                    m_l_bar_x = Math.Max(a + outerLength, a + 3.0 * d) + c;
                    m_l_bar_y = Math.Max(a + outerLength, a + 3.0 * d) + e;
                    break;
                case 8:
                    m_l_bar_x_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_x = Math.Max(a + outerLength, a + 3.0 * d);
                    m_l_bar_y = Math.Max(a + outerLength, a + 3.0 * d);
                    m_l_bar_x_Slablength = m_l_bar_x - a;
                    m_l_bar_x_Slablength_Formula = "{0} + l</BOT/bd/>";
                    break;
                case 9:
                    m_l_bar_x_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_x = Math.Max(a + 2.0 * m_ls_req + 2.0 * m_DistanceFactor_ua * d, a + 6.0 * d);
                    m_l_bar_y = Math.Max(b + outerLength, b + 3.0 * d);
                    m_l_bar_y_Slablength = m_l_bar_y - b;
                    m_l_bar_y_Slablength_Formula = "{0} + l</BOT/bd/>";
                    break;
            }
            // For display, '*' becomes the middle dot U+00B7 and "/bd/" gets a space.
            m_l_bar_x_Formula = m_l_bar_x_Formula.Replace('*', '\u00B7').Replace("/bd/", "/ bd/");
            m_l_bar_y_Formula = m_l_bar_y_Formula.Replace('*', '\u00B7').Replace("/bd/", "/ bd/");
        }

        /// <summary>
        /// "ETAD" variant: lbd = ls_req + 1.5d + d when reinforcement is needed, otherwise 3d.
        /// Two-sided directions add 2·lbd; one-sided directions add lbd plus c or e. Example:
        /// ls_req 500 and d 200 give lbd 1000, so a 400 gives 2400.
        /// </summary>
        protected void Calculation_Minimum_Bar_Length_DE()
        {
            if (SlabType == SlabTyp.SlabConsole)
                return;

            double lbd = Is_As_necessary ? m_ls_req + m_DistanceFactor_ua * d + d : 3.0 * d;

            switch (GeoCase)
            {
                case 1:
                case 10:
                    m_l_bar_x_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_x = a + 2.0 * lbd;
                    m_l_bar_y = b + 2.0 * lbd;
                    break;
                case 2:
                    m_l_bar_x_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + l</BOT/bd/>";
                    m_l_bar_x = a + 2.0 * lbd;
                    m_l_bar_y = b + lbd + e;
                    break;
                case 3:
                    m_l_bar_x_Formula = "{0} + l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_x = a + lbd + c;
                    m_l_bar_y = b + 2.0 * lbd;
                    break;
                case 4:
                    m_l_bar_x_Formula = "{0} + l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + l</BOT/bd/>";
                    m_l_bar_x = a + lbd + c;
                    m_l_bar_y = b + lbd + e;
                    break;
                case 5:
                    m_l_bar_x_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_x = a + 2.0 * lbd;
                    m_l_bar_y = m_l_bar_x;
                    break;
                case 6:
                    m_l_bar_x_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + l</BOT/bd/>";
                    m_l_bar_x = a + 2.0 * lbd;
                    m_l_bar_y = a + lbd + e;
                    break;
                case 7:
                    m_l_bar_x_Formula = "{0} + l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + l</BOT/bd/>";
                    m_l_bar_x = a + lbd + c;
                    m_l_bar_y = a + lbd + e;
                    break;
                case 8:
                    m_l_bar_x_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_x = a + lbd;
                    m_l_bar_y = a + lbd;
                    m_l_bar_x_Slablength = m_l_bar_x - a;
                    m_l_bar_x_Slablength_Formula = "{0} + l</BOT/bd/>";
                    break;
                case 9:
                    m_l_bar_x_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_y_Formula = "{0} + 2 * l</BOT/bd/>";
                    m_l_bar_x = a + 2.0 * lbd;
                    m_l_bar_y = b + lbd;
                    m_l_bar_y_Slablength = m_l_bar_y - b;
                    m_l_bar_y_Slablength_Formula = "{0} + l</BOT/bd/>";
                    break;
            }
            m_l_bar_x_Formula = m_l_bar_x_Formula.Replace('*', '\u00B7').Replace("/bd/", "/ bd/");
            m_l_bar_y_Formula = m_l_bar_y_Formula.Replace('*', '\u00B7').Replace("/bd/", "/ bd/");
        }

        public int ErrorID { get { return ErrorCode; } }

        public bool IsReinforcementRequired { get { return Is_As_necessary; } }

        public double VEd_x_BetaFactor { get { return m_VEd_BetaFak; } }

        /// <summary>
        /// No load increase results are produced here; the property returns null.
        /// </summary>
        public IETALoadIncreaseResults LoadIncreaseResults { get { return null; } }

        public double d_crit
        {
            get
            {
                return m_dm_crit;
            }
        }

        /// <summary>
        /// Both perimeter views return this object, so their members read the same fields.
        /// </summary>
        public IInnerPerimeterResultETA<PerimeterType> InnerPerimeter
        {
            get
            {
                return this;
            }
        }

        public IOuterPerimeterResultETA<PerimeterType> OuterPerimeter
        {
            get
            {
                return this;
            }
        }

        #region Formeln aus dem Prüfbericht (EU)

        public double kappa
        {
            get
            {
                return m_kappa_crit;
            }
        }

        /// <summary>
        /// Formats 0.40 with one decimal in the current culture, with middle dots between the
        /// factors.
        /// </summary>
        public string VRdmax_u0_Formula
        {
            get { return string.Format("V</BOT/Rd,max,u0/> = {0:0.0} {1} </SYM/n/> {1} f</BOT/cd/> {1} u</BOT/0/> {1} d", 0.40, '·'); }
        }

        /// <summary>
        /// Holds whatever the latest BETA_red evaluation left; after an arrangement that is the
        /// provided-length value, while BetaRed_req keeps the required-length one.
        /// </summary>
        public double BetaRed
        {
            get
            {
                return this.m_BETA_red;
            }
        }

        public double BetaRed_req
        {
            get
            {
                return this.m_BETA_red_req;
            }
        }

        public double MaxRho
        {
            get
            {
                return max_roh;
            }
        }

        public double MinRhoMoments
        {
            get
            {
                return this.m_min_roh_M;
            }
        }

        public double MinRhoMomentsX
        {
            get
            {
                return m_min_roh_Mx;
            }
        }
        public double MinRhoMomentsY
        {
            get
            {
                return m_min_roh_My;
            }
        }

        public double Rho
        {
            get
            {
                return this.roh_crit;
            }
        }

        public double l_bar_x
        {
            get
            {
                return m_l_bar_x;
            }
        }

        public double l_bar_y
        {
            get
            {
                return m_l_bar_y;
            }
        }

        public string l_bar_x_Formula
        {
            get
            {
                return m_l_bar_x_Formula;
            }
        }

        public string l_bar_y_Formula
        {
            get
            {
                return m_l_bar_y_Formula;
            }
        }

        public double l_bar_x_Slablength
        {
            get
            {
                return m_l_bar_x_Slablength;
            }
        }

        public double l_bar_y_Slablength
        {
            get
            {
                return m_l_bar_y_Slablength;
            }
        }

        public string l_bar_x_Slablength_Formula
        {
            get
            {
                return m_l_bar_x_Slablength_Formula;
            }
        }

        public string l_bar_y_Slablength_Formula
        {
            get
            {
                return m_l_bar_y_Slablength_Formula;
            }
        }

        public double ACrit
        {
            get { return m_Acrit; }
        }

        /// <summary>
        /// CRdc and CRdc_VRdMax both report the inner coefficient.
        /// </summary>
        public double CRdc
        {
            get { return m_CRdc_ucrit; }
        }

        public double CRdc_VRdMax
        {
            get { return m_CRdc_ucrit; }
        }

        /// <summary>
        /// This and the other interface members that this calculation does not fill return 0.
        /// </summary>
        public double VRdcAddDeltaVEd
        {
            get
            {
                return 0;
            }
        }

        public double VRdmax
        {
            get
            {
                return m_VRdc_max;
            }
        }

        public double ls_ACrit
        {
            get
            {
                return 0;
            }
        }

        public double u1
        {
            get
            {
                return ucrit;
            }
        }

        public double ucrit_ls_ACrit
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Per-length resistance divided by depth, before the lower bound. With the numbers from
        /// Calculation_CRdc it is 0.12·2·3.107 = 0.746.
        /// </summary>
        public double vRdc1_m2
        {
            get
            {
                return m_CRdc_ucrit * m_kappa_crit * Math.Pow(roh_crit * fck, 1.0 / 3.0);
            }
        }

        public double vmin_Factor
        {
            get

            {
                return m_min_vRdc_Factor;
            }
        }

        /// <summary>
        /// Lower bound divided by m_dm_crit, in the same unit as vRdc1_m2.
        /// </summary>
        public double vmin_m2
        {
            get
            {
                return m_min_vRdc_m_crit / m_dm_crit;
            }
        }

        PerimeterType IInnerPerimeterResultETA<PerimeterType>.PerimeterType_Acrit
        {
            get
            {
                return this.InnerPerimeterType;
            }
        }

        public double Acrit_lsw
        {
            get
            {
                return 0;
            }
        }

        public double VRdc_a
        {
            get
            {
                return m_VRdc_a;
            }
        }

        public double VRdc_aAddDeltaVEd
        {
            get
            {
                return m_VRdc_a;
            }
        }

        public double vRdc_a_m2
        {
            get
            {
                return m_CRdc_a * m_kappa_a * Math.Pow(roh_crit * fck, 1.0 / 3.0);
            }
        }

        public double vmin_a_m2
        {
            get
            {
                return m_min_vRdc_m_a / d;
            }
        }

        /// <summary>
        /// Lower-bounded outer per-length resistance divided by d.
        /// </summary>
        public double v_Rdc_out
        {
            get
            {
                return m_vRdc_m_a / d;
            }
        }

        public double LsAvailable
        {
            get { return m_ls_prov; }
        }

        public double LsReq
        {
            get { return m_ls_req; }
        }

        public double UAvailable
        {
            get
            {
                return m_ua_prov;
            }
        }

        public double UReq
        {
            get
            {
                return m_ua_req;
            }
        }

        public double VEdM
        {
            get
            {
                return 0;
            }
        }

        public double VRdCtM
        {
            get
            {
                return 0;
            }
        }

        PerimeterType IOuterPerimeterResultETA<PerimeterType>.PerimeterType_Acrit
        {
            get
            {
                return this.OuterPerimeterType;
            }
        }

        /// <summary>
        /// True when no bond proof has run.
        /// </summary>
        public bool BoundProofIsSuccess
        {
            get
            {
                return bondProofStrategy == null || bondProofStrategy.IsSucess;
            }
        }

        public IList<IBondProofValues> BoundProofList
        {
            get
            {
                if (bondProofStrategy != null)
                {
                    return bondProofStrategy.BondProofValuesList;
                }
                else
                {
                    return null;
                }

            }

        }

        public List<ISimpleLatticeGirder> AdditionalCADExportGirders
        {
            get
            {
                if (bondProofCADExportStrategy != null)
                {
                    return bondProofCADExportStrategy.CADExportGirders;
                }
                else
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Turns each opening into a model with two tangent rays from the origin. Openings with dy
        /// below 0.01 are treated as circles of diameter dx, the others as rectangles. Both rays
        /// are normalised and scaled to the longer tangent length plus 500, so they reach past the
        /// opening by the same length. Returns null without openings.
        /// </summary>
        private List<IOpeningModel> GetOpeningModels()
        {
            if (!HasOpenings)
            {
                return null;
            }
            var openings = new List<IOpeningModel>();
            // The tangent points are reused across openings; each geometry call fills them by ref.
            PointD TangentPoint1 = new PointD();
            PointD TangentPoint2 = new PointD();
            for (int i = 0; i < Openings.Count; i++)
            {
                IOpeningModel opening = new OpeningModel(Openings[i]);
                if (opening.dy < 0.01)
                {
                    Geo.TangentToCircle(new PointD(0, 0), new PointD(opening.xs, opening.ys), opening.dx / 2, ref TangentPoint1, ref TangentPoint2);
                }
                else
                {
                    Calculation_TangentToRectangleOpening(opening, ref TangentPoint1, ref TangentPoint2);
                }
                opening.Tangent1 = new Vector2D(TangentPoint1.X, TangentPoint1.Y);
                opening.Tangent2 = new Vector2D(TangentPoint2.X, TangentPoint2.Y);
                double laenge = Math.Max(opening.Tangent1.Length + 500, opening.Tangent2.Length + 500);
                opening.Tangent1.Normalize();
                opening.Tangent2.Normalize();
                opening.Tangent1 *= laenge;
                opening.Tangent2 *= laenge;
                openings.Add(opening);
            }
            return openings;
        }

        /// <summary>
        /// Tangent points to a rectangular opening, widened when the opening looks narrow from the
        /// origin. The second-closest corner sets a cross line along the bisector's normal, and
        /// both tangents are intersected with it. If that chord is shorter than √(dx·dy), both
        /// points move outwards by half the shortfall. For dx 400 and dy 100 the limit is 200, so a
        /// chord of 150 moves each point by 25.
        /// </summary>
        private void Calculation_TangentToRectangleOpening(IOpeningModel opening, ref PointD nP1, ref PointD nP2)
        {
            Geo.TangentToRectangle(new PointD(0, 0), opening.xs - opening.dx / 2d, opening.ys - opening.dy / 2d, opening.dx, opening.dy, ref nP1, ref nP2);
            if (nP1 == null | nP2 == null) return;

            var pt1 = new Vector2D(nP1);
            var pt2 = new Vector2D(nP2);
            var bisector = VectorGeo.BisectorsOfAnAngle(pt1, pt2);

            var corners = (new List<Vector2D>
            {
                new Vector2D(opening.xs - opening.dx / 2d, opening.ys - opening.dy / 2d),
                new Vector2D(opening.xs + opening.dx / 2d, opening.ys - opening.dy / 2d),
                new Vector2D(opening.xs - opening.dx / 2d, opening.ys + opening.dy / 2d),
                new Vector2D(opening.xs + opening.dx / 2d, opening.ys + opening.dy / 2d),
            }).OrderBy(v => v.Length).ToList()[1];

            var vecMitte = bisector.Normal;
            var cornerToCorner = (corners + vecMitte);
            var pt6 = VectorGeo.IntersectionLineLine(new Vector2D(), pt1, corners, cornerToCorner);
            var pt7 = VectorGeo.IntersectionLineLine(new Vector2D(), pt2, corners, cornerToCorner);
            var diaglength = (pt7 - pt6).Length;

            var minSq = Math.Sqrt(opening.dx * opening.dy);
            if (diaglength < minSq)
            {
                var distEx = (minSq - diaglength) / 2;
                var pt4_2 = new Vector2D(vecMitte);
                // The sign follows which side of the first tangent the second lies on, so the two
                // points move apart.
                if (VectorGeo.IsPointOnRightSide(new Vector2D(), pt1, pt2) == false)
                {
                    distEx = distEx * -1;
                }
                pt4_2 = pt4_2 * distEx;

                var pt4_3 = pt7 + pt4_2;
                pt4_2.Negate();
                var pt4_4 = pt6 + pt4_2;

                nP1.X = pt4_4.X;
                nP1.Y = pt4_4.Y;

                nP2.X = pt4_3.X;
                nP2.Y = pt4_3.Y;
            }
        }
        #endregion

        /// <summary>
        /// Recomputes the effective sides and blade flags on every call.
        /// </summary>
        bool IValuesForCalculationOfPerimeter.IsBladeColumn()
        {
            return this.CheckIsBladeColumn();
        }

        public double minRohDIN4149
        {
            get { return m_minRohDIN4149; }
        }

        /// <summary>
        /// Provided ratio: the first provided area over 0.75·d·u35h, times 1000. It is 0 before a
        /// DIN4149 run or without an arrangement. An area of 1046 with d 200 and u35h 5000 gives
        /// 1046/750000·1000 = 1.395.
        /// </summary>
        public double vorhRohDIN4149
        {
            get
            {
                if (m_u35h == 0 || Arrangement == null || Arrangement.AsProv.Count == 0)
                    return 0;
                double ls = 0.75 * d;
                return ((Arrangement.AsProv[0] / (ls * m_u35h)) * 1000);
            }
        }



        public double VRdcMaxPreFactor
        {
            get { return this.m_VRdcMaxPreFactor; }
        }

        public string BoundProofLatticeGirderAgainstShearSummary
        {
            get
            {
                if (bondProofCADExportStrategy != null)
                    return bondProofCADExportStrategy.BoundProofLatticeGirderAgainstShearSummary;
                else
                    return string.Empty;
            }
        }

        
        /// <summary>
        /// Distance of the outer perimeter, ls_req + 1.5·d.
        /// </summary>
        public double lout
        {
            get
            {
                return this.m_ls_req + this.m_DistanceFactor_ua * this.d;
            }
        }

        /// <summary>
        /// Distance of the inner perimeter, e.g. 400 for an m_dm_crit of 200.
        /// </summary>
        public double lcrit
        {
            get
            {
                return 2.0 * this.m_dm_crit;
            }
        }
    }
}
