/*
 * Runs a fatigue shear and bond check for a slab load item with two girder sets,
 * LatticeGriderServiceability and LatticeGriderAgainstShear, based on the range between VEd_max
 * and VEd_min. Calculation_Sheardesign stores deltaVEd, VRdc and z, and uses a kFat factor to
 * decide whether shear reinforcement is needed. If the first set falls short, it searches a
 * spacing sG for the second set and the length over which that set is needed.
 * Calculation_BoundProof then reuses deltaVEd and z for the interface stress, halves the stored
 * VRdi_max and may search the second set's spacing again. Calculation_Finale merges both lengths,
 * error codes and footnotes, and MergerAndOptimization reruns both proofs with
 * isRepeatedCalculation true, which skips the searches.
 */
using BrariTor.Calculation.Models;
using BrariTor.Calculation.Factories;
using BrariTor.Calculation.Contracts;
using System;
using System.Collections.Generic;
using System.Linq;
using SellaVia.Math;

namespace BrariTor.Calculation
{
    //Wechselbelastung VEd von unten und von oben vorhanden
    //Ermüdung
    //Wechselbelastungen

    class CalculationLoadItemFatigueDesign : CalculationLoadItem
    {
        public CalculationLoadItemFatigueDesign() : base()
        {
        }

        /// <summary>
        /// sG_Sheardesign is only needed when merging replacement shelves and wants to pass it to the method. Otherwise, set "0" in order not to change (= initial design).
        /// </summary>
        /// <param name="sG_Sheardesign">Set "0"</param>
        protected override void MergerAndOptimization(double sG_Sheardesign)
        {
            // Without the second girder set nothing is merged or optimized, and Calculation_VRd is
            // skipped as well.
            if (LatticeGirderModel.LatticeGriderAgainstShear == null) return;

            // The proofs rerun while merging or when the passed spacing differs from the current
            // sG; passing 0 against a positive sG also counts as different, so the proofs rerun at
            // the current spacing.
            if (m_IsCurrentlyBeingMerged || Math.Abs(LatticeGirderModel.LatticeGriderAgainstShear.sG - sG_Sheardesign) > 0.0001)
            {
                // Keeps the current spacing when merging or when it is positive, otherwise marks
                // it -1.
                double newSG = m_IsCurrentlyBeingMerged || LatticeGirderModel.LatticeGriderAgainstShear.sG > 0 ? LatticeGirderModel.LatticeGriderAgainstShear.sG : -1; //(-1 wird auch gesetzt, wenn keine ZT vorhanden ist!)
                // Outside a merge, a positive passed spacing replaces sG only if it is tighter:
                // current 300 with 250 passed gives 250, with 400 passed it stays 300.
                if (!m_IsCurrentlyBeingMerged && sG_Sheardesign > 0 && sG_Sheardesign < LatticeGirderModel.LatticeGriderAgainstShear.sG)
                    newSG = sG_Sheardesign;

                (LatticeGirderModel.LatticeGriderAgainstShear as LatticeGirderPropertiesModel).sG = newSG;

                // true makes both proofs skip their spacing searches and evaluate the spacing just
                // set; shear runs first because it refreshes deltaVEd, z and VRdi_max, which the
                // bond proof reads.
                Calculation_Sheardesign(true);
                Calculation_BoundProof(true);
            }

            // Local range with the same value as the deltaVEd property, which it shadows here.
            double deltaVEd = LoadItemModel.VEd_max - LoadItemModel.VEd_min;

            if (VRds > deltaVEd)
                Calculation_VRdsy_GT_VEd(deltaVEd);

            Calculation_VRd();
        }

