/*
 * Computes the shear design of one slab load item with lattice girders. It covers the concrete
 * resistance VRdc, the girder resistance VRds built from per-diagonal values, the joint bond
 * resistance VRdi, a spacing sG for an extra girder against shear, and the lengths lx needed where
 * VEd exceeds those resistances. Start runs Init, shear design, bond proof, VRd, constructive
 * reinforcement, re-optimisation and the final checks in that order, and Merge reruns the tail
 * with a shared spacing and z. All steps share mutable state such as z, cotTheta, the per-bar
 * lists and the PSI factors. Many helpers change that state temporarily and restore it, so the
 * order of calls matters. The extra girder's spacing is written back into the model through a cast
 * to LatticeGirderPropertiesModel.
 */
using SellaVia.Math;
using System;
using System.Collections.Generic;
using System.Linq;
using BrariTor.Calculation.Contracts;
using BrariTor.Calculation.Factories;
using BrariTor.Calculation.Models;


namespace BrariTor.Calculation
{
    /// <summary>
    /// Every input model and every intermediate result lives on the instance. Footnotes and Notices
    /// are created only in the constructor, so a second Start or a Merge appends to the lists of
    /// the earlier run, and Calculation_Finale then removes duplicates.
    /// </summary>
    class CalculationLoadItem
    {
        /// <summary>
        /// Divisor in both CRdc (0.15 / 1.5 = 0.1) and the VRdc_min factor.
        /// </summary>
        protected double m_GAMMA_C = 1.5;

        protected double m_GAMMA_S = 1.15;

        protected double m_GAMMA_FAT = 1.0;


        /// <summary>
        /// Smallest spacing used when sizing the extra girder. It also bounds the number of trial
        /// spacings bw / f, because f only runs while bw / f stays above roughly this value.
        /// </summary>
        protected double m_minLatticeGirderDistance = 80;

        /// <summary>
        /// Set in Calculation_VRd_c to the factor used for VRdc_min: 0.0525 up to d = 600, 0.0375
        /// from d = 800, and a linear value in between.
        /// </summary>
        private double m_min_VRdc_Factor;

        /// <summary>
        /// Required length from the bond proof. Calculation_Finale combines it with the shear-force
        /// length by taking the larger one.
        /// </summary>
        protected double m_lx_req_BondProof;

        /// <summary>
        /// Required length from the shear check. It is reset to 0 at the start of every shear
        /// design and stays 0 when no extra girder values exist.
        /// </summary>
        protected double m_lx_req_Shearforce;

        /// <summary>
        /// Share of the serviceability girder's second diagonal layer counted in VRds: 1 counts it
        /// fully and 0 drops it. Only Calculation_PSI_MT2 and the snapshot restore change it.
        /// </summary>
        public double PSI_MT2_L { get; protected set; } = 1;

        /// <summary>
        /// Share of the extra girder's second diagonal layer counted in VRds. Calculation_PSI_ZT2
        /// sets it after PSI_MT2_L, so it takes whatever load is left over.
        /// </summary>
        public double PSI_ZT2_L { get; protected set; } = 1;



        /// <summary>
        /// psi_VRds_Div_VRdsMaxDiv3 starts at 1, so the utilisation check in Calculation_Finale
        /// uses the unscaled ratio until IsVEdGreater05VRdmax has run.
        /// </summary>
        public CalculationLoadItem()
        {
            Footnotes = new List<ENoticesID>();
            Notices = new List<ENoticesID>();

            psi_VRds_Div_VRdsMaxDiv3 = 1;
        }



        public double GAMMA_S => m_GAMMA_S;

        public double GAMMA_FAT => m_GAMMA_FAT;

        /// <summary>
        /// Must be set before Start. LatticeGriderServiceability is dereferenced without null
        /// checks throughout, while LatticeGriderAgainstShear may be null and then disables every
        /// extra-girder step.
        /// </summary>
        public ILatticeGirderModel LatticeGirderModel { get; set; }

        public ILoadItemModel LoadItemModel { get; set; }

        public List<ILoadItemModel> LoadItemModelList { get; set; }

        public ISlabModel SlabModel { get; set; }

        public IOptionModel OptionModel { get; set; }



        /// <summary>
        /// Only the last ErrorCode written counts. Later checks in Calculation_Finale overwrite
        /// earlier codes, including those set during shear design.
        /// </summary>
        public bool IsSuccessful => ErrorCode == EErrorCode.None;

        public EErrorCode ErrorCode { get; protected set; }



        // INPUT

        /// <summary>
        /// Z-Quelle
        /// </summary>
        public double q { get; set; }

        /// <summary>
        /// Min Value of cross-sectional area of tensile reinforcement in  the representative tensile 
        /// zone of a component between zero moment and the next point of zero moment.
        /// </summary>
        double delta_pmin { get; set; }

        /// <summary>
        /// Max Value of cross-sectional area of tensile reinforcement in  the representative tensile 
        /// zone of a component between zero moment and the next point of zero moment.
        /// </summary>
        double delta_pmax { get; set; }

        /// <summary>
        /// ElementenLänge
        /// </summary>
        public double ElementLength { get; set; }



        /// <summary>
        /// Concrete shear resistance without shear reinforcement, taken as the larger of the
        /// formula value and VRdc_min.
        /// </summary>
        public double VRdc { get; protected set; }


        /// <summary>
        /// VRdcc = 0.24 ⋅ fck^(1/3) ⋅ bw ⋅ z
        /// </summary>
        public double VRdcc { get; protected set; }

        /// <summary>
        /// Set only in Calculation_Finale, from the shear-design and bond-proof base values.
        /// </summary>
        public double VRdBase { get; private set; }

        /// <summary>
        /// Resistance without an extra girder. It is VRdc, or the larger of VRdc and the
        /// serviceability girder's VRds when that girder is close enough and counts as base girder.
        /// </summary>
        public double VRdBase_Sheardesign { get; private set; }


        /// <summary>
        /// Bond-proof counterpart of VRdBase_Sheardesign. It is a force, joint stress × 0.9·d × bw,
        /// capped by VRdi_max.
        /// </summary>
        public double VRdBase_BoundProof { get; private set; }

        /// <summary>
        /// Zwischenwert ohne VRdc_min.
        /// </summary>
        public double VRdcWithoutVRdc_min { get; private set; }

        public double VRdc_min { get; private set; }


        /// <summary>
        /// Computed as min(2, As / d / 10). For example, As = 5 and d = 200 give 0.0025.
        /// </summary>
        public double Roh { get; protected set; }

        public double CRdc { get; protected set; }

        /// <summary>
        /// Computed as min(2, 1 + √(200/d)). For example, d = 200 gives 2, and d = 300 gives 1.816.
        /// </summary>
        public double kappa { get; protected set; }


        /// <summary>
        /// Joint shear stress VEd / (z · bw). It is only computed for prefabricated slabs.
        /// </summary>
        public double VEdi { get; protected set; }

        /// <summary>
        /// Joint resistance stress: c·fctd plus the contributions of both girders. Once the bond
        /// proof has sized a girder, it is capped at VRdi_max.
        /// </summary>
        public double VRdi { get; protected set; }

        public double VRdi_max { get; protected set; }

        public double VRdi_max_Concrete { get; private set; }


        public double VRdi_max_LatticeGirder { get; private set; }

        /// <summary>
        /// Final design shear resistance produced by Calculation_VRd. Start computes it twice, and
        /// the second call, at the end of MergerAndOptimization, is the one that remains.
        /// </summary>
        public double VRd { get; private set; }

        /// <summary>
        /// Sum of both girders' VRds, with the second layers scaled by the PSI factors. Only
        /// Calculation_VRds_max and the snapshot restores assign it.
        /// </summary>
        public double VRds { get; protected set; }

        public double VRdsWithoutVRds_max { get; private set; }

        public double VRds_max { get; protected set; }

        /// <summary>
        /// Utilisation Σ VRds / (VRds_max / 3) over all bars. A value above 1.001 (after scaling by
        /// psi) raises VEd_GT_VRd_max.
        /// </summary>
        public double VRds_Div_VRdsMaxDiv3 { get; set; }



        /// <summary>
        /// z := 0.9 ⋅ d, wenn VEd ≤ VRd,c
        /// Ansonsten wird die folgende Verjüngung berechnet:
        /// z := min ( 0.9 ⋅ d, d – cnom – min(30 mm, cnom) )
        /// </summary>
        public double z { get; protected set; }


        /// <summary>
        /// Working strut angle. Many helpers overwrite it while searching and then restore it, so
        /// its value depends on which step ran last.
        /// </summary>
        public double cotTheta { get; protected set; }

        /// <summary>
        /// True only when Iteration_cotTheata got past the quick exits to the step that tries
        /// cotTheta = 1.
        /// </summary>
        public bool IsCotThetaIterative { get; set; }

        public double cotTheta_cal { get; protected set; }

        /// <summary>
        /// cotTheta vor der Begrenzung auf 1 ≤ cot Θ ≤ 3.
        /// </summary>
        public double cotTheta_cal_without_MaxValue { get; protected set; }



        /// <summary>
        /// Set by comparing VRdc and VEd after dividing each by 1000 and rounding to one decimal.
        /// For example, VRdc 45040 and VEd 45080 give 45.0 &lt; 45.1, so it is true, while 45040
        /// against 45049 gives 45.0 against 45.0, so it is false.
        /// </summary>
        public bool IsShearReinforcement_necessary { get; protected set; }

        public bool IsBoundReinforcement_necessary { get; protected set; }



        /// <summary>
        /// Rebuilt on every SumVRdsDivVRdmax call, so each entry reflects the cotTheta and z
        /// current at that call, not necessarily the final ones.
        /// </summary>
        public List<VRdsValues> LatticeGriderServiceability_VRdsValues { get; protected set; }

        public List<VRdsValues> LatticeGriderAgainstShear_VRdsValues { get; protected set; }

        /// <summary>
        /// Filled as a side effect of Calculation_VRdi, chosen by reference identity of the girder
        /// passed. It stays null if that girder was never evaluated, as for cast-in-situ slabs.
        /// </summary>
        public VRdiValues LatticeGriderServiceability_VRdiValues { get; private set; }

        public VRdiValues LatticeGriderAgainstShear_VRdiValues { get; private set; }




        /// <summary>
        /// Erkennung, ob der Gitterträgerabstand manuell eingegeben wurde.
        /// </summary>
        public bool IsLatticeGirderDistancePredetermined { get; protected set; }


        /// <summary>
        /// Erforderliche Länge lx aus Schub- und Verbundnachweis [mm].
        /// </summary>
        public double lx_req { get; protected set; }


        /// <summary>
        /// VEd ohne denn Schub aufnehmenden Gitterträger
        /// </summary>
        public double VEd_Without_LatticeGriderAgainstShear { get; protected set; }

        /// <summary>
        /// Set in ConstructiveReinforcement and read by Calculation_VRd. It is only raised, never
        /// cleared, on the same instance.
        /// </summary>
        public bool IsConstructiveReinforcement_necessary { get; protected set; }


        /// <summary>
        /// Beiwert der Oberflächenbeschaffenheit.
        /// </summary>
        public double c { get; protected set; }

        /// <summary>
        /// Also overwritten by every Calculation_VRdi call from the same surface roughness.
        /// </summary>
        public double mue { get; protected set; }

        public double nue { get; protected set; }

        /// <summary>
        /// Min(1, VEd / VRds), set in IsVEdGreater05VRdmax. It scales the utilisation down to the
        /// load actually applied.
        /// </summary>
        public double psi_VRds_Div_VRdsMaxDiv3 { get; private set; }

        /// <summary>
        /// Calculation_Finale replaces this list with a deduplicated copy, so references taken
        /// earlier point to the old list.
        /// </summary>
        public List<ENoticesID> Footnotes { get; protected set; }




        public List<ENoticesID> Notices { get; protected set; }





