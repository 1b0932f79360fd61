/*
 * Builds the printed fatigue section of a detail result as text lines, with the left and right
 * sides of a load area usually side by side. CreateDetailResults stores the load area and four row
 * results in fields, then runs the shear capacity part and the composite joint (bond) part, in
 * that order, into one shared ContentBuilder, and returns its lines. The order matters because the
 * shear part records the Δσ_Rsd blocks it printed in DeltaSigmaRsd_Base and
 * DeltaSigmaRsd_Supplement. The bond part reads those through callbacks and prints a short
 * declaration in place of a second full block. IsStressRange, Concrete and SlabType are read
 * during the run, so they must be set before CreateDetailResults is called.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using BrariTor.Calculation;
using BrariTor.Printing.DetailResult;
using BrariTor.Printing.DetailResult.Fatigue;
using BrariTor.Project;
using static BrariTor.Printing.DetailResult.Fatigue.Varnames.ShearCapacity;
using Tuple = System.Tuple;

namespace BrariTor.Printing.Factories
{
    /// <summary>
    /// Writes fatigue proofs as formatted lines. The private section methods take no result
    /// arguments; they read the inputs that CreateDetailResults placed in the fields. Calling them
    /// in any other way would find those fields unset.
    /// </summary>
    internal sealed class FatigueDetailResultsFactory : DetailResultsFactoryBase
    {
        #region Nested Classes

        /// <summary>
        /// Vergleicht Gleitkommazahlen mit Toleranz.
        /// </summary>
        private class DoubleComparer : IEqualityComparer<double>
        {
            #region Methods

            public bool Equals(double x, double y)
            {
                return Math.Abs(x - y) < 0.0001;
            }

            public int GetHashCode(double obj)
            {
                return Math.Round(obj, 2).ToString().GetHashCode();
            }

            #endregion Methods
        }

        #endregion Nested Classes

        #region Fields

        /// <summary>
        /// Load area of the current run. CreateDetailResults sets it, but no method in this file
        /// reads it again.
        /// </summary>
        private ILoadArea m_loadArea;
        /// <summary>
        /// Static (non-fatigue) results of the left side. They supply the static cotθ for the strut
        /// angle block and the static VEdi for the maximum shear block on precast slabs.
        /// </summary>
        private IRowResults m_staticLeft;
        private IRowResults m_staticRight;
        /// <summary>
        /// Fatigue results of the left side. Most single-valued figures that are not split by side
        /// are taken from here: load cycles, VRdiMax, girder names and the notices.
        /// </summary>
        private IRowResults m_fatigueLeft;
        private IRowResults m_fatigueRight;
        /// <summary>
        /// Every section method appends to this one buffer in call order.
        /// CreateVRdsySum_LatticeGrider also edits its Lines list directly to drop trailing empty
        /// lines.
        /// </summary>
        private ContentBuilder m_content = new();

        private DoubleComparer doubleComparer = new();

        #endregion Fields

        #region Constructors

        public FatigueDetailResultsFactory()
        {
            // Hands the base class's number format to BlockFactories before any block is built, so
            // numbers in blocks match numbers in the lines written here.
            BlockFactories.NumberFormat = nfi;
        }

        #endregion Constructors

        #region Properties

        /// <summary>
        /// Schwingbreitenverfahren wird angewendet.
        /// </summary>
        public bool IsStressRange { get; set; }

        /// <summary>
        /// Beton
        /// </summary>
        public string Concrete { get; set; }

        /// <summary>
        /// Type der Platte.
        /// </summary>
        public ESlabType SlabType { get; set; }

        /// <summary>
        /// Girder type and Δσ_Rsd block printed for the base girder in the current shear section,
        /// or null if none was printed. The type is kept so that the supplement girder can skip a
        /// second block of the same type.
        /// </summary>
        private Tuple<ELatticeGirderType, IBlockProvider> DeltaSigmaRsd_Base { get; set; }

        /// <summary>
        /// Δσ_Rsd block printed for the supplement girder, or null. The bond section's callback
        /// reads it to decide between the full block and a short declaration.
        /// </summary>
        private IBlockProvider DeltaSigmaRsd_Supplement { get; set; }

        #endregion Properties

        #region Methods

        /// <summary>
        /// Entry point. It stores the five inputs, then appends the shear section and the bond
        /// section. All four row results are dereferenced without null checks, so each must be
        /// non-null and carry FatigueDetailResults. The result is a new list filled from the
        /// builder's lines.
        /// </summary>
        public List<string> CreateDetailResults(ILoadArea loadArea, IRowResults staticLeft, IRowResults staticRight, IRowResults fatigueLeft, IRowResults fatigueRight)
        {
            m_loadArea = loadArea;
            m_staticLeft = staticLeft;
            m_staticRight = staticRight;
            m_fatigueLeft = fatigueLeft;
            m_fatigueRight = fatigueRight;

            // The shear section must run first. It sets DeltaSigmaRsd_Base and
            // DeltaSigmaRsd_Supplement, which CreateBoundProof reads later through callbacks.
            CreateShearDesign();
            CreateBoundProof();
            
            return new List<string>(m_content.GetLines());
        }

        private void CreateShearDesign()
        {
            // These two flags decide, side by side, which texts appear for the unreinforced
            // cross-section. They also decide whether the reinforcement part is printed at all.
            bool isShearL = m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary;
            bool isShearR = m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary;

            // An empty line, a rule line and another empty line set the fatigue shear heading
            // apart from the content above.
            m_content.AddLine();
            m_content.AddLine(Line());
            m_content.AddLine();

            m_content.AddLine(BoldItalic("Nachweis der Querkrafttragfähigkeit (Ermüdung)"));
            m_content.AddLine();

            m_content.AddLine(Underline("Nachweis des schubunbewehrten Querschnittes (Ermüdung)"));

            string signL = CompareOperator(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.VEd, m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.VRdc);
            string signR = CompareOperator(m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.VEd, m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.VRdc);
            // The Goodman block receives the full shear results of both sides and the concrete
            // name, and lays them out itself.
            m_content.AddBlock(BlockFactories.ShearCapacity.Goodman(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults, m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults, Concrete));

            signL = isShearL ? "Schubbewehrung erforderlich!" : "Keine Schubbewehrung erforderlich!";
            signR = isShearR ? "Schubbewehrung erforderlich!" : "Keine Schubbewehrung erforderlich!"; ;
            // Left and right texts share one line. The left starts after Tab10 and the right after
            // Tab100, each marked with the arrow.
            m_content.AddLine(Tab10 + ArrowToLeft + signL + Tab100 + ArrowToLeft + signR);

            // Both texts print the VRd,max symbol with ESide.None, so no side index appears. Only
            // the "necessary / not necessary" wording differs per side.
            signL = isShearL ? $"Nachweis von {VRd_max(ESide.None)} erforderlich!" : $"Keine Nachweis von {VRd_max(ESide.None)} erforderlich!";
            signR = isShearR ? $"Nachweis von {VRd_max(ESide.None)} erforderlich!" : $"Keine Nachweis von {VRd_max(ESide.None)} erforderlich!"; ;
            m_content.AddLine(Tab10 + ArrowToLeft + signL + Tab100 + ArrowToLeft + signR);

            // The lever arm text depends on the side's flag. With shear reinforcement it prints z
            // = Minimum{0.9·d; d−2·c}; without it, just z = 0.9·d.
            signL = isShearL ? "z" + EqualSign_Space + "Minimum " + BracketCurly(ValueString(0.9, 1) + Dot + "d" + "; " + "d" + Minus + "2" + Dot + "c") : "z" + EqualSign_Space + ValueString(0.9, 1) + Dot + "d";
            signR = isShearR ? "z" + EqualSign_Space + "Minimum " + BracketCurly(ValueString(0.9, 1) + Dot + "d" + "; " + "d" + Minus + "2" + Dot + "c") : "z" + EqualSign_Space + ValueString(0.9, 1) + Dot + "d"; ;
            m_content.AddLine(Tab10 + ArrowToLeft + signL + Tab100 + ArrowToLeft + signR);

            // The reinforcement part is skipped only when neither side needs shear reinforcement.
            // If one side needs it, the whole part prints for both columns.
            if (isShearL == false && isShearR == false)
            {
                return;
            }

            CreateShearDesignReinforcement();
        }

        private void CreateShearDesignReinforcement()
        {
            // The strut angle comes first because the lattice girder formulas that follow use
            // cotθ.
            CreateShearDesignReinforcement_ConcreteStrutAngle();
            CreateShearDesignReinforcement_LatticeGirder();
        }

        private void CreateShearDesignReinforcement_ConcreteStrutAngle()
        {
            // Druckstrebenneigung
            m_content.AddLine(string.Empty);
            // The heading and the cotθ_fat symbol share one line.
            m_content.AddLine(Underline("Druckstrebenneigung (Ermüdung)") + CotThetafat(ESide.None));
            // The block gets static and fatigue cotθ for both sides, in the order left static,
            // left fatigue, right static, right fatigue.
            m_content.AddLine(string.Empty)
                    .AddBlock(BlockFactories.ShearCapacity.cotThetafat(m_staticLeft.DetailResults.ShearDesignDetailResults.cotTheta, m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.cotTheta, m_staticRight.DetailResults.ShearDesignDetailResults.cotTheta, m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.cotTheta));
        }

        private void CreateShearDesignReinforcement_LatticeGirder()
        {
            // VRds.y
            m_content.AddLine(string.Empty);

            #region RsdI -Grundträger
            //Rsd für entsprechende Gitterträgertypen

            DeltaSigmaRsd_Base = null;
            // Both Δσ_Rsd records are cleared here, before the base and supplement girders are
            // written. Each girder section then decides afresh whether to print its block.
            DeltaSigmaRsd_Supplement = null;

            // The base girder part depends only on the left side. It needs a base girder, and the
            // left spacing sG must be finite; an infinite spacing means the section is left out.
            if (m_fatigueLeft.IsBaseLatticeGirder && double.IsInfinity(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderServiceability.sG.ValueSI) == false)
            {
                m_content.AddLine(Underline($"Stahltragfähigkeit {m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderServiceability.LatticeGriderType.ToNameString()}-Grundträger"));

                // If the fatigue cotθ of the two sides differ by less than 0.001, one column is
                // enough. For example, 1.2000 and 1.2004 print the left serviceability girder
                // alone, while 1.20 and 1.25 print both columns.
                if (Math.Abs(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.cotTheta - m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.cotTheta) < 0.001)
                {
                    // The base delegate prints the Δσ_Rsd block on its first call only and records
                    // it in DeltaSigmaRsd_Base.
                    CreateVRdsy_LatticeGriderServiceability(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderServiceability, CreateVRdsy_DeltaSigmaRsd_Base);
                }
                else
                {
                    CreateVRdsy_LatticeGrider(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderServiceability, m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderServiceability, CreateVRdsy_DeltaSigmaRsd_Base);
                }
            }
            #endregion RsdI
            #region Rsd -Zulageträger
            //Rsd für entsprechende Gitterträgertypen
            if (Math.Max(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues.Count, m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues.Count) > 0)
            {
                m_content.AddLine(Underline($"Stahltragfähigkeit {m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.LatticeGriderType.ToNameString()}-Zulageträger"));

                // The supplement delegate prints its Δσ_Rsd block only if no block of the same
                // girder type was printed for the base girder.
                CreateVRdsy_LatticeGrider(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear, m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear, CreateVRdsy_DeltaSigmaRsd_Supplement);
            }
            #endregion Rsd
            // The sums cover base and supplement values together, so they must come after both
            // girder parts.
            CreateVRdsySum_LatticeGrider();

            //  VRds,End
            CreateRdsyMax_LatticeGrider();
        }

        /// <summary>
        /// Writes one formula group per VRds entry, by index, pairing the left and right lists. The
        /// passed delegate inserts the Δσ_Rsd block inside the first group. Left columns start at
        /// the margin and right columns at Tab40.
        /// </summary>
        private void CreateVRdsy_LatticeGrider(ILatticeGirderResults leftGirder, ILatticeGirderResults rightGirder, Action<ILatticeGirderResults, IVRdsValuesResults> dsRsdBlockCreator)
        {
            var lfGirderType = leftGirder.LatticeGriderType;
            var rgGirderType = rightGirder.LatticeGriderType;
            // Girder types E, D and EV on either side are not counted for shear. Only a
            // notice is printed, and no values follow.
            if (lfGirderType == ELatticeGirderType.E || lfGirderType == ELatticeGirderType.D || lfGirderType == ELatticeGirderType.EV ||
                rgGirderType == ELatticeGirderType.E || rgGirderType == ELatticeGirderType.D || rgGirderType == ELatticeGirderType.EV)
            {
                m_content.AddLine(ArrowToLeft + "Die Gitterträger werden nicht für die Aufnahme der Querkraft angesetzt.");
                m_content.AddLine();
                return;
            }

            // The loop runs over the longer list. Where a side has fewer entries, its result is
            // null at that index and only its column is left out.
            int valuesCount = Math.Max(leftGirder.VRdsValues.Count, rightGirder.VRdsValues.Count);

            string delta = Delta + VRdsy(ESide.None);
            // This symbol is built once and used in the symbolic formula of every group.
            var dsRsd = SimpleVar(Delta + Sigma, "Rsd");

            for (int i = 0; i < valuesCount; i++)
            {
                // The index check keeps the shorter side from throwing. For example, with 2 left
                // and 3 right entries, index 2 gives leftResult = null and rightResult = the third
                // right entry.
                IVRdsValuesResults leftResult = i < leftGirder.VRdsValues.Count ? leftGirder.VRdsValues[i] : null;
                IVRdsValuesResults rightResult = i < rightGirder.VRdsValues.Count ? rightGirder.VRdsValues[i] : null;
                // The shared formula lines take alpha and Asw from the left entry when it exists
                // and from the right one otherwise. Because i is below the larger count, at least
                // one side is present, so commonResult is never null.
                IVRdsValuesResults commonResult = leftResult ?? rightResult;

                // For girders along with α not equal to 90°, the formula uses (cotθ +
                // cotα)·sinα. At α = 90°, cotα = 0 and sinα = 1, so it reduces to plain cotθ. The
                // 0.01° tolerance picks that case.
                m_content.AddLine(Tab40 + delta 
                    + Bracket(ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°") + EqualSign_Space + Asw(ESide.None) + Div_Space + sg(ESide.None) + Dot + dsRsd + Dot
                    + (leftGirder.LatticeGirderDirection == ELatticeGirderDirection.along && Math.Abs(commonResult.Alpha[SellaVia.Measurement.Degree.DEG] - 90) > 0.01 
                        ? Bracket(cotTheta(ESide.None) + Plus + cotAlpha) + Dot + sinAlpha
                        : cotTheta(ESide.None)) 
                        + Dot + bw + Dot + "z");
                // The "mit" line repeats alpha and names the girder type and its height in cm,
                // always from the left girder.
                m_content.AddLine(Tab40 + "mit" + Tab60 + Alpha + EqualSign_Space + ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°" + Tab80 + Bracket(string.Format("{0}-{1} Bauhöhe {2}", leftGirder.LatticeGriderType.ToNameString(), "Gitterträger", ValueString(leftGirder.h, SellaVia.Measurement.Linear.cm))));

                // The Asw formula is chosen by the left girder's direction and type.
                CreateFormulaAsw(leftGirder, commonResult);

                // The delegate runs in every group, but the Base and Supplement delegates print at
                // most once per run, so the block appears after the first group's Asw lines.
                dsRsdBlockCreator(leftGirder, commonResult);

                // Spacing values appear only for sides that have an entry at this index and need
                // shear reinforcement. The right one is offset by Tab60; if neither applies, an
                // empty line results.
                m_content.AddLine((leftResult != null && m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? sg(ESide.Left) + EqualSign_Space + ValueString(leftGirder.sG, SellaVia.Measurement.Linear.m) + " " + Bracket("Gitterträgerabstand") : string.Empty) +
                                  (rightResult != null && m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? Tab60 + sg(ESide.Right) + EqualSign_Space + ValueString(rightGirder.sG, SellaVia.Measurement.Linear.m) + " " + Bracket("Gitterträgerabstand") : string.Empty));
                m_content.AddLine();


                // The left numeric substitution follows the symbolic formula's order: Asw/10⁶,
                // spacing in m, fyd in N/mm², then the cotθ term, bw in m and z in m.
                if (leftResult != null && m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary)
                {
                    // The (cotθ + 1/tan α)·sin α form is used only for "along" girders whose alpha
                    // is more than 0.01° from 90°. Otherwise only cotθ with two decimals is
                    // printed.
                    m_content.AddLine(Delta + VRdsy(ESide.Left) + Bracket(ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°") + EqualSign_Space + ValueString(commonResult.Asw[SellaVia.Measurement.Surface.mm2] * 1000, 0) + Div_Space + "10" + Pow("6") + Div_Space + ValueString(leftGirder.sG[SellaVia.Measurement.Linear.m], "0.###") + Dot + ValueString(leftResult.fyd[SellaVia.Measurement.Distributedload.N_mm2], 1) + Dot +
                        (leftGirder.LatticeGirderDirection == ELatticeGirderDirection.along && Math.Abs(leftResult.Alpha[SellaVia.Measurement.Degree.DEG] - 90) > 0.01 
                        ? Bracket(ValueString(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.cotTheta, 2) + Plus + "1/tan " + ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°") + Dot + "sin " + ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°"
                        : ValueString(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.cotTheta, 2)) + Dot + ValueString(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.bw[SellaVia.Measurement.Linear.m], "0.##") + Dot + ValueString(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.z[SellaVia.Measurement.Linear.m], "0.###"));

                    // The result is printed in MN/m with three or four decimals, then again
                    // through ValueString's default unit.
                    m_content.AddLine(Delta + VRdsy(ESide.Left) + Bracket(ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°") + EqualSign_Space + ValueString(leftResult.VRdsWithoutVRds_max[SellaVia.Measurement.Lineload.MN_m], "0.000#") + " MN/m" + EqualSign_Space + ValueString(leftResult.VRdsWithoutVRds_max));
                }

                // The right substitution uses the same layout, indented by Tab40. It takes its own
                // side's spacing, fyd, cotθ, bw and z.
                if (rightResult != null && m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary)
                {
                    m_content.AddLine(Tab40 + Delta + VRdsy(ESide.Right) + Bracket(ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°") + EqualSign_Space + ValueString(commonResult.Asw[SellaVia.Measurement.Surface.mm2] * 1000, 0) + Div_Space + "10" + Pow("6") + Div_Space + ValueString(rightGirder.sG[SellaVia.Measurement.Linear.m], "0.###") + Dot + ValueString(rightResult.fyd[SellaVia.Measurement.Distributedload.N_mm2], 1) + Dot +
                        (rightGirder.LatticeGirderDirection == ELatticeGirderDirection.along && Math.Abs(rightResult.Alpha[SellaVia.Measurement.Degree.DEG] - 90) > 0.01 
                        ? Bracket(ValueString(m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.cotTheta, 2) + Plus + "1/tan " + ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°") + Dot + "sin " + ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°"
                        : ValueString(m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.cotTheta, 2)) + Dot + ValueString(m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.bw[SellaVia.Measurement.Linear.m], "0.##") + Dot + ValueString(m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.z[SellaVia.Measurement.Linear.m], "0.###"));

                    m_content.AddLine(Tab40 + Delta + VRdsy(ESide.Right) + Bracket(ValueString(rightResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°") + EqualSign_Space + ValueString(rightResult.VRdsWithoutVRds_max[SellaVia.Measurement.Lineload.MN_m], "0.000#") + " MN/m" + EqualSign_Space + ValueString(rightResult.VRdsWithoutVRds_max));
                }

                // An empty line separates the group for one alpha from the next.
                m_content.AddLine();
            }


            // && binds tighter than ||, so each side is checked on its own. The notice appears if
            // either side has an E or EV girder with a geometric diagonal angle below 45°, with
            // a small tolerance at 44.999.
            if ((leftGirder.LatticeGriderType == ELatticeGirderType.E || leftGirder.LatticeGriderType == ELatticeGirderType.EV)
                && leftGirder.AlphaGeo1[SellaVia.Measurement.Degree.DEG] < 44.999 || (rightGirder.LatticeGriderType == ELatticeGirderType.E || rightGirder.LatticeGriderType == ELatticeGirderType.EV) && rightGirder.AlphaGeo1[SellaVia.Measurement.Degree.DEG] < 44.999)
            {
                m_content.AddLine(ArrowToLeft + "Die Neigung der Diagonalen ist < 45°. Die Gitterträger können nicht für die Aufnahme der Querkraft angesetzt werden!");
                m_content.AddLine();
            }
        }

        /// <summary>
        /// Single-column form of the girder formula, used when both sides share the same cotθ. Only
        /// the left girder is read, and the side index is printed as ",GT" in place of left/right.
        /// </summary>
        private void CreateVRdsy_LatticeGriderServiceability(ILatticeGirderResults leftGirder, Action<ILatticeGirderResults, IVRdsValuesResults> dsRsdBlockCreator)
        {
            if (leftGirder.LatticeGriderType == ELatticeGirderType.E || leftGirder.LatticeGriderType == ELatticeGirderType.D || leftGirder.LatticeGriderType == ELatticeGirderType.EV)
            {
                m_content.AddLine(ArrowToLeft + "Die Gitterträger werden nicht für die Aufnahme der Querkraft angesetzt.");
                m_content.AddLine();
                return;
            }

            // Only the left list is iterated. Since i never reaches its count, leftResult is
            // always set inside the loop.
            int valuesCount = leftGirder.VRdsValues.Count;
            var dsRsd = SimpleVar(Delta + Sigma, "Rsd");
            string delta = Delta + VRdsy(ESide.None);

            for (int i = 0; i < valuesCount; i++)
            {
                // The null branch never triggers here; commonResult is kept only so the lines can
                // match the two-sided method.
                IVRdsValuesResults leftResult = i < leftGirder.VRdsValues.Count ? leftGirder.VRdsValues[i] : null;
                IVRdsValuesResults commonResult = leftResult;

                m_content.AddLine(Tab40 + delta + Bracket(ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°") + EqualSign_Space + Asw(ESide.None) + Div_Space + sg(ESide.None) + Dot + dsRsd + Dot
                    + (leftGirder.LatticeGirderDirection == ELatticeGirderDirection.along && Math.Abs(commonResult.Alpha[SellaVia.Measurement.Degree.DEG] - 90) > 0.01 
                        ? Bracket(cotTheta(ESide.None) + Plus + cotAlpha) + Dot + sinAlpha
                        : cotTheta(ESide.None))
                    + Dot + bw + Dot + "z");
                m_content.AddLine(Tab40 + "mit" + Tab60 + Alpha + EqualSign_Space + ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°" + Tab80 + Bracket(string.Format("{0}-{1} Bauhöhe {2}", leftGirder.LatticeGriderType.ToNameString(), "Gitterträger", ValueString(leftGirder.h, SellaVia.Measurement.Linear.cm))));

                CreateFormulaAsw(leftGirder, commonResult);

                dsRsdBlockCreator(leftGirder, commonResult);

                // The spacing line prints only when the left side needs shear reinforcement;
                // otherwise an empty line is added.
                m_content.AddLine((leftResult != null && m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? sg(",GT") + EqualSign_Space + ValueString(leftGirder.sG, SellaVia.Measurement.Linear.m) + " " + Bracket("Gitterträgerabstand") : string.Empty));
                m_content.AddLine();


                if (leftResult != null && m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary)
                {
                    // The numeric substitution is printed with the left side's fatigue cotθ, bw
                    // and z. The order of factors matches the symbolic line written before it.
                    m_content.AddLine(Delta + VRdsy(",GT") + Bracket(ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°") + EqualSign_Space + ValueString(commonResult.Asw[SellaVia.Measurement.Surface.mm2] * 1000, 0) + Div_Space + "10" + Pow("6") + Div_Space + ValueString(leftGirder.sG[SellaVia.Measurement.Linear.m], "0.###") + Dot + ValueString(leftResult.fyd[SellaVia.Measurement.Distributedload.N_mm2], 1) + Dot +
                        (leftGirder.LatticeGirderDirection == ELatticeGirderDirection.along && Math.Abs(commonResult.Alpha[SellaVia.Measurement.Degree.DEG] - 90) > 0.01
                        ? Bracket(ValueString(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.cotTheta, 2) + Plus + "1/tan " + ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°") + Dot + "sin " + ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°"
                        : ValueString(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.cotTheta, 2)) + Dot + ValueString(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.bw[SellaVia.Measurement.Linear.m], "0.##") + Dot + ValueString(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.z[SellaVia.Measurement.Linear.m], "0.###"));

                    m_content.AddLine(Delta + VRdsy(",GT") + Bracket(ValueString(commonResult.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°") + EqualSign_Space + ValueString(leftResult.VRdsWithoutVRds_max[SellaVia.Measurement.Lineload.MN_m], "0.000#") + " MN/m" + EqualSign_Space + ValueString(leftResult.VRdsWithoutVRds_max));
                }

                m_content.AddLine();
            }

            // E and EV already returned early above, so this notice only matters if those types
            // reach this point.
            if (leftGirder.LatticeGriderType == ELatticeGirderType.E || leftGirder.LatticeGriderType == ELatticeGirderType.EV)
            {
                if (leftGirder.AlphaGeo1[SellaVia.Measurement.Degree.DEG] < 44.999)
                {
                    m_content.AddLine(ArrowToLeft + "Die Neigung der Diagonalen ist < 45°. Die Gitterträger können nicht für die Aufnahme der Querkraft angesetzt werden!");
                    m_content.AddLine();
                }
            }
        }

        /// <summary>
        /// Delegate for base girders. It builds and prints the Δσ_Rsd block only on the first call
        /// after the reset in the lattice girder section, so further alpha groups do not repeat it.
        /// </summary>
        private void CreateVRdsy_DeltaSigmaRsd_Base(ILatticeGirderResults leftGirder, IVRdsValuesResults commonValues)
        {
            if (DeltaSigmaRsd_Base == null)
            {
                // The number of load cycles comes from the left side's fatigue shear results, even
                // when the block is for both columns.
                int numberOfLoadCycles = m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.NumberOfLoadCycles;
                var block = BlockFactories.ShearCapacity.DeltaSigmaRsd(leftGirder.LatticeGriderType, numberOfLoadCycles, commonValues.fyd, IsStressRange);
                // The girder type is kept with the block, so the supplement delegate can compare
                // against it.
                DeltaSigmaRsd_Base = new(leftGirder.LatticeGriderType, block);
                m_content.AddBlock(block);
            }
        }

        /// <summary>
        /// Delegate for supplement girders. It prints a block only if none was printed for
        /// supplements yet, and the base either printed none or printed one for a different girder
        /// type.
        /// </summary>
        private void CreateVRdsy_DeltaSigmaRsd_Supplement(ILatticeGirderResults leftGirder, IVRdsValuesResults commonValues)
        {
            // Example: base EQ and supplement EQ print no second block, and
            // DeltaSigmaRsd_Supplement stays null. Base EQ and supplement FDBII print a second
            // block and record it.
            if (DeltaSigmaRsd_Supplement == null && (DeltaSigmaRsd_Base == null || DeltaSigmaRsd_Base.Item1 != leftGirder.LatticeGriderType))
            {
                int numberOfLoadCycles = m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.NumberOfLoadCycles;
                var block = BlockFactories.ShearCapacity.DeltaSigmaRsd(leftGirder.LatticeGriderType, numberOfLoadCycles, commonValues.fyd, IsStressRange);
                DeltaSigmaRsd_Supplement = block;
                m_content.AddBlock(block);
            }
        }

        /// <summary>
        /// Writes, per side, the sum of the ΔVRds,y terms over all base and supplement entries.
        /// Each side gets a symbolic line, a numeric line and a comparison with ΔVEd. The left side
        /// comes first, then the right, indented by Tab40.
        /// </summary>
        private void CreateVRdsySum_LatticeGrider()
        {
            // The filter ignores the element and tests only the left side's flag, so the sequence
            // holds either all entries or none. The query is deferred and is enumerated again by
            // each foreach and each Count().
            var values = m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderServiceability.VRdsValues.Concat(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues).Where(n => m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary);

            string str = string.Empty;
            foreach (IVRdsValuesResults value in values)
            {
                // A plus sign goes in before every term except the first.
                if (str.Length > 0)
                {
                    str += Plus;
                }

                // The ψ factor is written only if PSI_Bar2 is below 0.999. A value of 1 or more
                // adds nothing.
                if (value.PSI_Bar2 < 0.999)
                {
                    str += Psi($"{value.Alpha[SellaVia.Measurement.Degree.DEG]:0.##}°") + Dot;
                }

                // The IntoAccount factor is written only if below 0.99. For example, IntoAccount
                // 0.75 at alpha 60 gives "0.75·ΔVRds,y(60°)", while 1.0 gives just "ΔVRds,y(60°)".
                str += (value.IntoAccount < 0.99 ? ValueString(value.IntoAccount, "0.00#") + Dot : string.Empty) + Delta + VRdsy(ESide.None) + Bracket(ValueString(value.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°");
            }
            // If the sequence is empty, this and the next two lines are added as empty strings.
            // The cleanup further down relies on that.
            m_content.AddLine((values.Count() > 0 ? Delta + VRdsy(ESide.Left) + EqualSign_Space + str : string.Empty));

            str = string.Empty;
            // The second pass repeats the terms with numbers. PSI_Bar2 is printed with up to three
            // decimals, followed by the value without IntoAccount.
            foreach (IVRdsValuesResults value in values)
            {
                if (str.Length > 0)
                {
                    str += Plus;
                }

                if (value.PSI_Bar2 < 0.999)
                {
                    str += ValueString(value.PSI_Bar2, "0.###") + Dot;
                }

                str += (value.IntoAccount < 0.99 ? ValueString(value.IntoAccount, "0.00#") + Dot : string.Empty) + ValueString(value.VRdsWithoutIntoAccount);
            }
            // Numeric line. For example, terms with PSI_Bar2 0.85 and then 1.0 read as "0.85·v1 +
            // v2".
            m_content.AddLine((values.Count() > 0 ? Delta + VRdsy(ESide.Left) + EqualSign_Space + str : string.Empty));

            // Compares the total VRds with ΔVEd through CompareOperator, whose returned text sits
            // between the two values.
            m_content.AddLine((values.Count() > 0 ? (Delta + VRdsy(ESide.Left) + EqualSign_Space + ValueString(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.VRds) + CompareOperator(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.VRds, m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.DeltaVEd) + Delta + VEd(ESide.Left) + EqualSign_Space + ValueString(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.DeltaVEd)) : string.Empty));
            // Failure is read from the operator text. A "<" means VRds is less than ΔVEd, and a
            // red notice follows.
            if (values.Count() > 0 && CompareOperator(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.VRds, m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.DeltaVEd).Contains("<"))
            {
                m_content.AddLine(ArrowToLeft + ColorStart(Color.Red) + "Nachweis der Querkraftbewehrung nicht erfüllt!" + ColorEnd);
            }

            // When the side had no entries, the last three lines are the empty ones added above,
            // and all three are removed. This check needs at least three lines in the builder,
            // which the preceding sections always supply.
            if (m_content.Lines[m_content.Lines.Count - 3].Length == 0 && m_content.Lines[m_content.Lines.Count - 2].Length == 0 && m_content.Lines[m_content.Lines.Count - 1].Length == 0)
            {
                m_content.Lines.RemoveAt(m_content.Lines.Count - 1);
                m_content.Lines.RemoveAt(m_content.Lines.Count - 1);
                m_content.Lines.RemoveAt(m_content.Lines.Count - 1);
            }
            
            
            // The right side is built in the same way, filtered by the right side's shear
            // reinforcement flag.
            var valuesRight = m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderServiceability.VRdsValues.Concat(m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues).Where(n => m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary);

            string strRight = string.Empty;
            foreach (IVRdsValuesResults value in valuesRight)
            {
                if (strRight.Length > 0)
                {
                    strRight += Plus;
                }

                if (value.PSI_Bar2 < 0.999)
                {
                    strRight += Psi($"{value.Alpha[SellaVia.Measurement.Degree.DEG]:0.##}°") + Dot;
                }

                strRight += (value.IntoAccount < 0.99 ? ValueString(value.IntoAccount, "0.00#") + Dot : string.Empty) + Delta + VRdsy(ESide.None) + Bracket(ValueString(value.Alpha[SellaVia.Measurement.Degree.DEG], "0.##") + "°");
            }
            // The right lines carry the Tab40 indent and the Right side index.
            m_content.AddLine((valuesRight.Count() > 0 ? Tab40 + Delta + VRdsy(ESide.Right) + EqualSign_Space + strRight : string.Empty));

            strRight = string.Empty;
            foreach (IVRdsValuesResults value in valuesRight)
            {
                if (strRight.Length > 0)
                {
                    strRight += Plus;
                }

                if (value.PSI_Bar2 < 0.999)
                {
                    strRight += ValueString(value.PSI_Bar2, "0.###") + Dot;
                }

                strRight += (value.IntoAccount < 0.99 ? ValueString(value.IntoAccount, "0.00#") + Dot : string.Empty) + ValueString(value.VRdsWithoutIntoAccount);
            }
            m_content.AddLine((valuesRight.Count() > 0 ? Tab40 + Delta + VRdsy(ESide.Right) + EqualSign_Space + strRight : string.Empty));

            m_content.AddLine((valuesRight.Count() > 0 ? Tab40 + Delta + VRdsy(ESide.Right) + EqualSign_Space + ValueString(m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.VRds) + CompareOperator(m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.VRds, m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.DeltaVEd) + Delta + VEd(ESide.Right) + EqualSign_Space + ValueString(m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.DeltaVEd) : string.Empty));
            if (valuesRight.Count() > 0 && CompareOperator(m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.VRds, m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.DeltaVEd).Contains("<"))
            {
                m_content.AddLine(Tab40 + ArrowToLeft + ColorStart(Color.Red) + "Nachweis der Querkraftbewehrung nicht erfüllt!" + ColorEnd);
            }

            // This removes the right side's three empty lines when it had no entries.
            if (m_content.Lines[m_content.Lines.Count - 3].Length == 0 && m_content.Lines[m_content.Lines.Count - 2].Length == 0 && m_content.Lines[m_content.Lines.Count - 1].Length == 0)
            {
                m_content.Lines.RemoveAt(m_content.Lines.Count - 1);
                m_content.Lines.RemoveAt(m_content.Lines.Count - 1);
                m_content.Lines.RemoveAt(m_content.Lines.Count - 1);
            }
        }

        /// <summary>
        /// Writes the maximum shear capacity heading and one VrdiMax block. The block always takes
        /// VRdiMax from the left fatigue results.
        /// </summary>
        private void CreateRdsyMax_LatticeGrider()
        {
            // VRds,Max
            m_content.AddLine();

            m_content.AddLine(Underline("Maximale Schubtragfähigkeit (Ermüdung)"));
            m_content.AddLine();

            // Slabs other than cast-in-situ compare against the static bond proof VEdi of both
            // sides.
            if (SlabType != ESlabType.CastInSituSlab)
            {
                m_content.AddBlock(BlockFactories.ShearCapacity.VrdiMax
                    (
                        m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.VRdiMax,
                        m_staticLeft.DetailResults.BondProofDetailResults.VEdi,
                        m_staticRight.DetailResults.BondProofDetailResults.VEdi
                    ));
            }
            else
            {
                // Cast-in-situ slabs use the fatigue shear design VEdi of both sides.
                m_content.AddBlock(BlockFactories.ShearCapacity.VrdiMax
                    (
                        m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.VRdiMax,
                        m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.VEdi,
                        m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.VEdi
                    ));
            }
        }

        /// <summary>
        /// Writes the fatigue proof of the composite joint. First come the actions, then the base
        /// girder capacity, then the supplement girder capacity or the plain maximum check, and
        /// last an optional notice. It reads the Δσ_Rsd records left by the shear section.
        /// </summary>
        private void CreateBoundProof()
        {
            // The composite joint section is left out entirely when either side lacks bond
            // proof results.
            if(m_fatigueLeft.FatigueDetailResults.BondProofDetailResults is null || m_fatigueRight.FatigueDetailResults.BondProofDetailResults is null)
            {
                return;
            }
            
            // From here on, both BondProofDetailResults are known to be non-null.
            m_content.AddLine();

            m_content.AddLine(BoldItalic("Nachweis der Verbundfuge (Ermüdung)"));
            m_content.AddLine();

            m_content.AddLine(Underline("Einwirkungen in der Verbundfuge (Ermüdung)"));
            // The z block gets each side's shear reinforcement flag together with its bond
            // results.
            m_content.AddBlock
            (
                BlockFactories.ShearConnection.z(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary, m_fatigueLeft.FatigueDetailResults.BondProofDetailResults, m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary, m_fatigueRight.FatigueDetailResults.BondProofDetailResults)
            );
            // The design shear of the joint, for both sides, follows the lever arm block.
            m_content.AddLine()
            .AddBlock
            (
                BlockFactories.ShearConnection.Ved(m_fatigueLeft.FatigueDetailResults.BondProofDetailResults, m_fatigueRight.FatigueDetailResults.BondProofDetailResults)
            );
            m_content.AddLine();
            // The base girder capacity part again depends only on the left side having a base
            // girder.
            if (m_fatigueLeft.IsBaseLatticeGirder)
            {

                #region Nachweis Gitterträgertragfähigkeit in der Verbundfuge
                m_content.AddLine(Underline("Tragfähigkeit der unbewehrten Verbundfuge und der Grundträger (Ermüdung)"));
                m_content.AddLine();


                ILatticeGirderResults resultLeft = m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.LatticeGriderServiceability;
                // An infinite spacing on the left skips the girder lines. The comparison line
                // below is still printed.
                if (double.IsInfinity(resultLeft.sG.ValueSI) == false)
                {
                    // Only the left girder type decides between the full formula and the zero
                    // notice.
                    var girderType = resultLeft.LatticeGriderType;
                    // Only EQ and FDBII base girders contribute to the joint. Other types print a
                    // notice and ΔvRdi = 0 N/mm².
                    if (girderType == ELatticeGirderType.EQ || girderType == ELatticeGirderType.FDBII)
                    {
                        // The callback is called inside CreateDeltaSigmaRsdForShearConnection. It
                        // returns the base block from the shear section, or null if none was
                        // printed; null forces a full new block.
                        var dsrsdblock = CreateDeltaSigmaRsdForShearConnection(m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.LatticeGriderServiceability, m_fatigueRight.FatigueDetailResults.BondProofDetailResults.LatticeGriderServiceability, () => DeltaSigmaRsd_Base?.Item2);
                        // The selector tells Vrdifatequ to read the serviceability (base) girder
                        // of each side's bond results.
                        m_content.AddBlock(BlockFactories.ShearConnection.Vrdifatequ
                        (m_fatigueLeft.FatigueDetailResults.BondProofDetailResults,
                            m_fatigueRight.FatigueDetailResults.BondProofDetailResults, dsrsdblock, result => result.LatticeGriderServiceability
                        ));
                    }
                    else
                    {
                        // This line and the next use fixed indents. The second uses a raw tab tag.
                        m_content.AddLine(Tab40 + ArrowToLeft + "Grundträger werden nicht für die Aufnahme der Querkraft angesetzt.");
                        m_content.AddLine("</TAB[44]/>" + SimpleVar(Delta + "v", "Rdi") + EqualSign_Space + "0 N/mm²");
                    }
                }
                // The base girder comparison is printed whether or not the girder lines above
                // were.
                m_content.AddLine();

                //Nachweis
                var vrdistarleft = m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdiStar / 0.6;
                var vrdistarright = m_fatigueRight.FatigueDetailResults.BondProofDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdiStar / 0.6;
                // The line shows only the comparison operator and ΔvEd for each side, separated by
                // Tab80. The divided capacity value itself is not printed.
                m_content.AddLine(CompareOperator(vrdistarleft, m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.VEdi) + Delta + vEd(ESide.Left) + EqualSign_Space + ValueString(m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.VEdi) +
                    Tab80 + CompareOperator(vrdistarright, m_fatigueRight.FatigueDetailResults.BondProofDetailResults.VEdi) + Delta + vEd(ESide.Right) + EqualSign_Space + ValueString(m_fatigueRight.FatigueDetailResults.BondProofDetailResults.VEdi)
                );
                #endregion
            }

            #region Nachweis Zulageträgertragfähigkeit in der Verbundfuge
            // A side counts as having a supplement girder if the object exists and its spacing is
            // above 0 mm. With a lifted comparison, a null spacing chain yields false.
            bool isSupplementLeft = m_fatigueLeft?.FatigueDetailResults?.BondProofDetailResults?.LatticeGriderAgainstShear != null && m_fatigueLeft?.FatigueDetailResults?.BondProofDetailResults?.LatticeGriderAgainstShear.sG[SellaVia.Measurement.Linear.mm] > 0;
            bool isSupplementRight = m_fatigueRight?.FatigueDetailResults?.BondProofDetailResults?.LatticeGriderAgainstShear != null && m_fatigueRight?.FatigueDetailResults?.BondProofDetailResults?.LatticeGriderAgainstShear.sG[SellaVia.Measurement.Linear.mm] > 0;
            // Without any supplement girder, the steel capacity is reported as fulfilled. Only
            // VRdiMax against VEdi is compared, per side.
            if (isSupplementLeft == false && isSupplementRight == false)
            {
                m_content.AddLine(Tab40 + ArrowToLeft + Bold("Nachweis der Stahltragfähigkeit in der Verbundfuge erfüllt"));
                m_content.AddLine(CompareOperator(m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.VRdiMax, m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.VEdi) + vEd(ESide.Left) + EqualSign_Space + ValueString(m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.VEdi) +
                    Tab80 + CompareOperator(m_fatigueRight.FatigueDetailResults.BondProofDetailResults.VRdiMax, m_fatigueRight.FatigueDetailResults.BondProofDetailResults.VEdi) + vEd(ESide.Right) + EqualSign_Space + ValueString(m_fatigueRight.FatigueDetailResults.BondProofDetailResults.VEdi));
                // Each side's verdict is red if its operator contains "<", and plain if not.
                m_content.AddLine(ArrowToLeft + (CompareOperator(m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.VRdiMax, m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.VEdi).Contains("<") ? ColorStart(Color.Red) + "max. Tragfähigkeit der Verbundfuge nicht erfüllt!" + ColorEnd : "max. Tragfähigkeit der Verbundfuge nachgewiesen!") +
                    Tab80 + ArrowToLeft + (CompareOperator(m_fatigueRight.FatigueDetailResults.BondProofDetailResults.VRdiMax, m_fatigueRight.FatigueDetailResults.BondProofDetailResults.VEdi).Contains("<") ? ColorStart(Color.Red) + "max. Tragfähigkeit der Verbundfuge nicht erfüllt!" + ColorEnd : "max. Tragfähigkeit der Verbundfuge nachgewiesen!"));
            }
            else
            {
                {
                    // With a base girder, the reinforcement need is stated first. One common
                    // "fulfilled" line is printed if neither side needs bond reinforcement;
                    // otherwise "Zulageträger erforderlich!" is printed for each side that needs
                    // it.
                    if (m_fatigueLeft.IsBaseLatticeGirder)
                    {
                        if (m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.IsBoundReinforcement_necessary == false && m_fatigueRight.FatigueDetailResults.BondProofDetailResults.IsBoundReinforcement_necessary == false)
                        {
                            m_content.AddLine(Tab40 + ArrowToLeft + Bold("Nachweis der Stahltragfähigkeit in der Verbundfuge erfüllt"));
                        }
                        else
                        {
                            m_content.AddLine((m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? ArrowToLeft + "Zulageträger erforderlich!" : string.Empty) +
                                Tab80 + (m_fatigueRight.FatigueDetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? ArrowToLeft + "Zulageträger erforderlich!" : string.Empty));
                        }
                        m_content.AddLine();
                    }

                    // The girder name shown is the left supplement's if the left has one,
                    // otherwise the right's.
                    var girder = isSupplementLeft ? m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.LatticeGriderAgainstShear.LatticeGriderName : m_fatigueRight.FatigueDetailResults.BondProofDetailResults.LatticeGriderAgainstShear.LatticeGriderName;
                    m_content.AddLine(Underline("Verbundtragfähigkeit der Zulageträger (Ermüdung)"))
                        .AddLine(Tab40 + "gewählt " + girder);

                    // Spacing is printed in cm with at most one decimal. Each side's spacing
                    // appears only if that side needs bond reinforcement.
                    m_content.AddLine((m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? string.Format("Abstand {0:0.#} cm", (m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.LatticeGriderAgainstShear.sG[SellaVia.Measurement.Linear.cm])) : string.Empty) +
                             Tab80 + (m_fatigueRight.FatigueDetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? string.Format("Abstand {0:0.#} cm", (m_fatigueRight.FatigueDetailResults.BondProofDetailResults.LatticeGriderAgainstShear.sG[SellaVia.Measurement.Linear.cm])) : string.Empty));

                    // The supplement callback returns the supplement block printed in the shear
                    // section. If that is null, a full Δσ_Rsd block is built for the left
                    // supplement.
                    var dsrsdblock = CreateDeltaSigmaRsdForShearConnection(m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.LatticeGriderAgainstShear, m_fatigueRight.FatigueDetailResults.BondProofDetailResults.LatticeGriderAgainstShear, () => DeltaSigmaRsd_Supplement);
                    m_content.AddBlock(BlockFactories.ShearConnection.Vrdifatequ
                    (
                        m_fatigueLeft.FatigueDetailResults.BondProofDetailResults,
                        m_fatigueRight.FatigueDetailResults.BondProofDetailResults,
                        dsrsdblock,
                        result => result.LatticeGriderAgainstShear
                    ));
                    m_content.AddLine();

                    // Each of the four capacities is null if any link in its chain is null.
                    // Otherwise it is divided by 0.6, like the base comparison above.
                    var vrdistarLeftBoundProof = m_fatigueLeft?.FatigueDetailResults?.BondProofDetailResults?.LatticeGriderServiceability?.VRdiStarValuesResults?.VRdiStar;
                    if (vrdistarLeftBoundProof != null)
                    {
                        vrdistarLeftBoundProof /= 0.6;
                    }
                    var vrdistarRightBoundProof = m_fatigueRight?.FatigueDetailResults?.BondProofDetailResults?.LatticeGriderServiceability?.VRdiStarValuesResults?.VRdiStar;
                    if (vrdistarRightBoundProof != null)
                    {
                        vrdistarRightBoundProof /= 0.6;
                    }
                    var vrdistarLeftAgainst = m_fatigueLeft?.FatigueDetailResults?.BondProofDetailResults?.LatticeGriderAgainstShear?.VRdiStarValuesResults?.VRdiStar;
                    if (vrdistarLeftAgainst != null)
                    {
                        vrdistarLeftAgainst /= 0.6;
                    }
                    var vrdistarRightAgainst = m_fatigueRight?.FatigueDetailResults?.BondProofDetailResults?.LatticeGriderAgainstShear?.VRdiStarValuesResults?.VRdiStar;
                    if (vrdistarRightAgainst != null)
                    {
                        vrdistarRightAgainst /= 0.6;
                    }

                    // A side's sum is printed only when both its base and its supplement
                    // capacities exist.
                    var sumLeft = vrdistarLeftBoundProof != null && vrdistarLeftAgainst != null;
                    var sumRight = vrdistarRightBoundProof != null && vrdistarRightAgainst != null;

                    string sumStringLeft = string.Empty;
                    string sumStringRight = string.Empty;
                    // The formatted constant 0 appears as "0.0" ahead of the two capacities. For
                    // example, 0.5 and 0.4 give "0.0 + 0.5 + 0.4" in ValueString's format.
                    if (sumLeft)
                    {
                        sumStringLeft = $"{0:0.0} + {ValueString(vrdistarLeftBoundProof)} + {ValueString(vrdistarLeftAgainst)}";
                    }

                    if (sumRight)
                    {
                        sumStringRight = $"{0:0.0} + {ValueString(vrdistarRightBoundProof)} + {ValueString(vrdistarRightAgainst)}";
                    }

                    // Identical strings are printed once, with a sideless symbol. This includes
                    // the case where both are empty, which prints nothing.
                    if (string.Equals(sumStringLeft, sumStringRight))
                    {
                        if (string.IsNullOrEmpty(sumStringLeft) == false)
                        {
                            m_content.AddLine(Tab40, Varnames.ShearConnection.Delta_vrdifatequ(ESide.None), "*", EqualSign_Space, sumStringLeft);
                        }
                    }
                    else
                    {
                        // If the strings differ, each non-empty one gets its side's symbol, and
                        // the two are set apart by Tab80.
                        if (string.IsNullOrEmpty(sumStringLeft) == false)
                        {
                            sumStringLeft = Varnames.ShearConnection.Delta_vrdifatequ(ESide.Left) + EqualSign_Space + sumStringLeft;
                        }

                        if (string.IsNullOrEmpty(sumStringRight) == false)
                        {
                            sumStringRight = Varnames.ShearConnection.Delta_vrdifatequ(ESide.Right) + EqualSign_Space + sumStringRight;
                        }

                        m_content.AddLine(sumStringLeft, Tab80, sumStringRight);
                    }

                    // Each list always gets exactly three entries, so the loop below can pair them
                    // by index.
                    List<string> linesLeft = new();
                    List<string> linesRight = new();


                    // A side with a sum gets the total, the comparison with ΔvEd, and a verdict
                    // that is red if the operator contains "<".
                    if (sumLeft)
                    {
                        // The two capacities are added as Distributedload values. For example, 0.5
                        // + 0.4 gives 0.9 N/mm².
                        SellaVia.Measurement.Distributedload sumVrdifat = vrdistarLeftBoundProof + vrdistarLeftAgainst;
                        linesLeft.Add(Varnames.ShearConnection.Delta_vrdifatequ(ESide.Left) + EqualSign + ValueString(sumVrdifat));

                        var check = CompareOperator(sumVrdifat, m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.VEdi);
                        linesLeft.Add(check + Delta + vEd(ESide.Left) + EqualSign_Space + ValueString(m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.VEdi));
                        linesLeft.Add(ArrowToLeft + (check.Contains("<") ? ColorStart(Color.Red) + "Stahltragfähigkeit der Verbundfuge nicht erfüllt!" + ColorEnd : "Stahltragfähigkeit der Verbundfuge nachgewiesen!"));
                    }
                    else
                    {
                        // Three empty entries keep this side's rows aligned with the other side.
                        linesLeft.Add(string.Empty);
                        linesLeft.Add(string.Empty);
                        linesLeft.Add(string.Empty);
                    }


                    if (sumRight)
                    {
                        SellaVia.Measurement.Distributedload sumVrdifat = vrdistarRightBoundProof + vrdistarRightAgainst;
                        linesRight.Add(Varnames.ShearConnection.Delta_vrdifatequ(ESide.Right) + EqualSign + ValueString(sumVrdifat));

                        var check = CompareOperator(sumVrdifat, m_fatigueRight.FatigueDetailResults.BondProofDetailResults.VEdi);
                        linesRight.Add(check + Delta + vEd(ESide.Right) + EqualSign_Space + ValueString(m_fatigueRight.FatigueDetailResults.BondProofDetailResults.VEdi));
                        linesRight.Add(ArrowToLeft + (check.Contains("<") ? ColorStart(Color.Red) + "Stahltragfähigkeit der Verbundfuge nicht erfüllt!" + ColorEnd : "Stahltragfähigkeit der Verbundfuge nachgewiesen!"));
                    }
                    else
                    {
                        linesRight.Add(string.Empty);
                        linesRight.Add(string.Empty);
                        linesRight.Add(string.Empty);
                    }

                    // Rows are joined as left, Tab80, right. A row is skipped only when both sides
                    // are empty.
                    for (int i = 0; i < linesLeft.Count; i++)
                    {
                        string strLeft = linesLeft[i];
                        string strRight = linesRight[i];

                        if (string.IsNullOrEmpty(strLeft) == false || string.IsNullOrEmpty(strRight) == false)
                        { 
                            m_content.AddLine(strLeft + Tab80 + strRight);
                        }
                    }

                    m_content.AddLine();
                }
            }
            #endregion

            #region Hinweis
            // The notice depends only on the left side's notices. It is printed as two lines, the
            // second indented by five spaces.
            if (m_fatigueLeft.Notices.Contains(ENoticesID.Shearforce_Across))
            {
                m_content.AddLine();
                m_content.AddLine(ArrowToLeft + "Maximaler Abstand der Verbundbewehrung von 2 * Deckenstärke, im Bereich negativer Momente und in Fertigteil-");
                m_content.AddLine("     " + "platten in denen auch die Biegezugbewehrung quer zum Gitterträger in der Platte liegt, wird im Mittel eingehalten.");
            }
            #endregion
        }

        private void CreateLatticeGirderRoh(ILatticeGirderResults girder, ESide side)
        {
        }

        /// <summary>
        /// Erstellt die Asw Formel abhängig der Richtung und somit Statik der Diagonalen.
        /// </summary>
        private void CreateFormulaAsw(ILatticeGirderResults leftGirder, IVRdsValuesResults commonValues)
        {
            // Along always uses 2 diagonals per 0.2 m node spacing. For example, with 7 mm
            // diagonals, 2·π·0.007²/4/0.2 = 0.000385 m²/m², printed as 385/10⁶.
            switch (leftGirder.LatticeGirderDirection)
            {
                case ELatticeGirderDirection.along:
                    {
                        // Along girders use two diagonals at 0.2 m node spacing with no angle
                        // factor. Asw is printed as mm² × 1000 over 10⁶.
                        m_content.AddLine(Tab60 + Asw(ESide.None) + EqualSign_Space + "2" + Dot + Pi + Dot + ValueString(leftGirder.ds_DIA[SellaVia.Measurement.Linear.m], 3) + Pow("2") + Div + "4" + Div_Space + ValueString(0.2, 1) + EqualSign_Space + ValueString(commonValues.Asw[SellaVia.Measurement.Surface.mm2] * 1000.0, 0) + Div_Space + "10" + Pow("6") + " m²/m²");
                        // The note line gives the diameter in whole millimetres after the diameter
                        // sign.
                        m_content.AddLine(Tab60 + Bracket(string.Format("2 Diagonalen {0}{1} mm im Knotenpunktabstand {2} m", DiameterSign, ValueString(leftGirder.ds_DIA[SellaVia.Measurement.Linear.mm], 0), ValueString(0.2, 1))));
                        break;
                    }
                // Across adds a sin α factor. E, D and EV use 4 diagonals, EQ uses
                // 2, and any other type prints no Asw line.
                case ELatticeGirderDirection.across:
                    switch (leftGirder.LatticeGriderType)
                    {
                        case ELatticeGirderType.E:
                        case ELatticeGirderType.D:
                        case ELatticeGirderType.EV:
                            {
                                // The across formula for E, D and EV uses the same terms as along,
                                // with 4 diagonals, and multiplies by sin of the entry's alpha.
                                m_content.AddLine(Tab60 + Asw(ESide.None) + EqualSign_Space + "4" + Dot + Pi + Dot + ValueString(leftGirder.ds_DIA[SellaVia.Measurement.Linear.m], 3) + Pow("2") + Div + "4" + Div_Space + ValueString(0.2, 1) + Dot + sin + ValueString(commonValues.Alpha) + EqualSign_Space + ValueString(commonValues.Asw[SellaVia.Measurement.Surface.mm2] * 1000.0, 0) + Div_Space + "10" + Pow("6") + " m²/m²");
                                m_content.AddLine(Tab60 + Bracket(string.Format("4 Diagonalen {0}{1} mm im Knotenpunktabstand {2} m", DiameterSign, ValueString(leftGirder.ds_DIA[SellaVia.Measurement.Linear.mm], 0), ValueString(0.2, 1))));
                                break;
                            }
                        case ELatticeGirderType.EQ:
                            {
                                // EQ uses the across form with 2 diagonals.
                                m_content.AddLine(Tab60 + Asw(ESide.None) + EqualSign_Space + "2" + Dot + Pi + Dot + ValueString(leftGirder.ds_DIA[SellaVia.Measurement.Linear.m], 3) + Pow("2") + Div + "4" + Div_Space + ValueString(0.2, 1) + Dot + sin + ValueString(commonValues.Alpha) + EqualSign_Space + ValueString(commonValues.Asw[SellaVia.Measurement.Surface.mm2] * 1000.0, 0) + Div_Space + "10" + Pow("6") + " m²/m²");
                                m_content.AddLine(Tab60 + Bracket(string.Format("2 Diagonalen {0}{1} mm im Knotenpunktabstand {2} m", DiameterSign, ValueString(leftGirder.ds_DIA[SellaVia.Measurement.Linear.mm], 0), ValueString(0.2, 1))));
                                break;
                            }
                    }
                    // This break ends the across case. Directions other than along and across add
                    // no lines.
                    break;
            }
        }

        /// <summary>
        /// Returns the Δσ_Rsd block to use in the bond proof. If the shear section printed none, it
        /// returns a new full block for the left girder, using the bond proof's load cycles and
        /// IsStressRange. If one was printed, it returns a short declaration with the left and
        /// right fyd values.
        /// </summary>
        public IBlockProvider CreateDeltaSigmaRsdForShearConnection(ILatticeGirderResults leftResults, ILatticeGirderResults rightResults, Func<IBlockProvider> deltaSigmaRsdCallback)
        {
            // The callback is called here, when the block is needed. It therefore sees whatever
            // the shear section stored during this run.
            if (deltaSigmaRsdCallback() == null)
            {
                // Only the left girder's type and fyd feed the full block.
                return BlockFactories.ShearCapacity.DeltaSigmaRsd(leftResults.LatticeGriderType, m_fatigueLeft.FatigueDetailResults.BondProofDetailResults.NumberOfLoadCycles, leftResults.fyd, IsStressRange);
            }

            // Both fyd values are printed with one decimal.
            string valueLeft = ValueString(leftResults.fyd, 1);
            string valueRight = ValueString(rightResults.fyd, 1);
            // The markup string is passed to Declaration as it stands, with the two values filling
            // its left and right columns.
            return BlockFactories.Declaration("</SYM/D/></SYM/s/></BOT/Rsd/> / </SYM/g/></BOT/fat/>", valueLeft, valueRight);
        }

        #endregion Methods
    }
}