        protected override void Calculation_Finale()
        {
            // Absolute tolerance: VRds 99.9995 against deltaVEd 100 passes, 99.998 fails.
            const double max_deltaVEdToleranz = 0.001;
            // Assigned directly, so this code replaces any earlier code set through SetErrorCode.
            if (IsShearReinforcement_necessary && VRds + max_deltaVEdToleranz < deltaVEd)
                ErrorCode = EErrorCode.VEd_GT_VRds;

            // Compares the static interface stress VEd/(z·bw) with VRdi_max as left by
            // Calculation_BoundProof, which halves it except on cast-in-situ slabs.
            if (1d * LoadItemModel.VEd / (z * SlabModel.bw) > VRdi_max)
                SetErrorCode(EErrorCode.VEd_GT_VRd_i_max_Div_2);

            // The longer of the shear and bond lengths governs, so the extra girders cover both
            // proofs.
            lx_req = Math.Max(m_lx_req_Shearforce, m_lx_req_BondProof);

            #region //3.2.8.4 Asw,req and Length for LatticeGrider//Fill Properties for LatticeGriders
            // Shear left at the end of lx_req with q per length subtracted; for |q| up to 0.001
            // the full VEd is kept. Example: VEd 50, q 0.05, lx_req 400 gives 30.
            VEd_Without_LatticeGriderAgainstShear = (Math.Abs(q) > 0.001) ? LoadItemModel.VEd - q * lx_req : LoadItemModel.VEd; //q > 0 Querkraftanteil bei schubfestem Verb. (schubfeste Verbindung a. a. Stelle, sofern der x0-Abstand unter Mindestabstand liegt (ZT), oder Calculation-Method erstellen)
            #endregion Fill Properties for LatticeGriders

            if (IsShearReinforcement_necessary)
                Footnotes.Add(ENoticesID.VEd_GT_VRdc_AND_VEd_LE_05VRdmax);

            // Removes duplicates gathered during the proofs.
            Footnotes = Footnotes.Distinct().ToList();
            Notices = Notices.Distinct().ToList();

            // When the second set exists with a spacing within max_sG, the Along notices about
            // shear above VRdc are withdrawn.
            if (IsShearReinforcement_necessary && LatticeGirderModel.LatticeGriderAgainstShear != null && LatticeGirderModel.LatticeGriderAgainstShear.sG <= max_sG)
            {
                Footnotes.Remove(ENoticesID.Shearforce_Along_AND_VEd_GT_VRdc);
                Notices.Remove(ENoticesID.Shearforce_Along_AND_VEd_GT_VRdc);

                if (LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across)
                {
                    // For girders running across, the Across notices go too, but only if their
                    // spacing stays within min(200, cotTheta·z), where cotTheta is the fatigue
                    // value from Calculation_cotTheta.
                    if (LatticeGirderModel.LatticeGriderServiceability.sG <= Math.Min(200, cotTheta * z))
                    {
                        Footnotes.Remove(ENoticesID.Shearforce_Across_AND_VEd_GT_VRdc);
                        Notices.Remove(ENoticesID.Shearforce_Across_AND_VEd_GT_VRdc);
                    }
                }
            }

            // A positive spacing on an element of about zero length is the case where
            // Calculation_lx_req_Shearforce set the shear length to 0.
            if (LatticeGirderModel.LatticeGriderAgainstShear != null && LatticeGirderModel.LatticeGriderAgainstShear.sG > 0 && Math.Abs(ElementLength) < 0.0001)
                Footnotes.Add(ENoticesID.l_EQ_Null_LatticeGriderAgainstShear_IsNecessary);

            // Any positive spacing of the second set adds this notice, whether or not
            // reinforcement was needed.
            if (LatticeGirderModel.LatticeGriderAgainstShear != null && LatticeGirderModel.LatticeGriderAgainstShear.sG > 0)
                Footnotes.Add(ENoticesID.FatigueDesign_Pointloads_lengths_additional_Girder_must_be_adjusted_by_the_planner);
        }

        #region Überarbeitete Methode für Schubbemessung
        /// <summary>
        /// Square root of the slab's static cotTheta, set by Calculation_cotTheta and also copied
        /// into cotTheta.
        /// </summary>
        public double cotTheta_fat { get; private set; }
        /// <summary>
        /// Shear range VEd_max − VEd_min, refreshed on each shear design and read by the bond proof
        /// and Calculation_Finale.
        /// </summary>
        public double deltaVEd { get; private set; }

        protected override void Calculation_Sheardesign(bool isRepeatedCalculation = false)
        {
            deltaVEd = LoadItemModel.VEd_max - LoadItemModel.VEd_min;

            //Lattice Grider reset
            LatticeGriderServiceability_VRdsValues = new List<VRdsValues>();
            // Both lists are rebuilt on each run; Calculation_lx_req_Shearforce only works once
            // Calculation_VRds() has filled the second list again.
            LatticeGriderAgainstShear_VRdsValues = new List<VRdsValues>();

            // VRdc must exist before the kFat check divides by it.
            Calculation_VRd_c();

            //if no Shear Reinforcement Needed
            if (!CheckIsShearReinforcement_necessary())
            {
                // During a merge z keeps its earlier value, so the repeated run uses the same
                // lever arm.
                if (!m_IsCurrentlyBeingMerged)
                    z = 0.9 * SlabModel.d;      //1,0 nach Modellstützenverfahren; Asl vorhanden -> 0,9*d für vereinfachten Nachweis in EC2

                // VRdcc is set here because the early return skips Calculation_cotTheta.
                VRdcc = 0.24 * Math.Pow(SlabModel.Concrete.fck, 1d / 3d) * SlabModel.bw * z;

                VRdi_max = ValueFactoty.VRdimax(SlabModel.Concrete.Name, LatticeGirderModel.LatticeGriderServiceability.LatticeGriderType);

                // Returns before VRds, VEdi and the spacings are touched, so they keep earlier
                // values.
                return;
            }

            // Lever arm with reinforcement is the smaller of 0.9d and d − c − min(30, c): d 180, c
            // 20 gives min(162, 140) = 140; c 40 gives 110.
            if (!m_IsCurrentlyBeingMerged)
                z = Math.Min(0.9 * SlabModel.d, SlabModel.d - SlabModel.c - Math.Min(30, SlabModel.c));

            Calculation_cotTheta();

            double VRds_MT_i = Calculation_Sum_VRds_MT_i();


            VRds = VRds_MT_i;

            // The second set is designed when the first set cannot carry the range, or when the
            // first set's spacing exceeds its limit even though it can.
            if (deltaVEd > VRds_MT_i || IsDistanceLatticeGriderServiceabilityToLarge())
            {
                // Resistance suffices, so only the spacing rule drives the second set and the
                // constructive spacing min(max_sG, 840) is used.
                if (deltaVEd <= VRds_MT_i) //(Constructive Design)
                    Calculation_RequiredDistance_ZT_Constructive(isRepeatedCalculation);
                else
                    Calculation_RequiredDistance_ZT(isRepeatedCalculation);
                
                // Yields a length only if one of the calls above refilled the second set's
                // resistance list through Calculation_VRds().
                Calculation_lx_req_Shearforce();

                // Still short after the search, for example when even the tightest tried spacing
                // fails.
                if (deltaVEd > VRds) 
                    SetErrorCode(EErrorCode.VEd_GT_VRds); 
            }

            // The limit is set afresh from concrete and girder type on each run;
            // Calculation_BoundProof later halves this stored value.
            VRdi_max = ValueFactoty.VRdimax(SlabModel.Concrete.Name, LatticeGirderModel.LatticeGriderServiceability.LatticeGriderType);

            // Static VEd divided by 1000 and z; Calculation_BoundProof overwrites VEdi with the
            // range-based stress.
            VEdi = LoadItemModel.VEd / 1000 / z;

            if (LoadItemModel.VEd / 1000 / z > VRdi_max / 2)        //assumption
                SetErrorCode(EErrorCode.VEd_GT_VRd_i_max_Div_2);
        }

