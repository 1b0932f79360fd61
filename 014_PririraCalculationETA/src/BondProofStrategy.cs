/*
 * Runs the bond proof around a column under a punching load, using lattice girders and optional
 * extra reinforcement. Calculation_BondProof copies column and slab dimensions from Model into
 * fields and sets the design load. It then finds the required bond proof length by bisection,
 * splits that length into rings, and adds one BondProofValues entry per ring to
 * BondProofValuesList. The ring methods read the shared fields, so their results only make sense
 * after Calculation_BondProof has filled them. Calculation_reqRoh15d is a separate path that
 * returns a required reinforcement ratio. Model, Calculation_u and fyk_FDBII must be set before
 * either call.
 */
using System;
using System.Collections.Generic;
using SellaVia.Measurement;
using ProFi.Contracts;
using Pririra.Contracts;
using SellaVia.Math;
using Pririra.Contracts.Factories;
using Pririra.Calculation.Contracts;
using ProFi.Project;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Each run writes the same fields and properties, and the last run's results stay readable
    /// until the next run overwrites them, so an instance is not built for concurrent calculations.
    /// </summary>
    internal class BondProofStrategy
    {
        #region Variables

        /// <summary>
        /// Last results of Calculation_reqRoh15d, read back through Tau_DIN, vRdc and reqRoh15d.
        /// GetLengthWithBondProofReinforcement also rewrites vRd_c.
        /// </summary>
        private double vEd_i;
        private double vRd_c;
        private double req_Roh15d;
        /// <summary>
        /// Design load VEd times the factor chosen in SetVEd_BetaFak_BondProof. Every stress in the
        /// length search and in the ring evaluation starts from this value.
        /// </summary>
        protected double m_VEd_BetaFak_BondProof;
        /// <summary>
        /// Column and slab dimensions copied from Model at the start of Calculation_BondProof.
        /// GetAcrit, GetAcrit_Au and GetBondProofValues read only these copies, so the copies hold
        /// zero before the first run.
        /// </summary>
        private double m_A;
        private double m_B;
        private double m_a1;
        private double m_b1;
        private double m_c;
        private double m_E;
        protected double m_d;
        private double m_d_crit;
        protected double m_co;
        protected double m_cu;
        protected double m_h;
        /// <summary>
        /// Divisor applied to fyk in the lattice girder resistances of Calculation_V_Rdj_sy_E and
        /// Calculation_V_Rdj_sy_EQ.
        /// </summary>
        protected double gamma_S = 1.15;
        /// <summary>
        /// Multiplies the friction value mue. Both public calculations set it to 1.2 for design
        /// code "ETAD" and to 1.0 otherwise, before any resistance is computed.
        /// </summary>
        protected double m_mue_Factor = 1;

        #endregion

        public BondProofStrategy()
        {
            BondProofValuesList = new List<IBondProofValues>();
            // Default that a caller can overwrite through the property before a run; it scales the
            // concrete part in Calculation_vRdc.
            Alpha_ct = 0.85;
        }

        public IBondProofStrategyModel Model { get; set; }

        /// <summary>
        /// Takes a distance from the column and returns the perimeter length at that distance. The
        /// doubling loop in GetLengthWithBondProofReinforcement only ends once the returned length
        /// reaches the required one.
        /// </summary>
        public Calculation_u_delegate Calculation_u { get; set; }

        public List<IBondProofValues> BondProofValuesList { get; private set; }

        public bool IsSucess { get; protected set; }

        public int ErrorCode { get; protected set; }

        /// <summary>
        /// Required length from the last Calculation_BondProof, rounded up to two decimals. It is
        /// -1 when Model.BondProof is not a BondProof.
        /// </summary>
        public double erf_lBondProof { get; private set; }

        public double Tau_DIN { get { return vEd_i; } }
        public double vRdc { get { return vRd_c; } }
        public double reqRoh15d { get { return req_Roh15d; } }
        /// <summary>
        /// Returns 0 without Model or material. Up to fck 50 the value is 0.21·fck^(2/3); above
        /// that it is 1.484·ln(1 + (fck + 8)/10). Both are rounded to one decimal. For example, fck
        /// = 30 gives 0.21·9.655 = 2.03, so 2.0, and fck = 60 gives 1.484·ln 7.8 = 3.05, so 3.0.
        /// </summary>
        public double fctk_005
        {
            get
            {
                if (Model == null || Model.Material == null)
                {
                    return 0;
                }
                if (Model.Material.fck <= 50)
                {
                    return Math.Round(0.21 * Math.Pow(Model.Material.fck, 2.0 / 3), 1);
                }
                return Math.Round(1.484 * Math.Log(1 + (Model.Material.fck + 8) / 10), 1);
            }
        }
        public double Alpha_ct { get; set; }

        public double fyk_FDBII { get; set; }

        /// <summary>
        /// Shear stress at the perimeter at 1.5·d_crit, minus the concrete part, divided by the
        /// design yield strength times friction. Example with vEd_i 1.2, vRd_c 0.4, fyk_FDBII 500
        /// and mue 0.7: 0.8 / (434.8·0.7) = 0.00263, or 0.00219 under "ETAD", where friction is
        /// raised by 1.2. A negative result means the concrete part alone exceeds the stress.
        /// Load.Beta is used directly, not the floored factor.
        /// </summary>
        public double Calculation_reqRoh15d()
        {
            ErrorCode = 0;
            m_mue_Factor = Model.DesignCode.Equals("ETAD") ? 1.2 : 1.0; ;
            double mue = ValueFactoty.mue(Model.SurfaceRoughness);
            var u = Calculation_u(1.5 * Model.Slab.d_crit);
            // Stress equals load divided by the perimeter length times d_crit.
            vEd_i = Model.Load.VEd * Model.Load.Beta / (u * Model.Slab.d_crit);
            vRd_c = Calculation_vRdc();
            req_Roh15d = (vEd_i - vRd_c) / (fyk_FDBII / 1.15 * (m_mue_Factor * mue));
            return req_Roh15d;
        }

        /// <summary>
        /// Geometry cases 2, 3, 4, 6, 7, 8 and 9 raise Beta to at least 1.1: Beta 1.05 gives
        /// VEd·1.1, while Beta 1.2 keeps 1.2. Every other case, including unknown ones, uses Beta
        /// as given.
        /// </summary>
        protected virtual void SetVEd_BetaFak_BondProof()
        {
            switch (Model.Column.GeoCase)
            {
                case 2:
                case 3:
                case 6:
                case 9:
                    m_VEd_BetaFak_BondProof = Model.Load.VEd * Math.Max(Model.Load.Beta, 1.1);
                    break;
                case 4:
                case 7:
                case 8:
                    m_VEd_BetaFak_BondProof = Model.Load.VEd * Math.Max(Model.Load.Beta, 1.1);
                    break;
                default:
                    m_VEd_BetaFak_BondProof = Model.Load.VEd * Model.Load.Beta;
                    break;
            }
        }

        /// <summary>
        /// Resets IsSucess and ErrorCode, then copies geometry, finds erf_lBondProof, divides it
        /// into rings and fills BondProofValuesList. The geometry fields and
        /// m_VEd_BetaFak_BondProof must be set before the length search and the ring evaluation,
        /// which read them. Only GetBondProofValues changes IsSucess and ErrorCode afterwards, so a
        /// failure in any ring stays visible. When several rings fail, ErrorCode holds the last
        /// code set.
        /// </summary>
        public void Calculation_BondProof()
        {
            IsSucess = true;
            ErrorCode = 0;
            m_mue_Factor = Model.DesignCode.Equals("ETAD") ? 1.2 : 1.0;
            // Cleared so that entries from a previous run never mix with this one.
            BondProofValuesList.Clear();
            var bondProof = Model.BondProof as BondProof;
            m_A = Model.Column.a;
            m_B = Model.Column.b;
            m_a1 = Model.Column.a1;
            m_b1 = Model.Column.b1;
            m_c = Model.Column.c;
            m_E = Model.Column.e;
            m_h = Model.Slab.h;
            m_d = Model.Slab.d;
            m_d_crit = Model.Slab.d_crit;
            m_co = Model.Slab.co;
            m_cu = Model.Slab.cu;
            SetVEd_BetaFak_BondProof();
            // With "ETAD" and required punching shear reinforcement, the smaller lever arm d − cu
            // − min(cu, 30) may apply. If it does not exceed 0.9·d, lengths for both lever arms
            // are computed. The smaller lever arm gives a larger required perimeter, and its
            // length l2 is taken once ls_req + 0.375·d_crit reaches l1. Example: d = 200 and cu =
            // 25 give 150 ≤ 180, so both lengths are computed.
            if (Model.DesignCode == "ETAD" && Model.IsPunchingShearReinforcementNecessary)
            {
                if (0.9 * Model.Slab.d >= Model.Slab.d - Model.Slab.cu - Math.Min(Model.Slab.cu, 30))
                {
                    double l1 = GetLengthWithBondProofReinforcement(0.9 * Model.Slab.d);
                    double l2 = GetLengthWithBondProofReinforcement(Model.Slab.d - Model.Slab.cu - Math.Min(Model.Slab.cu, 30));
                    erf_lBondProof = Model.ls_req + 0.75 * m_d_crit / 2 >= l1 ? l2 : l1;
                }
                else
                {
                    erf_lBondProof = GetLengthWithBondProofReinforcement(0.9 * Model.Slab.d);
                }
            }
            else
            {
                erf_lBondProof = GetLengthWithBondProofReinforcement(0.9 * Model.Slab.d);
            }

            // Without an arrangement or without girders the type is LatticeGridersOnly; otherwise
            // it is HdbOptionalLatticeGriders. GetBondProofValues uses this type to decide whether
            // the horizontal component is subtracted.
            if (Model.Arrangement == null || Model.Arrangement.LatticeGirders.Count == 0)
            {
                bondProof.BoundProofType = EBondProofTypes.LatticeGridersOnly;
            }
            else
            {
                bondProof.BoundProofType = EBondProofTypes.HdbOptionalLatticeGriders;
            }



            List<double> ringWidths = new List<double>();

            var girderArrangement = Model.Arrangement as LatticeGirderArrangement;
            // The first ring extends to 0.125·d_crit without girders and to 1.125·d_crit with
            // girders, but never beyond erf_lBondProof.
            var maxMultBondProofDistance = girderArrangement == null || girderArrangement.LatticeGirders.Count == 0 ? 0.125 : 1.125;
            ringWidths.Add(Math.Min(erf_lBondProof, maxMultBondProofDistance * m_d_crit));

            // Number of full rings of width 0.75·d_crit that fit into the remaining length,
            // rounded down by MathPlus.RoundDown. It is zero when the first ring already covers
            // the length.
            var multipleReinforcementCount = MathPlus.RoundDown<int>(Math.Max(0, erf_lBondProof - maxMultBondProofDistance * m_d_crit) / (0.75 * m_d_crit));
            for (int m = 0; m < multipleReinforcementCount; m++)
            {
                ringWidths.Add(0.75 * m_d_crit);
            }

            // Example with erf_lBondProof 500, d_crit 200 and girders: the first ring is 225, and
            // (500 − 225)/150 = 1.83 gives one ring of 150, leaving 125. Since 2·125 = 250 > 150,
            // a part of 125 − 75 = 50 and a full ring of 150 follow, giving widths 225, 150, 50,
            // 150. With a leftover of 50 instead, one ring of 100 is added.
            double leftDistance = erf_lBondProof - maxMultBondProofDistance * m_d_crit - multipleReinforcementCount * 0.75 * m_d_crit;
            bool hasIntermediatePart = false;
            // Leftovers up to 0.001 are treated as rounding noise and add no ring.
            if (leftDistance > 0.001)
            {
                if (leftDistance * 2 > 0.75 * m_d_crit) //then add intermediate part
                {
                    ringWidths.Add(leftDistance - (0.75 * m_d_crit) / 2);
                    ringWidths.Add(0.75 * m_d_crit);
                    hasIntermediatePart = true;
                }
                else
                {
                    ringWidths.Add(leftDistance * 2);
                }
            }

       
            var girder = Model.Arrangement as LatticeGirderArrangement;
            List<double>  asProv;
            // Without girders, each ring gets 0 provided reinforcement. With girders, the widths
            // are stored on the reinforcement calculation before AsProv() is called, so it sees
            // this run's rings. Its result is then stored on the girder's bond proof.
            if (girder == null || girder.LatticeGirders.Count == 0)
            {
                asProv = new List<double>();
                ringWidths.ForEach(m => asProv.Add(0));
            }
            else
            {
                girder.BondProof.ReinforcementCalculation.CircularRingWidths = ringWidths;
                asProv = girder.BondProof.ReinforcementCalculation.AsProv();

                girder.BondProof.AsProv = asProv;
            }

            // Schritt 6
            double r = ringWidths[0];
            // r starts at the outer edge of the first ring, which only sets the inner radius and
            // gets no entry. Each later ring is evaluated at its centre. With widths 225, 150, 50,
            // 150 the centres are 300, 400 and 500, and r ends at 575. asProv is read at the same
            // index as the ring width.
            for (int m = 1; m < ringWidths.Count; m++)
            {
                r += ringWidths[m] / 2.0;

                BondProofValuesList.Add(GetBondProofValues(asProv[m], r, ringWidths[m]));
                r += ringWidths[m] / 2.0;
            }

            // The entry of the short intermediate part is removed; it is second to last, width 50
            // in the example. Its width still shifts the centre of the final ring.
            if (hasIntermediatePart)
            {
                BondProofValuesList.RemoveAt(BondProofValuesList.Count - 2);
            }

            // Records on the girder's bond proof whether such an intermediate part existed.
            if (girder?.BondProof != null)
            {
                girder.BondProof.HasIntermediatePart = hasIntermediatePart;
            }
        }

        /// <summary>
        /// Die Methode gibt die erforderliche Verankerungslänge mit BS-Bügel als Double zurück.
        /// </summary>
        /// <param name="z">Innerer Hebelarm der massgebenden Schnittgrösse.</param>
        /// <returns></returns>
        private double GetLengthWithBondProofReinforcement(double z)
        {
            // Returns -1 without a BondProof. Otherwise it finds, by bisection, the distance at
            // which Calculation_u reaches the required perimeter lb_req = load / ((vRd_c +
            // VRd_sy)·z). It rewrites the shared vRd_c on the way.
            var bondProof = Model.BondProof as BondProof;
            if (bondProof == null)
            {
                return -1;
            }

            vRd_c = Calculation_vRdc();
            double VRd_sy = 0;

            VRd_sy = Calculation_V_Rdj_sy(bondProof.LatticeGriderServiceability);
            // An infinite or undefined girder resistance counts as no girder contribution.
            if (Double.IsInfinity(VRd_sy) || Double.IsNaN(VRd_sy))
            {
                VRd_sy = 0;
            }

            // Fallback perimeter, used when the resistance sum times z is not positive.
            double lb_req = 100 * Model.Slab.d;
            if ((vRd_c + VRd_sy) * z > 0)
                lb_req = m_VEd_BetaFak_BondProof / ((vRd_c + VRd_sy) * z);

            double min = 0.0;
            // The starting guess scales d_crit by the ratio of the required perimeter to the
            // perimeter at d_crit. Doubling it until the perimeter reaches lb_req gives the upper
            // bound; the lower bound is 0.
            double lb_with_BB = m_d_crit * lb_req / Calculation_u(m_d_crit);
            while (Calculation_u(lb_with_BB) < lb_req)
            {
                lb_with_BB = lb_with_BB * 2;
            }

            double max = lb_with_BB;
            double result = ((max - min) / 2.0) + min;

            // When a distributed load is present, the load on the area GetAcrit(result) inside the
            // candidate distance is deducted at each step, so lb_req moves with the candidate. A
            // candidate whose perimeter exceeds lb_req lowers the upper bound; otherwise it raises
            // the lower one. This repeats until the bounds are 0.00001 apart.
            double deltaLoad = Determine_deltaLoad();
            while (Math.Abs(max - min) > 0.00001)
            {
                if (deltaLoad > 0.0001)
                {
                    lb_req = (m_VEd_BetaFak_BondProof - GetAcrit(result) * deltaLoad) / ((vRd_c + VRd_sy) * z);
                }

                var u = Calculation_u(result);
                if (lb_req < u)
                {
                    max = result;
                    result = result - (result - min) / 2;
                }
                else
                {
                    min = result;
                    result = (max - result) / 2 + result;
                }
            }

            // The found distance is rounded up to two decimals through MathPlus.RoundUp.
            return MathPlus.RoundUp(result, 2);
        }

        /// <summary>
        /// Die Methode gibt die Vertikalkomponente der BDA als Double zurück. 
        /// Berechnung von v_Rdj_sy nach Gleichung ${formula:verify(21, 3, )}.
        /// </summary>
        /// <returns>Rückgabe der Vertikalkomponente der BDA</returns>
        protected double Calculation_V_Rdj_sy(ILatticeGrider girder)
        {
            // Girders with IsCalculated use the formula for their type, KT or KTS, and any other
            // type returns 0. Girders without it supply their own value through get_vRdsy in
            // N/mm².
            if(girder.IsCalculated)
            {
                switch (girder.LatticeGriderType)
                {
                    case ELatticeGriderType.KT:
                    return Calculation_V_Rdj_sy_E(girder);
                    case ELatticeGriderType.KTS:
                    return Calculation_V_Rdj_sy_EQ(girder);
                }

            }
            else
            {
                return girder.get_vRdsy(Distributedload.N_mm2);
            }
            return 0;
           
        }

          /// <summary>
        /// Die Methode gibt die Vertikalkomponente der BDA als Double zurück. 
        /// Berechnung von v_Rdj_sy nach Gleichung ${formula:verify(21, 3, )}.
        /// </summary>
        /// <returns>Rückgabe der Vertikalkomponente der BDA</returns>
        private double Calculation_V_Rdj_sy_E(ILatticeGrider girder)
        {
            // Takes the smaller of two resistances. The first combines friction,
            // m_mue_Factor·mue·sin α, with cos α; the second uses 2·sin α times friction. Diameter
            // in mm and fyk in N/mm² are divided by 1000·B in mm, and the minimum is then divided
            // by the girder value r in metres.
            var mue = ValueFactoty.mue(Model.SurfaceRoughness);
            double VRdsy_1 = 0;
            double VRdsy_2 = 0;

            VRdsy_1 = (Math.PI / 2.0) * Math.Pow(girder.get_ds(Linear.mm), 2) * girder.get_fyk(Distributedload.N_mm2) / gamma_S * (m_mue_Factor * mue * Math.Sin(girder.get_Alfa(Degree.RAD)) + Math.Cos(girder.get_Alfa(Degree.RAD))) / (1000.0 * girder.get_B(Linear.mm));
            VRdsy_2 = (Math.PI / 2.0) * (Math.Sin(girder.get_Alfa(Degree.RAD)) + Math.Sin(girder.get_Alfa(Degree.RAD))) * Math.Pow(girder.get_ds(Linear.mm), 2) * girder.get_fyk(Distributedload.N_mm2) / gamma_S * (m_mue_Factor * mue) / (1000.0 * girder.get_B(Linear.mm));

            return Math.Min(VRdsy_1, VRdsy_2) / girder.get_r(Linear.m);
        }

        /// <summary>
        /// Die Methode gibt die Vertikalkomponente der BDA als Double zurück. 
        /// Berechnung von v_Rdj_sy nach Gleichung ${formula:verify(21, 9, )}.
        /// </summary>
        /// <returns>Rückgabe der Vertikalkomponente der BDA</returns>
        virtual protected double Calculation_V_Rdj_sy_EQ(ILatticeGrider girder)
        {
            // The load direction is read from Model.LatticeGirder, not from the girder passed in.
            // For compression, both expressions gain a further friction term. For tension, the
            // sin-friction term is multiplied by 0, and the second expression keeps friction only.
            // Any other direction leaves both at 0, so 0 is returned.
            var mue = ValueFactoty.mue(Model.SurfaceRoughness);
            double VRdsy_1 = 0;
            double VRdsy_2 = 0;

            switch (Model.LatticeGirder.DirectionOfLoad)
            {
                case EDirectionOfLoad.Compression:
                    VRdsy_1 = (Math.PI / 2.0) * Math.Pow(girder.get_ds(Linear.mm), 2) * girder.get_fyk(Distributedload.N_mm2) / gamma_S * (m_mue_Factor * mue * Math.Sin(girder.get_Alfa(Degree.RAD)) + Math.Cos(girder.get_Alfa(Degree.RAD)) + m_mue_Factor * mue) / (1000.0 * girder.get_B(Linear.mm));
                    VRdsy_2 = (Math.PI / 2.0) * (1.0 + Math.Sin(girder.get_Alfa(Degree.RAD))) * Math.Pow(girder.get_ds(Linear.mm), 2) * girder.get_fyk(Distributedload.N_mm2) / gamma_S * (m_mue_Factor * mue) / (1000.0 * girder.get_B(Linear.mm));
                    break;
                case EDirectionOfLoad.Tension:
                    VRdsy_1 = (Math.PI / 2.0) * Math.Pow(girder.get_ds(Linear.mm), 2) * girder.get_fyk(Distributedload.N_mm2) / gamma_S * (0 * mue * Math.Sin(girder.get_Alfa(Degree.RAD)) + Math.Cos(girder.get_Alfa(Degree.RAD)) + m_mue_Factor * mue) / (1000.0 * girder.get_B(Linear.mm));
                    VRdsy_2 = (Math.PI / 2.0) * Math.Pow(girder.get_ds(Linear.mm), 2) * girder.get_fyk(Distributedload.N_mm2) / gamma_S * (m_mue_Factor * mue) / (1000.0 * girder.get_B(Linear.mm));
                    break;
            }

            return Math.Min(VRdsy_1, VRdsy_2) / girder.get_r(Linear.m);
        }

        /// <summary>
        /// Berechnung der Bezugsfläche definierten Fläche nach Gleichung ${formula:verify(212, 4, )}.
        /// Gilt für den Einzelnfall einer Abmessung kleiner als Auflagerabmessung.
        /// </summary>
        /// <param name="lw_crit">Die ist nach ${formula:verify(212, 4, Rdj)} als Double zu übergeben.</param> 
        /// <returns>Rückgabe des Abstands des Controllperimeters als Double.</returns>
        protected double GetAcrit(double lw_crit)
        {
            // Area within distance lw_crit of the column, for the case in Model.Column.GeoCase.
            // Case 1 is a1·b1, plus strips 2·l·(a1 + b1), plus a full circle π·l² at the corners.
            // For a1 = b1 = 300 and l = 200 this is 90000 + 240000 + 125664 = 455664. An unlisted
            // case returns 0.
            double Acrit = 0;
            int GeoCase = Model.Column.GeoCase;
            switch (GeoCase)
            {
                case 1: // Innenstütze - Rechteckstütze
                    Acrit = m_a1 * m_b1 + 2 * lw_crit * (m_a1 + m_b1) + Math.PI * Math.Pow(lw_crit, 2);
                    break;
                case 2: // Randstütze - aussen - Rechteckstütze 
                    // The shape including the m_E term is compared with the full case 1 shape
                    // minus one strip a1·l and a quarter circle, and the smaller area is used.
                    // Case 3 does the same with b1 and m_c.
                    Acrit = m_a1 * m_b1 + lw_crit * (m_a1 + 2 * m_b1) + m_E * (m_a1 + 2 * lw_crit) + Math.PI * Math.Pow(lw_crit, 2) / 2;

                    var b = m_a1 * m_b1 + 2 * lw_crit * (m_a1 + m_b1) + Math.PI * Math.Pow(lw_crit, 2);
                    b -= m_a1 * lw_crit + Math.PI * Math.Pow(lw_crit, 2) / 4;

                    if(b< Acrit)
                    {
                        Acrit = b;
                    }

                    break;
                case 3: // Randstütze - innen - Rechteckstütze   
                    Acrit = m_a1 * m_b1 + lw_crit * (2 * m_a1 + m_b1) + m_c * (m_b1 + 2 * lw_crit) + Math.PI * Math.Pow(lw_crit, 2) / 2;

                    var b1 = m_a1 * m_b1 + 2 * lw_crit * (m_a1 + m_b1) + Math.PI * Math.Pow(lw_crit, 2);
                    b1 -= m_b1 * lw_crit + Math.PI * Math.Pow(lw_crit, 2) / 4;

                    if (b1 < Acrit)
                    {
                        Acrit = b1;
                    }

                    break;
                case 4: // Eckstütze - Rechteckstütze                    
                    double Acrit_1 = m_A * m_B + lw_crit * (m_A + m_B + m_c + m_E) + m_E * (m_A + m_c) + m_c * m_B + Math.PI * Math.Pow(lw_crit, 2) / 4;
                    double Acrit_2 = m_a1 * m_b1 + 2 * lw_crit * (m_a1 + m_b1) + Math.PI * Math.Pow(lw_crit, 2);
                    Acrit_2 -= m_a1 * lw_crit + Math.PI * Math.Pow(lw_crit, 2) / 4;

                    double Acrit_3 = m_a1 * m_b1 + 2 * lw_crit * (m_a1 + m_b1) + Math.PI * Math.Pow(lw_crit, 2);
                    Acrit_3 -= m_b1 * lw_crit + Math.PI * Math.Pow(lw_crit, 2) / 4;

                    // Half of the full rounded rectangle built on the outer dimensions A and B.
                    // Case 4 uses the smallest of four shapes.
                    double Acrit_4 = ((m_A * m_B + 2 * lw_crit * (m_A + m_B) + Math.PI * Math.Pow(lw_crit, 2))) * 0.5;

                    Acrit = Math.Min(Math.Min(Acrit_1, Acrit_4), Math.Min(Acrit_2, Acrit_3));
                    break;
                case 5: // Innenstütze - HEB- / IPE-Profil [Annahme!]            
                    // Cases 5 to 7 use circles of radius A/2 + lw_crit, whole or in parts, with
                    // straight strips added in cases 6 and 7.
                    Acrit = Math.PI * Math.Pow(m_A / 2 + lw_crit, 2);
                    break;
                case 6: // Randstütze - aussen - HEB-/ IPE-Profil [Annahme!]
                    Acrit = Math.PI * Math.Pow(m_A / 2 + lw_crit, 2) / 2
                        + (m_A + 2 * lw_crit) * (m_A / 2 + m_E);

                    var c = Math.PI * Math.Pow(m_A / 2 + lw_crit, 2) * .75;
                   
                    if (c < Acrit)
                    {
                        Acrit = c;
                    }

                    break;
                case 7: // Randstütze - innen - HEB-/ IPE-Profil [Annahme! // ?]
                    double Acrit1_1 = Math.PI * Math.Pow(m_A / 2 + lw_crit, 2) / 4 + (lw_crit + m_A / 2) * (m_A + m_c + m_E) + (m_c + m_A / 2) * (m_E + m_A / 2);
                    double Acrit1_2 = Math.PI * Math.Pow(m_A / 2 + lw_crit, 2) / 2 + (m_A + 2 * lw_crit) * (m_A / 2 + m_E);
                    double Acrit1_3 = Math.PI * Math.Pow(m_A / 2 + lw_crit, 2) / 2 + (m_A + 2 * lw_crit) * (m_A / 2 + m_c);
                    double Acrit1_4 = (Math.PI * Math.Pow(m_A / 2 + lw_crit, 2)) * 0.5;
                    
                    Acrit = Math.Min(Math.Min(Acrit1_1, Acrit1_4), Math.Min(Acrit1_2, Acrit1_3));
                    break;
                case 8: // Eckstütze - HEB-/ IPE-Profil [Annahme!]
                    Acrit = m_A * m_A + 2 * m_A * lw_crit + (Math.PI * Math.Pow(lw_crit, 2)) / 4;
                    break;
                case 9: // Wandscheibe - spezial Case
                    Acrit = m_a1 * m_B + lw_crit * (m_a1 + 2 * m_B) + (Math.PI * Math.Pow(lw_crit, 2)) / 2;
                    break;
                case 10: // Sechseckige Stütze
                    if (m_A >= m_B)
                    {
                        // Comparing A and B selects which of a1 and b1 sets the circle diameter.
                        // The difference of a1 and b1 adds a straight part of width diameter +
                        // 2·l.
                        Acrit = Math.PI * Math.Pow(m_b1 / 2 + lw_crit, 2) + (m_a1 - m_b1) * (m_b1 + 2 * lw_crit);
                    }
                    else
                    {
                        Acrit = Math.PI * Math.Pow(m_a1 / 2 + lw_crit, 2) + (m_b1 - m_a1) * (m_a1 + 2 * lw_crit);
                    }
                    break;
            }

            return Acrit;
        }

        /// <summary>
        /// Berechnung von Acrit zwischen einem bestimmten Bereich
        /// </summary>
        /// <param name="lui">Inner Bereich (von)</param>
        /// <param name="lua">Aussere Bereich (bis)</param>
        /// <returns>returns Acrit as double</returns>
        protected double GetAcrit_Au(double lui, double lua)
        {
            // Area of the ring between lui and lua. Each shape from GetAcrit is evaluated at both
            // radii and subtracted, and where a case has several shapes, the smallest difference
            // is taken. That shape need not be the one with the smallest total area. Example for
            // case 5 with A = 300, lui 100 and lua 250: π·(400² − 250²) = 306305.
            double geo_min = 0;
            double geo_i = 0;
            double geo_a = 0;

            int GeoCase = Model.Column.GeoCase;
            switch (GeoCase)
            {
                case 1: // Innenstütze - Rechteckstütze
                    geo_i = m_a1 * m_b1 + 2 * lui * (m_a1 + m_b1) + Math.PI * Math.Pow(lui, 2);
                    geo_a = m_a1 * m_b1 + 2 * lua * (m_a1 + m_b1) + Math.PI * Math.Pow(lua, 2);
                    geo_min = geo_a - geo_i;
                    break;
                case 2: // Randstütze - aussen - Rechteckstütze
                    geo_i = m_a1 * m_b1 + lui * (m_a1 + 2 * m_b1) + m_E * (m_a1 + 2 * lui) + Math.PI * Math.Pow(lui, 2) / 2;
                    geo_a = m_a1 * m_b1 + lua * (m_a1 + 2 * m_b1) + m_E * (m_a1 + 2 * lua) + Math.PI * Math.Pow(lua, 2) / 2;

                    double Acrit_1u = m_a1 * m_b1 + 2 * lui * (m_a1 + m_b1) + Math.PI * Math.Pow(lui, 2);
                    Acrit_1u -= m_a1 * lui + Math.PI * Math.Pow(lui, 2) / 4;
                    double Acrit_1o = m_a1 * m_b1 + 2 * lua * (m_a1 + m_b1) + Math.PI * Math.Pow(lua, 2);
                    Acrit_1o -= m_a1 * lua + Math.PI * Math.Pow(lua, 2) / 4;

                    geo_min = Math.Min(geo_a - geo_i, Acrit_1o - Acrit_1u);
                    break;
                case 3: // Randstütze - innen - Rechteckstütze
                    geo_i = m_a1 * m_b1 + lui * (2 * m_a1 + m_b1) + m_c * (m_b1 + 2 * lui) + Math.PI * Math.Pow(lui, 2) / 2;
                    geo_a = m_a1 * m_b1 + lua * (2 * m_a1 + m_b1) + m_c * (m_b1 + 2 * lua) + Math.PI * Math.Pow(lua, 2) / 2;

                    double Acrit_2u = m_a1 * m_b1 + 2 * lui * (m_a1 + m_b1) + Math.PI * Math.Pow(lui, 2);
                    Acrit_2u -= m_b1 * lui + Math.PI * Math.Pow(lui, 2) / 4;
                    double Acrit_2o = m_a1 * m_b1 + 2 * lua * (m_a1 + m_b1) + Math.PI * Math.Pow(lua, 2);
                    Acrit_2o -= m_b1 * lua + Math.PI * Math.Pow(lua, 2) / 4;

                    geo_min = Math.Min(geo_a - geo_i, Acrit_2o - Acrit_2u);
                    break;
                // Combines the corner shape, the half rounded rectangle on A and B, and the edge
                // shapes of cases 2 and 3.
                case 4: // Eckstütze - Rechteckstütze                         
                    double Acrit_3_c_u = m_A * m_B + lui * (m_A + m_B + m_c + m_E) + m_E * (m_A + m_c) + m_c * m_B + Math.PI * Math.Pow(lui, 2) / 4;
                    double Acrit_3_c_o = m_A * m_B + lua * (m_A + m_B + m_c + m_E) + m_E * (m_A + m_c) + m_c * m_B + Math.PI * Math.Pow(lua, 2) / 4;

                    double Acrit_3_1_u = m_a1 * m_b1 + lui * (m_a1 + 2 * m_b1) + m_E * (m_a1 + 2 * lui) + Math.PI * Math.Pow(lui, 2) / 2;
                    double Acrit_3_1_o = m_a1 * m_b1 + lua * (m_a1 + 2 * m_b1) + m_E * (m_a1 + 2 * lua) + Math.PI * Math.Pow(lua, 2) / 2;

                    double Acrit_3_2_u = m_a1 * m_b1 + lui * (2 * m_a1 + m_b1) + m_c * (m_b1 + 2 * lui) + Math.PI * Math.Pow(lui, 2) / 2;
                    double Acrit_3_2_o = m_a1 * m_b1 + lua * (2 * m_a1 + m_b1) + m_c * (m_b1 + 2 * lua) + Math.PI * Math.Pow(lua, 2) / 2;

                    double Acrit_3_3_u = ((m_A * m_B + 2 * lui * (m_A + m_B) + Math.PI * Math.Pow(lui, 2))) * 0.5;
                    double Acrit_3_3_o = ((m_A * m_B + 2 * lua * (m_A + m_B) + Math.PI * Math.Pow(lua, 2))) * 0.5;

                    geo_min = Math.Min(Math.Min(Acrit_3_c_o - Acrit_3_c_u, Acrit_3_3_o - Acrit_3_3_u), Math.Min(Acrit_3_1_o - Acrit_3_1_u, Acrit_3_2_o - Acrit_3_2_u));
                    break;
                case 5: // Innenstütze - HEB / IPE-Profil [Annahme!] 
                    geo_i = Math.PI * Math.Pow(m_A / 2 + lui, 2);
                    geo_a = Math.PI * Math.Pow(m_A / 2 + lua, 2);
                    geo_min = geo_a - geo_i;
                    break;
                case 6: // Randstütze - aussen - HEB-/ IPE-Profil [Annahme!]
                    geo_i = Math.PI * Math.Pow(m_A / 2 + lui, 2) / 2 + (m_A + 2 * lui) * (m_A / 2 + m_E);
                    geo_a = Math.PI * Math.Pow(m_A / 2 + lua, 2) / 2 + (m_A + 2 * lua) * (m_A / 2 + m_E);

                    double Acrit_4_1_u = Math.PI * Math.Pow(m_A / 2 + lui, 2) * 0.75;
                    double Acrit_4_1_o = Math.PI * Math.Pow(m_A / 2 + lua, 2) * 0.75;

                    geo_min = Math.Min((geo_a - geo_i), (Acrit_4_1_o - Acrit_4_1_u));
                    break;
                case 7: // Randstütze - innen - HEB-/ IPE-Profil [Annahme! // ?]
                    geo_i = Math.PI * Math.Pow(m_A / 2 + lui, 2) / 4 + (lui + m_A / 2) * (m_A + m_c + m_E) + (m_c + m_A / 2) * (m_E + m_A / 2);
                    geo_a = Math.PI * Math.Pow(m_A / 2 + lua, 2) / 4 + (lua + m_A / 2) * (m_A + m_c + m_E) + (m_c + m_A / 2) * (m_E + m_A / 2);
                    double Acrit_5_1_u = Math.PI * Math.Pow(m_A / 2 + lui, 2) / 2 + (m_A + 2 * lui) * (m_A / 2 + m_E);
                    double Acrit_5_1_o = Math.PI * Math.Pow(m_A / 2 + lua, 2) / 2 + (m_A + 2 * lua) * (m_A / 2 + m_E);
                    double Acrit_5_2_u = Math.PI * Math.Pow(m_A / 2 + lui, 2) / 2 + (m_A + 2 * lui) * (m_A / 2 + m_c);
                    double Acrit_5_2_o = Math.PI * Math.Pow(m_A / 2 + lua, 2) / 2 + (m_A + 2 * lua) * (m_A / 2 + m_c);
                    double Acrit_5_3_u = Math.PI * Math.Pow(m_A / 2 + lui, 2) * 0.5;
                    double Acrit_5_3_o = Math.PI * Math.Pow(m_A / 2 + lua, 2) * 0.5;
                    
                    geo_min = Math.Min(Math.Min(geo_a - geo_i, Acrit_5_3_o - Acrit_5_3_u), Math.Min(Acrit_5_1_o - Acrit_5_1_u, Acrit_5_2_o - Acrit_5_2_u));
                    break;
                case 8: // Eckstütze - HEB-/ IPE-Profil [Annahme!]
                    geo_i = m_A * m_A + 2 * m_A * lui + (Math.PI * Math.Pow(lui, 2)) / 4;
                    geo_a = m_A * m_A + 2 * m_A * lua + (Math.PI * Math.Pow(lua, 2)) / 4;
                    geo_min = geo_a - geo_i;
                    break;
                case 9: // Wandscheibe - spezial Case
                    
                    geo_i = m_a1 * m_B + lui * (m_a1 + 2 * m_B) + (Math.PI * Math.Pow(lui, 2)) / 2;
                    geo_a = m_a1 * m_B + lua * (m_a1 + 2 * m_B) + (Math.PI * Math.Pow(lua, 2)) / 2;
                    geo_min = geo_a - geo_i;
                    break;
                case 10: // Sechseckige Stütze
                    if (m_A >= m_B)
                    {
                        geo_i = Math.PI * Math.Pow(m_b1 / 2 + lui, 2) + (m_a1 - m_b1) * (m_b1 + 2 * lui);
                        geo_a = Math.PI * Math.Pow(m_b1 / 2 + lua, 2) + (m_a1 - m_b1) * (m_b1 + 2 * lua);
                        geo_min = geo_a - geo_i;
                    }
                    else
                    {
                        geo_i = Math.PI * Math.Pow(m_a1 / 2 + lui, 2) + (m_b1 - m_a1) * (m_a1 + 2 * lui);
                        geo_a = Math.PI * Math.Pow(m_a1 / 2 + lua, 2) + (m_b1 - m_a1) * (m_a1 + 2 * lua);
                        geo_min = geo_a - geo_i;
                    }
                    break;
            }

            return geo_min;
        }

        protected virtual double Determine_deltaLoad()
        {
            // Distributed load in N/mm² from the bond proof, negated for tension so that deducting
            // it raises the load. It is 0 without a BondProof. Callers deduct GetAcrit·deltaLoad
            // from the design load.
            var bondProof = Model.BondProof as BondProof;
            if (bondProof == null)
            {
                return 0;
            }

            if (Model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Tension)
            {
                return -bondProof[Distributedload.N_mm2];
            }

            return bondProof[Distributedload.N_mm2];
        }

        protected virtual BondProofValues GetBondProofValues(double asValue, double lu, double la)
        {
            // Evaluates one ring with centre radius lu and width la. Returns null without a
            // BondProof or on error 240.
            var bondProof = Model.BondProof as BondProof;
            if (bondProof == null)
            {
                return null;
            }

            double deltaLoad = Determine_deltaLoad();

            double PhiCalc;

            // Perimeters at the inner and outer edge. Center is their mean, not the perimeter at
            // lu. Here lua is a perimeter, not the outer radius as in GetAcrit_Au.
            double lus = Calculation_u(lu - la / 2);
            double lua = Calculation_u(lu + la / 2);
            double Center = (lus + lua) / 2;

            double G1 = GetAcrit_Au(lu - la / 2, lu + la / 2);

            double d_vRds;
            // The lever arm is 0.9·d unless, under "ETAD" with required shear reinforcement, the
            // inner edge lies within ls_req. In that case the smaller of 0.9·d and d minus cover
            // minus min(cover, 30) is used: co for tension, cu otherwise.
            if (Model.DesignCode == "ETAD" && Model.IsPunchingShearReinforcementNecessary)
            {
                if (0.9 * Model.Slab.d >= Model.Slab.d - Model.Slab.cu - Math.Min(Model.Slab.cu, 30))
                {

                    if (lu - la / 2 > Model.ls_req)
                    {
                        d_vRds = 0.9 * m_d;
                    }
                    else
                    {
                        switch (Model.LatticeGirder.DirectionOfLoad)
                        {
                            case EDirectionOfLoad.Tension:
                                d_vRds = Math.Min(0.9 * m_d, m_d - m_co - Math.Min(m_co, 30));
                                break;

                            default:
                                d_vRds = Math.Min(0.9 * m_d, m_d - m_cu - Math.Min(m_cu, 30));
                                break;
                        }
                    }
                }
                else
                {
                    d_vRds = 0.9 * m_d;
                }
            }
            else
            {
                d_vRds = 0.9 * m_d;
            }

            // A girder value r of 0 makes PhiCalc infinite and triggers error 240. Example with r
            // = 0.2 m: 100 − 50 = 50, so Phi = 5, which later limits sFinal.
            PhiCalc = 100.0 - (1.0 / bondProof.LatticeGriderServiceability.get_r(Linear.m)) * 10.0;

            if (Double.IsInfinity(PhiCalc) || Double.IsNaN(PhiCalc))
            {
                IsSucess = false;
                ErrorCode = 240;
                return null;
            }

            int Phi = Convert.ToInt32(Math.Truncate(PhiCalc / 10.0));

            // Stress at the inner edge, outer edge and centre: load minus the load on the enclosed
            // area, divided by perimeter times lever arm.
            var V_Ed_as_i = 1.0 * (m_VEd_BetaFak_BondProof - GetAcrit(lu  - la / 2) * deltaLoad) / (lus * d_vRds);
            var V_Ed_as_a = 1.0 * (m_VEd_BetaFak_BondProof - GetAcrit(lu + la / 2) * deltaLoad) / (lua * d_vRds);
            var V_Ed_as = 1.0 * (m_VEd_BetaFak_BondProof - GetAcrit(lu) * deltaLoad) / (Center * d_vRds);
            var V_Rdc = Calculation_vRdc();

            // Inside Calculation_vrdj_max, lu is compared with ls_req, which selects the factor
            // 1.0 or 1.6.
            var V_Rd_j_Max = Calculation_vrdj_max(lu);
            var V_Rdj_Txy = Calculation_vrdj_sy_FDB(asValue, Center, la);
            var V_Rdj_SY = Calculation_V_Rdj_sy(bondProof.LatticeGriderServiceability);
            var V_Rdj_u = Calculation_V_Rdj_sy(bondProof.LatticeGriderAgainstShear);

            double V_Rd_s = 0;
            double aFinal = 0;
            double sFinal = 0;
            double intermediaryRingWidth = 0;
            int intermediarySFinal = 0;

            // LatticeGridersOnly zeroes the horizontal component and leaves it out of the
            // difference. HdbOptionalLatticeGriders subtracts it too. HdbWithoutLatticeGriders
            // leaves V_Rd_s and aFinal at 0.
            switch (bondProof.BoundProofType)
            {
                case EBondProofTypes.LatticeGridersOnly:
                    V_Rdj_Txy = 0;
                    V_Rd_s = Math.Max(0.0, V_Ed_as - V_Rdc - V_Rdj_SY);

                    // Example: V_Rdj_u 0.5 and V_Rd_s 0.25 give 2000. The cap is h above 600, 750
                    // above 375, and 2·h otherwise, so h = 300 caps it at 600.
                    if (V_Rd_s > 0.001)
                    {
                        aFinal = V_Rdj_u / V_Rd_s * 1000;

                        if (m_h > 600)
                        {
                            aFinal = Math.Min(aFinal, m_h);
                        }
                        else if (Model.Slab.h > 375)
                        {
                            aFinal = Math.Min(aFinal, 750);
                        }
                        else
                        {
                            aFinal = Math.Min(aFinal, 2 * m_h);
                        }
                    }
                    else
                    {
                        aFinal = 0;
                    }

                    break;
                case EBondProofTypes.HdbOptionalLatticeGriders:
                    V_Rd_s = Math.Max(0.0, V_Ed_as - V_Rdc - V_Rdj_SY - V_Rdj_Txy);

                    if (V_Rd_s > 0.001)
                    {
                        aFinal = V_Rdj_u / V_Rd_s * 1000;

                        if (m_h > 600)
                        {
                            aFinal = Math.Min(aFinal, m_h);
                        }
                        else if (Model.Slab.h > 375)
                        {
                            aFinal = Math.Min(aFinal, 750);
                        }
                        else
                        {
                            aFinal = Math.Min(aFinal, 2 * m_h);
                        }
                    }
                    else
                    {
                        aFinal = 0;
                    }

                    break;
                case EBondProofTypes.HdbWithoutLatticeGriders:
                    break;
            }

     

            // With aFinal 600, 1000/600 = 1.67 is rounded up to 2. An aFinal of 0 gives 0.
            if (aFinal != 0)
            {
                sFinal = Convert.ToInt32(MathPlus.RoundUp(1000 / aFinal));
            }
            else
            {
                sFinal = 0;
            }
            
            // Both checks can fire for one ring; ErrorCode then keeps 230.
            if (sFinal > Phi)
            {
                IsSucess = false;
                ErrorCode = 210;
            }

            if (V_Ed_as / V_Rd_j_Max > 1.001)
            {
                IsSucess = false;
                ErrorCode = 230;
            }

            return new BondProofValues(lu, la, Center, lus, lua, G1, V_Ed_as_i, V_Ed_as, V_Ed_as_a, V_Rd_j_Max, V_Rdc, V_Rdj_Txy, V_Rdj_SY, V_Rdj_u, V_Rd_s, aFinal, sFinal, (int)intermediaryRingWidth, intermediarySFinal, d_vRds);
        }

        protected virtual double Calculation_vRdc()
        {
            // Example with c = 0.4, Alpha_ct 0.85 and fctk_005 2.0: 0.4·0.85·2.0/1.5 = 0.453.
            // Simultaneous static and fatigue loading halves this, or gives 0 under "ETAD".
            if(Model.IsSimultaneouslyStaticAndFatigueLoading)
            {
                if(Model.DesignCode.Equals("ETAD"))
                {
                    return 0;
                }
                return 0.5 * ValueFactoty.c(Model.SurfaceRoughness) * Alpha_ct * fctk_005 / 1.5;
            }
            return ValueFactoty.c(Model.SurfaceRoughness) * Alpha_ct * fctk_005 / 1.5;
        }

        /// <summary>
        /// Die Methode gibt die max. Vertikalkomponente den Fugenzusatzbeweherung als Double zurück. 
        /// Berechung von vRdj max ${formula:verify(210, 5, )}.         
        /// </summary>
        /// <param name="lu">ls / Innenradius der BDA</param>
        /// <returns>Rückgabe von vRdj max als Double</returns>
        protected virtual double Calculation_vrdj_max(double lu)
        {
            // Outside "ETAD", nue is 0.6·(1 − fck/250): for fck 30 that is 0.528, and with fcd 17
            // the result is 0.5·0.528·17 = 4.49. Within ls_req this is multiplied by 1.6, giving
            // 7.18. Under "ETAD" beyond ls_req, the table caps the value by rounded fck; an fck
            // not in the table leaves it uncapped.
            double nue = Model.DesignCode == "ETAD" ? ValueFactoty.nue(Model.SurfaceRoughness) : 0.6 * (1.0 - Model.Material.fck / 250.0);
            var vRdj_max = (lu > Model.ls_req ? 1.0 : 1.6) * 0.5 * nue * Model.Material.fcd;

            if (Model.DesignCode == "ETAD" && lu > Model.ls_req)
            {
                double vRdj_max_ETAD = double.MaxValue;
                switch (Model.Material.fck.Round<int>())
                {
                    case 12:
                        vRdj_max_ETAD = 2.4;
                        break;
                    case 16:
                        vRdj_max_ETAD = 2.1;
                        break;
                    case 20:
                        vRdj_max_ETAD = 2.4;
                        break;
                    case 25:
                        vRdj_max_ETAD = 2.8;
                        break;
                    case 30:
                        vRdj_max_ETAD = 3.3;
                        break;
                    case 35:
                        vRdj_max_ETAD = 3.6;
                        break;
                    case 40:
                        vRdj_max_ETAD = 3.8;
                        break;
                    case 45:
                        vRdj_max_ETAD = 4.0;
                        break;
                    case 50:
                        vRdj_max_ETAD = 4.1;
                        break;
                }

                vRdj_max = Math.Min(vRdj_max, vRdj_max_ETAD);
            }

            return vRdj_max;
        }

        /// <summary>
        /// Die Methode gibt die Horizontalkomponente der BSÜ als Double zurück. 
        /// Berechnung von v_Rdj_Txy nach Gleichung ${formula:verify(212, 6, Rdj)}. Gilt für den Einzelnfall einer Biegezugbwehrung im Bereich der BS.
        /// </summary>
        /// <param name="asValue">Vorhandene Bewehrung im Bereich.</param>
        /// <param name="u">Mittlerer Umfang des Bereichs.</param>
        /// <param name="la">Breite des Bereichs.</param>
        /// <returns>Rückgabe der Horizontalkomponente der BS als Double</returns>
        protected virtual double Calculation_vrdj_sy_FDB(double asValue,  double u, double la)
        {
            // Example with asValue 100, fyk_FDBII 500, mue 0.7, u 2000 and la 150: 100·434.8·0.7 /
            // 300000 = 0.101. Under "ETAD" this is multiplied by 1.2.
            double mue = ValueFactoty.mue(Model.SurfaceRoughness);
            return asValue * fyk_FDBII / 1.15  * m_mue_Factor * mue / (u * la);
        }


        /// <summary>
        /// Signature for Calculation_u: takes a distance and returns a perimeter length.
        /// </summary>
        public delegate double Calculation_u_delegate(double ls);
    }
}