        /// <summary>
        /// Gibt den maximal zulässigen Gitterträgerabstand für die DBG's der statischen 
        /// Nutzhöhe und dem rechnerischen Schubfluss des Schubdiagomen nach.
        /// </summary>
        protected double max_sG
        {
            // Gives the largest spacing an extra girder may have, given the serviceability girder.
            // The base limit is 750 or 400 along, and 2·h or min(200, cotθ·z) across, so it
            // depends on the current cotTheta and z. If the serviceability girder already keeps
            // within the limit, it returns a huge value. Otherwise it solves 1/s + 1/sG = 1/limit:
            // with limit 400 and sG 600, 1/(1/400 − 1/600) = 1200.
            get
            {
                // Stays at 750 when the direction matches neither case.
                double max_sG = 750.0;

                switch (LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection)
                {
                    case ELatticeGirderDirection.along:
                        if (IsShearReinforcement_necessary == false)
                        {
                            max_sG = 750.0;
                        }
                        else
                        {
                            max_sG = 400.0;
                        }
                        break;
                    case ELatticeGirderDirection.across:

                        if (IsShearReinforcement_necessary == false)
                        {
                            max_sG = 2.0 * SlabModel.h;
                        }
                        else
                        {
                            max_sG = Math.Min(200.0, cotTheta * z);
                        }
                        break;
                }

                // The serviceability girder is ignored, and the plain limit returned, if any of
                // these holds: its spacing is not a positive finite number, fyd is 0, its diagonal
                // angle is below 45°, or the slab is under fatigue with certain girder types.
                if ((double.IsInfinity(LatticeGirderModel.LatticeGriderServiceability.sG) == true ||
                    double.IsNaN(LatticeGirderModel.LatticeGriderServiceability.sG) == true ||
                    LatticeGirderModel.LatticeGriderServiceability.sG <= 0.0 ||
                    LatticeGirderModel.LatticeGriderServiceability.fyd == 0.0 ||
                    LatticeGirderModel.LatticeGriderServiceability.AlphaGeo1_RAD < (Math.PI / 4.0) ||
                    (SlabModel.IsFatigue == true && (
                     LatticeGirderModel.LatticeGriderServiceability.LatticeGriderType == ELatticeGirderType.E ||
                     LatticeGirderModel.LatticeGriderServiceability.LatticeGriderType == ELatticeGirderType.D |
                     LatticeGirderModel.LatticeGriderServiceability.LatticeGriderType == ELatticeGirderType.EV))))
                {
                    return max_sG;
                }

                // Mit vorhandenem Gitterträger.

                if (LatticeGirderModel.LatticeGriderServiceability.sG <= max_sG)
                {
                    // Huge value meaning no extra girder is needed. ConstructiveReinforcement
                    // tests against 9999999990 to recognise it.
                    return 9999999999.0;
                }

                // Berechne den Gegenwert vom Gitterträgermax.
                return 1.0 / (1.0 / max_sG - 1.0 / LatticeGirderModel.LatticeGriderServiceability.sG);
            }
        }



        /// <summary>
        /// Resets only ErrorCode, not the footnote lists. It rejects a negative q and decides
        /// whether the extra girder's spacing is taken as given.
        /// </summary>
        void Init()
        {
            ErrorCode = EErrorCode.None;

            #region Input Check

            // The tolerance lets values such as −0.00005 pass as zero.
            if (q < -0.0001)
            {
                ErrorCode = EErrorCode.q_LT_0;
                return;
            }

            #endregion

            // This footnote is added provisionally. ConstructiveReinforcement removes it again
            // when no reinforcement is needed or the slab is cast in situ.
            if (LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across)
            {
                Footnotes.Add(ENoticesID.Shearforce_Across);
                Notices.Add(ENoticesID.Shearforce_Across);
            }

            // Counts as predetermined when there is no extra girder at all, or when the user gave
            // it a positive spacing. Only the non-predetermined case lets later steps choose a
            // spacing.
            IsLatticeGirderDistancePredetermined = LatticeGirderModel.LatticeGriderAgainstShear == null ||
                                                   LatticeGirderModel.LatticeGriderAgainstShear.sG > 0.0;
        }



        /// <summary>
        /// Later steps read flags and spacings set by earlier ones, so the order of calls matters.
        /// Only an error from Init stops the run; errors raised later still let every step run.
        /// </summary>
        public virtual void Start()
        {
            Init();

            if (ErrorCode != EErrorCode.None)
            {
                // Im Falle eines Fehlers Abbruch

                return;
            }

            #region Calculation 

            Calculation_Sheardesign();
            // The spacing is captured after shear design. This lets MergerAndOptimization detect
            // whether the bond proof or the constructive reinforcement changed it, and if so rerun
            // both designs.
            var sG_Sheardesign = LatticeGirderModel.LatticeGriderAgainstShear != null
                ? LatticeGirderModel.LatticeGriderAgainstShear.sG
                : -1.0;

            // Uses the z chosen in shear design for VEdi and the extra girder's spacing found
            // there.
            Calculation_BoundProof();

            // At this point IsConstructiveReinforcement_necessary is not yet updated. The call at
            // the end of MergerAndOptimization recomputes VRd with it.
            Calculation_VRd();


            ConstructiveReinforcement();

            MergerAndOptimization(sG_Sheardesign);

            #endregion

            Calculation_Finale();
        }


        /// <summary>
        /// Berechnung des Bemessungswerts des Schubwiderstands.
        /// </summary>
        protected virtual void Calculation_VRd()
        {
            // A cast-in-situ slab starts from VRdc. A prefabricated slab starts from the joint
            // stress VRdi turned into a force by z · bw.
            switch (SlabModel.Type)
            {
                case ESlabType.CastInSituSlab:
                    VRd = VRdc;
                    break;
                case ESlabType.PrefabricatedSlab:
                    VRd = VRdi * z * SlabModel.bw;
                    break;
                default:
                    throw new NotImplementedException();
            }

            // For a VRd above VRdc, the joint force is recomputed with the reduced lever arm and
            // floored at VRdc, and z is put back afterwards. For example, d = 200 and c = 20 give
            // min(180, 200 − 20 − 20) = 160.
            if (VRd > VRdc)
            {
                double zBuffer = z;
                z = Math.Min(0.9 * SlabModel.d, SlabModel.d - SlabModel.c - Math.Min(30.0, SlabModel.c));
                VRd = VRdi * z * SlabModel.bw;
                VRd = Math.Max(VRd, VRdc);
                z = zBuffer;
            }

            // When the girders carry shear, VRd follows VRds: replaced for cast-in-situ, limited
            // for prefabricated. It is then limited to one third of the strut resistance.
            if (VRds > 0.0001)
            {
                if (SlabModel.Type == ESlabType.CastInSituSlab)
                {
                    VRd = VRds;
                }
                else
                {
                    VRd = Math.Min(VRd, VRds);
                }

                switch (LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection)
                {
                    case ELatticeGirderDirection.along:
                        // Along the span, the diagonal angle alpha enters as (cotθ + cot α) / (1 +
                        // cot²θ). Across, the vertical form 1 / (cotθ + tanθ) is used.
                        double alpha =
                            ValueFactoty.Alpha(LatticeGirderModel.LatticeGriderServiceability.h,
                                LatticeGirderModel.LatticeGriderServiceability.LatticeGriderType);

                        VRd = Math.Min(
                            VRd,
                            (1.0 / 3.0 * SlabModel.bw * z * 0.75 * SlabModel.Concrete.fcd *
                             (cotTheta + 1.0 / Math.Tan(alpha))) / (1.0 + Math.Pow(cotTheta, 2)));

                        break;
                    case ELatticeGirderDirection.across:
                        VRd = Math.Min(
                            VRd,
                            (1.0 / 3.0 * SlabModel.bw * z * 0.75 * SlabModel.Concrete.fcd) / (cotTheta + 1.0 / cotTheta));
                        break;
                }
            }
            else if (VRd > VRdBase_Sheardesign && LatticeGirderModel.LatticeGriderServiceability.sG > 400.0 &&
                     IsConstructiveReinforcement_necessary == false)
            {
                VRd = VRdBase_Sheardesign;
            }
            else
            {
                VRd = Math.Min(VRd, VRdc);
            }
        }



        /// <summary>
        /// Ergänzung der konstruktiven Bewehrung.
        /// </summary>
        private void ConstructiveReinforcement()
        {
            // Plain joint resistance of the concrete surface, used as the limit below which no
            // joint reinforcement is required.
            double helper = c * SlabModel.Concrete.fctd;

            // If the serviceability girder is close enough (0.001 tolerance on max_sG) and its
            // joint values exist, its stored joint resistance replaces the plain value.
            if (LatticeGirderModel.LatticeGriderServiceability != null &&
                LatticeGriderServiceability_VRdiValues != null &&
                LatticeGirderModel.LatticeGriderServiceability.sG > 0.0 &&
                LatticeGirderModel.LatticeGriderServiceability.sG <= max_sG + 0.001)
            {
                helper = LatticeGriderServiceability_VRdiValues.vRdi;
            }

            // With neither shear nor bond reinforcement needed and the joint stress below the
            // limit, the across-span footnote is withdrawn.
            if (IsShearReinforcement_necessary == false && IsBoundReinforcement_necessary == false &&
                VEdi < helper)
            {
                Footnotes.Remove(ENoticesID.Shearforce_Across);
                Notices.Remove(ENoticesID.Shearforce_Across);
            }
            else if (IsShearReinforcement_necessary == false || (IsShearReinforcement_necessary &&
                     LatticeGirderModel.LatticeGriderAgainstShear != null &&
                     LatticeGirderModel.LatticeGriderAgainstShear.sG < 0.0))
            {
                // A non-predetermined spacing implies the extra girder exists, so the cast is
                // applied to a non-null model. The spacing is capped at 840 and only a finite
                // positive max_sG is used.
                if (IsBoundReinforcement_necessary == false && IsLatticeGirderDistancePredetermined == false &&
                    max_sG > 0.0 && max_sG < 9999999990.0)
                {
                    IsConstructiveReinforcement_necessary = true;
                    ((LatticeGirderPropertiesModel) LatticeGirderModel.LatticeGriderAgainstShear).sG =
                        Math.Min(840, max_sG);

                    if (LatticeGirderModel.LatticeGriderServiceability.sG > 750.0)
                    {
                        Footnotes.Add(ENoticesID.LatticeGriderServiceability_sG_GT_750);
                    }
                }
            }

            // Cast-in-situ slabs never keep the across-span footnote.
            if (SlabModel.Type == ESlabType.CastInSituSlab)
            {
                Footnotes.Remove(ENoticesID.Shearforce_Across);
                Notices.Remove(ENoticesID.Shearforce_Across);
            }
        }


        /// <summary>
        /// Re-runs the designs when the spacing changed or a merge is active, then tunes cotTheta
        /// and the PSI factors, and finally recomputes VRd. Repeated runs keep the current spacing
        /// instead of searching for a new one.
        /// </summary>
        protected virtual void MergerAndOptimization(double sG_Sheardesign)
        {
            if (LatticeGirderModel.LatticeGriderAgainstShear == null)
            {
                return;
            }

            if (m_IsCurrentlyBeingMerged == true || Math.Abs(LatticeGirderModel.LatticeGriderAgainstShear.sG - sG_Sheardesign) >
                0.0001)
            {
                Calculation_Sheardesign(isRepeatedCalculation: true);
                Calculation_BoundProof(isRepeatedCalculation: true);
            }

            // Under fatigue cotTheta is kept as designed.
            if (IsShearReinforcement_necessary == true && SlabModel.IsFatigue == false)
            {
                Calculation_cotTheta_VEd_EQ_VRds();
            }

            // Calculation_VRdsy_GT_VEd repeats this check itself. It trims the second diagonal
            // layers so that VRds only just covers VEd.
            if (VRds > LoadItemModel.VEd)
            {
                Calculation_VRdsy_GT_VEd(LoadItemModel.VEd);
            }

            // Optional step: only when the options ask for VEd ≤ 0.5·VRdmax and the current state
            // exceeds that.
            if (OptionModel != null && OptionModel.VEdLE05VRdmax == true && IsVEdGreater05VRdmax())
            {
                Calculation_cotTheta_VEd_LT_NullDotFiveVRdmax();
            }

            Calculation_VRd();
        }