        private void Calculation_VRd_c()
        {
            // Ratio from As and d, capped at 2; As 5 and d 180 give 0.00278.
            Roh = Math.Min(2, LoadItemModel.As / SlabModel.d / 10);
            CRdc = (0.15 / m_GAMMA_C);
            // d 180 gives 1 + 1.054 = 2.054, capped to 2; d 250 gives 1.894.
            kappa = Math.Min(2, (1 + Math.Sqrt(200 / SlabModel.d)));    //[SlabModel.d] = mm //SlabModel.d normalerweise < 200mm
            VRdc = CRdc * kappa * Math.Pow(Roh * 1 * SlabModel.Concrete.fck, 1d / 3d) * SlabModel.bw * SlabModel.d;
        }

        private bool CheckIsShearReinforcement_necessary()
        {
            // kFat cap is 0.9 up to fck 50 and 0.8 above.
            double kfat = SlabModel.Concrete.fck <= 50 ? 0.9 : 0.8;

            #region ZT - ob Querkraft bei assumption usable für ZT - then again test point with the same VEd_max/-min
            // A non-negative ratio means VEd_min and VEd_max share a sign or VEd_min is zero, and
            // kFat then grows with |VEd_min|.
            if (LoadItemModel.VEd_min / LoadItemModel.VEd_max >= 0)
            {
                double VEd_to_VRdc_max = Math.Abs(LoadItemModel.VEd_max) / VRdc;
                double kFat = Math.Min(kfat, 0.5 + 0.45 * Math.Abs(LoadItemModel.VEd_min / VRdc));
                // Example VRdc 100, VEd_max 60, VEd_min 20: kFat = min(0.9, 0.59) = 0.59 and the
                // ratio 0.6/0.59 ≈ 1.02, so reinforcement is needed.
                IsShearReinforcement_necessary = (VEd_to_VRdc_max / kFat) > 1;
            }
            else
            {
                double VEd_to_VRdc_max = Math.Abs(LoadItemModel.VEd_max) / VRdc;
                // With opposite signs the minimum lowers kFat: VEd_min −20 gives min(0.9, 0.3) =
                // 0.3 and a ratio of 0.6/0.3 = 2.
                double kFat = Math.Min(kfat, 0.5 - Math.Abs(LoadItemModel.VEd_min / VRdc));
                IsShearReinforcement_necessary = (VEd_to_VRdc_max / kFat) > 1;
            }
            #endregion ZT - ob Querkraft bei assumption usable für ZT - then again test point with the same VEd_max/-min

            // The result is also kept in IsShearReinforcement_necessary, which later steps read.
            return IsShearReinforcement_necessary;
        }

        private bool CheckIsShearReinforcement_Static_necessary()
        {
            // Recomputes the same VRdc as Calculation_VRd_c before raising it to a minimum value.
            Roh = Math.Min(2, LoadItemModel.As / SlabModel.d / 10);
            CRdc = (0.15 / m_GAMMA_C);
            kappa = Math.Min(2, (1 + Math.Sqrt(200 / SlabModel.d)));    //[SlabModel.d] = mm //SlabModel.d normalerweise < 200mm
            VRdc = CRdc * kappa * Math.Pow(Roh * SlabModel.Concrete.fck, 1d / 3d) * SlabModel.bw * SlabModel.d;

            #region 12.2.2018 Abbruchkriterium: VRdc unterschritten
            double VRdc_1 = VRdc;
            // Minimum-value coefficient is 0.0525/γc for d up to 600 and 0.0375/γc from 800.
            double VRdc_2 = (0.0525 / m_GAMMA_C) * Math.Pow(kappa, 1.5) * Math.Sqrt(SlabModel.Concrete.fck) * SlabModel.bw * SlabModel.d;
            if (SlabModel.d >= 800)
            {
                VRdc_2 = (0.0375 / m_GAMMA_C) * Math.Pow(kappa, 1.5) * Math.Sqrt(SlabModel.Concrete.fck) * SlabModel.bw * SlabModel.d;
            }
            else if (SlabModel.d > 600)
            {
                _ = 0.015 * (SlabModel.d - 600) / (800 - 600);
                // Between 600 and 800 the coefficient falls linearly: d 700 gives 0.0525 − 0.0075
                // = 0.045.
                VRdc_2 = (0.0525 - 0.015 * (SlabModel.d - 600) / (800 - 600)) / m_GAMMA_C * Math.Pow(kappa, 1.5) * Math.Sqrt(SlabModel.Concrete.fck) * SlabModel.bw * SlabModel.d;
            }
            // The larger of the formula value and the minimum value governs this static check
            // only.
            VRdc = Math.Max(VRdc_1, VRdc_2);

            //has to be rounded because of VRd = 0,155 MPa and VEd = 0,152 MPa but would be for computer true (0.152 < 0.155)
            bool checkStatic = Math.Round(VRdc / 1000, 1) < Math.Round(LoadItemModel.VEd / 1000, 1);
            #endregion 12.2.2018 Abbruchkriterium: VRdc unterschritten

            // Restores the formula value so the fatigue calculation keeps using VRdc without the
            // minimum.
            VRdc = CRdc * kappa * Math.Pow(Roh * SlabModel.Concrete.fck, 1d / 3d) * SlabModel.bw * SlabModel.d;

            // True when the rounded VEd exceeds the rounded VRdc; Calculation_BoundProof then
            // reduces z.
            return checkStatic;
        }
        //Bezieht sich immer auf Maximalwerte
        private void Calculation_cotTheta()
        {
            // VRdcc uses z, so z must be set before this call.
            VRdcc = 0.24 * Math.Pow(SlabModel.Concrete.fck, 1d / 3d) * SlabModel.bw * z;

            cotTheta = SlabModel.cotThetaFormStaticLoads;           //darf auch kleiner als 1 sein
            // cotTheta_cal keeps the static value because cotTheta is replaced two lines below.
            cotTheta_cal = cotTheta; //(<1 konservativ!)

            // The square root moves the value toward 1: 1.44 becomes 1.2 and 0.81 becomes 0.9.
            cotTheta_fat = Math.Sqrt(cotTheta);
            cotTheta = cotTheta_fat;
        }

