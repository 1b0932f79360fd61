/*
 * Carries out the fatigue variant of the lattice girder bond proof. The constructor fixes the load
 * cycle count, the stress range DeltaSigmaRsk and the loading case. The overrides supply the
 * resistances vRdc, vRdj_max, the FDB resistance vRdj_sy and the girder resistance per girder r.
 * SetVEd_BetaFak_BondProof stores the beta-weighted fatigue shear range in
 * m_VEd_BetaFak_BondProof, and GetBondProofValues reads that value, so the setter has to run
 * first. GetBondProofValues evaluates one girder position lu with spacing la: it builds perimeters
 * and an effective depth, sizes the punching shear reinforcement and checks the fatigue
 * utilisation against vRdj_max. Failures do not throw: they set IsSucess to false and an
 * ErrorCode, and only the BondProof cast and the radius check abort with null.
 */
using System;
using System.Linq;
using SellaVia.Measurement;
using Pririra.Contracts;
using SellaVia.Math;
using Pririra.Contracts.Factories;
using Pririra.Calculation.Contracts;
using ProFi.Contracts;
using ProFi.Project;



namespace Pririra.Calculation.ETA
{
    internal class BondProofWithFatigueDesignStrategy_EU : BondProofStrategy
    {
        public BondProofWithFatigueDesignStrategy_EU(int numberOfLoadCycles, double deltaSigmaRsk,
                                                     EFatigueLoadingCase fatigueLoadingCase)
        {
            NumberOfLoadCycles = numberOfLoadCycles;
            DeltaSigmaRsk = deltaSigmaRsk;
            FatigueLoadingCase = fatigueLoadingCase;
        }

        #region Properties

        /// <summary>
        /// Decides in GetBondProofValues whether kappaA is forced to 0.5, which happens for
        /// IndustrialBuildings.
        /// </summary>
        public EFatigueLoadingCase FatigueLoadingCase { get; private set; }
        /// <summary>
        /// Enters the cycle-dependent scaling of the stress range in Calculation_V_Rdj_sy_EQ and
        /// kappaA = 1 − log10(N)/14 in GetBondProofValues.
        /// </summary>
        public int NumberOfLoadCycles { get; private set; }
        /// <summary>
        /// Steel stress range used only by the FDB resistance; Calculation_V_Rdj_sy_EQ derives its
        /// own range from 92 instead.
        /// </summary>
        public double DeltaSigmaRsk { get; private set; }
        /// <summary>
        /// Holds the result of the last GetBondProofValues call: beta times the maximum fatigue
        /// shear, divided by k_lu times the effective depth, over vRdj_max. It is reset to 0 in the
        /// ETAD type E branch.
        /// </summary>
        public double beta_x_Vedfat_Div_uz_Div_VRdimax { get; private set; }
        /// <summary>
        /// Written in every GetBondProofValues call together with the ratio above, and also
        /// settable from outside.
        /// </summary>
        public double k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax { get; set; }

        #endregion

        #region Calculation

        /// <summary>
        /// Concrete share of the resistance: 0.5 times the roughness coefficient c, Alpha_ct and
        /// fctk_005, all divided by 1.5. The DE subclass returns 0 here instead.
        /// </summary>
        protected override double Calculation_vRdc()
        {
            return (0.50 * ValueFactoty.c(Model.SurfaceRoughness) * Alpha_ct * fctk_005) / 1.50;
        }

        /// <summary>
        /// Upper limit of the joint shear stress. kappa = 0.6·(1 − fck/250) lowers it for higher
        /// concrete classes, 0.85 is a fixed factor, and positions within ls_req get the 1.6 twin
        /// factor. Example with fck = 30, fcd = 20 and lu ≤ ls_req: kappa = 0.528, so the limit is
        /// 0.85·1.6·0.5·0.528·20 ≈ 7.18.
        /// </summary>
        protected override double Calculation_vrdj_max(double lu)
        {
            double vRdj_kappa = 0.60 * (1 - Model.Material.fck / 250.0);

            double valueOfGamaDoppelTCRew_EC2 = 0.85; //0.90 > 0.85 > Tail-Message 8093
            double twinFactor = lu > Model.ls_req ? 1.0 : 1.6;

            double vrdj_max = valueOfGamaDoppelTCRew_EC2 * twinFactor * 0.5 * vRdj_kappa * Model.Material.fcd;
            return vrdj_max;
        }