        /// <summary>
        /// Finale Ermittlung der Protokoll-Notices und KeyValues.
        /// </summary>
        protected virtual void Calculation_Finale()
        {
            // Tolerance for the resistance checks, so rounding noise below 0.001 raises no error.
            double preVal_Validation = 0.001;

            if (IsShearReinforcement_necessary == true && VRds + preVal_Validation < LoadItemModel.VEd)
            {
                ErrorCode = EErrorCode.VEd_GT_VRds;
            }

            // This can overwrite the VEd_GT_VRds code set just above. VEd_GT_VRd_max further down
            // can overwrite both.
            if (VRdi_max + preVal_Validation < VEdi)
            {
                ErrorCode = EErrorCode.VEdi_GT_VRdi_max;
            }

            lx_req = Math.Max(m_lx_req_Shearforce, m_lx_req_BondProof);
            // Shear left at the end of the required length: VEd − q·lx_req. For example, VEd
            // 50000, q 20 and lx_req 500 give 40000. For q ≈ 0, VEd is kept.
            VEd_Without_LatticeGriderAgainstShear = Math.Abs(q) > 0.001
                ? LoadItemModel.VEd - q * lx_req
                : LoadItemModel.VEd;

            // When the bond base exceeds VRdc, it is scaled from 0.9·d to the reduced lever arm,
            // floored at VRdc and capped by the shear base. For example, d = 200 and c = 20 give a
            // factor of 160/180 ≈ 0.889.
            if (VRdBase_BoundProof > VRdc)
            {
                VRdBase = Math.Min(VRdBase_Sheardesign, Math.Max(VRdc,
                    VRdBase_BoundProof * (SlabModel.d - SlabModel.c - Math.Min(30.0, SlabModel.c)) / (0.9 * SlabModel.d)));
            }
            else if (SlabModel.Type == ESlabType.CastInSituSlab)
            {
                VRdBase = VRdBase_Sheardesign;
            }
            else
            {
                VRdBase = VRdBase_BoundProof;
            }

            // IsVEdGreater05VRdmax also refreshes psi_VRds_Div_VRdsMaxDiv3, which the utilisation
            // check below uses.
            if( IsShearReinforcement_necessary == true )
            {
                if (IsVEdGreater05VRdmax() == false)
                {
                    Footnotes.Add(ENoticesID.VEd_GT_VRdc_AND_VEd_LE_05VRdmax);
                }
                else
                {
                    Footnotes.Add(ENoticesID.VEd_GT_VRdc_AND_VEd_GT_05VRdmax);
                }
            }




            if (psi_VRds_Div_VRdsMaxDiv3 * VRds_Div_VRdsMaxDiv3 > 1.001)
            {
                ErrorCode = EErrorCode.VEd_GT_VRd_max;
            }

            // Entferne doppelte Notices.
            Footnotes = Footnotes.Distinct().ToList();
            // Distinct keeps the first occurrence of each entry and its order.
            Notices = Notices.Distinct().ToList();


            // If the extra girder's spacing is within max_sG, the along-span shear footnote is
            // dropped. The across-span one is also dropped when the serviceability spacing keeps
            // within min(200, cotθ·z).
            if (IsShearReinforcement_necessary == true &&
                LatticeGirderModel.LatticeGriderAgainstShear != null &&
                LatticeGirderModel.LatticeGriderAgainstShear.sG <= max_sG)
            {
                Footnotes.Remove(ENoticesID.Shearforce_Along_AND_VEd_GT_VRdc);
                Notices.Remove(ENoticesID.Shearforce_Along_AND_VEd_GT_VRdc);

                if (LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across &&
                    LatticeGirderModel.LatticeGriderServiceability.sG <= Math.Min(200, cotTheta * z))
                {
                    Footnotes.Remove(ENoticesID.Shearforce_Across_AND_VEd_GT_VRdc);
                    Notices.Remove(ENoticesID.Shearforce_Across_AND_VEd_GT_VRdc);
                }
            }

            // Only Footnotes is changed here; Notices keeps the across-span entry.
            if( Footnotes.Contains(ENoticesID.Shearforce_Across_AND_VEd_GT_VRdc) == true &&
                Footnotes.Contains(ENoticesID.sG_Req_EQ_cotTheta_x_z) == true )
            {
                Footnotes.Remove(ENoticesID.Shearforce_Across_AND_VEd_GT_VRdc);
            }


            // Flags the case where an extra girder is needed although the element length is zero.
            if( LatticeGirderModel.LatticeGriderAgainstShear != null && 
                LatticeGirderModel.LatticeGriderAgainstShear.sG > 0.0 &&
                Math.Abs(ElementLength) < 0.0001 )
            {
                Footnotes.Add(ENoticesID.l_EQ_Null_LatticeGriderAgainstShear_IsNecessary);
            }
        }


        /// <summary>
        /// While true, shear design keeps the z supplied by Merge instead of resetting it, and
        /// MergerAndOptimization always reruns both designs.
        /// </summary>
        protected bool m_IsCurrentlyBeingMerged = false;

        /// <summary>
        /// Applies the smallest spacing and z shared by several load items, then reruns
        /// optimisation and the final checks. The flag is cleared only if no exception occurs.
        /// </summary>
        public void Merge(IMergeModel mergeModel)
        {
            if(LatticeGirderModel.LatticeGriderAgainstShear == null)
            {
                return;
            }

            // Passing −1 below does not matter for the rerun decision, because this flag already
            // forces the rerun.
            m_IsCurrentlyBeingMerged = true;

            ((LatticeGirderPropertiesModel)LatticeGirderModel.LatticeGriderAgainstShear).sG = mergeModel.min_sG;
            z = mergeModel.min_z;

            MergerAndOptimization(-1.0);

            #region Ermittle Protokoll-Notices und KeyValues


            Calculation_Finale();

            #endregion

            m_IsCurrentlyBeingMerged = false;
        }

        /// <summary>
        /// Schubnachweis.
        /// </summary>
        protected virtual void Calculation_Sheardesign(bool isRepeatedCalculation = false)
        {
            #region Reset Variables

            // Both per-bar lists and the shear length start fresh, so nothing from an earlier pass
            // leaks into this one.
            LatticeGriderServiceability_VRdsValues = new List<VRdsValues>();
            LatticeGriderAgainstShear_VRdsValues = new List<VRdsValues>();
            m_lx_req_Shearforce = 0.0;

            #endregion

            // VRd,c berechnen
            Calculation_VRd_c();

            // Rounded comparison; see IsShearReinforcement_necessary.
            IsShearReinforcement_necessary = Math.Round(VRdc / 1000.0, 1) < Math.Round(LoadItemModel.VEd / 1000.0, 1);

            if (IsShearReinforcement_necessary == false)
            {
                // z = 0.9·d when no reinforcement is needed, otherwise the reduced lever arm.
                // During a merge, the z given by Merge is kept in both cases.
                if (m_IsCurrentlyBeingMerged == false)
                {
                    z = 0.9 * SlabModel.d;
                }
            }
            else
            {
                if (m_IsCurrentlyBeingMerged == false)
                {
                    z = Math.Min(0.9 * SlabModel.d, SlabModel.d - SlabModel.c - Math.Min(30.0, SlabModel.c));
                }

                FootnotesNoticesErrorCode_PART1();
            }

            // Berechne den Winkel der Betondruckstrebe. Begrenzt ist dieser Winkel auf 1 ≤ cot Θ ≤ 3, also 45° bis 18,43°.


            Calculation_cotTheta();

            // Keeps the clamped strut angle, because the next steps overwrite cotTheta. The
            // non-reinforced branch even leaves it at 3.
            var cotThetaBuffer = cotTheta;


            // Captured before Calculation_Sum_VRds_MT_i resets the spacing to −1 on a first run.
            // Calculation_sG uses it to restore a spacing given by the user.
            var sG = LatticeGirderModel.LatticeGriderAgainstShear != null
                ? LatticeGirderModel.LatticeGriderAgainstShear.sG
                : -1.0;

            // Checks the serviceability girder alone first, since on a first run the extra girder
            // is switched off by the −1 spacing.
            Calculation_Sum_VRds_MT_i(isRepeatedCalculation);


            if( IsShearReinforcement_necessary == true )
            {
                // Only with shear reinforcement are a spacing and a shear length derived.
                Calculation_sG(isRepeatedCalculation, cotThetaBuffer, sG);
                Calculation_lx_req_Shearforce();
            }
        }

        private void Calculation_VRd_c()
        {
            // Roh is capped at 2 before it enters the cube root.
            Roh = Math.Min(2.0, LoadItemModel.As / SlabModel.d / 10.0);

            CRdc = 0.15 / m_GAMMA_C;

            kappa = Math.Min(2.0, 1.0 + Math.Sqrt(200.0 / SlabModel.d));

            // VRdc = CRdc·κ·(Roh·fck)^(1/3)·bw·d, kept before the minimum is applied.
            VRdc = (CRdc * kappa *
                    Math.Pow(Roh * SlabModel.Concrete.fck, 1.0 / 3.0) * SlabModel.bw * SlabModel.d);


            VRdcWithoutVRdc_min = VRdc;

            m_min_VRdc_Factor = 0.0525;
            // VRdc_min = factor/GAMMA_C · κ^1.5 · √fck · bw · d. The factor is 0.0525 up to d =
            // 600 and 0.0375 from d = 800.
            VRdc_min = ((0.0525 / m_GAMMA_C) * Math.Pow(kappa, 1.5) *
                        Math.Sqrt(SlabModel.Concrete.fck)) * SlabModel.bw * SlabModel.d;

            if (SlabModel.d >= 800.0)
            {
                m_min_VRdc_Factor = 0.0375;
                VRdc_min = ((0.0375 / m_GAMMA_C) * Math.Pow(kappa, 1.5) *
                            Math.Sqrt(SlabModel.Concrete.fck)) * SlabModel.bw * SlabModel.d;
            }
            else if (SlabModel.d > 600.0)
            {
                // Linear between the two factors. For example, d = 700 gives 0.0525 −
                // 0.015·100/200 = 0.045.
                m_min_VRdc_Factor = 0.0525 - 0.015 * (SlabModel.d - 600.0) / 200.0;
                VRdc_min =
                    (((0.0525 - 0.015 * (SlabModel.d - 600.0) / 200.0) / m_GAMMA_C) * Math.Pow(kappa, 1.5) *
                     Math.Sqrt(SlabModel.Concrete.fck)) * SlabModel.bw * SlabModel.d;
            }

            VRdc = Math.Max(VRdc, VRdc_min);
        }

        private void Calculation_cotTheta()
        {
            VRdcc = 0.24 * Math.Pow(SlabModel.Concrete.fck, 1.0 / 3.0) * SlabModel.bw * z;
            // cotθ = 1.2 / (1 − VRdcc/VEd). For example, VRdcc = 20 and VEd = 60 give 1.2 / (2/3)
            // = 1.8.
            cotTheta = 1.2 / (1.0 - VRdcc / LoadItemModel.VEd);

            cotTheta_cal_without_MaxValue = cotTheta;


            // VRdcc above 0.6·VEd would push the value above 3, and VRdcc above VEd makes it
            // negative. Both cases take the flattest angle, 3.
            if (VRdcc > 0.6 * LoadItemModel.VEd || cotTheta < 0)
            {
                cotTheta = 3.0;
            }

            // Clamped to 1 ≤ cotθ ≤ 3 regardless of the branch above.
            cotTheta = Math.Max(1.0, Math.Min(cotTheta, 3.0));

            cotTheta_cal = cotTheta;
        }

        private void Calculation_Sum_VRds_MT_i(bool isRepeatedCalculation)
        {
            #region Schubkraft, die "MT" und "zusätzliche Schubdeckungsgitterträger (2 Stk./Strecke)" aufnehmen können.

            // On a first run the extra girder's spacing is set to −1, so Calculation_VRds ignores
            // that girder while the serviceability girder is assessed alone.
            if (isRepeatedCalculation == false && LatticeGirderModel.LatticeGriderAgainstShear != null)
            {
                ((LatticeGirderPropertiesModel) LatticeGirderModel.LatticeGriderAgainstShear).sG = -1.0;
            }

            var sumVRdsDivVRdmaxBuffer = 0.0;

            if (IsShearReinforcement_necessary == true)
            {
                Iteration_cotTheata(cotTheta);
            }
            else
            {
                // Wird keine Schubbewehrung benötigt, wird cotTheta ausgehend von 3.0 schrittweise
                // verringert, solange die Auslastung der Gitterträger überschritten ist.

                cotTheta = 3.0;

                // The step-down runs with the reduced lever arm. Afterwards z is restored and
                // cotTheta is reset to 3, so only the final utilisation survives this branch.
                sumVRdsDivVRdmaxBuffer = SumVRdsDivVRdmax();

                double zBuffer = z;

                z = Math.Min(0.9 * SlabModel.d, SlabModel.d - SlabModel.c - Math.Min(30.0, SlabModel.c));

                if (LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.along)
                {
                    while (sumVRdsDivVRdmaxBuffer > 1.001 && cotTheta >= 1.001)
                    {
                        cotTheta -= 0.001;
                        sumVRdsDivVRdmaxBuffer = SumVRdsDivVRdmax();
                    }
                }
                else
                {
                    // Across the span, the search also stops once cotθ no longer exceeds sG/z, so
                    // the strut still spans the girder spacing.
                    while (sumVRdsDivVRdmaxBuffer > 1.001 && cotTheta >= 1.001 &&
                           cotTheta > LatticeGirderModel.LatticeGriderServiceability.sG / z)
                    {
                        cotTheta -= 0.001;
                        sumVRdsDivVRdmaxBuffer = SumVRdsDivVRdmax();
                    }
                }


                z = zBuffer;
                cotTheta = 3.0;
            }

            // Ermittle Distanz-Limitierung für den dbg.
            var zBuffer2 = z;
            // Spacing limit for the serviceability girder: 400 along, min(200, cotθ·z) across. For
            // example, cotθ 3 and z 160 give 480, so 200.
            var distance = LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.along ? 400 : Math.Min(200, cotTheta * z);

            // A girder spaced wider than the limit, or not marked as base girder, adds nothing to
            // the base value.
            if (LatticeGirderModel.LatticeGriderServiceability.sG > distance ||
                LatticeGirderModel.IsBaseLatticeGirder == false)
            {
                VRdBase_Sheardesign = VRdc;
            }
            else
            {
                // Der VRdbase Wert ist immer dann präferenzierter,
                // wenn er größer ist, als vdk auf der gesamten trägerbreite.
                VRdBase_Sheardesign = Math.Max(VRdc, Calculation_VRds_MT());

                // Across the span, an over-utilised girder's share is scaled down. For example,
                // VRds_MT 60 with utilisation 1.2 gives 50.
                if (LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across && sumVRdsDivVRdmaxBuffer > 1.0)
                {
                    VRdBase_Sheardesign /= sumVRdsDivVRdmaxBuffer;
                }
            }

            // Return value discarded. The call only refreshes both per-bar lists at the current
            // cotTheta.
            SumVRdsDivVRdmax();
            z = zBuffer2;

            #endregion
        }