        //Anmerkung: Angaben hinsichtlich Gitterträgerabstände sind immer auf einen Schubkanal zu beziehen
        //Steigende Wechselschubbemessung bei großen Schubbelastungen (ZT bei kleinen nicht!)

        private double Calculation_Sum_VRds_MT_i()
        {
            // Sets fyd for both sets, but only the first set's resistances are summed; the second
            // set's list stays empty until Calculation_VRds() fills it.
            Calculation_fyd_fat(LatticeGirderModel.LatticeGriderServiceability);
            LatticeGriderServiceability_VRdsValues = Calculation_VRds(LatticeGirderModel.LatticeGriderServiceability);

            Calculation_fyd_fat(LatticeGirderModel.LatticeGriderAgainstShear);
            LatticeGriderAgainstShear_VRdsValues = new List<VRdsValues>();

            return LatticeGriderServiceability_VRdsValues.Sum(n => n.VRds);
        }

        private void Calculation_fyd_fat(ILatticeGirderPropertiesModel latticeGirderProperties)
        {
            if (latticeGirderProperties == null) return;

            //Rechenwert bei Ermüdungslasten
            switch (latticeGirderProperties.LatticeGriderType)
            {
                // These types get fyd 0 under fatigue; types not listed keep the fyd they already
                // had.
                case ELatticeGirderType.E:      //Diagonalstab Stahl 840
                case ELatticeGirderType.D:      //Diagonalstab Stahl 500
                case ELatticeGirderType.EV:    //Diagonalstab Stahl 710
                case ELatticeGirderType.FIL:
                    latticeGirderProperties.fyd = 0;
                    break;
                case ELatticeGirderType.EQ:
                    // Exponent 5 up to 10^6 cycles and 9 beyond, so the curve flattens after 10^6.
                    double power_Corrected = LoadItemModel.NumberOfLoadCycles <= 1000000 ? 5d : 9d;
                    // Before γs, 10^6 cycles give 92, 10^5 give 92·10^0.2 ≈ 146 and 10^8 give
                    // 92·0.01^(1/9) ≈ 55; the 500 cap binds only for very few cycles.
                    latticeGirderProperties.fyd = Math.Min(500, 92 * Math.Pow(1000000d / LoadItemModel.NumberOfLoadCycles, 1d / power_Corrected)) / m_GAMMA_S;
                    break;
                case ELatticeGirderType.FDBII:
                    // Before γs this falls from 403.77 at one cycle toward 66.86 for many cycles;
                    // 10^6 cycles give about 66.86 + 60.4 = 127.3.
                    latticeGirderProperties.fyd = (66.86 + 336.91 * Math.Pow(0.999956911, Math.Pow(Math.Log10(LoadItemModel.NumberOfLoadCycles), 5.912631783))) / m_GAMMA_S;

                    // For StressRange loading an extra factor 1.2 is stored in m_GAMMA_FAT and
                    // divides fyd again.
                    if (LoadItemModel.FatigueLoadingCase == EFatigueLoadingCase.StressRange)
                    {
                        m_GAMMA_FAT = 1.2;
                        latticeGirderProperties.fyd /= m_GAMMA_FAT;
                    }
                    break;
            }
        }

        protected override double Calculation_VRds()
        {
            // Refreshes fyd before filling the second set's resistance list, which
            // Calculation_lx_req_Shearforce depends on.
            Calculation_fyd_fat(LatticeGirderModel.LatticeGriderAgainstShear);
            LatticeGriderAgainstShear_VRdsValues = Calculation_VRds(LatticeGirderModel.LatticeGriderAgainstShear);

            return Calculation_VRds_MT() + Calculation_VRds_ZT();
        }

        protected override void Calculation_VRds_max()
        {
            VRds = Calculation_VRds();
            VRds_Div_VRdsMaxDiv3 = 0;
        }