        /// <summary>
        /// FDB resistance from a single steel cross-section (factor 1.0, where the DE subclass uses
        /// 2.0). It is As·DeltaSigmaRsk/1.15 scaled by m_mue_Factor and mue, spread over perimeter
        /// u times spacing la. GetBondProofValues passes the averaged perimeter k_lu as u.
        /// </summary>
        protected override double Calculation_vrdj_sy_FDB(double asValue, double u, double la)
        {
            double mue = ValueFactoty.mue(Model.SurfaceRoughness); //Oberflächenfaktor nue (tabelle 2.6)

            double vRdj_sy = (asValue * 1.0 * this.DeltaSigmaRsk / 1.15 * m_mue_Factor * mue) / (u * la);
            return vRdj_sy;
        }

        /// <summary>
        /// Girder resistance per girder r in metres: the smaller of two cases for the current load
        /// direction. Each case starts from π/2·ds² times the stress range over gamma_S and is
        /// converted to kN per millimetre of B.
        /// </summary>
        protected override double Calculation_V_Rdj_sy_EQ(ILatticeGrider girder)
        {
            var mue = ValueFactoty.mue(Model.SurfaceRoughness);

            double val_1 = 0;
            double val_2 = 0;

            // The stress range starts at 92, is scaled by (10^6/N)^(1/9) and is capped at 420. N =
            // 2,000,000 gives 0.926·92 ≈ 85.2 and N = 10,000 gives 1.668·92 ≈ 153.5. N = 0 makes
            // the quotient infinite, so the cap yields 420.
            double delta_sigma_Rsk = 92;
            //Nachweis R7.8
            delta_sigma_Rsk = Math.Min(420, Math.Pow(1000000.0d / NumberOfLoadCycles, 1.0d / 9.0d) * delta_sigma_Rsk);

            switch (Model.LatticeGirder.DirectionOfLoad)
            {
                case EDirectionOfLoad.Compression:

                    //Fall 1 pd 3.3.7.1.1
                    val_1 = Math.PI / 2 * Math.Pow(girder.get_ds(Linear.mm), 2) * delta_sigma_Rsk / gamma_S;
                    // Compression case 1 adds the friction terms m_mue_Factor·mue·sin α and
                    // m_mue_Factor·mue to the unweighted cos α component.
                    val_1 *= (m_mue_Factor * mue * Math.Sin(girder.get_Alfa(Degree.RAD)) + 1 * Math.Cos(girder.get_Alfa(Degree.RAD)) +
                              m_mue_Factor * mue);
                    val_1 /= 1000 * (girder.get_B(Linear.mm)); //N >> kN

                    //Fall 2.1
                    val_2 = Math.PI / 2 * (1 + Math.Sin(girder.get_Alfa(Degree.RAD))) * Math.Pow(girder.get_ds(Linear.mm), 2) * delta_sigma_Rsk / gamma_S;
                    // Compression case 2.1 weights the bar term with (1 + sin α) and keeps only
                    // the friction factor.
                    val_2 *= (m_mue_Factor * mue);
                    val_2 /= 1000 * (girder.get_B(Linear.mm)); //N >> kN
                    break;
                // Under tension both cases reduce to the same friction-only expression, so the
                // minimum equals either value.
                case EDirectionOfLoad.Tension:

                    //Fall 2.2
                    val_1 = Math.PI / 2 * Math.Pow(girder.get_ds(Linear.mm), 2) * delta_sigma_Rsk / gamma_S;
                    val_1 *= (0 + m_mue_Factor * mue);
                    val_1 /= 1000 * (girder.get_B(Linear.mm)); //N >> kN

                    //Fall 2.3
                    val_2 = Math.PI / 2 * Math.Pow(girder.get_ds(Linear.mm), 2) * delta_sigma_Rsk / gamma_S;
                    val_2 *= (m_mue_Factor * mue);
                    val_2 /= 1000 * (girder.get_B(Linear.mm)); //N >> kN
                    break;
            }

            // If the load direction matches neither case, both values stay 0 and the result is 0.
            var result = Math.Min(val_1, val_2);
            result = result / girder.get_r(Linear.m);

            return result;
        }