        private void Calculation_sG(bool isRepeatedCalculation, double cotThetaBuffer, double sG)
        {
            // No spacing search when repeating, when the serviceability girder already covers VEd,
            // or when there is no extra girder. Then only VRds and the utilisation are refreshed.
            if (isRepeatedCalculation == true || Calculation_VRds_MT() + 0.0001 >= LoadItemModel.VEd ||
                LatticeGirderModel.LatticeGriderAgainstShear == null)
            {
                Calculation_VRds_max();
                return;
            }

            // A spacing given by the user is restored together with the original strut angle and
            // checked as it stands.
            if (IsLatticeGirderDistancePredetermined == true)
            {
                cotTheta = cotThetaBuffer;
                ((LatticeGirderPropertiesModel) LatticeGirderModel.LatticeGriderAgainstShear).sG = sG;
                Iteration_cotTheata(cotTheta);
                Calculation_VRds_max();


                return;
            }

            // Number of trial girder counts. Trial f places f girders over bw at spacing bw / f,
            // so spacings shrink as f grows.
            int sSlp = MathPlus.RoundUp<int>(SlabModel.bw / m_minLatticeGirderDistance);

            for (int f = 1; f < sSlp; f++)
            {
                cotTheta = cotThetaBuffer;
                ((LatticeGirderPropertiesModel) LatticeGirderModel.LatticeGriderAgainstShear).sG = SlabModel.bw / f;
                Iteration_cotTheata(cotTheta);
                Calculation_VRds_max();

                // The first trial that covers VEd fixes the range. The spacing is then widened in
                // whole units until VRds/VEd falls to 1.0001, and then stepped back by one.
                if (VRds + 0.0001 >= LoadItemModel.VEd)
                {
                    // Starts from the integer part of the covering spacing, minus one, because the
                    // loop adds one before its first check.
                    sG = (int) LatticeGirderModel.LatticeGriderAgainstShear.sG - 1;

                    do
                    {
                        sG += 1;

                        cotTheta = cotThetaBuffer;
                        ((LatticeGirderPropertiesModel) LatticeGirderModel.LatticeGriderAgainstShear).sG = sG;
                        Iteration_cotTheata(cotTheta);

                        VRds = Calculation_VRds(); 
                    }
                    while (VRds / LoadItemModel.VEd > 1.0001);
                    sG -= 1;

                    // The spacing is then clamped to between the smallest distance and 840. If no
                    // trial covers VEd, the loop ends with the spacing and VRds of the last trial.
                    cotTheta = cotThetaBuffer;
                    // Füge den Gitterträger mit ausreicher Sicherheit ein.
                    sG = Math.Max(m_minLatticeGirderDistance, Math.Min(840, sG));
                    ((LatticeGirderPropertiesModel) LatticeGirderModel.LatticeGriderAgainstShear).sG = sG;
                    Iteration_cotTheata(cotTheta);

                    // A spacing beyond max_sG is cut down to it. Across the span this is also
                    // recorded as a footnote.
                    if (sG > max_sG)
                    {
                        if (IsShearReinforcement_necessary == true &&
                            LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across)
                        {
                            ((LatticeGirderPropertiesModel) LatticeGirderModel.LatticeGriderAgainstShear).sG = max_sG;
                            Iteration_cotTheata(cotTheta);
                            Footnotes.Add(ENoticesID.sG_Req_EQ_cotTheta_x_z);
                        }
                        else
                        {
                            ((LatticeGirderPropertiesModel) LatticeGirderModel.LatticeGriderAgainstShear).sG = max_sG;
                            Iteration_cotTheata(cotTheta);
                        }
                    }
                    
                    Calculation_VRds_max();

                    return;
                }
            }
        }


        /// <summary>
        /// Refreshes only VRds and the utilisation from the existing per-bar lists. Callers must
        /// rebuild those lists first for the current cotTheta.
        /// </summary>
        protected virtual void Calculation_VRds_max()
        {
            VRds = Calculation_VRds();
            VRds_Div_VRdsMaxDiv3 = Calculation_VRds_Div_VRdsMaxDiv3();
        }


        /// <summary>
        /// Verbundnachweis in der Fuge.
        /// </summary>
        protected virtual void Calculation_BoundProof(bool isRepeatedCalculation = false)
        {
            // Cast-in-situ slabs have no joint, so no joint values or bond length are computed and
            // the bond length keeps its previous value.
            if (SlabModel.Type == ESlabType.CastInSituSlab)
            {
                IsBoundReinforcement_necessary = false;
                return;
            }

            // Uses the z set by shear design, including the reduced lever arm when shear
            // reinforcement is needed.
            VEdi = LoadItemModel.VEd / (z * SlabModel.bw);

            c = ValueFactoty.c(SlabModel.SurfaceRoughness);

            // Under fatigue the surface term c·fctd is removed; the girder-side limit is halved
            // further down.
            if (SlabModel.IsFatigue == true)
            {
                c = 0.0;
            }

            mue = ValueFactoty.mue(SlabModel.SurfaceRoughness);
            nue = ValueFactoty.nue(SlabModel.SurfaceRoughness);

            VRdi = c * SlabModel.Concrete.fctd +
                   Calculation_VRdi(LatticeGirderModel.LatticeGriderServiceability) +
                   Calculation_VRdi(LatticeGirderModel.LatticeGriderAgainstShear);

            VRdi_max_LatticeGirder = ValueFactoty.VRdimax(SlabModel.Concrete.Name,
                LatticeGirderModel.LatticeGriderServiceability.LatticeGriderType);

            if (SlabModel.IsFatigue == true)
            {
                VRdi_max_LatticeGirder *= 0.5;
            }

            // The joint limit is the lower of the concrete value 0.5·ν·fcd and the girder-type
            // value.
            VRdi_max_Concrete = 0.5 * nue * SlabModel.Concrete.fcd;
            VRdi_max = Math.Min(VRdi_max_Concrete, VRdi_max_LatticeGirder);

            double zBuffer = z;
            // The serviceability girder only counts in the joint up to 750 along or 2·h across.
            double maxDistance = LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.along
                ? 750.0
                : 2.0 * SlabModel.h;

            // The base value always uses z = 0.9·d, and the shear-design z is restored after it.
            z = 0.9 * SlabModel.d;

            if (LatticeGirderModel.LatticeGriderServiceability.sG > maxDistance ||
                LatticeGirderModel.IsBaseLatticeGirder == false)
            {
                VRdBase_BoundProof = Math.Min(c * SlabModel.Concrete.fctd, VRdi_max) * z * SlabModel.bw;
            }
            else
            {
                VRdBase_BoundProof = Math.Min(
                    c * SlabModel.Concrete.fctd + Calculation_VRdi(LatticeGirderModel.LatticeGriderServiceability),
                    VRdi_max) * z * SlabModel.bw;
            }

            z = zBuffer;

            // Called again so the stored serviceability joint values match this girder; the
            // earlier call stored the extra girder's values.
            Calculation_VRdi(LatticeGirderModel.LatticeGriderServiceability);

            double tolerance = 0.0001;
            double vRdiStarServiceability = LatticeGriderServiceability_VRdiValues.vRdiStar;

            // On a first run, a serviceability girder spaced too far apart is removed from both
            // VRdi and its stored values.
            if (isRepeatedCalculation == false && LatticeGirderModel.LatticeGriderServiceability.sG > maxDistance)
            {
                vRdiStarServiceability = 0.0;
                VRdi = c * SlabModel.Concrete.fctd + Calculation_VRdi(LatticeGirderModel.LatticeGriderAgainstShear);
                LatticeGriderServiceability_VRdiValues.vRdiStar = 0.0;
                LatticeGriderServiceability_VRdiValues.vRdi = c * SlabModel.Concrete.fctd;
            }

            // Bond reinforcement is needed only if the concrete surface and the serviceability
            // girder together, capped at VRdi_max, fall short of VEdi. The extra girder is not
            // counted here.
            IsBoundReinforcement_necessary =
                VEdi - Math.Min(c * SlabModel.Concrete.fctd + vRdiStarServiceability, VRdi_max) > tolerance;

            // Recomputes VRdi with both girders at their current spacings and caps it at VRdi_max,
            // for use in the spacing search.
            Action updateVRdi = () =>
            {
                VRdi = c * SlabModel.Concrete.fctd +
                       Calculation_VRdi(LatticeGirderModel.LatticeGriderServiceability) +
                       Calculation_VRdi(LatticeGirderModel.LatticeGriderAgainstShear);
                VRdi = Math.Min(VRdi, VRdi_max);
            };

            // Only on a first run and with a spacing not given by the user does the bond proof
            // choose the extra girder's spacing.
            if (isRepeatedCalculation == false && VEdi - VRdi > tolerance && IsLatticeGirderDistancePredetermined == false)
            {
                // The first try is the widest allowed spacing, min(840, max_sG), keeping a smaller
                // existing spacing.
                if (LatticeGirderModel.LatticeGriderAgainstShear.sG > 0.0)
                {
                    ((LatticeGirderPropertiesModel) LatticeGirderModel.LatticeGriderAgainstShear).sG =
                        Math.Min(LatticeGirderModel.LatticeGriderAgainstShear.sG, Math.Min(840.0, max_sG));
                }
                else
                {
                    ((LatticeGirderPropertiesModel) LatticeGirderModel.LatticeGriderAgainstShear).sG =
                        Math.Min(840.0, max_sG);
                }

                updateVRdi();

                if (VEdi - VRdi > tolerance)
                {
                    // Truncated count of trials f = 1 … girderCount − 1 with spacing bw / f.
                    int girderCount = (int) (SlabModel.bw / m_minLatticeGirderDistance);

                    for (int f = 1; f < girderCount; f++)
                    {
                        ((LatticeGirderPropertiesModel) LatticeGirderModel.LatticeGriderAgainstShear).sG = SlabModel.bw / f;
                        updateVRdi();

                        // For the first trial that satisfies the joint, the spacing is widened in
                        // whole units until it fails, stepped back by one, and clamped to 840 and
                        // max_sG.
                        if (VEdi - VRdi <= tolerance)
                        {
                            double sG = (int) LatticeGirderModel.LatticeGriderAgainstShear.sG - 1;

                            do
                            {
                                sG += 1;
                                ((LatticeGirderPropertiesModel) LatticeGirderModel.LatticeGriderAgainstShear).sG = sG;
                                updateVRdi();
                            }
                            while (VEdi - VRdi <= tolerance);

                            sG -= 1;

                            ((LatticeGirderPropertiesModel) LatticeGirderModel.LatticeGriderAgainstShear).sG =
                                Math.Min(840.0, Math.Min(sG, max_sG));
                            updateVRdi();
                            break;
                        }
                    }
                }
            }

            // Anteil des Gitterträgers der Gebrauchstauglichkeit, sofern dessen Abstand nicht zu groß ist.
            Func<double> limitedVRdiServiceability = () =>
            {
                double value = Math.Min(Calculation_VRdi(LatticeGirderModel.LatticeGriderServiceability), VRdi_max);

                switch (LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection)
                {
                    case ELatticeGirderDirection.along:
                        if (LatticeGirderModel.LatticeGriderServiceability.sG > Math.Min(5.0 * SlabModel.h, 750.0))
                        {
                            value = 0.0;
                        }
                        break;
                    case ELatticeGirderDirection.across:
                        if (LatticeGirderModel.LatticeGriderServiceability.sG > 2.0 * SlabModel.h)
                        {
                            value = 0.0;
                        }
                        break;
                }

                return value;
            };

            if (IsBoundReinforcement_necessary == true)
            {
                // Takes the joint force at 0.9·d if it does not exceed VRdc, at the reduced lever
                // arm if even that exceeds VRdc, and otherwise VRdc itself. The length is (VEd −
                // force)/q.
                double vRdi = c * SlabModel.Concrete.fctd + limitedVRdiServiceability();
                double zReduced = SlabModel.d - SlabModel.c - Math.Min(30.0, SlabModel.c);

                if (vRdi * (0.9 * SlabModel.d * SlabModel.bw) <= VRdc)
                {
                    m_lx_req_BondProof = Math.Max(0.0,
                        (LoadItemModel.VEd - vRdi * (0.9 * SlabModel.d * SlabModel.bw)) / q);
                }
                else if (vRdi * (zReduced * SlabModel.bw) > VRdc)
                {
                    m_lx_req_BondProof = Math.Max(0.0,
                        (LoadItemModel.VEd - vRdi * (zReduced * SlabModel.bw)) / q);
                }
                else
                {
                    m_lx_req_BondProof = Math.Max(0.0, (LoadItemModel.VEd - VRdc) / q);
                }

                // Set only if the sized girders still leave VRdi below VEdi.
                if (VEdi - VRdi > tolerance)
                {
                    ErrorCode = EErrorCode.VEdi_GT_VRdi;
                }
            }
            else if (VEdi < c * SlabModel.Concrete.fctd)
            {
                m_lx_req_BondProof = 0.0;
            }
            else
            {
                // No bond reinforcement is needed, but VEdi reaches the plain value, so the length
                // runs to where concrete and serviceability girder suffice.
                double vRdi = c * SlabModel.Concrete.fctd + limitedVRdiServiceability();

                m_lx_req_BondProof = Math.Max(0.0,
                    (LoadItemModel.VEd - vRdi * (0.9 * SlabModel.d * SlabModel.bw)) / q);
            }

            // With q zero, the divisions above give no finite length and this rounding is skipped.
            // Otherwise lx/10 goes through MathPlus.RoundUp and back, so the result is a multiple
            // of 10.
            if (q != 0.0)
            {
                m_lx_req_BondProof = MathPlus.RoundUp<int>(m_lx_req_BondProof / 10.0, 0) * 10;
            }
        }