        private void Calculation_RequiredDistance_ZT(bool isRepeatedCalculation)
        {
            if (!isRepeatedCalculation)
            {
                // Searches only on a first run, when the first set alone falls short and a second
                // set exists; otherwise VRds is just recomputed at the current spacing.
                if (LatticeGriderServiceability_VRdsValues.Sum(n => n.VRds) + 0.0001 < deltaVEd && LatticeGirderModel.LatticeGriderAgainstShear != null)
                {
                    // Number of trial divisions of bw, obtained with RoundUp; spacings bw, bw/2,
                    // bw/3 and so on are tried.
                    int max_VerbindungsmittelGriderZT = (SlabModel.bw / m_minLatticeGirderDistance).RoundUp<int>();
                    for (int i = 1; i < max_VerbindungsmittelGriderZT; i++)
                    {
                        (LatticeGirderModel.LatticeGriderAgainstShear as LatticeGirderPropertiesModel).sG = SlabModel.bw / i;

                        // The search relies on VRds growing as sG shrinks, so the first passing i
                        // gives the widest coarse spacing.
                        VRds = Calculation_VRds();

                        if (VRds + 0.0001 >= deltaVEd)
                        {
                            // Refines from the whole part of the passing spacing in steps of 1
                            // while the margin exceeds 0.01%, and j-- returns to the last spacing
                            // above that margin. Example: 500 passes and 537 is the first at or
                            // below 1.0001, so j becomes 536.
                            double j = (int)(LatticeGirderModel.LatticeGriderAgainstShear.sG) - 1;
                            do
                            {
                                j++;
                                (LatticeGirderModel.LatticeGriderAgainstShear as LatticeGirderPropertiesModel).sG = j;
                                VRds = Calculation_VRds();
                            } while (VRds / deltaVEd > 1.0001);
                            j--;

                            // Clamped into the range from m_minLatticeGirderDistance to 840.
                            j = Math.Max(m_minLatticeGirderDistance, Math.Min(840, j));
                            (LatticeGirderModel.LatticeGriderAgainstShear as LatticeGirderPropertiesModel).sG = j;

                            // Above max_sG the spacing is cut to max_sG in both branches; only
                            // crossing girders that need reinforcement also get the
                            // sG_Req_EQ_cotTheta_x_z footnote.
                            if (j > max_sG)
                            {
                                if (IsShearReinforcement_necessary && LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across)
                                {
                                    (LatticeGirderModel.LatticeGriderAgainstShear as LatticeGirderPropertiesModel).sG = max_sG;
                                    Footnotes.Add(ENoticesID.sG_Req_EQ_cotTheta_x_z);
                                }
                                else (LatticeGirderModel.LatticeGriderAgainstShear as LatticeGirderPropertiesModel).sG = max_sG;
                            }

                            // Recomputed so that VRds and the second set's list match the final
                            // spacing.
                            VRds = Calculation_VRds();

                                break;
                        }
                    }

                    // Also returns when no tried spacing passed, leaving the last trial sG and its
                    // VRds.
                    return;
                }
            }

            VRds = Calculation_VRds();
        }

        private void Calculation_RequiredDistance_ZT_Constructive(bool isRepeatedCalculation)
        {
            // A repeated run keeps the spacing and only refreshes the second set's resistance
            // list.
            if (isRepeatedCalculation)
            {
                if (LatticeGirderModel.LatticeGriderAgainstShear != null)
                    LatticeGriderAgainstShear_VRdsValues = Calculation_VRds(LatticeGirderModel.LatticeGriderAgainstShear);

                return;
            }

            if (LatticeGirderModel.LatticeGriderAgainstShear == null) return;

            (LatticeGirderModel.LatticeGriderAgainstShear as LatticeGirderPropertiesModel).sG = Math.Min(max_sG, 840); //Dont miss the max. value

            Calculation_fyd_fat(LatticeGirderModel.LatticeGriderAgainstShear);

            VRds = Calculation_VRds();
        }

        private void SetErrorCode(EErrorCode errorCode)
        {
            // The first error set through this method wins; direct assignments to ErrorCode
            // elsewhere still replace it.
            if (ErrorCode == EErrorCode.None)
                ErrorCode = errorCode;
        }

        private bool IsDistanceLatticeGriderServiceabilityToLarge()
        {
            double max = 0;
            switch (LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection)
            {
                // Spacing limits for the first set: along, 750 without reinforcement and 400 with
                // it; across, 2h without and min(200, cotTheta·z) with. Example: cotTheta 1.095
                // and z 140 give 153.3.
                case ELatticeGirderDirection.along: 
                        if (!IsShearReinforcement_necessary)
                            max = 750;
                        else
                            max = 400;
                    break;
                case ELatticeGirderDirection.across: 
                        if (!IsShearReinforcement_necessary)
                            max = 2 * SlabModel.h;
                        else
                            max = Math.Min(200, cotTheta * z);
                    break;
                // Any other direction gets a limit of 0, so any positive spacing counts as too
                // large.
                default: 
                        max = 0;
                    break;
            }

            // The 0.001 tolerance lets 400.0005 along with reinforcement still pass.
            return LatticeGirderModel.LatticeGriderServiceability == null || LatticeGirderModel.LatticeGriderServiceability.sG > max + 0.001;
        }