        /// <summary>
        /// Returning zero removes the A_crit·deltaLoad deductions in GetBondProofValues, so the
        /// acting stresses come from m_VEd_BetaFak_BondProof alone.
        /// </summary>
        protected override double Determine_deltaLoad()
        {
            return 0.0d;
        }

        protected override BondProofValues GetBondProofValues(double asValue, double lu, double la)
        {
            // Only a BondProof instance carries the girder data read below. Any other type returns
            // null without touching IsSucess or ErrorCode.
            var bondProof = Model.BondProof as BondProof;
            if (bondProof == null)
            {
                return null;
            }

            //3.26
            double deltaLoad = this.Determine_deltaLoad();

            //Verhältniswert
            double verhaeltnisAlpha;
            //anzahl schub durchstanz bewehrung gesamt
            int requiredSchubdurchstanzbewehrung;

            //Umfang im Abstand der Gitterträger
            double u_xFront = Calculation_u.Invoke(lu - la / 2.0); //vor bügel
            // Perimeters are taken half a spacing before and behind the girder position, and k_lu
            // is their mean: 2000 and 2400 give 2200. k_lu serves as the perimeter for the FDB
            // resistance, the mean-station stress and the utilisation.
            double u_xRear = Calculation_u.Invoke(lu + la / 2.0); //hinter bügel
            double k_lu = (u_xFront + u_xRear) / 2.0f; //durschnittwert

            // Critical area between the two stations; it is only passed through to the result.
            double A_Crit_Front = GetAcrit_Au(lu - la / 2.0, lu + la / 2.0);

            // Caps the cover deduction below at 30.
            const int punchingShearReinforcementEnd = 30;
            double requiredProofXLimitedFront;

            // The effective depth stays 0.9·m_d unless all of these hold: code ETAD, punching
            // shear reinforcement is needed, 0.9·Slab.d is at least Slab.d − cu − min(cu, 30), and
            // the front station lies within ls_req. In that case the depth less the cover and
            // min(cover, 30) may govern, using m_co under tension and m_cu otherwise. With m_d =
            // 200, cover 20 gives min(180, 160) = 160, and cover 40 gives min(180, 130) = 130.
            if (Model.DesignCode == "ETAD" && Model.IsPunchingShearReinforcementNecessary &&
                0.9 * Model.Slab.d >= Model.Slab.d - Model.Slab.cu - Math.Min(Model.Slab.cu, punchingShearReinforcementEnd))
            {
                if (lu - la / 2.0 <= Model.ls_req)
                {
                    switch (Model.LatticeGirder.DirectionOfLoad)
                    {
                        case EDirectionOfLoad.Tension:
                            requiredProofXLimitedFront = Math.Min(0.90 * m_d,
                                                                      m_d - m_co - Math.Min(m_co,
                                                                                            punchingShearReinforcementEnd));
                            break;
                        default:
                            requiredProofXLimitedFront = Math.Min(0.90 * m_d,
                                                                      m_d - m_cu - Math.Min(m_cu,
                                                                                            punchingShearReinforcementEnd));
                            break;
                    }
                }
                else
                {
                    requiredProofXLimitedFront = 0.90 * m_d;
                }
            }
            else
            {
                requiredProofXLimitedFront = 0.90 * m_d;
            }

            //Nachweis
            verhaeltnisAlpha = (100 - ((1 / bondProof.LatticeGriderServiceability.get_r(Linear.m)) * 10.0));

            // The ratio is 100 − 10/r, with r of the serviceability girder in metres: r = 0.5
            // gives 80 and r = 0.2 gives 50. r = 0 makes the ratio −infinity, which is caught here
            // and returns null.
            if (double.IsInfinity(verhaeltnisAlpha) || double.IsNaN(verhaeltnisAlpha))
            {
                this.IsSucess = false;
                ErrorCode = 240; //correts r1 R2 konfiguration
                return null;
            }

            // The allowed reinforcement count is the ratio in tens, truncated: 80 gives 8 and 59
            // gives 5.
            int alpha100 = Convert.ToInt32(Math.Truncate(verhaeltnisAlpha / 10.0));

            double valueMitSchnittgroesse_vorneBezogen;
            double valueMitSchnittgroesse_hintenBezogen;
            double vRdj_max;
            double vRdc;
            double vRdj_sy;
            double vRdj_sy_gurtstaebe;
            double vRdj_sy_durchstanz;
            double vRdj_sy_gesamt;
            double erforderlich_kN_Gesamtwert = 0;
            double erforderlich_kN_Durchstanz = 0;


            // Acting shear stresses at the front, rear and mean stations: the load divided by
            // perimeter times effective depth, less A_crit·deltaLoad, which is zero here.
            valueMitSchnittgroesse_vorneBezogen = (this.m_VEd_BetaFak_BondProof - GetAcrit(lu - la / 2.0) * deltaLoad) / (u_xFront * requiredProofXLimitedFront);
            valueMitSchnittgroesse_hintenBezogen = (this.m_VEd_BetaFak_BondProof - GetAcrit(lu + la / 2.0) * deltaLoad) / (u_xRear * requiredProofXLimitedFront);
            double valueMitSchnittgroesse_k_luBezogen = (this.m_VEd_BetaFak_BondProof - GetAcrit(lu+0) *   deltaLoad) / (k_lu * requiredProofXLimitedFront);


            //7.4.2 => maximum 
            vRdj_max = Calculation_vrdj_max(lu);
            //3.3.7.2.a => vRdc
            vRdc = Calculation_vRdc();
            //3.3.7.3 => FDB
            vRdj_sy = Calculation_vrdj_sy_FDB(asValue, k_lu, la);
            //3.3.7.5 pd => Gurtstäbe
            vRdj_sy_gurtstaebe = Calculation_V_Rdj_sy(bondProof.LatticeGriderServiceability);
            //3.3.7.5 pd => normale Girder
            vRdj_sy_durchstanz = Calculation_V_Rdj_sy(bondProof.LatticeGriderAgainstShear);

            //3.3.9.3  eta_sy
            vRdj_sy_gesamt = 0;
            erforderlich_kN_Gesamtwert = 0;
            erforderlich_kN_Durchstanz = 0;

            // The proof type decides which resistances reduce the demand. LatticeGridersOnly drops
            // the FDB share and reports it as 0. HdbOptionalLatticeGriders subtracts the FDB share
            // as well. HdbWithoutLatticeGriders leaves both requirements at 0.
            switch (bondProof.BoundProofType)
            {
                case EBondProofTypes.LatticeGridersOnly:
                    //1. Prüfung Stufe A
                    vRdj_sy = 0;
                    erforderlich_kN_Gesamtwert = Math.Max(0, valueMitSchnittgroesse_k_luBezogen - vRdc - vRdj_sy_gurtstaebe);

                    //8100
                    if (erforderlich_kN_Gesamtwert > 0.001)
                    {
                        // A remaining stress of 0.001 or less counts as covered. Otherwise the
                        // value vRdj_sy_durchstanz/required·1000 is capped: at m_h when m_h is
                        // above 600, at 750 when Slab.h is above 375, else at 2·m_h. Example:
                        // 0.2/0.5·1000 = 400, and with m_h = 300 the cap is 600, so 400 stays.
                        erforderlich_kN_Durchstanz = (vRdj_sy_durchstanz / erforderlich_kN_Gesamtwert) * 1000;
                        if (m_h > 600)
                        {
                            erforderlich_kN_Durchstanz = Math.Min(erforderlich_kN_Durchstanz, m_h);
                        }
                        else if (Model.Slab.h > 375)
                        {
                            erforderlich_kN_Durchstanz = Math.Min(erforderlich_kN_Durchstanz, 750);
                        }
                        else
                        {
                            erforderlich_kN_Durchstanz = Math.Min(erforderlich_kN_Durchstanz, 2 * m_h);
                        }
                    }

                    break;
                case EBondProofTypes.HdbOptionalLatticeGriders:

                    erforderlich_kN_Gesamtwert = Math.Max(0,
                                                             valueMitSchnittgroesse_k_luBezogen - vRdc -
                                                             vRdj_sy_gurtstaebe - vRdj_sy);

                    //8100
                    if (erforderlich_kN_Gesamtwert > 0.001)
                    {
                        // Uses the same threshold and caps as the LatticeGridersOnly case, with
                        // the FDB share already subtracted.
                        erforderlich_kN_Durchstanz = (vRdj_sy_durchstanz / erforderlich_kN_Gesamtwert) * 1000;
                        if (m_h > 600)
                        {
                            erforderlich_kN_Durchstanz = Math.Min(erforderlich_kN_Durchstanz, m_h);
                        }
                        else if (Model.Slab.h > 375)
                        {
                            erforderlich_kN_Durchstanz = Math.Min(erforderlich_kN_Durchstanz, 750);
                        }
                        else
                        {
                            erforderlich_kN_Durchstanz = Math.Min(erforderlich_kN_Durchstanz, 2 * m_h);
                        }
                    }

                    break;
                case EBondProofTypes.HdbWithoutLatticeGriders:
                    break;
            }


            // The required count is 1000/value rounded up, which equals
            // required/vRdj_sy_durchstanz: 400 gives 2.5, rounded to 3, and no requirement gives
            // 0. A count above alpha100 sets error 210, but the proof carries on.
            requiredSchubdurchstanzbewehrung = erforderlich_kN_Durchstanz != 0
                                                   ? Convert.ToInt32(MathPlus.RoundUp(1000 / erforderlich_kN_Durchstanz))
                                                   : 0;

            if (requiredSchubdurchstanzbewehrung > alpha100)
            {
                IsSucess = false;
                ErrorCode = 210; //Betrachtenen Durchstanzquerschnitt erhöhen
            }

            double kappa_FOD_wert_iterativ = 0;
            // For code ETAD, girder type E and positions beyond ls_req, the utilisation uses the
            // static VEd times beta instead of the fatigue loads. Beta is raised to at least 1.1
            // for GeoCases 2–4 and 6–9, and the result is divided by k_lu·depth and vRdj_max. Both
            // fatigue ratios are reset to 0 in this branch.
            if (Model.DesignCode.Equals("ETAD") && lu > Model.ls_req &&
                Model.BondProofPririra.AdditionalLatticeGirderProperties.Type ==
                ELatticeGirderType.E)
            {
                beta_x_Vedfat_Div_uz_Div_VRdimax = 0;
                k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax = 0;

                double valueA;
                switch (Model.Column.GeoCase)
                {
                    //Anlage 23 (S. 187) - Primärstützen, Rand, Rand mit Vouten, Rand mit Feldmomente
                    case 2:
                    case 3:
                    case 6:
                    case 9:
                        valueA = Model.Load.VEd * Math.Max(Model.Load.Beta, 1.10);
                        break;
                    //Eckstützen, Ecke, Ecke Rand
                    case 4:
                    case 7:
                    case 8:
                        valueA = Model.Load.VEd * Math.Max(Model.Load.Beta, 1.10);
                        break;
                    default:
                        valueA = Model.Load.VEd * Model.Load.Beta;

                        break;
                }

                valueA = valueA / (k_lu * requiredProofXLimitedFront);
                kappa_FOD_wert_iterativ = valueA / vRdj_max;
            }
            else
            {
                // Otherwise kappaA = 1 − log10(N)/14, limited to 0.5 beyond ls_req and fixed at
                // 0.5 for IndustrialBuildings. N = 10^6 gives 0.571, or 0.5 beyond ls_req.
                double kappaA = lu > Model.ls_req
                                    ? Math.Min(0.5, 1.0d - (Math.Log10(NumberOfLoadCycles) / 14.0d))
                                    : 1.0d - (Math.Log10(NumberOfLoadCycles) / 14.0d);

                if (this.FatigueLoadingCase == EFatigueLoadingCase.IndustrialBuildings)
                {
                    kappaA = 0.5d;
                }

                //  beta * VEdfat /( uz  * dx ) / VRdj_max
                beta_x_Vedfat_Div_uz_Div_VRdimax = Model.Load.Beta * Model.Load.Max_VEd_fat / (k_lu * requiredProofXLimitedFront) / vRdj_max;
                //   0.45*beta * VEdfat /( uz  * dx ) / VRdj_max
                k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax = Math.Min(0.90d, kappaA + 0.45d * ((Model.Load.Beta * Model.Load.Min_VEd_fat / (k_lu * requiredProofXLimitedFront)) / vRdj_max));
                // The utilisation is the max-fatigue ratio over min(0.9, kappaA + 0.45·min-fatigue
                // ratio). With kappaA 0.5, a min ratio of 0.4 and a max ratio of 0.6, it is
                // 0.6/0.68 ≈ 0.88.
                kappa_FOD_wert_iterativ = beta_x_Vedfat_Div_uz_Div_VRdimax / k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax;
            }

            //Utilization
            if (kappa_FOD_wert_iterativ > (1 + 0.001))
            {
                // A tolerance of 0.001 above 1 is accepted before error 230 is set.
                IsSucess = false;
                ErrorCode = 230;
            }

            // vRdj_sy_gesamt is always 0 here, and the two further zeros are passed as fixed
            // values.
            BondProofValues_FatigueDesign result = new BondProofValues_FatigueDesign(lu, la, k_lu,
                                                                                     u_xFront, u_xRear, A_Crit_Front,
                                                                                     valueMitSchnittgroesse_vorneBezogen,
                                                                                     valueMitSchnittgroesse_k_luBezogen,
                                                                                     valueMitSchnittgroesse_hintenBezogen,
                                                                                     vRdj_max, vRdc, vRdj_sy,
                                                                                     vRdj_sy_gurtstaebe,
                                                                                     vRdj_sy_durchstanz,
                                                                                     erforderlich_kN_Gesamtwert,
                                                                                     erforderlich_kN_Durchstanz,
                                                                                     vRdj_sy_gesamt, 0, 0,
                                                                                     requiredProofXLimitedFront)
                                         {
                                             utilisation_VRdimax = kappa_FOD_wert_iterativ
                                         };

            // The two fatigue ratios are stored on the result in N/mm² units; in the ETAD type E
            // branch both are 0.
            result.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, this.beta_x_Vedfat_Div_uz_Div_VRdimax);
            result.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, this.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax);