        /// <summary>
        /// Verbundwiderstand der Diagonalen eines Gitterträgers.
        /// </summary>
        protected double Calculation_VRdi(ILatticeGirderPropertiesModel latticeGirderProperties)
        {
            // A missing girder or a −1 spacing contributes 0 and stores no joint values.
            if (latticeGirderProperties == null || latticeGirderProperties.sG < 0.0)
            {
                return 0.0;
            }

            // Overwrites the shared mue and nue as a side effect.
            mue = ValueFactoty.mue(SlabModel.SurfaceRoughness);
            nue = ValueFactoty.nue(SlabModel.SurfaceRoughness);

            // Stores the angles and contributions under whichever model property the passed object
            // is, compared by reference, so the caller needs no extra parameter.
            Action<double, double, double> storeVRdiValues = (alpha1, alpha2, vRdiStar) =>
            {
                if (LatticeGirderModel == null)
                {
                    return;
                }

                if (ReferenceEquals(latticeGirderProperties, LatticeGirderModel.LatticeGriderServiceability))
                {
                    LatticeGriderServiceability_VRdiValues = new VRdiValues(alpha1, alpha2, latticeGirderProperties.Roh,
                        latticeGirderProperties.fyd, mue, vRdiStar, c * SlabModel.Concrete.fctd + vRdiStar);
                }
                else if (ReferenceEquals(latticeGirderProperties, LatticeGirderModel.LatticeGriderAgainstShear))
                {
                    LatticeGriderAgainstShear_VRdiValues = new VRdiValues(alpha1, alpha2, latticeGirderProperties.Roh,
                        latticeGirderProperties.fyd, mue, vRdiStar, c * SlabModel.Concrete.fctd + vRdiStar);
                }
            };

            // Contribution of one diagonal layer: Roh·fyd·(1.2·μ·sin α + cos α). For example, α =
            // 90° gives Roh·fyd·1.2·μ.
            Func<double, double> vRdiPart = alpha =>
                latticeGirderProperties.Roh * latticeGirderProperties.fyd *
                (1.2 * mue * Math.Sin(alpha) + Math.Cos(alpha));

            switch (latticeGirderProperties.LatticeGriderType)
            {
                case ELatticeGirderType.E:
                case ELatticeGirderType.D:
                case ELatticeGirderType.EV:
                case ELatticeGirderType.FIL:
                {
                    // Single-diagonal types use the table angle along the span and 90° across it.
                    double alpha = 0.0;

                    switch (latticeGirderProperties.LatticeGirderDirection)
                    {
                        case ELatticeGirderDirection.along:
                            alpha = ValueFactoty.Alpha(latticeGirderProperties.h, latticeGirderProperties.LatticeGriderType);
                            break;
                        case ELatticeGirderDirection.across:
                            alpha = Math.PI / 2.0;
                            break;
                    }

                    double vRdiStar = vRdiPart(alpha);

                    // Under fatigue the contribution is zero, and the zero is also what gets
                    // stored.
                    if (SlabModel.IsFatigue == true)
                    {
                        vRdiStar = 0.0;
                    }

                    storeVRdiValues(alpha, 0.0, vRdiStar);
                    return vRdiStar;
                }
                // EQ along the span adds a vertical layer to the inclined one. Across the span,
                // only a vertical layer is counted.
                case ELatticeGirderType.EQ:
                    switch (latticeGirderProperties.LatticeGirderDirection)
                    {
                        case ELatticeGirderDirection.along:
                        {
                            double alpha1 = ValueFactoty.Alpha(latticeGirderProperties.h, latticeGirderProperties.LatticeGriderType);
                            double alpha2 = Math.PI / 2.0;
                            double vRdiStar = vRdiPart(alpha1);
                            vRdiStar += vRdiPart(alpha2);
                            storeVRdiValues(alpha1, alpha2, vRdiStar);
                            return vRdiStar;
                        }
                        case ELatticeGirderDirection.across:
                        {
                            double alpha = Math.PI / 2.0;
                            double vRdiStar = vRdiPart(alpha);
                            storeVRdiValues(alpha, 0.0, vRdiStar);
                            return vRdiStar;
                        }
                        default:
                            throw new NotImplementedException();
                    }
                // FDBII along the span sums two inclined layers with angles from Alpha1 and
                // Alpha2.
                case ELatticeGirderType.FDBII:
                    switch (latticeGirderProperties.LatticeGirderDirection)
                    {
                        case ELatticeGirderDirection.along:
                        {
                            double alpha1 = ValueFactoty.Alpha1(latticeGirderProperties.h);
                            double vRdiStar = vRdiPart(alpha1);
                            double alpha2 = ValueFactoty.Alpha2(latticeGirderProperties.h);
                            vRdiStar += vRdiPart(alpha2);
                            storeVRdiValues(alpha1, alpha2, vRdiStar);
                            return vRdiStar;
                        }
                        case ELatticeGirderDirection.across:
                        {
                            double alpha = Math.PI / 2.0;
                            double vRdiStar = vRdiPart(alpha);
                            storeVRdiValues(alpha, 0.0, vRdiStar);
                            return vRdiStar;
                        }
                        default:
                            throw new NotImplementedException();
                    }
                default:
                    throw new NotImplementedException();
            }
        }



        /// <summary>
        /// Berechnung von<br></br>
        /// - Footnotes<br></br>
        /// - Notices, also dem Hinweisschild für den KBs.
        /// </summary>
        private void FootnotesNoticesErrorCode_PART1()
        {
            #region Footnotes

            // A slab thinner than 160 that needs shear reinforcement is an error, but the run goes
            // on. Calculation_Finale may replace the code.
            if (SlabModel.h < 160d)
            {
                Footnotes.Add(ENoticesID.VEd_GT_VRdc_AND_h_LT_160);
                Notices.Add(ENoticesID.VEd_GT_VRdc_AND_h_LT_160);
                ErrorCode = EErrorCode.VEd_GT_VRdc_AND_h_LT_160;
            }

            // One of the two shear-force footnotes, by direction. Calculation_Finale may remove it
            // again once the spacing is shown sufficient.
            switch (LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection)
            {
                case ELatticeGirderDirection.along:
                    Footnotes.Add(ENoticesID.Shearforce_Along_AND_VEd_GT_VRdc);
                    Notices.Add(ENoticesID.Shearforce_Along_AND_VEd_GT_VRdc);
                    break;
                case ELatticeGirderDirection.across:
                    Footnotes.Add(ENoticesID.Shearforce_Across_AND_VEd_GT_VRdc);
                    Notices.Add(ENoticesID.Shearforce_Across_AND_VEd_GT_VRdc);
                    break;
            }



            // An extra girder with a diagonal angle under 45° is reported as an error.
            if ((LatticeGirderModel.LatticeGriderAgainstShear != null) &&
                (LatticeGirderModel.LatticeGriderAgainstShear.AlphaGeo1_RAD < Math.PI / 4d))
            {
                Footnotes.Add(ENoticesID.VEd_GT_VRdc_AND_Alpha_LT_45);
                Notices.Add(ENoticesID.VEd_GT_VRdc_AND_Alpha_LT_45);
                ErrorCode = EErrorCode.VEd_GT_VRdc_AND_Alpha_LT_45;
            }

            #endregion
        }


        /// <summary>
        /// Berechnung der Summe beider Gitterträgergeometrien, zur Suche nach VEd/VRds &lt; 1.0.
        /// </summary>
        /// <returns>sumVRdsDivVRdmaxBuffer</returns> 
        private double SumVRdsDivVRdmax()
        {
            // Rebuilds both per-bar lists at the current cotTheta, z and spacings, then returns
            // the utilisation. Every search that changes cotTheta depends on this call.
            LatticeGriderServiceability_VRdsValues = Calculation_VRds(LatticeGirderModel.LatticeGriderServiceability);
            LatticeGriderAgainstShear_VRdsValues = Calculation_VRds(LatticeGirderModel.LatticeGriderAgainstShear);

            return Calculation_VRds_Div_VRdsMaxDiv3();
        }


        private void Iteration_cotTheata(double cotThetaStartValue)
        {
            // Starting from a given cotTheta, looks for an angle at which the utilisation does not
            // exceed 1. If none exists at cotTheta = 1, bar VRds values are scaled down instead.
            IsCotThetaIterative = false;
            cotTheta = cotThetaStartValue;


            // The start value is kept when the utilisation is already within 1.
            if (SumVRdsDivVRdmax() <= 1.0000001)
            {
                return;
            }

            // Across the span, a closed-form angle may settle cotTheta. In that case the method
            // stops here.
            if (LoadItemModel.VEd > 0.0001 && LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across &&
                Calculation_cotTheta_LatticeGirderDirectionAcross(LoadItemModel.VEd) == true)
            {
                return;
            }

            // Under fatigue the start value is kept even when over-utilised.
            if (SlabModel.IsFatigue == true)
            {
                return;
            }

            cotTheta = 1.0;

            IsCotThetaIterative = true;

            if (SumVRdsDivVRdmax() > 1.0000001)
            {
                // VRds reduzieren durch i = ((1-<Summe der übrigen VRds_i/(VRds_max_i/3)>)*VRds_max_i)/(3*VRds_i)

                var datumS = LatticeGriderServiceability_VRdsValues.Concat(LatticeGriderAgainstShear_VRdsValues).ToList();

                // From the last bar backwards, each bar is scaled so that the total becomes 1. A
                // bar whose factor would be negative is dropped, and the first positive factor
                // ends the loop.
                for (int i = datumS.Count - 1; i >= 0; --i)
                {
                    // Utilisation of all the other bars. The reference comparison excludes only
                    // the bar being scaled.
                    double VRds_I = datumS.Where(n => n != datumS[i]).Sum(n => n.VRds / (n.VRds_max / 3.0));

                    // Factor = (1 − others)·VRds_max / (3·VRds). For example, others 0.8, VRds_max
                    // 90 and VRds 40 give 0.15, so VRds becomes 6 and 6/30 = 0.2 completes the
                    // total of 1.
                    double value =  (1.0 - VRds_I) * datumS[i].VRds_max / (3.0 * datumS[i].VRds);

                    if (double.IsNaN(value) == false)
                    {
                        if (value < 0)
                        {
                            datumS[i].IntoAccount = 0;
                            datumS[i].VRds = 0;
                        }
                        else
                        {
                            datumS[i].IntoAccount = value;
                            datumS[i].VRds *= value;

                            return;
                        }
                    }
                }

                return;
            }



            // Bisection between 1 and the start value for the largest cotTheta with utilisation ≤
            // 1. The lists still hold the values of the last evaluated angle, which differs from
            // the final one by under half the last interval.
            cotTheta = cotThetaStartValue;
            double lowerLimit = 1.0;
            double upperLimit = cotTheta;

            while (Math.Abs(upperLimit - lowerLimit) > 0.001)
            {
                if (SumVRdsDivVRdmax() > 1.0)
                {
                    upperLimit = cotTheta;
                    cotTheta = cotTheta - ((cotTheta - lowerLimit) / 2.0);
                }
                else
                {
                    lowerLimit = cotTheta;
                    cotTheta = ((upperLimit - cotTheta) / 2.0) + cotTheta;
                }
            }
        }