        private double Goodman_Ratio(double VEd_fat_Max, double VEd_fat_Min)
        {
            /* Minimale Wechselbeanspruchung */

            //Negative Schubkraft?
            if (VEd_fat_Max > 0 && VEd_fat_Min >= 0 && VEd_fat_Max < VEd_fat_Min)
            {
                // Two non-negative values in the wrong order are swapped, so the larger one is
                // treated as the maximum.
                double VEd_fat_Max_Swap = VEd_fat_Max;
                VEd_fat_Max = VEd_fat_Min;
                VEd_fat_Min = VEd_fat_Max_Swap;
            }
            //kfat = 0.5 + 0.45VEd_fat_Min/|VEd_fat_Max| <= 0.9 (0.8 above fck 50)
            double kfat = SlabModel.Concrete.fck <= 50 ? 0.9 : 0.8;
            // Same kFat rule as CheckIsShearReinforcement_necessary, but it returns the ratio,
            // where above 1 means the range is still too high. A zero minimum takes the second
            // branch and gets kFat 0.5, as the first branch would.
            if (VEd_fat_Min / VEd_fat_Max > 0)
            {
                double VEd_to_VRdc_max = Math.Abs(VEd_fat_Max) / VRdc;
                double kFat = Math.Min(kfat, 0.5 + 0.45 * Math.Abs(VEd_fat_Min) / VRdc);
                return VEd_to_VRdc_max / kFat;
            }
            else
            {
                double VEd_to_VRdc_max = Math.Abs(VEd_fat_Max) / VRdc;
                double kFat = Math.Min(kfat, 0.5 - Math.Abs(VEd_fat_Min) / VRdc);
                return VEd_to_VRdc_max / kFat;
            }
        }

        private void Calculation_lx_req_Shearforce()
        {
            // A second set with positive spacing on an element of about zero length needs no
            // length.
            if (LatticeGirderModel.LatticeGriderAgainstShear != null && LatticeGirderModel.LatticeGriderAgainstShear.sG > 0 && Math.Abs(ElementLength) < 0.0001)
            {
                m_lx_req_Shearforce = 0;
                return;
            }

            // Runs only if the second set's resistance list was filled.
            if (LatticeGriderAgainstShear_VRdsValues.Count > 0)
            {
                // Two load items: closed-form distance x where the shear, falling as VEd −
                // delta_p·x, meets the kFat limit.
                if (LoadItemModelList.Count == 2)
                {
                    // Solves VEd_max(x) = 0.5·VRdc + 0.45·VEd_min(x), the same-sign kFat branch.
                    double m_lx_req_Shearforce1 = (LoadItemModel.VEd_max - 0.5 * VRdc - 0.45 * LoadItemModel.VEd_min) / (LoadItemModel.delta_pmax - 0.45 * LoadItemModel.delta_pmin);
                    // Distance at which VEd_max falls to 0.9·VRdc, the kFat cap; 0.9 is used here
                    // for every fck.
                    double m_lx_req_Shearforce2 = (LoadItemModel.VEd_max - 0.9 * VRdc) / LoadItemModel.delta_pmax;
                    double m_lx_req_Shearforce3 = (LoadItemModel.VEd_max - 0.5 * VRdc - LoadItemModel.VEd_min) / (LoadItemModel.delta_pmax - LoadItemModel.delta_pmin);
                    // Example VEd_max 60, VEd_min 20, VRdc 40, delta_pmax 0.1, delta_pmin 0.05: x1
                    // = 31/0.0775 = 400 and x2 = 24/0.1 = 240, so 400.
                    m_lx_req_Shearforce = Math.Max(m_lx_req_Shearforce1, m_lx_req_Shearforce2);

                    //Haftkraftwechsel überprüfen
                    if ((LoadItemModel.VEd_min - m_lx_req_Shearforce * LoadItemModel.delta_pmin) / (LoadItemModel.VEd_max - m_lx_req_Shearforce * LoadItemModel.delta_pmax) < 0)
                    {
                        // Opposite signs at that distance switch to the opposite-sign branch,
                        // solving VEd_max(x) = 0.5·VRdc + VEd_min(x); in the example the values
                        // are 20 and 0, so 400 stays.
                        m_lx_req_Shearforce = m_lx_req_Shearforce3;
                    }
                }
                else
                {
                    // More load items: walks out from item 0 in steps of 10 until the Goodman
                    // ratio drops to 1 or the farthest x0 is reached.
                    double VEd_fat_Max1 = LoadItemModelList[0].VEd_max;
                    double VEd_fat_Min1 = LoadItemModelList[0].VEd_min;

                    double VEd_fat_Max = 0;
                    double VEd_fat_Min = 0;
                    //kfat = 0.5 + 0.45VEd_fat_Min/|VEd_fat_Max| <= 0.9 OR 0.5 - kfat = |VEd_fat_Min|/VRdc <= 0.9 

                    double distance_forOptimization = 10;
                    double new_x0_Distance = -distance_forOptimization;
                    double new_x0_Distance_Max = LoadItemModelList.Max(n => n.x0);

                    do
                    {
                        new_x0_Distance += distance_forOptimization;

                        double lastVEd_Max_sum = 0;
                        double lastVEd_Min_sum = 0;

                        // Items strictly between the first and the last, whose x0 lies within the
                        // current distance of item 0, are subtracted with their absolute values.
                        for (int i = 1; i < LoadItemModelList.Count - 1; i++)
                        {
                            if (Math.Abs(LoadItemModelList[i].x0 - (LoadItemModelList[0].x0)) <= new_x0_Distance)
                            {
                                lastVEd_Max_sum += Math.Abs(LoadItemModelList[i].VEd_max);
                                lastVEd_Min_sum += Math.Abs(LoadItemModelList[i].VEd_min);
                            }
                        }

                        // Item 0's values minus those loads and minus this load item's load per
                        // length over the distance.
                        VEd_fat_Max = VEd_fat_Max1 - lastVEd_Max_sum - LoadItemModel.delta_pmax * new_x0_Distance;
                        VEd_fat_Min = VEd_fat_Min1 - lastVEd_Min_sum - LoadItemModel.delta_pmin * new_x0_Distance;

                    } while (Goodman_Ratio(VEd_fat_Max, VEd_fat_Min) > 1 && new_x0_Distance < new_x0_Distance_Max);

                    // Capped at the farthest x0; the first pass of the loop checks distance 0.
                    m_lx_req_Shearforce = Math.Min(new_x0_Distance, new_x0_Distance_Max);
                }

                // Divided by 10, passed through RoundUp and multiplied by 10, which puts the
                // length on a grid of 10.
                m_lx_req_Shearforce = ((m_lx_req_Shearforce / 10).RoundUp<int>(0)) * 10;
            }
        }