            return result;
        }

        /// <summary>
        /// Demand for the bond proof: the fatigue shear range Max_VEd_fat − Min_VEd_fat times beta,
        /// with beta raised to at least 1.1 for GeoCases 2, 3, 4, 6, 7, 8 and 9. Example: a range
        /// of 500 − 200 = 300 with beta 1.05 gives 330 for case 2 and 315 for case 1.
        /// </summary>
        protected override void SetVEd_BetaFak_BondProof()
        {
            double vEd = Model.Load.Max_VEd_fat - Model.Load.Min_VEd_fat;

            switch (Model.Column.GeoCase)
            {
                //Anlage 23 (S. 187) - Primärstützen, Rand, Rand mit Vouten, Rand mit Feldmomente
                case 2:
                case 3:
                case 6:
                case 9:
                    m_VEd_BetaFak_BondProof = vEd * Math.Max(Model.Load.Beta, 1.1);
                    break;
                //Eckstützen, Ecke, Ecke Rand
                case 4:
                case 7:
                case 8:
                    m_VEd_BetaFak_BondProof = vEd * Math.Max(Model.Load.Beta, 1.1);
                    break;
                default:
                    m_VEd_BetaFak_BondProof = vEd * Model.Load.Beta;
                    break;
            }
        }

        #endregion
    }
}