        /// <summary>
        /// Bisection over 1 … 3 for the cotTheta where VRds equals VEd, since VRds grows with
        /// cotTheta. The result is limited by the largest angle that keeps the utilisation within
        /// 1.001, and cotTheta is restored afterwards.
        /// </summary>
        private double GetCotTheta_VRdsy_EQ_VEd()
        {
            var cotThetaBuffer = cotTheta;

            cotTheta = 3.0;

            double lowerLimit = 1.0;
            double upperLimit = cotTheta;

            while (Math.Abs(upperLimit - lowerLimit) > 0.00000001)
            {
                SumVRdsDivVRdmax();

                if (Calculation_VRds() > LoadItemModel.VEd)
                {
                    upperLimit = cotTheta;
                    cotTheta = cotTheta - ((cotTheta - lowerLimit) / 2.0);
                }
                else
                {
                    lowerLimit = cotTheta;
                    cotTheta = ((upperLimit - cotTheta) / 2.0) + cotTheta;
                }
            }

            var cotThetaVRdsEqVEd = cotTheta;

            // Overwrites VRds and VRds_Div_VRdsMaxDiv3 as a side effect.
            var cotThetaVRdsmax = GetCotTheta_VRdsmax_Successful();

            var result = Math.Min(cotThetaVRdsEqVEd, cotThetaVRdsmax);

            cotTheta = cotThetaBuffer;
            return result;
        }

        /// <summary>
        /// Largest cotTheta whose scaled utilisation stays within 1.001, found by bisection from 2
        /// within 1 … 3. It returns 1 if even cotTheta = 1 fails. Only cotTheta is restored, not
        /// VRds or the utilisation.
        /// </summary>
        private double GetCotTheta_VRdsmax_Successful()
        {
            var cotThetaBuffer = cotTheta;

            cotTheta = 1.0;
            SumVRdsDivVRdmax();
            Calculation_VRds_max();
            if (psi_VRds_Div_VRdsMaxDiv3 * VRds_Div_VRdsMaxDiv3 > 1.001)
            {
                return 1.0;
            }

            cotTheta = 2.0;

            double lowerLimit = 1.0;
            double upperLimit = 3.0;

            cotTheta = (lowerLimit + upperLimit) / 2.0;

            while (Math.Abs(upperLimit - lowerLimit) > 0.0001)
            {
                SumVRdsDivVRdmax();
                Calculation_VRds_max();

                if (psi_VRds_Div_VRdsMaxDiv3 * VRds_Div_VRdsMaxDiv3 > 1.001)
                {
                    upperLimit = cotTheta;
                    cotTheta = cotTheta - ((cotTheta - lowerLimit) / 2.0);
                }
                else
                {
                    lowerLimit = cotTheta;
                    cotTheta = ((upperLimit - cotTheta) / 2.0) + cotTheta;
                }
            }

            var cotThetaValue = cotTheta;

            cotTheta = cotThetaBuffer;
            return cotThetaValue;
        }



        /// <summary>
        /// Schubtragfähigkeit der Diagonalen eines Gitterträgers je Diagonalenlage.
        /// </summary>
        protected List<VRdsValues> Calculation_VRds(ILatticeGirderPropertiesModel latticeGirderProperties)
        {
            var vRdsValues = new List<VRdsValues>();

            // A missing girder or a spacing ≤ 0 (such as the −1 reset) gives an empty list, so
            // that girder adds nothing to any sum.
            if (latticeGirderProperties == null || latticeGirderProperties.sG <= 0.0)
            {
                return vRdsValues;
            }

            double fyd = latticeGirderProperties.fyd;

            // Steel area of one diagonal layer over the width: (π/2)·ds² / sG / 200 · bw / 1000.
            // For example, ds 5, sG 500 and bw 1000 give about 0.000393.
            double aswPerDiagonal = Math.PI / 2.0 * Math.Pow(latticeGirderProperties.ds_DIA, 2) /
                                    latticeGirderProperties.sG / 200.0 * SlabModel.bw / 1000.0;

            // Inclined diagonal: asw·z·fyd·(cotθ + cot α)·sin α, scaled by 1000.
            Func<double, double, double> vRdsInclined = (asw, alpha) =>
                asw * z * fyd * (cotTheta + 1.0 / Math.Tan(alpha)) * Math.Sin(alpha) * 1000.0;

            // Strut limit for an inclined diagonal: bw·z·0.75·fcd·(cotθ + cot α)/(1 + cot²θ).
            Func<double, double> vRdsMaxInclined = alpha =>
                SlabModel.bw * z * 0.75 * SlabModel.Concrete.fcd * (cotTheta + 1.0 / Math.Tan(alpha)) /
                (1.0 + Math.Pow(cotTheta, 2));

            Func<double, double> vRdsVertical = asw => asw * z * fyd * cotTheta * 1000.0;

            // Strut limit for a vertical layer: bw·z·0.75·fcd / (cotθ + 1/cotθ).
            Func<double> vRdsMaxVertical = () =>
                SlabModel.bw * z * 0.75 * SlabModel.Concrete.fcd / (cotTheta + 1.0 / cotTheta);

            // Diagonals under 44.999° or under fatigue count as zero. Only the single-diagonal
            // types apply this test.
            Func<double, bool> isIneffective = alpha =>
                SlabModel.IsFatigue == true || alpha * 180.0 / Math.PI < 44.999;

            Func<VRdsValues> addValues = () =>
            {
                var values = new VRdsValues();
                vRdsValues.Add(values);
                return values;
            };

            // Keeps the uncapped value, caps VRds at VRds_max (not VRds_max/3), and records the
            // area per length and per girder.
            Action<VRdsValues, double> complete = (values, asw) =>
            {
                values.VRdsWithoutVRds_max = values.VRds;
                values.VRds = Math.Min(values.VRds, values.VRds_max);
                values.Asw_Div_s = asw;
                values.Asw = asw * latticeGirderProperties.sG;
                values.fyd = fyd;
            };

            Action<VRdsValues, VRdsValues> weight = (bar1, bar2) =>
            {
                // Each bar's share of the pair's VRds. If both are zero the shares are NaN.
                double factor = bar1.VRds / (bar1.VRds + bar2.VRds);
                bar1.WeightedFactor = factor;
                bar2.WeightedFactor = 1.0 - factor;
            };

            switch (latticeGirderProperties.LatticeGriderType)
            {
                case ELatticeGirderType.E:
                case ELatticeGirderType.D:
                case ELatticeGirderType.EV:
                case ELatticeGirderType.FIL:
                    switch (latticeGirderProperties.LatticeGirderDirection)
                    {
                        case ELatticeGirderDirection.along:
                        {
                            var values = addValues();
                            double alpha = ValueFactoty.Alpha(latticeGirderProperties.h, latticeGirderProperties.LatticeGriderType);

                            values.AlphaRAD = alpha;
                            values.VRds = vRdsInclined(aswPerDiagonal, alpha);
                            values.VRds_max = vRdsMaxInclined(alpha);

                            if (isIneffective(alpha) == true)
                            {
                                values.VRds = 0.0;
                                values.VRds_max = 0.0;
                            }

                            complete(values, aswPerDiagonal);
                            break;
                        }
                        case ELatticeGirderDirection.across:
                        {
                            var values = addValues();
                            double alpha = ValueFactoty.Alpha(latticeGirderProperties.h, latticeGirderProperties.LatticeGriderType);
                            // Across the span, both diagonals of a layer are projected onto the
                            // vertical by sin α and then treated as a vertical layer.
                            double asw = Math.PI * Math.Pow(latticeGirderProperties.ds_DIA, 2) /
                                         latticeGirderProperties.sG / 200.0 * SlabModel.bw / 1000.0 * Math.Sin(alpha);

                            values.AlphaRAD = alpha;
                            values.UsedAlphaRAD = Math.PI / 2.0;
                            values.VRds = vRdsVertical(asw);
                            values.VRds_max = vRdsMaxVertical();

                            if (isIneffective(alpha) == true)
                            {
                                values.VRds = 0.0;
                                values.VRds_max = 0.0;
                            }

                            complete(values, asw);
                            break;
                        }
                        default:
                            throw new NotImplementedException();
                    }
                    break;
                case ELatticeGirderType.EQ:
                    switch (latticeGirderProperties.LatticeGirderDirection)
                    {
                        case ELatticeGirderDirection.along:
                        {
                            double alpha = ValueFactoty.Alpha(latticeGirderProperties.h, latticeGirderProperties.LatticeGriderType);

                            // EQ along the span: bar 1 is the inclined diagonal, bar 2 a vertical
                            // layer with the same area.
                            var bar1 = addValues();
                            bar1.AlphaRAD = alpha;
                            bar1.VRds = vRdsInclined(aswPerDiagonal, alpha);
                            bar1.VRds_max = vRdsMaxInclined(alpha);
                            complete(bar1, aswPerDiagonal);

                            var bar2 = addValues();
                            bar2.BarNumber = 2;
                            bar2.AlphaRAD = Math.PI / 2.0;
                            bar2.VRds = vRdsVertical(aswPerDiagonal);
                            bar2.VRds_max = vRdsMaxVertical();
                            complete(bar2, aswPerDiagonal);

                            weight(bar1, bar2);
                            break;
                        }
                        case ELatticeGirderDirection.across:
                        {
                            double alpha = ValueFactoty.Alpha(latticeGirderProperties.h, latticeGirderProperties.LatticeGriderType);
                            // EQ across the span: bar 1 is projected by sin α, while bar 2 keeps
                            // its full area as a vertical layer.
                            double asw = aswPerDiagonal * Math.Sin(alpha);

                            var bar1 = addValues();
                            bar1.AlphaRAD = alpha;
                            bar1.UsedAlphaRAD = Math.PI / 2.0;
                            bar1.VRds = vRdsVertical(asw);
                            bar1.VRds_max = vRdsMaxVertical();
                            complete(bar1, asw);

                            var bar2 = addValues();
                            bar2.BarNumber = 2;
                            bar2.AlphaRAD = Math.PI / 2.0;
                            bar2.UsedAlphaRAD = Math.PI / 2.0;
                            bar2.VRds = vRdsVertical(aswPerDiagonal);
                            bar2.VRds_max = vRdsMaxVertical();
                            complete(bar2, aswPerDiagonal);

                            weight(bar1, bar2);
                            break;
                        }
                        default:
                            throw new NotImplementedException();
                    }
                    break;
                case ELatticeGirderType.FDBII:
                    switch (latticeGirderProperties.LatticeGirderDirection)
                    {
                        case ELatticeGirderDirection.along:
                        {
                            double alpha1 = ValueFactoty.Alpha1(latticeGirderProperties.h);

                            var bar1 = addValues();
                            bar1.AlphaRAD = alpha1;
                            bar1.VRds = vRdsInclined(aswPerDiagonal, alpha1);
                            bar1.VRds_max = vRdsMaxInclined(alpha1);
                            complete(bar1, aswPerDiagonal);

                            double alpha2 = ValueFactoty.Alpha2(latticeGirderProperties.h);

                            var bar2 = addValues();
                            bar2.AlphaRAD = alpha2;
                            bar2.BarNumber = 2;
                            bar2.VRds = vRdsInclined(aswPerDiagonal, alpha2);
                            bar2.VRds_max = vRdsMaxInclined(alpha2);
                            complete(bar2, aswPerDiagonal);

                            weight(bar1, bar2);
                            break;
                        }
                        case ELatticeGirderDirection.across:
                        {
                            // FDBII across the span projects both layers by their own angle. Bar 1
                            // keeps alpha1 as its used angle, bar 2 uses 90°.
                            double alpha1 = ValueFactoty.Alpha1(latticeGirderProperties.h);
                            double asw1 = aswPerDiagonal * Math.Sin(alpha1);

                            var bar1 = addValues();
                            bar1.AlphaRAD = alpha1;
                            bar1.UsedAlphaRAD = alpha1;
                            bar1.VRds = vRdsVertical(asw1);
                            bar1.VRds_max = vRdsMaxVertical();
                            complete(bar1, asw1);

                            double alpha2 = ValueFactoty.Alpha2(latticeGirderProperties.h);
                            double asw2 = aswPerDiagonal * Math.Sin(alpha2);

                            var bar2 = addValues();
                            bar2.BarNumber = 2;
                            bar2.AlphaRAD = alpha2;
                            bar2.UsedAlphaRAD = Math.PI / 2.0;
                            bar2.VRds = vRdsVertical(asw2);
                            bar2.VRds_max = vRdsMaxVertical();
                            complete(bar2, asw2);

                            weight(bar1, bar2);
                            break;
                        }
                        default:
                            throw new NotImplementedException();
                    }
                    break;
                default:
                    throw new NotImplementedException();
            }

            return vRdsValues;
        }