        protected override void Calculation_BoundProof(bool isRepeatedCalculation = false)
        {
            // Cast-in-situ slabs return here, leaving VRdi_max unhalved and setting no error.
            if (SlabModel.Type == ESlabType.CastInSituSlab)
            {
                IsBoundReinforcement_necessary = false;
                return;
            }

            VRdi = 0;

            // Outside a merge, when fatigue needs no reinforcement but the static check does, z
            // drops to the reinforced lever arm used in Calculation_Sheardesign.
            if (!m_IsCurrentlyBeingMerged)
                if (!IsShearReinforcement_necessary)
                    if (CheckIsShearReinforcement_Static_necessary())
                        z = Math.Min(0.9 * SlabModel.d, SlabModel.d - SlabModel.c - Math.Min(30, SlabModel.c));

            //VEd = MEdi / z
            //Delta VEd (Schwingkraft) = Delta τEd * bw * z
            VEdi = 1d * deltaVEd / (z * SlabModel.bw); //6,7 N/mm²

            // fyd must be current for both sets before Calculation_VRdi uses them.
            Calculation_fyd_fat(LatticeGirderModel.LatticeGriderServiceability);
            Calculation_fyd_fat(LatticeGirderModel.LatticeGriderAgainstShear);

            //MT
            double VRdi_MT = Calculation_VRdi(LatticeGirderModel.LatticeGriderServiceability); //Nur die MT-Komponente umrechnen in Wechselfestigkeit
            // Dividing by 0.6 raises the value: 3.0 becomes 5.0.
            VRdi_MT /= 0.6;                                       //Überführung in Wechselfestigkeit

            double accuracyToDifferenzPoint = 0.0001;
            // Bond reinforcement is needed when the stress range exceeds the first set's value by
            // more than 0.0001.
            IsBoundReinforcement_necessary = VEdi - VRdi_MT > accuracyToDifferenzPoint; //5/6 * 5,4 N/mm²

            if (IsBoundReinforcement_necessary)
            {
                //theoretisch würde ein Gitterträger genügen, Verringerung der Stehbügelanzahl und auch nur im MT ansetzen
                //Wechselfestigkeit bleibt konstant, da z konstant bleibt

                Calculation_BoundProof_RequiredDistance_ZT(isRepeatedCalculation);
                // The length depends on the spacing search, because it uses the VEdi and VRdi that
                // the search leaves.
                Calculation_lx_req_BoundProof();
            }
            else
            {
                double VRdi_ZT_temp = Calculation_VRdi(LatticeGirderModel.LatticeGriderAgainstShear); //Nur die ZT-Komponente umrechnen in Wechselfestigkeit
                VRdi_ZT_temp /= 0.6;

                // Without need, VRdi is the sum of both sets' converted values at their current
                // spacings.
                VRdi = VRdi_MT + VRdi_ZT_temp;
            }

            // Static stress from VEd, checked against half the limit, while VEdi uses the range.
            double VEdi_static = 1d * LoadItemModel.VEd / (z * SlabModel.bw); //6,7 N/mm²

            // Halves the limit stored by Calculation_Sheardesign, and Calculation_Finale reads the
            // halved value, so a shear design has to precede each bond proof.
            VRdi_max *= 0.5;
            if (VEdi_static > VRdi_max)
            SetErrorCode(EErrorCode.vEd_static_GT_VRd_i_max_Div_2);

            // Direct assignment, so this replaces any earlier error code.
            if (VEdi - VRdi > accuracyToDifferenzPoint)
                ErrorCode = EErrorCode.VEdi_GT_VRdi;
        }