        /// <summary>
        /// Schubtragfähigkeit des Gitterträgers der Gebrauchstauglichkeit.
        /// </summary>
        protected double Calculation_VRds_MT()
        {
            // Below 0.999 the second layer is added only by the factor PSI_MT2_L, and that factor
            // is stamped on the bar-2 entries. The stamp lasts only until the lists are rebuilt.
            if (PSI_MT2_L < 0.999)
            {
                double bar1 = LatticeGriderServiceability_VRdsValues.Where(n => n.BarNumber == 1).Sum(n => n.VRds);
                double bar2 = LatticeGriderServiceability_VRdsValues.Where(n => n.BarNumber == 2).Sum(n => n.VRds);
                double value = bar1 + PSI_MT2_L * bar2;

                LatticeGriderServiceability_VRdsValues.Where(n => n.BarNumber == 2).ToList()
                    .ForEach(n => n.PSI_Bar2 = PSI_MT2_L);

                return value;
            }

            return LatticeGriderServiceability_VRdsValues.Sum(n => n.VRds);
        }

        /// <summary>
        /// Schubtragfähigkeit der zusätzlichen Schubdeckungsgitterträger.
        /// </summary>
        protected double Calculation_VRds_ZT()
        {
            // Same rule as for the serviceability girder, applied to the extra girder with
            // PSI_ZT2_L.
            if (PSI_ZT2_L < 0.999)
            {
                double bar1 = LatticeGriderAgainstShear_VRdsValues.Where(n => n.BarNumber == 1).Sum(n => n.VRds);
                double bar2 = LatticeGriderAgainstShear_VRdsValues.Where(n => n.BarNumber == 2).Sum(n => n.VRds);
                double value = bar1 + PSI_ZT2_L * bar2;

                LatticeGriderAgainstShear_VRdsValues.Where(n => n.BarNumber == 2).ToList()
                    .ForEach(n => n.PSI_Bar2 = PSI_ZT2_L);

                return value;
            }

            return LatticeGriderAgainstShear_VRdsValues.Sum(n => n.VRds);
        }




        #region Berechnung für cotTheta

        private double Calculation_MiddleDistance_sG()
        {

            // The serviceability girder's spacing counts only if positive and its angle is at
            // least about 45°.
            var alpha = ValueFactoty.Alpha(LatticeGirderModel.LatticeGriderServiceability.h, LatticeGirderModel.LatticeGriderServiceability.LatticeGriderType) * 180 / Math.PI;

            var sG_AT_m = LatticeGirderModel.LatticeGriderServiceability != null &&
                       LatticeGirderModel.LatticeGriderServiceability.sG > 0.0 && alpha > (45 - 0.001) ?
                LatticeGirderModel.LatticeGriderServiceability.sG : 0.0;

            var sG_AT_s = LatticeGirderModel.LatticeGriderAgainstShear != null &&
                          LatticeGirderModel.LatticeGriderAgainstShear.sG > 0.0 ?
                LatticeGirderModel.LatticeGriderAgainstShear.sG : 0.0;

            // Combined spacing of both girders: 1000 / (1000/sm + 1000/ss). For example, 600 and
            // 300 give 200. With neither girder it returns double.MaxValue.
            var sG_AT_Fraktion = (sG_AT_m > 0 ? 1000.0 / sG_AT_m : 0.0) + (sG_AT_s > 0 ? 1000.0 / (sG_AT_s) : 0.0);

            if(sG_AT_Fraktion > 0.0)
            {
                return 1000.0 / sG_AT_Fraktion;
            }

            return Double.MaxValue;
        }

        private double Calculation_DistanceAgainstShear_sG(double sG_middle)
        {

            // Inverse of the combined spacing: the extra-girder spacing that together with the
            // serviceability girder gives sG_middle. For example, 200 and 600 give 300. Equal
            // spacings return double.MaxValue.
            var alpha = ValueFactoty.Alpha(LatticeGirderModel.LatticeGriderServiceability.h, LatticeGirderModel.LatticeGriderServiceability.LatticeGriderType) * 180 / Math.PI;

            var middle_sG = LatticeGirderModel.LatticeGriderServiceability != null &&
                       LatticeGirderModel.LatticeGriderServiceability.sG > 0.0 && alpha > (45 - 0.001) ?
                LatticeGirderModel.LatticeGriderServiceability.sG : 0.0;


            if (Math.Abs(middle_sG - sG_middle) < 0.0001)
            {
                return Double.MaxValue;
            }

            var valueSubtrahend = middle_sG > 0 ? 1000.0 / middle_sG : 0.0;

            return 1000.0 / (1000.0 / sG_middle - valueSubtrahend);
        }


        private bool Calculation_cotTheta_LatticeGirderDirectionAcross(double VEd)
        {
            if(VEd > 0.0001 && LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across)
            {
                // r = bw·z·0.75·fcd / (3·VEd). Solving cotθ + 1/cotθ = r gives the angle where VEd
                // equals one third of the vertical strut limit.
                var relation = (((1.0 / (3.0 * VEd)) * (SlabModel.bw) * (z) * 0.75 * (SlabModel.Concrete.fcd)));

                // A real root needs r ≥ 2. The larger root is taken; for example, r = 2.5 gives
                // 1.25 + 0.75 = 2.
                if(Math.Pow(relation / 2.0, 2) - 1 >= 0)
                {
                    // Positive Lösung der quadratischen Gleichung.
                    var cotThetaValue = relation / 2.0 + System.Math.Sqrt(Math.Pow(relation / 2.0, 2) - 1);

                    if (cotThetaValue > 1.0)
                    {
                        cotTheta = Math.Min(3.0, cotThetaValue);

                        var cotThetaBUFFER_AGAINST = cotTheta;

                        var Gitterträgerabstand_m = LatticeGirderModel?.LatticeGriderServiceability.sG ??
                            double.PositiveInfinity;
                        var Gitterträgerabstand_s = LatticeGirderModel?.LatticeGriderAgainstShear?.sG ??
                            double.PositiveInfinity;


                        // The spacing must not exceed cotθ·z, so cotθ is limited by spacing/z: the
                        // serviceability spacing alone, the extra one alone, or their combination.
                        // For example, 600 and 300 with z 160 give 200/160 = 1.25.
                        if (LatticeGriderAgainstShear_VRdsValues == null ||
                            LatticeGriderAgainstShear_VRdsValues.Count() == 0)
                        {
                            cotThetaBUFFER_AGAINST = 1.0 / (1.0 / Gitterträgerabstand_m * z);
                        }
                        else
                        {
                            if ((LatticeGirderModel.LatticeGriderServiceability.LatticeGriderType == ELatticeGirderType.E ||
                                 LatticeGirderModel.LatticeGriderServiceability.LatticeGriderType == ELatticeGirderType.EV) &&
                                (LatticeGirderModel.LatticeGriderServiceability.h <= 90 || SlabModel.IsFatigue == true))
                            {
                                cotThetaBUFFER_AGAINST = 1.0 / (1.0 / Gitterträgerabstand_s * z);
                            }
                            else
                            {
                                cotThetaBUFFER_AGAINST = 1.0 / ((1.0 / Gitterträgerabstand_m + 1.0 / Gitterträgerabstand_s) * z);
                            }

                            // Under fatigue the spacing limit is dropped and the root itself is
                            // kept.
                            if(SlabModel.IsFatigue == true)
                            {
                                cotThetaBUFFER_AGAINST = cotTheta;
                            }
                        }

                        cotThetaBUFFER_AGAINST = Math.Max(1.0, cotThetaBUFFER_AGAINST);


                        cotTheta = Math.Min(cotTheta, cotThetaBUFFER_AGAINST);


                        // The angle is then raised to at least the one where VRds meets VEd, and
                        // capped at 3. The lists are refreshed for the chosen angle.
                        var cotThetaBUFFER_AGAINST_EQ_VEd = GetCotTheta_VRdsy_EQ_VEd();


                        cotTheta = Math.Min(
                            Math.Max(cotTheta, cotThetaBUFFER_AGAINST_EQ_VEd),
                            3.0);

                        SumVRdsDivVRdmax();

                        return true;
                    }
                    else
                    {
                        return false;
                    }

                }
            }

            return false;
        }
        #endregion




        /// <summary>
        /// Seeks an extra-girder spacing and cotTheta with VEd ≤ 0.5·VRdmax. The spacing is lowered
        /// one unit at a time and cotTheta stepped down for each. If the spacing falls below 100
        /// first, the saved state is restored.
        /// </summary>
        private void Calculation_cotTheta_VEd_LT_NullDotFiveVRdmax()
        {
            Func<double> method = () =>
            {
                LatticeGriderServiceability_VRdsValues = Calculation_VRds(LatticeGirderModel.LatticeGriderServiceability);
                LatticeGriderAgainstShear_VRdsValues = Calculation_VRds(LatticeGirderModel.LatticeGriderAgainstShear);

                return Calculation_VRds();
            };

            double cotThetaBuffer = cotTheta;

            var datumVRdsD_LSG = LatticeGriderServiceability_VRdsValues;
            var datumVRdsD_sG = LatticeGriderAgainstShear_VRdsValues;

            var datumVRdsD_VRds = VRds;
            var datumVRdsD_VRdsDivVRdsMaxDiv3 = VRds_Div_VRdsMaxDiv3;

            var datumVRdsD_psi_MT2_L = PSI_MT2_L;
            var datumVRdsD_psi_ZT2_L = PSI_ZT2_L;

            // The search starts one above the integer spacing, so the first decrement tests the
            // integer part.
            double sg = (int)LatticeGirderModel.LatticeGriderAgainstShear.sG + 1;
            var datumVRdsD_sG_against_shear = LatticeGirderModel.LatticeGriderAgainstShear.sG;


            if (LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.along)
            {
                var maxVRds = method();

                while (true)
                {
                    sg -= 1.0;
                    ((LatticeGirderPropertiesModel)LatticeGirderModel.LatticeGriderAgainstShear).sG = sg;

                    cotTheta = 3.0;

                    // Along the span: cotTheta falls from 2.995 in steps of 0.005 until VRds
                    // exceeds VEd while the 0.5 check holds, or until cotTheta reaches about 1.
                    do
                    {
                        cotTheta -= 0.005;

                        maxVRds = method();

                        Calculation_VRds_max();

                        if (maxVRds > LoadItemModel.VEd && IsVEdGreater05VRdmax() == false)
                        {
                            break;
                        }
                    } while (cotTheta >= 1.005);

                    // At the steepest angle, a surplus of VRds is trimmed through the PSI factors.
                    if (cotTheta < 1.01 && VRds > LoadItemModel.VEd)
                    {
                        Calculation_VRdsy_GT_VEd(LoadItemModel.VEd);
                    }

                    Calculation_VRds_max();

                    if (IsVEdGreater05VRdmax() == true && sg >= 100)
                    {
                        continue;
                    }

                    if ((maxVRds < LoadItemModel.VEd && sg >= 100) == false)
                    {
                        break;
                    }
                }

                // Failure restores the lists, spacing, PSI factors, VRds and utilisation saved at
                // entry.
                if (sg < 100)
                {
                    cotTheta = cotThetaBuffer;
                    LatticeGriderServiceability_VRdsValues = datumVRdsD_LSG;
                    LatticeGriderAgainstShear_VRdsValues = datumVRdsD_sG;
                    ((LatticeGirderPropertiesModel)LatticeGirderModel.LatticeGriderAgainstShear).sG = datumVRdsD_sG_against_shear;

                    PSI_MT2_L = datumVRdsD_psi_MT2_L;
                    PSI_ZT2_L = datumVRdsD_psi_ZT2_L;

                    VRds = datumVRdsD_VRds;
                    VRds_Div_VRdsMaxDiv3 = datumVRdsD_VRdsDivVRdsMaxDiv3;
                    return;
                }
            }
            else
            {
                do
                {
                    sg -= 1.0;
                    ((LatticeGirderPropertiesModel)LatticeGirderModel.LatticeGriderAgainstShear).sG = sg;

                    double VRds_max_ = 0.0;

                    double cotThetaStep = 0.003;

                    cotTheta = cotThetaBuffer;

                    // Across the span: each spacing starts again from the entry angle and steps
                    // down by 0.003. It stops once the 0.5 check holds, VRds has fallen to VEd, or
                    // the next step would pass 1.
                    for (; ; )
                    {
                        cotTheta -= cotThetaStep;
                        VRds_max_ = method();

                        Calculation_VRds_max();

                        if (IsVEdGreater05VRdmax() == false ||
                            LoadItemModel.VEd >= VRds_max_ - 0.01 || cotTheta - cotThetaStep <= 1.0)
                            break;
                    }

                    // Accepted only if the combined spacing also stays within min(200, cotθ·z).
                    if ((IsVEdGreater05VRdmax() == false &&
                         Calculation_MiddleDistance_sG() <= Math.Min(200.0, cotTheta * z)) ||
                        sg < 100)
                        break;
                } while (true);


                if (sg < 100.0 || Calculation_MiddleDistance_sG() > Math.Min(200.0, cotTheta * z))
                {
                    cotTheta = cotThetaBuffer;
                    LatticeGriderServiceability_VRdsValues = datumVRdsD_LSG;
                    LatticeGriderAgainstShear_VRdsValues = datumVRdsD_sG;
                    ((LatticeGirderPropertiesModel)LatticeGirderModel.LatticeGriderAgainstShear).sG = datumVRdsD_sG_against_shear;

                    VRds = datumVRdsD_VRds;
                    VRds_Div_VRdsMaxDiv3 = datumVRdsD_VRdsDivVRdsMaxDiv3;
                    return;
                }
            }

            // After success, the shear length and the bond proof are redone for the new spacing.
            Calculation_lx_req_Shearforce();

            Calculation_BoundProof(isRepeatedCalculation: true);
        }



        private void Calculation_cotTheta_VEd_EQ_VRds()
        {
            // An angle already at about 1 leaves nothing to lower.
            if (cotTheta < 1.01)
            {
                return;
            }

            Func<double> method = () =>
            {
                LatticeGriderServiceability_VRdsValues = Calculation_VRds(LatticeGirderModel.LatticeGriderServiceability);
                LatticeGriderAgainstShear_VRdsValues = Calculation_VRds(LatticeGirderModel.LatticeGriderAgainstShear);

                return Calculation_VRds();
            };

            var cotThetaBuffer = cotTheta;

            var datumVRdsD_LSG = LatticeGriderServiceability_VRdsValues;
            var datumVRdsD_sG = LatticeGriderAgainstShear_VRdsValues;

            var datumVRdsD_VRds = VRds;
            var datumVRdsD_VRdsDivVRdsMaxDiv3 = VRds_Div_VRdsMaxDiv3;

            if (LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.along)
            {
                // Along the span: if cotTheta = 1 already covers VEd, or gives no resistance, it
                // returns with cotTheta left at 1 and VRds refreshed there.
                cotTheta = 1.0;
                var datum = method();

                if (LoadItemModel.VEd < datum || datum < 0.0001)
                {
                    Calculation_VRds_max();

                    return;
                }

                cotTheta = cotThetaBuffer;

                double lowerLimit = 1.0;
                // If even the start value plus 0.1 falls short of VEd, it returns with that angle.
                // Otherwise a bisection finds the smallest cotTheta whose VRds covers VEd within
                // 0.01.
                double upperLimit = cotTheta + 0.1;

                cotTheta = upperLimit;

                double valueBuffer = method();
                double cotThetaDatum = cotTheta;


                if (LoadItemModel.VEd > valueBuffer)
                {
                    Calculation_VRds_max();

                    return;
                }

                cotTheta = cotThetaBuffer;


                while (Math.Abs(upperLimit - lowerLimit) > 0.001 || valueBuffer < LoadItemModel.VEd)
                {
                    valueBuffer = method();
                    cotThetaDatum = cotTheta;

                    if (LoadItemModel.VEd + 0.01 < valueBuffer)
                    {
                        upperLimit = cotTheta;
                        cotTheta = cotTheta - ((cotTheta - lowerLimit) / 2.0);
                    }
                    else
                    {
                        lowerLimit = cotTheta;
                        cotTheta = ((upperLimit - cotTheta) / 2.0) + cotTheta;
                    }
                }

                // The last evaluated angle is kept, so the lists match cotTheta.
                cotTheta = cotThetaDatum;
            }
            else
            {
                // Across the span, vertical VRds scales with cotθ. VEd/VRds·cotθ therefore lands
                // on VEd; for example, VRds 80 at 3 with VEd 60 gives 2.25.
                var min = Math.Min(3.0, Math.Max(1.0, LoadItemModel.VEd / datumVRdsD_VRds * cotThetaBuffer));
                // Floor from the combined spacing: cotθ ≥ spacing/z. For example, 200 and z 160
                // give 1.25.
                var min2 = Math.Min(3.0, Math.Max(1.0, Calculation_MiddleDistance_sG() / z));

                cotTheta = Math.Max(min, min2);

                double value = method();

                // If the chosen angle does not cover VEd, the saved state is restored.
                if (LoadItemModel.VEd > value || value < 0.0001)
                {
                    cotTheta = cotThetaBuffer;

                    LatticeGriderServiceability_VRdsValues = datumVRdsD_LSG;
                    LatticeGriderAgainstShear_VRdsValues = datumVRdsD_sG;

                    VRds = datumVRdsD_VRds;
                    VRds_Div_VRdsMaxDiv3 = datumVRdsD_VRdsDivVRdsMaxDiv3;

                    return;
                }
            }

            Calculation_VRds_max();

            Calculation_lx_req_Shearforce();

            Calculation_BoundProof(isRepeatedCalculation: true);
        }

        private bool IsVEdGreater05VRdmax()
        {
            // VEd/VRds scales the utilisation, which is based on full VRds, down to the actual
            // load. For example, VEd 40 with VRds 50 gives 0.8, and with utilisation 0.9 that is
            // 0.72 > 0.5. The stored utilisation must be current.
            psi_VRds_Div_VRdsMaxDiv3 = Math.Min(1, LoadItemModel.VEd / Calculation_VRds());

            return psi_VRds_Div_VRdsMaxDiv3 * VRds_Div_VRdsMaxDiv3 > 0.5;
        }



        /// <summary>
        /// PSI_MT2_L und PSI_ZT2_L werden in Calculation_PSI_MT2 und Calculation_PSI_ZT2 berechnet.
        /// </summary>
        protected void Calculation_VRdsy_GT_VEd(double VEd)
        {
            // Rebuilds the lists at the current cotTheta, then sets PSI_MT2_L before PSI_ZT2_L,
            // because the second uses the first.
            if (VRds <= VEd)
            {
                return;
            }

            LatticeGriderServiceability_VRdsValues = Calculation_VRds(LatticeGirderModel.LatticeGriderServiceability);
            LatticeGriderAgainstShear_VRdsValues = Calculation_VRds(LatticeGirderModel.LatticeGriderAgainstShear);

            Calculation_PSI_MT2(VEd);
            Calculation_PSI_ZT2(VEd);
            Calculation_VRds_max();
        }


        #region Calculation: PSI_MT2 and PSI_ZT2

        private void Calculation_PSI_MT2(double VEd)
        {
            if (LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across)
            {
                PSI_MT2_L = 1.0;
                return;
            }

            // Sums of unscaled VRds for each girder and layer, from the freshly rebuilt lists.
            double m1 = LatticeGriderServiceability_VRdsValues.Where(n => n.BarNumber == 1).Sum(n => n.VRds);
            double m2 = LatticeGriderServiceability_VRdsValues.Where(n => n.BarNumber == 2).Sum(n => n.VRds);
            double s1 = LatticeGriderAgainstShear_VRdsValues.Where(n => n.BarNumber == 1).Sum(n => n.VRds);
            double s2 = LatticeGriderAgainstShear_VRdsValues.Where(n => n.BarNumber == 2).Sum(n => n.VRds);

            // If everything except the serviceability girder's second layer already covers VEd
            // (rounded to 2 decimals), that layer is not counted at all.
            if (VEd <= Math.Round(m1 + s1 + s2, 2))
            {
                PSI_MT2_L = 0.0;
                return;
            }

            if (m2 == 0.0)
            {
                PSI_MT2_L = 0.0;
                return;
            }

            // Otherwise only the missing part is taken. For example, VEd 100, m1 40, s1 30, s2 10
            // and m2 40 give 20/40 = 0.5.
            PSI_MT2_L = Math.Max(0, Math.Min(1, (VEd - m1 - s1 - s2) / m2));
        }
        private void Calculation_PSI_ZT2(double VEd)
        {
            if (LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across)
            {
                PSI_ZT2_L = 1.0;
                return;
            }

            double m1 = LatticeGriderServiceability_VRdsValues.Where(n => n.BarNumber == 1).Sum(n => n.VRds);
            double m2 = LatticeGriderServiceability_VRdsValues.Where(n => n.BarNumber == 2).Sum(n => n.VRds);
            double s1 = LatticeGriderAgainstShear_VRdsValues.Where(n => n.BarNumber == 1).Sum(n => n.VRds);
            double s2 = LatticeGriderAgainstShear_VRdsValues.Where(n => n.BarNumber == 2).Sum(n => n.VRds);

            // The extra girder's second layer fills what remains after the serviceability girder
            // and the first layer. With the numbers above, (100 − 40 − 20 − 30)/10 = 1.
            if (VEd <= Math.Round(m1 + PSI_MT2_L * m2 + s1, 2))
            {
                PSI_ZT2_L = 0.0;
                return;
            }

            if (s2 == 0.0)
            {
                PSI_ZT2_L = 0.0;
                return;
            }

            PSI_ZT2_L = Math.Max(0, Math.Min(1, (VEd - m1 - PSI_MT2_L * m2 - s1) / s2));
        }

        #endregion



        /// <summary>
        /// Schubtragfähigkeit aller Gitterträger VRds.
        /// </summary>
        protected virtual double Calculation_VRds()
        {
            // Sum of both girders, each with its second layer scaled by its PSI factor.
            return Calculation_VRds_MT() + Calculation_VRds_ZT();
        }


        private double Calculation_VRds_Div_VRdsMaxDiv3()
        {
            // Each bar adds VRds/(VRds_max/3), with second layers scaled by PSI. Bars with zero
            // VRds or VRds_max add nothing. For example, 30 against 120 adds 0.75.
            double valueRANDN_1 = LatticeGriderServiceability_VRdsValues.Where(n => n.BarNumber == 1)
                .Sum(n => (n.VRds_max != 0.0) && n.VRds != 0.0 ? n.VRds / (n.VRds_max / 3.0) : 0.0);

            double valueRANDN_2 = LatticeGriderServiceability_VRdsValues.Where(n => n.BarNumber == 2)
                .Sum(n => (n.VRds_max != 0.0) && n.VRds != 0.0 ? PSI_MT2_L * n.VRds / (n.VRds_max / 3.0) : 0.0);


            double valueQUER_1 = LatticeGriderAgainstShear_VRdsValues.Where(n => n.BarNumber == 1)
                .Sum(n => (n.VRds_max != 0.0) && n.VRds != 0.0 ? n.VRds / (n.VRds_max / 3.0) : 0.0);

            double valueQUER_2 = LatticeGriderAgainstShear_VRdsValues.Where(n => n.BarNumber == 2)
                .Sum(n => (n.VRds_max != 0.0) && n.VRds != 0.0 ? PSI_ZT2_L * n.VRds / (n.VRds_max / 3.0) : 0.0);


            return valueRANDN_1 + valueRANDN_2 + valueQUER_1 + valueQUER_2;
        }

        private void Calculation_lx_req_Shearforce()
        {
            // Without extra-girder values the earlier length is kept: 0 after a fresh shear
            // design.
            if (LatticeGriderAgainstShear_VRdsValues.Count <= 0)
            {
                return;
            }

            var direction = LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection;

            // A serviceability girder within 400 along, or min(200, z·cotθ) across, adds its
            // resistance. That resistance is capped at the smallest VRds_max/3, and the result is
            // used when it exceeds VRdc.
            if (LatticeGirderModel.LatticeGriderServiceability.sG > 0.0 &&
                ((direction == ELatticeGirderDirection.along &&
                 LatticeGirderModel.LatticeGriderServiceability.sG <= 400.001) ||
                (direction == ELatticeGirderDirection.across &&
                 LatticeGirderModel.LatticeGriderServiceability.sG <= Math.Min(200.0, z * cotTheta))))
            {
                double val_2 = LatticeGriderServiceability_VRdsValues.Sum(n => n.VRds);
                val_2 = Math.Min(val_2, LatticeGriderServiceability_VRdsValues.Min(n => n.VRds_max / 3.0));
                m_lx_req_Shearforce = Math.Max(0.0, ((LoadItemModel.VEd) - Math.Max(VRdc, val_2)) / q);
            }
            else
            {
                // Otherwise only VRdc counts. For example, VEd 60000, VRdc 40000 and q 20 give
                // 1000.
                m_lx_req_Shearforce = Math.Max(0, (LoadItemModel.VEd - VRdc) / q);
            }

            if (q != 0.0)
            {
                // As in the bond proof, the length becomes a multiple of 10 through
                // MathPlus.RoundUp, and q = 0 skips this rounding.
                m_lx_req_Shearforce = (MathPlus.RoundUp<int>(m_lx_req_Shearforce / 10.0, 0)) * 10;
            }
        }
    }
}