        private void Calculation_BoundProof_RequiredDistance_ZT(bool isRepeatedCalculation)
        {
            if (!IsBoundReinforcement_necessary) return;

            const double accuracyToDifferenzPoint = 0.0001;


            double VRdi_MT_temp = Calculation_VRdi(LatticeGirderModel.LatticeGriderServiceability); //Nur die MT-Komponente umrechnen in Wechselfestigkeit
            VRdi_MT_temp /= 0.6;                                       //Überführung in Wechselfestigkeit

            // Searches only on a first run without a predetermined spacing; otherwise VRdi is
            // evaluated at the given sG.
            if (!isRepeatedCalculation  && !IsLatticeGirderDistancePredetermined)
            {
                //Abstand der Gitterträger erhöhen...
                int max_VerbindungsmittelGriderZT = (int)(SlabModel.bw / m_minLatticeGirderDistance);

                // The trial count truncates bw/m_minLatticeGirderDistance: 1000/150 gives 6, so i
                // runs from 1 to 5.
                for (int i = 1; i < max_VerbindungsmittelGriderZT; i++)
                {
                    (LatticeGirderModel.LatticeGriderAgainstShear as LatticeGirderPropertiesModel).sG = SlabModel.bw / i;

                    Calculation_fyd_fat(LatticeGirderModel.LatticeGriderAgainstShear);
                    double VRdi_ZT_temp = Calculation_VRdi(LatticeGirderModel.LatticeGriderAgainstShear); //Nur die ZT-Komponente umrechnen in Wechselfestigkeit
                    VRdi_ZT_temp /= 0.6;
                    VRdi = VRdi_MT_temp + VRdi_ZT_temp;

                    // Takes the first i whose spacing satisfies the proof; smaller spacings are
                    // not tried.
                    if (VEdi - VRdi <= accuracyToDifferenzPoint)
                    {
                        // Steps up by 1 while the proof still holds, and j-- returns to the last
                        // passing spacing; if spacings pass up to 612, the result is 612.
                        double j = (int)(LatticeGirderModel.LatticeGriderAgainstShear.sG) - 1;
                        do
                        {
                            j++;
                            (LatticeGirderModel.LatticeGriderAgainstShear as LatticeGirderPropertiesModel).sG = j;
                            Calculation_fyd_fat(LatticeGirderModel.LatticeGriderAgainstShear);

                            VRdi_ZT_temp = Calculation_VRdi(LatticeGirderModel.LatticeGriderAgainstShear); //Nur die ZT-Komponente umrechnen in Wechselfestigkeit
                            VRdi_ZT_temp /= 0.6;
                            VRdi = VRdi_MT_temp + VRdi_ZT_temp;
                        } while (VEdi - VRdi <= accuracyToDifferenzPoint);
                        j--;

                        (LatticeGirderModel.LatticeGriderAgainstShear as LatticeGirderPropertiesModel).sG = Math.Min(840, Math.Min(j, max_sG));
                        // The final spacing is min(840, j, max_sG); no lower clamp is applied
                        // here.
                        Calculation_fyd_fat(LatticeGirderModel.LatticeGriderAgainstShear);

                        break;
                    }
                }
            }

            // Recomputed from the final sG, and also the result when the search found nothing or
            // was skipped.
            double VRdi_ZT = Calculation_VRdi(LatticeGirderModel.LatticeGriderAgainstShear); //Nur die ZT-Komponente umrechnen in Wechselfestigkeit
            VRdi_ZT /= 0.6;
            VRdi = VRdi_MT_temp + VRdi_ZT;
        }

        private void Calculation_lx_req_BoundProof()  //Anmerkung: lx,req,de geht gegen unendlich, wenn ZT gesetzt wird (kai-fat muss in äquivalente Wechselfestigkeit im Slab.cs umgewandelt werden!)
        {
            // A negative spacing marks the -1 set in MergerAndOptimization when no usable spacing
            // exists.
            if (LatticeGirderModel.LatticeGriderAgainstShear.sG < 0) return;

            double VRdi_MT_temp = Calculation_VRdi(LatticeGirderModel.LatticeGriderServiceability);  //Nur die MT-Komponente umrechnen in Wechselfestigkeit
            VRdi_MT_temp /= 0.6;                                                                           //Überführung in Wechselfestigkeit

            if (LoadItemModelList.Count == 2)
            {
                // Converts the stress excess back to a force with z·bw and divides by q: excess
                // 0.5 with z 140 and bw 1000 gives 70000, and q 100 gives a length of 700; a
                // negative excess gives 0.
                m_lx_req_BondProof = Math.Max(0, (VEdi - VRdi_MT_temp) * (z * SlabModel.bw) / q);   //Mindestabstand - Wechselbeanspruchung - 18.4.2017 Stand 20.03.2017
            }
            else
            {
                // Force excess to be used up by distance times q and by the ranges of the
                // following loads.
                double VRdi_Difference = (VEdi - VRdi_MT_temp) * (z * SlabModel.bw);
                double q_Sum = 0;
                // For each load, checks whether the excess runs out before reaching it, which
                // gives a length in between, or at it once its range is added. Example: excess 50,
                // q 0.1, loads at 200 with range 15 and at 400 with range 30; at the second load
                // 50 − 15 − 40 < 0, so the length is 35/0.1 = 350.
                for (int i = 1; i < LoadItemModelList.Count; i++)
                {
                    double distanceToFirst = Math.Abs(LoadItemModelList[i].x0 - LoadItemModelList[0].x0);
                    if (VRdi_Difference - q_Sum - q * distanceToFirst < 0)
                    {
                        m_lx_req_BondProof = (VRdi_Difference - q_Sum) / q;
                        break;
                    }
                    q_Sum += Math.Abs(LoadItemModelList[i].VEd_max - LoadItemModelList[i].VEd_min);
                    // If no load uses up the excess, m_lx_req_BondProof keeps its earlier value.
                    if (VRdi_Difference - q_Sum - q * distanceToFirst <= 0)
                    {
                        m_lx_req_BondProof = distanceToFirst;
                        break;
                    }
                }
            }

            // Round up to a multiple of 10 mm, as for the shear-force length; q = 0 keeps an infinite length.
            m_lx_req_BondProof = ((m_lx_req_BondProof / 10).RoundUp<double>(0)) * 10;
        }
        #endregion Überarbeitete Methode für Schubbemessung
    }
}
