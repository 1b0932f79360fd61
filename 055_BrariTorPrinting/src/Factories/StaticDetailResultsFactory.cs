/*
 * Builds a detailed results printout for one load area as a list of text lines, with left and
 * right static row results side by side on most lines. CreateDetailResults copies its five inputs
 * into fields and then appends the position, shear design and bond sections, in that order, to the
 * one shared list m_detailResults. Every private builder reads those fields rather than
 * parameters, so each one works only after that call has set them. The shear section stops after
 * its summary when neither side needs shear reinforcement, and the bond section is left out when
 * either side lacks bond results. Formula text comes from symbol members of
 * DetailResultsFactoryBase, and the numbers come from the result objects.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using SellaVia.Measurement;
using BrariTor.Calculation;
using BrariTor.Project;

namespace BrariTor.Printing.Factories
{
    /// <summary>
    /// Factory to create the results output
    /// </summary>
    internal class StaticDetailResultsFactory : DetailResultsFactoryBase
    {
        #region Properties
        /// <summary>
        /// Current load area
        /// </summary>
        private ILoadArea m_loadArea;
        /// <summary>
        /// Left load row static
        /// </summary>
        private IRowResults m_staticLeft;
        /// <summary>
        /// Right load row static
        /// </summary>
        private IRowResults m_staticRight;
        /// <summary>
        /// Left load row fatigue
        /// </summary>
        private IRowResults m_fatigueLeft;
        /// <summary>
        /// Right load row fatigue
        /// </summary>
        private IRowResults m_fatigueRight;
        /// <summary>
        /// All detail results in a list
        /// </summary>
        private List<string> m_detailResults = new List<string>();
        /// <summary>
        /// Comparer for doubles
        /// </summary>
        private DoubleComparer doubleComparer = new DoubleComparer();
        #endregion


        /// <summary>
        /// Entry point for one load area. The two static rows are dereferenced in every section, so
        /// they must be non-null. The two fatigue rows are optional: when either one is null, only
        /// the minimum and maximum shear lines of the position block are left out. Sections are
        /// appended in a fixed order, so the printed order is position, shear design, then bond
        /// joint.
        /// </summary>
        public List<string> CreateDetailResults(ILoadArea loadArea, 
            IRowResults staticLeft, IRowResults staticRight, 
            IRowResults fatigueLeft, IRowResults fatigueRight)
        {
            // The inputs are stored before any section runs, because every builder below reads
            // m_loadArea and the four row fields directly and takes no arguments.
            m_loadArea = loadArea; m_staticLeft = staticLeft; m_staticRight = staticRight;
            m_fatigueLeft = fatigueLeft; m_fatigueRight = fatigueRight;

            // CreatePosition opens with a separator line. CreateBoundProof adds its own separator,
            // so each major block starts with a rule.
            CreatePosition();
            // The shear section can return early, right after the reinforcement summary.
            // CreateBoundProof still runs after it in either case.
            CreateShearDesign();
            // This call can add nothing at all when either side's BondProofDetailResults is null.
            CreateBoundProof();

            // The caller receives the field's own List reference. Any change the caller makes to
            // it is a change to m_detailResults.
            return m_detailResults;
        }

        /// <summary>
        /// Create the output of position
        /// </summary>
        private void CreatePosition()
        {
            // The separator is followed by a blank line, so the underlined position heading stands
            // on its own.
            m_detailResults.Add(Line());
            m_detailResults.Add(string.Empty);
            // The heading text is built from the load area's Position value joined to a fixed
            // phrase.
            m_detailResults.Add(Underline("Position " + m_loadArea.Position + " - detaillierte Ausgabe:"));
            m_detailResults.Add(string.Empty);
            // Most two-column rows in this file follow one pattern: the left label and value after
            // Tab10 and Tab20, then the right label and value after Tab80 and Tab100. Both values
            // here come from the static rows' shear design results.
            m_detailResults.Add(Tab10 + VEd(ESide.Left) + Tab20 + EqualSign + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.VEd) + 
                Tab80 + VEd(ESide.Right) + Tab100 + EqualSign + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.VEd));
            // Both fatigue rows must be present. If only one side has fatigue results, neither the
            // minimum nor the maximum line is printed.
            if (m_fatigueLeft != null && m_fatigueRight != null)
            {
                // The fatigue values are read from FatigueDetailResults, not DetailResults as the
                // static lines are. VEd_min and VEd_max therefore show the fatigue calculation
                // next to the static VEd printed above.
                m_detailResults.Add(Tab10 + VEd_min(ESide.Left) + Tab20 + EqualSign + ValueString(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.VEd_min) +
                    Tab80 + VEd_min(ESide.Right) + Tab100 + EqualSign + ValueString(m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.VEd_min));
                m_detailResults.Add(Tab10 + VEd_max(ESide.Left) + Tab20 + EqualSign + ValueString(m_fatigueLeft.FatigueDetailResults.ShearDesignDetailResults.VEd_max) +
                    Tab80 + VEd_max(ESide.Right) + Tab100 + EqualSign + ValueString(m_fatigueRight.FatigueDetailResults.ShearDesignDetailResults.VEd_max));
            }
            // The lfm suffix is appended after both the left and the right value.
            m_detailResults.Add(Tab10 + As(ESide.Left) + Tab20 + EqualSign + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.As) + lfm + 
                Tab80 + As(ESide.Right) + Tab100 + EqualSign + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.As) + lfm);
        }

        /// <summary>
        /// Create the shear design output
        /// </summary>
        private void CreateShearDesign()
        {
            // A blank line separates the position block from the shear heading.
            m_detailResults.Add(string.Empty);
            string heading = "Nachweis der Querkrafttragfähigkeit";
            // Only the left static row's IsFatigue flag decides whether the heading gets the "
            // (ruhend)" suffix. The right row's flag is not read.
            if (m_staticLeft.IsFatigue)
                heading += " (ruhend)";
            m_detailResults.Add(BoldItalic(heading));
            m_detailResults.Add(string.Empty);
            // This subsection first prints the general formulas with ESide.None labels and the
            // fixed factors 0.1 and 0.035, then substitutes each side's numbers into them.
            m_detailResults.Add(Underline("Nachweis des schubunbewehrten Querschnittes"));
            // Equation (6.2a): the 0.1 factor is printed with one decimal, and the bracketed
            // product is raised to 1/3 through Pow.
            m_detailResults.Add(Tab40 + VRdc(ESide.None) + Tab50 + EqualSign + BracketSquared(ValueString(0.1, 1) + Dot + "k" + Dot + Bracket("100" + Dot + RohL + Dot + fck) + Pow("1/3")) + Dot + bw + Dot + "d" + Tab110 + "(6.2a)");
            // Equation (6.2b) continues the previous line as the lower bound, with 0.035 printed
            // to three decimals.
            m_detailResults.Add(Tab50 + GE + ValueString(0.035, 3) + Dot + "k" + Pow("3/2") + Dot + fck + Pow("1/2") + Dot + bw + Dot + "d" + Tab110 + "(6.2b)");
            m_detailResults.Add(string.Empty);
            // The k formula is shown once, with the "≤ 2" cap written beside it.
            m_detailResults.Add(Tab40 + "k" + Tab45 + EqualSign + "1" + Plus + Sqrt + Bracket("200/d") + Tab70 + LEi + "2");
            // Only the left side's d is substituted, converted to millimetres and printed with no
            // decimals. For d = 180 mm the bracket reads 200/180.
            m_detailResults.Add(Tab45 + EqualSign + "1" + Plus + Sqrt + Bracket("200/" + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.d[Linear.mm], 0)) + Tab70 + LEi + "2");
            // The printed k comes from the left results' k field with two decimals. It is not
            // calculated from the line above.
            m_detailResults.Add(Tab45 + EqualSign + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.k, 2));
            m_detailResults.Add(string.Empty);
            // Only the left side's fck is printed for the shared material line.
            m_detailResults.Add(Tab40 + fck + Tab45 + EqualSign + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.fck));
            m_detailResults.Add(string.Empty);
            // The ratio is shown as the minimum of the fixed 0.02 and the reinforcement over the
            // width-depth product.
            m_detailResults.Add(Tab40 + Roh(ESide.None) + Tab45 + EqualSign + "Min " + BracketCurly(ValueString(0.02, 2) + "; " + As(ESide.None) + Div + Bracket(bw + Dot + "d")));
            // Each side substitutes its own As, bw and d, so the two columns can differ even
            // though k and fck above were printed from the left side only.
            m_detailResults.Add(Roh(ESide.Left) + Tab10 + EqualSign + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.As) + lfm + Div_Space + Bracket(ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.bw) + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.d)) +
                Tab80 + Roh(ESide.Right) + Tab100 + EqualSign + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.As) + lfm + Div_Space + Bracket(ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.bw) + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.d)));
            // The resulting ratio is printed with five decimals, because its values are small. For
            // example, 0.00279 would round to two decimals as 0.00.
            m_detailResults.Add(Roh(ESide.Left) + Tab10 + EqualSign + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.Roh, 5) +
                Tab80 + Roh(ESide.Right) + Tab100 + EqualSign + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.Roh, 5));
            m_detailResults.Add(string.Empty);
            // Each side substitutes k with two decimals, Roh with five, fck in N/mm² with pattern
            // "0.##", and bw and d in millimetres with no decimals. The 1/3 exponent is written
            // after the closing bracket.
            m_detailResults.Add(VRdc(ESide.Left) + Tab10 + EqualSign + BracketSquared(ValueString(0.1, 1) + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.k, 2) + Dot + Bracket("100" + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.Roh, 5) + Dot +
                ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.fck[Distributedload.N_mm2], "0.##")) + Pow("1/3")) + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.bw[Linear.mm], 0) + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.d[Linear.mm], 0) +
                Tab80 + VRdc(ESide.Right) + Tab100 + EqualSign + BracketSquared(ValueString(0.1, 1) + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.k, 2) + Dot + Bracket("100" + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.Roh, 5) + Dot +
                ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.fck[Distributedload.N_mm2], "0.##")) + Pow("1/3")) + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.bw[Linear.mm], 0) + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.d[Linear.mm], 0));
            // The lower-bound substitution uses the same unit choices. The right part starts
            // directly at Tab100 with no Tab80, so it lines up under the right-hand equals sign of
            // the line above.
            m_detailResults.Add(Tab10 + GEi + ValueString(0.035, 3) + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.k, 2) + Pow("3/2") + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.fck[Distributedload.N_mm2], "0.##") + Pow("1/2") + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.bw[Linear.mm], 0) + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.d[Linear.mm], 0)
                + Tab100 + GEi + ValueString(0.035, 3) + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.k, 2) + Pow("3/2") + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.fck[Distributedload.N_mm2], "0.##") + Pow("1/2") + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.bw[Linear.mm], 0) + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.d[Linear.mm], 0));
            // Shows the formula result before the minimum is applied (VRdcWithoutVRdc_min) beside
            // the minimum VRdc_min.
            m_detailResults.Add(Tab10 + EqualSign + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.VRdcWithoutVRdc_min) + GEi_Space + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.VRdc_min) +
                Tab100 + EqualSign + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.VRdcWithoutVRdc_min) + GEi_Space + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.VRdc_min));
            // This line holds two Add calls. The second adds a blank line after the final VRdc
            // values.
            m_detailResults.Add(Tab10 + EqualSign + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.VRdc) +
                Tab100 + EqualSign + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.VRdc)); m_detailResults.Add(string.Empty);
            // CompareOperator supplies the relation between VEd and VRdc for each side. The
            // operator is placed between the two labels rather than between numbers.
            m_detailResults.Add(VEd(ESide.Left) + CompareOperator(m_staticLeft.DetailResults.ShearDesignDetailResults.VEd, m_staticLeft.DetailResults.ShearDesignDetailResults.VRdc) + VRdc(ESide.Left) +
                Tab80 + VEd(ESide.Right) + CompareOperator(m_staticRight.DetailResults.ShearDesignDetailResults.VEd, m_staticRight.DetailResults.ShearDesignDetailResults.VRdc) + VRdc(ESide.Right));
            // The wording comes from each side's IsShearReinforcement_necessary flag, not from the
            // comparison text printed above.
            m_detailResults.Add(Tab10 + ArrowToLeft + (m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? "Schubbewehrung erforderlich!" : "Keine Schubbewehrung erforderlich!") + Tab100 + ArrowToLeft +
                (m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? "Schubbewehrung erforderlich!" : "Keine Schubbewehrung erforderlich!"));
            // The same flag chooses between the sentence that calls for the VRd_max check and the
            // one that does not.
            m_detailResults.Add(Tab10 + ArrowToLeft + 
                (m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? string.Format("Nachweis von {0} erforderlich!", VRd_max(ESide.None)) : string.Format("Keine Nachweis von {0} erforderlich!", VRd_max(ESide.None))) + Tab100 + ArrowToLeft +
                (m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? string.Format("Nachweis von {0} erforderlich!", VRd_max(ESide.None)) : string.Format("Keine Nachweis von {0} erforderlich!", VRd_max(ESide.None))));
            // When reinforcement is needed, z is shown as the minimum of 0.9·d and d − 2·c;
            // otherwise only 0.9·d is shown.
            m_detailResults.Add(Tab10 + ArrowToLeft + (m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? "z" + EqualSign_Space + "Minimum " + BracketCurly(ValueString(0.9, 1) + Dot + "d; d" + Minus + "2" + Dot + "c") : ("z" + EqualSign_Space + ValueString(0.9, 1) + Dot + "d")) + Tab100 + ArrowToLeft +
                (m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? "z" + EqualSign_Space + "Minimum " + BracketCurly(ValueString(0.9, 1) + Dot + "d; d" + Minus + "2" + Dot + "c") : ("z" + EqualSign_Space + ValueString(0.9, 1) + Dot + "d")));
            // When neither side needs shear reinforcement the method ends here. No notices, strut
            // angle, girder capacity, sums or upper limit are printed, so everything below can
            // assume at least one side needs reinforcement.
            if (!m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary &&
                !m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary)
                return;

            // A notice found on either side prints one shared line, not one per column.
            if (m_staticLeft.Notices.Contains(ENoticesID.VEd_GT_VRdc_AND_h_LT_160) || m_staticRight.Notices.Contains(ENoticesID.VEd_GT_VRdc_AND_h_LT_160))
            {
                m_detailResults.Add(string.Empty);
                // ColorStart and ColorEnd wrap the whole warning so that it is marked red, arrow
                // included.
                m_detailResults.Add(ColorStart(Color.Red) + ArrowToLeft + "Mindestdicke von 160 mm für Platten mit Gitterträgern als Schubbewehrung nicht eingehalten!" + ColorEnd);
            }
            // The reinforcement detail goes between the thickness warning and the spacing notices.
            // Moving this call changes where those notices appear in the printout.
            this.CreateShearDesignReinforcement();

            // Each notice is looked up in both sides' Notices, and the sentence is printed once
            // when either side contains it.
            if (m_staticLeft.Notices.Contains(ENoticesID.Shearforce_Across_AND_VEd_GT_VRdc) || m_staticRight.Notices.Contains(ENoticesID.Shearforce_Across_AND_VEd_GT_VRdc))
            {
                m_detailResults.Add(string.Empty);
                // The cotTheta label without a side is placed into the sentence as the factor for
                // z.
                m_detailResults.Add(ArrowToLeft + string.Format("Maximaler Abstand der Querkraftbewehrung von {0} * z wird im Mittel eingehalten.", cotTheta(ESide.None)));
            }
            // This notice prints a fixed 40 cm spacing sentence instead of one derived from
            // cotTheta.
            if (m_staticLeft.Notices.Contains(ENoticesID.Shearforce_Along_AND_VEd_GT_VRdc) || m_staticRight.Notices.Contains(ENoticesID.Shearforce_Along_AND_VEd_GT_VRdc))
            {
                m_detailResults.Add(string.Empty);
                m_detailResults.Add(ArrowToLeft + "Maximaler Abstand der Querkraftbewehrung von 40 cm wird im Mittel eingehalten.");
            }
            // This notice is printed in red, like the thickness warning above.
            if (m_staticLeft.Notices.Contains(ENoticesID.VEd_GT_VRdc_AND_Alpha_LT_45) || m_staticRight.Notices.Contains(ENoticesID.VEd_GT_VRdc_AND_Alpha_LT_45))
            {
                m_detailResults.Add(string.Empty);
                m_detailResults.Add(ColorStart(Color.Red) + ArrowToLeft + "Als Schubbewehrung sind höhere Gitterträger mit Diagonalenneigungen von mindestens 45° zu wählen." + ColorEnd);
            }
        }

        /// <summary>
        /// Creates the shear design reinforcement part
        /// </summary>
        private void CreateShearDesignReinforcement()
        {
            // The strut angle has to be printed first, because the girder capacity lines that
            // follow substitute the chosen cotTheta.
            CreateShearDesignReinforcement_ConcreteStrutAngle();
            // Covers the base and additional girder capacities, their sums and the upper limit.
            CreateShearDesignReinforcement_LatticeGirder();
        }

        /// <summary>
        /// Create the shear design reinforcement concrete strut angle
        /// </summary>
        private void CreateShearDesignReinforcement_ConcreteStrutAngle()
        {
            // Blank line, then the underlined heading for the strut angle section.
            m_detailResults.Add(string.Empty);
            m_detailResults.Add(Underline("Druckstrebenneigung") + Theta);
            // General limit: 1 ≤ cotθ ≤ 1.2 / (1 − VRdcc / VEd) ≤ 3. For example, VRdcc = 100 kN/m
            // and VEd = 250 kN/m give 1.2 / 0.6 = 2.0.
            m_detailResults.Add(Tab40 + "1" + LE_Space + cotTheta(ESide.None) + LE_Space + ValueString(1.2, 1) + Div_Space + Bracket("1" + Minus + VRdcc + Div_Space + VEd(ESide.None)) + LE_Space + "3");
            // VRdcc formula with the fixed factors 0.48 and 1.2, written symbolically.
            m_detailResults.Add(Tab40 + "mit " + VRdcc + EqualSign + "c" + Dot + ValueString(0.48, 2) + Dot + fck + Pow("1/3") + Dot + Bracket("1" + Minus + ValueString(1.2, 1) + Dot + Sigmacd + Div_Space + fcd) + Dot + bw + Dot + "z");
            // fcd is shown with the fixed 0.85 and 1.5 next to the left fck. The result is the
            // left fcd field. For fck = 30 the printed factors give 0.85 · 30 / 1.5 = 17.
            m_detailResults.Add(Tab40 + "mit " + fcd + EqualSign + Alphacc + Dot + fck + Div_Space + Gammac + EqualSign + ValueString(0.85,
                2) + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.fck[Distributedload.N_mm2], "0.##") + Div_Space + ValueString(1.5, 1) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.fcd));
            // σcd is printed as zero, which is why the substitution line below writes a literal
            // "0" in place of it.
            m_detailResults.Add(Tab40 + Sigmacd + EqualSign_Space + "0 N/mm² " + "(Längsdruckspannung darf nach bauaufsichtlicher Zulassung");
            // Continuation of the bracketed remark, indented to Tab60.
            m_detailResults.Add(Tab60 + "nicht berücksichtigt werden)");
            // Only the left side's bw is printed here.
            m_detailResults.Add(Tab40 + bw + EqualSign_Space + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.bw));
            // Picks the left results when the left side needs reinforcement, otherwise the right.
            // On the path from CreateShearDesign at least one side needs it, so vRdsResult is set
            // there. When it stays null, blank lines are added instead.
            IShearDesignDetailResults vRdsResult = null;
            if (m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary || m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary)
                vRdsResult = m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? m_staticLeft.DetailResults.ShearDesignDetailResults : m_staticRight.DetailResults.ShearDesignDetailResults;
            // VRdcc substitution with c = 0.5, fck in N/mm², bw in metres and z in metres with
            // pattern "0.000". The σcd term appears as 0.
            m_detailResults.Add((vRdsResult == null) ? string.Empty : Tab40 + VRdcc + EqualSign + ValueString(0.5, "0.0#") + Dot + ValueString(0.48, 2) + Dot + ValueString(vRdsResult.fck[Distributedload.N_mm2], "0.##") + Pow("1/3") + Dot + Bracket("1" + Minus + ValueString(1.2, 1) + Dot + "0" + Div_Space + Bracket(ValueString(0.85, 2) + Dot + ValueString(vRdsResult.fck[Distributedload.N_mm2], "0.##") + Div_Space + ValueString(1.5, 1))) + Dot + ValueString(vRdsResult.bw[Linear.m], "0.##") + Dot + ValueString(vRdsResult.z[Linear.m], "0.000"));
            // VRdcc is shown first in MN/m with pattern "0.000#", then again in the default unit
            // of ValueString.
            m_detailResults.Add((vRdsResult == null) ? string.Empty : Tab40 + VRdcc + EqualSign + ValueString(vRdsResult.VRdcc[Lineload.MN_m], "0.000#") + " MN/m" + EqualSign_Space + ValueString(vRdsResult.VRdcc));
            m_detailResults.Add(string.Empty);
            // Each side's half appears only when that side needs reinforcement. The right half
            // carries its own Tab80, so it keeps its place even when the left half is empty. The
            // value shown is cotTheta_cal_without_MaxValue, followed by "≤ 3".
            m_detailResults.Add((m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? "1" + LE_Space + cotTheta(ESide.Left) + LE_Space + ValueString(1.2, 1) + Div_Space + Bracket("1" + Minus + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.VRdcc[Lineload.kN_m], "0.#") + Div_Space + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.VEd[Lineload.kN_m], "0.#")) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.cotTheta_cal_without_MaxValue, 2) + LEi_Space + "3" : string.Empty) + (m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? Tab80 + "1" + LE_Space + cotTheta(ESide.Right) + LE_Space + ValueString(1.2, 1) + Div_Space + Bracket("1" + Minus + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.VRdcc[Lineload.kN_m], "0.#") + Div_Space + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.VEd[Lineload.kN_m], "0.#")) + EqualSign_Space + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.cotTheta_cal_without_MaxValue, 2) + LEi_Space + "3" : string.Empty));
            m_detailResults.Add(string.Empty);
            // The chosen cotTheta for each side, with two decimals and under the same
            // reinforcement condition.
            m_detailResults.Add((m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? "gewählt " + cotTheta(ESide.Left) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.cotTheta, 2) : string.Empty) + (m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? Tab80 + "gewählt " + cotTheta(ESide.Right) + EqualSign_Space + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.cotTheta, 2) : string.Empty));
            // The line exists only if either side found cotTheta iteratively. Each half also needs
            // that side's reinforcement flag, so a side that is iterative but needs no
            // reinforcement adds nothing.
            if (m_staticLeft.DetailResults.ShearDesignDetailResults.IsCotThetaIterative || m_staticRight.DetailResults.ShearDesignDetailResults.IsCotThetaIterative)
                m_detailResults.Add((m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary && m_staticLeft.DetailResults.ShearDesignDetailResults.IsCotThetaIterative ? Bracket("iterativ bestimmt für Nachweis der Obergrenze") : string.Empty) + (m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary && m_staticRight.DetailResults.ShearDesignDetailResults.IsCotThetaIterative ? Tab80 + Bracket("iterativ bestimmt für Nachweis der Obergrenze") : string.Empty));
        }

        /// <summary>
        /// Create the shear design reinforcement part lattice girder part
        /// </summary>
        private void CreateShearDesignReinforcement_LatticeGirder()
        {
            // Blank line before the girder steel capacity subsections.
            m_detailResults.Add(string.Empty);
            // Base girders print only when the left row has them and its spacing sG is finite. An
            // infinite sG means no base girder lines, and the right row's IsBaseLatticeGirder flag
            // is not checked.
            if (m_staticLeft.IsBaseLatticeGirder && !double.IsInfinity(m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.sG.ValueSI))
            {
                // The heading is formatted as "type name-Grundträger" from the left girder's
                // LatticeGriderType.
                m_detailResults.Add(Underline("Stahltragfähigkeit " + string.Format("{0}-{1}", m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.LatticeGriderType.ToNameString(), "Grundträger")));

                // If both sides' cotTheta lie within 0.001, the one-column layout with left data
                // only is used; otherwise the two-column layout is used. For example, 2.500
                // against 2.5004 gives one column, and 2.50 against 2.45 gives two.
                if (Math.Abs(m_staticLeft.DetailResults.ShearDesignDetailResults.cotTheta - m_staticRight.DetailResults.ShearDesignDetailResults.cotTheta) < 0.001)
                    this.CreateVRdsy_LatticeGriderServiceability(m_staticLeft.IsFatigue, m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability);
                else
                    this.CreateVRdsy_LatticeGrider(m_staticLeft.IsFatigue, m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability, m_staticRight.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability);
            }
            // The additional girder subsection appears when either side has at least one VRds
            // value. Its heading uses the left girder's type name.
            if (Math.Max(m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues.Count, m_staticRight.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues.Count) > 0)
            {
                // Same heading format as the base girder, with "Zulageträger" as the second part.
                m_detailResults.Add(Underline("Stahltragfähigkeit " + string.Format("{0}-{1}", m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.LatticeGriderType.ToNameString(), "Zulageträger")));
                // The additional girders always use the two-column layout, whatever the cotTheta
                // values.
                this.CreateVRdsy_LatticeGrider(m_staticLeft.IsFatigue, m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear, m_staticRight.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear);
            }

            // The sums and upper-limit blocks run even if neither girder subsection above printed
            // anything. Each one filters its own entries.
            CreateVRdsySum_LatticeGrider();
            // The upper limit comes after the sums because its interaction check combines the
            // VRdsy values of the sums with the VRd_max values.
            CreateRdsyMax_LatticeGrider();
        }

        /// <summary>
        /// Create the output lattice girder words
        /// </summary>
        /// <param name="isFatigue"></param>
        /// <param name="leftGirder"></param>
        /// <param name="rightGirder"></param>
        private void CreateVRdsy_LatticeGrider(bool isFatigue, ILatticeGirderResults leftGirder, ILatticeGirderResults rightGirder)
        {
            // In the fatigue case, E, D and EV girders are not counted for shear. The early return
            // skips both the formulas and the 45° note below.
            if (isFatigue)
            {
                // One matching type on either side is enough to skip the output for both sides.
                if (leftGirder.LatticeGriderType == ELatticeGirderType.E || leftGirder.LatticeGriderType == ELatticeGirderType.D ||
                    leftGirder.LatticeGriderType == ELatticeGirderType.EV || rightGirder.LatticeGriderType == ELatticeGirderType.E ||
                    rightGirder.LatticeGriderType == ELatticeGirderType.D || rightGirder.LatticeGriderType == ELatticeGirderType.EV)
                {
                    m_detailResults.Add(ArrowToLeft + "Die Gitterträger werden nicht für die Aufnahme der Querkraft angesetzt.");
                    m_detailResults.Add(string.Empty);
                    return;
                }
            }

            // The loop runs over the longer of the two value lists. Past the end of the shorter
            // list that side gets null. For example, with two left and three right entries, i = 2
            // gives left = null and right = the third right entry.
            int count = Math.Max(leftGirder.VRdsValues.Count, rightGirder.VRdsValues.Count);
            for (int i = 0; i < count; i++)
            {
                IVRdsValuesResults left = i < leftGirder.VRdsValues.Count ? leftGirder.VRdsValues[i] : (null);
                IVRdsValuesResults right = i < rightGirder.VRdsValues.Count ? rightGirder.VRdsValues[i] : (null);
                // The left entry is preferred. When both exist, the general formula, the angle and
                // the Asw numerator shown for the right side are taken from the left entry.
                IVRdsValuesResults values = left != null ? left : right;

                // The extended term (cotθ + cotα) · sinα is used only for girders along with an
                // angle more than 0.01° away from 90°. Otherwise cotθ alone is used. The direction
                // is read from leftGirder only.
                m_detailResults.Add(Tab40 + VRdsy(ESide.None) + Bracket(ValueString(values.Alpha[Degree.DEG], "0.##") + "°") + EqualSign_Space +
                    Asw(ESide.None) + Div_Space + sg(ESide.None) + Dot + fyd + Dot + ((leftGirder.LatticeGirderDirection == ELatticeGirderDirection.along && Math.Abs(values.Alpha[Degree.DEG] - 90) > 0.01) ? Bracket(cotTheta(ESide.None) + Plus + cotAlpha) + Dot + sinAlpha : cotTheta(ESide.None)) + Dot + bw + Dot + "z");
                // Angle, then the girder type and height from leftGirder, converted to
                // centimetres, in a bracket.
                m_detailResults.Add(Tab40 + "mit" + Tab60 + Alpha + EqualSign_Space + ValueString(values.Alpha[Degree.DEG], "0.##") + "°" + 
                    Tab80 + Bracket(string.Format("{0}-{1} Bauhöhe {2}", leftGirder.LatticeGriderType.ToNameString(), "Gitterträger", ValueString(leftGirder.h, Linear.cm))));
                // The Asw formula depends on the left girder's direction and type and uses the
                // chosen entry's values.
                CreateFormulaAsw(leftGirder, values);

                // Each side's spacing is shown only when that side has an entry at this index and
                // needs reinforcement. The right half is indented with Tab60.
                m_detailResults.Add(((left != null && m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary) ? sg(ESide.Left) + EqualSign_Space + ValueString(leftGirder.sG, Linear.m) + " " + Bracket("Gitterträgerabstand") : string.Empty) +
                    ((right != null && m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary) ? Tab60 + sg(ESide.Right) + EqualSign_Space + ValueString(rightGirder.sG, Linear.m) + " " + Bracket("Gitterträgerabstand") : string.Empty));
                // Blank line between the general block and the substituted values.
                m_detailResults.Add(string.Empty);

                // Left substitution: Asw in mm² times 1000 as a whole-number numerator over 10⁶,
                // for example 0.503 mm² becomes 503. sG is in metres, fyd in N/mm², bw and z in
                // metres, and cotTheta has two decimals.
                if (left != null && m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary)
                {
                    m_detailResults.Add(VRdsy(ESide.Left) + Bracket(ValueString(values.Alpha[Degree.DEG], "0.##") + "°") + EqualSign_Space +
                        ValueString(values.Asw[Surface.mm2] * 1000, 0) + Div_Space + "10" + Pow("6") + Div_Space + ValueString(leftGirder.sG[Linear.m], "0.###") +
                        Dot + ValueString(left.fyd[Distributedload.N_mm2], 0) + Dot + ((leftGirder.LatticeGirderDirection == ELatticeGirderDirection.along && Math.Abs(left.Alpha[Degree.DEG] - 90) > 0.01) ? Bracket(ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.cotTheta, 2) + Plus + "1/tan " + ValueString(values.Alpha[Degree.DEG], "0.##") + "°") + Dot + "sin " + ValueString(values.Alpha[Degree.DEG], "0.##") + "°" : ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.cotTheta, 2))
                        + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.bw[Linear.m], "0.##") + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.z[Linear.m], "0.###"));
                    // Result without the VRds_max limit, first in MN/m and then in the default
                    // unit.
                    m_detailResults.Add(VRdsy(ESide.Left) + Bracket(ValueString(values.Alpha[Degree.DEG], "0.##") + "°") + EqualSign_Space +
                        ValueString(left.VRdsWithoutVRds_max[Lineload.MN_m], "0.000#") + " MN/m" + EqualSign_Space + ValueString(left.VRdsWithoutVRds_max));
                }

                // The right block takes Asw and the bracket angle from values (the left entry when
                // both exist), but sG, fyd, direction and cotTheta from the right side.
                if (right != null && m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary)
                {
                    m_detailResults.Add(Tab40 + VRdsy(ESide.Right) + Bracket(ValueString(values.Alpha[Degree.DEG], "0.##") + "°") + EqualSign_Space +
                        ValueString(values.Asw[Surface.mm2] * 1000, 0) + Div_Space + "10" + Pow("6") + Div_Space + ValueString(rightGirder.sG[Linear.m], "0.###") + Dot + ValueString(right.fyd[Distributedload.N_mm2], 0) + Dot + ((rightGirder.LatticeGirderDirection == ELatticeGirderDirection.along && Math.Abs(right.Alpha[Degree.DEG] - 90) > 0.01) ? Bracket(ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.cotTheta, 2) + Plus + "1/tan " + ValueString(values.Alpha[Degree.DEG], "0.##") + "°") + Dot + "sin " + ValueString(values.Alpha[Degree.DEG], "0.##") + "°" : ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.cotTheta, 2))
                        + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.bw[Linear.m], "0.##") + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.z[Linear.m], "0.###"));
                    // This result line uses the right entry's own Alpha, which can differ from the
                    // angle shown in the substitution line above.
                    m_detailResults.Add(Tab40 + VRdsy(ESide.Right) + Bracket(ValueString(right.Alpha[Degree.DEG], "0.##") + "°") + EqualSign_Space +
                        ValueString(right.VRdsWithoutVRds_max[Lineload.MN_m], "0.000#") + " MN/m" + EqualSign_Space + ValueString(right.VRdsWithoutVRds_max));
                }
                // Blank line after each angle entry.
                m_detailResults.Add(string.Empty);
            }

            // The note is shown when any E, D or EV girder on either side has a diagonal angle below
            // 45°. The 44.999 limit keeps an angle of exactly 45° from triggering it because of
            // rounding.
            if ((leftGirder.LatticeGriderType == ELatticeGirderType.E || leftGirder.LatticeGriderType == ELatticeGirderType.D ||
                leftGirder.LatticeGriderType == ELatticeGirderType.EV) && leftGirder.AlphaGeo1[Degree.DEG] < 44.999 ||
                (rightGirder.LatticeGriderType == ELatticeGirderType.E || rightGirder.LatticeGriderType == ELatticeGirderType.D ||
                rightGirder.LatticeGriderType == ELatticeGirderType.EV) && rightGirder.AlphaGeo1[Degree.DEG] < 44.999)
            {
                // The note is printed once even when both sides qualify.
                m_detailResults.Add(ArrowToLeft + "Die Neigung der Diagonalen ist < 45°.  Die Gitterträger werden nicht zur Aufnahme der Querkraft angesetzt.");
                m_detailResults.Add(string.Empty);
            }
        }

        /// <summary>
        /// Create the output lattice girder words for serviceability
        /// </summary>
        /// <param name="isFatigue"></param>
        /// <param name="leftGirder"></param>
        private void CreateVRdsy_LatticeGriderServiceability(bool isFatigue, ILatticeGirderResults leftGirder)
        {
            // The one-column variant applies the same fatigue skip, checking only the left
            // girder's type.
            if (isFatigue)
            {
                if (leftGirder.LatticeGriderType == ELatticeGirderType.E || leftGirder.LatticeGriderType == ELatticeGirderType.D ||
                    leftGirder.LatticeGriderType == ELatticeGirderType.EV)
                {
                    m_detailResults.Add(ArrowToLeft + "Die Gitterträger werden nicht für die Aufnahme der Querkraft angesetzt.");
                    m_detailResults.Add(string.Empty);
                    return;
                }
            }

            // Only the left list is walked. Because i always stays below its count, left is never
            // null inside the loop.
            int count = leftGirder.VRdsValues.Count;
            for (int i = 0; i < count; i++)
            {
                IVRdsValuesResults left = i < leftGirder.VRdsValues.Count ? leftGirder.VRdsValues[i] : (null);
                IVRdsValuesResults values = left;

                // Same general formula as the two-column variant, with the same 0.01° test around
                // 90° for girders along.
                m_detailResults.Add(Tab40 + VRdsy(ESide.None) + Bracket(ValueString(values.Alpha[Degree.DEG], "0.##") + "°") + EqualSign_Space +
                    Asw(ESide.None) + Div_Space + sg(ESide.None) + Dot + fyd + Dot + ((leftGirder.LatticeGirderDirection == ELatticeGirderDirection.along && Math.Abs(values.Alpha[Degree.DEG] - 90) > 0.01) ? Bracket(cotTheta(ESide.None) + Plus + cotAlpha) + Dot + sinAlpha : cotTheta(ESide.None)) + Dot + bw + Dot + "z");
                m_detailResults.Add(Tab40 + "mit" + Tab60 + Alpha + EqualSign_Space + ValueString(values.Alpha[Degree.DEG], "0.##") + "°" +
                    Tab80 + Bracket(string.Format("{0}-{1} Bauhöhe {2}", leftGirder.LatticeGriderType.ToNameString(), "Gitterträger", ValueString(leftGirder.h, Linear.cm))));
                // Same Asw formula output as the two-column variant.
                CreateFormulaAsw(leftGirder, values);

                // Labels carry the suffix ",GT" instead of a side, because this layout stands for
                // both sides with equal cotTheta. Only the left reinforcement flag is consulted.
                m_detailResults.Add(((left != null && m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary) ? sg(",GT") + EqualSign_Space + ValueString(leftGirder.sG, Linear.m) + " " + Bracket("Gitterträgerabstand") : string.Empty));
                m_detailResults.Add(string.Empty);

                // The substituted values are the left side's. This is why this layout is chosen
                // only when both sides' cotTheta match.
                if (left != null && m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary)
                {
                    // The numerator and units are built the same way as the left branch of the
                    // two-column variant.
                    m_detailResults.Add(VRdsy(",GT") + Bracket(ValueString(values.Alpha[Degree.DEG], "0.##") + "°") + EqualSign_Space +
                        ValueString(values.Asw[Surface.mm2] * 1000, 0) + Div_Space + "10" + Pow("6") + Div_Space + ValueString(leftGirder.sG[Linear.m], "0.###") + Dot + ValueString(left.fyd[Distributedload.N_mm2], 0) + Dot + ((leftGirder.LatticeGirderDirection == ELatticeGirderDirection.along && Math.Abs(values.Alpha[Degree.DEG] - 90) > 0.01) ? Bracket(ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.cotTheta, 2) + Plus + "1/tan " + ValueString(values.Alpha[Degree.DEG], "0.##") + "°") + Dot + "sin " + ValueString(values.Alpha[Degree.DEG], "0.##") + "°" : ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.cotTheta, 2))
                        + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.bw[Linear.m], "0.##") + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.z[Linear.m], "0.###"));
                    // The result uses the ",GT" label, in MN/m and then the default unit.
                    m_detailResults.Add(VRdsy(",GT") + Bracket(ValueString(values.Alpha[Degree.DEG], "0.##") + "°") + EqualSign_Space +
                        ValueString(left.VRdsWithoutVRds_max[Lineload.MN_m], "0.000#") + " MN/m" + EqualSign_Space + ValueString(left.VRdsWithoutVRds_max));
                }

                // Blank line after each entry.
                m_detailResults.Add(string.Empty);
            }

            // The 45° note for the left girder only, with the same 44.999 threshold.
            if ((leftGirder.LatticeGriderType == ELatticeGirderType.E || leftGirder.LatticeGriderType == ELatticeGirderType.D ||
                leftGirder.LatticeGriderType == ELatticeGirderType.EV) && leftGirder.AlphaGeo1[Degree.DEG] < 44.999)
            {
                m_detailResults.Add(ArrowToLeft + "Die Neigung der Diagonalen ist < 45°.  Die Gitterträger werden nicht zur Aufnahme der Querkraft angesetzt.");
                m_detailResults.Add(string.Empty);
            }
        }

        /// <summary>
        /// Create the output sum of shear reinforcement lattice girder
        /// </summary>
        private void CreateVRdsySum_LatticeGrider()
        {
            // Combines base and additional values. The Where predicate ignores its element, so it
            // keeps all of them or none depending on the side's reinforcement flag. The query is
            // deferred and is evaluated again on each foreach and Count().
            IEnumerable<IVRdsValuesResults> listLeft = m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.VRdsValues.
                Concat(m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues).Where(n => m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary);

            // The string that collects the symbolic sum for the left side.
            string vrdsstring = string.Empty;
            // Without base girders only the additional values remain, under the same all-or-none
            // filter.
            if (!m_staticLeft.IsBaseLatticeGirder)
                listLeft = m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues.Where(n => m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary);
            // First pass builds the symbolic sum. Entries whose VRdsWithoutIntoAccount is exactly
            // zero are skipped, and a Plus goes only between terms.
            foreach (IVRdsValuesResults val in listLeft)
            {
                if (val.VRdsWithoutIntoAccount.ValueSI != 0)
                {
                    if (vrdsstring.Length > 0)
                        vrdsstring += Plus;
                    // A PSI_Bar2 below 0.999 adds a Psi factor labelled with the angle.
                    // string.Format "{0:0.##}°" turns 45.0 into "45°" and 35.264 into "35.26°".
                    if (val.PSI_Bar2 < 0.999)
                        vrdsstring += Psi(string.Format("{0:0.##}°", val.Alpha[Degree.DEG])) + Dot;
                    // An IntoAccount below 0.99 adds that factor with pattern "0.00#" before the
                    // VRdsy label. A value of 0.5 therefore appears, while 1.0 does not.
                    vrdsstring += ((val.IntoAccount < 0.99) ? ValueString(val.IntoAccount, "0.00#") + Dot : string.Empty) + VRdsy(ESide.None) + Bracket(ValueString(val.Alpha[Degree.DEG], "0.##") + "°");
                }
            }
            // With an empty list this adds an empty string, which the three-blank removal below
            // depends on.
            m_detailResults.Add((listLeft.Count() > 0) ? VRdsy(ESide.Left) + EqualSign_Space + vrdsstring : string.Empty);

            vrdsstring = string.Empty;
            // Second pass with the same filter, now printing the numeric PSI_Bar2, IntoAccount and
            // VRdsWithoutIntoAccount values in place of the labels.
            foreach (IVRdsValuesResults val in listLeft)
            {
                if (val.VRdsWithoutIntoAccount.ValueSI != 0)
                {
                    if (vrdsstring.Length > 0)
                        vrdsstring += Plus;
                    if (val.PSI_Bar2 < 0.999)
                        vrdsstring += ValueString(val.PSI_Bar2, "0.###") + Dot;
                    vrdsstring += ((val.IntoAccount < 0.99) ? ValueString(val.IntoAccount, "0.00#") + Dot : string.Empty) + ValueString(val.VRdsWithoutIntoAccount);
                }
            }
            // Numeric sum line, or an empty string when the list is empty.
            m_detailResults.Add((listLeft.Count() > 0) ? VRdsy(ESide.Left) + EqualSign_Space + vrdsstring : string.Empty);
            // Total VRds compared with VEd, or an empty string when there is no term.
            m_detailResults.Add((listLeft.Count() > 0) ? VRdsy(ESide.Left) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.VRds) + CompareOperator(m_staticLeft.DetailResults.ShearDesignDetailResults.VRds, m_staticLeft.DetailResults.ShearDesignDetailResults.VEd) + VEd(ESide.Left) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.VEd) : string.Empty);
            // The failure line is added when the operator text from CompareOperator contains "<".
            // It then follows the comparison line directly.
            if (listLeft.Count() > 0 && CompareOperator(m_staticLeft.DetailResults.ShearDesignDetailResults.VRds, m_staticLeft.DetailResults.ShearDesignDetailResults.VEd).Contains("<"))            
                m_detailResults.Add(ArrowToLeft + ColorStart(Color.Red) + "Nachweis der Querkraftbewehrung nicht erfüllt!" + ColorEnd);            
            // Finally remove empty lines
            if (m_detailResults[m_detailResults.Count - 3].Length == 0 && m_detailResults[m_detailResults.Count - 2].Length == 0 && m_detailResults[m_detailResults.Count - 1].Length == 0)
            {
                m_detailResults.RemoveAt(m_detailResults.Count - 1); m_detailResults.RemoveAt(m_detailResults.Count - 1);
                m_detailResults.RemoveAt(m_detailResults.Count - 1);
            }

            // Second side
            IEnumerable<IVRdsValuesResults> listRight = m_staticRight.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.VRdsValues.Concat(m_staticRight.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues).Where(n => m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary);
            // Right side, built the same way as the left, with Tab40 before each non-empty line.
            vrdsstring = string.Empty;
            // Without base girders only the right side's additional values are used.
            if (!m_staticRight.IsBaseLatticeGirder)
                listRight = m_staticRight.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues.Where(n => m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary);
            // Symbolic sum for the right side, with the same zero filter and factors.
            foreach (IVRdsValuesResults val in listRight)
            {
                if (val.VRdsWithoutIntoAccount.ValueSI != 0)
                {
                    if (vrdsstring.Length > 0)
                        vrdsstring += Plus;
                    if (val.PSI_Bar2 < 0.999)
                        vrdsstring += Psi(string.Format("{0:0.##}°", val.Alpha[Degree.DEG])) + Dot;
                    vrdsstring += ((val.IntoAccount < 0.99) ? ValueString(val.IntoAccount, "0.00#") + Dot : string.Empty) + VRdsy(ESide.None) + Bracket(ValueString(val.Alpha[Degree.DEG], "0.##") + "°");
                }
            }
            // Tab40 is added only inside the non-empty branch, so an empty list still gives a
            // truly empty string for the removal check.
            m_detailResults.Add((listRight.Count() > 0) ? Tab40 + VRdsy(ESide.Right) + EqualSign_Space + vrdsstring : string.Empty);
            // Reset before the numeric pass.
            vrdsstring = string.Empty;
            // Numeric pass for the right side.
            foreach (IVRdsValuesResults val in listRight)
            {
                if (val.VRdsWithoutIntoAccount.ValueSI != 0)
                {
                    if (vrdsstring.Length > 0)
                        vrdsstring += Plus;
                    if (val.PSI_Bar2 < 0.999)
                        vrdsstring += ValueString(val.PSI_Bar2, "0.###") + Dot;
                    vrdsstring += ((val.IntoAccount < 0.99) ? ValueString(val.IntoAccount, "0.00#") + Dot : string.Empty) + ValueString(val.VRdsWithoutIntoAccount);
                }
            }
            // Numeric right-hand sum line.
            m_detailResults.Add((listRight.Count() > 0) ? Tab40 + VRdsy(ESide.Right) + EqualSign_Space + vrdsstring : string.Empty);
            // Right-hand comparison of total VRds with VEd.
            m_detailResults.Add((listRight.Count() > 0) ? Tab40 + VRdsy(ESide.Right) + EqualSign_Space + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.VRds) + CompareOperator(m_staticRight.DetailResults.ShearDesignDetailResults.VRds, 
                m_staticRight.DetailResults.ShearDesignDetailResults.VEd) + VEd(ESide.Right) + EqualSign_Space + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.VEd) : string.Empty);
            // Right-hand failure line, indented with Tab40.
            if (listRight.Count() > 0 && CompareOperator(m_staticRight.DetailResults.ShearDesignDetailResults.VRds, m_staticRight.DetailResults.ShearDesignDetailResults.VEd).Contains("<"))
                m_detailResults.Add(Tab40 + ArrowToLeft + ColorStart(Color.Red) + "Nachweis der Querkraftbewehrung nicht erfüllt!" + ColorEnd);
            // Finally remove empty lines
            if (m_detailResults[m_detailResults.Count - 3].Length == 0 && m_detailResults[m_detailResults.Count - 2].Length == 0 && m_detailResults[m_detailResults.Count - 1].Length == 0)
            {
                // Removes three trailing blanks left by an empty right list, in the same way as
                // for the left side.
                m_detailResults.RemoveAt(m_detailResults.Count - 1); m_detailResults.RemoveAt(m_detailResults.Count - 1);
                m_detailResults.RemoveAt(m_detailResults.Count - 1);
            }
        }

        /// <summary>
        /// Create the output maximum shear concrete version for lattice girder
        /// </summary>
        private void CreateRdsyMax_LatticeGrider()
        {
            // The blank line and the underlined heading are always added, even if no angle block
            // follows.
            m_detailResults.Add(string.Empty);
            m_detailResults.Add(Underline("Querkraftobergrenze"));

            // Unlike the sums, these lists are not filtered by the reinforcement flag. That test
            // is made for each printed line below.
            IEnumerable<IVRdsValuesResults> listLeft = m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.VRdsValues.
                Concat(m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues);
            IEnumerable<IVRdsValuesResults> listRight = m_staticRight.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.VRdsValues.
                Concat(m_staticRight.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues);
            // The left row's IsBaseLatticeGirder flag decides for both sides whether base girder
            // values take part.
            if (!m_staticLeft.IsBaseLatticeGirder)
            {
                listLeft = m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues;
                listRight = m_staticRight.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues;
            }
            // Collects each angle from both sides, rounded to two decimals, and removes duplicates
            // with DoubleComparer. For example, 54.736 and 54.74 both round to 54.74 and give one
            // entry.
            var angles = listLeft.Concat(listRight).Select(n => Math.Round(n.Alpha[Degree.DEG], 2)).Distinct(doubleComparer).ToList();
            // Girders across are checked only at 90°. The angle list is replaced, so every entry
            // whose UsedAlpha is not 90° is skipped in the loop below.
            if (m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across)
            {
                // The list is cleared and then filled with the single value 90.
                angles.Clear();
                angles.Add(90);
            }

            // One block per distinct angle.
            foreach (double angle in angles)
            {
                // Entries are matched by UsedAlpha within 0.01°, while the angle list was built
                // from Alpha. Only the first match on each side is used.
                var valueLeft = listLeft.Where(n => Math.Abs(n.UsedAlpha[Degree.DEG] - angle) < 0.01).FirstOrDefault();
                var valueRight = listRight.Where(n => Math.Abs(n.UsedAlpha[Degree.DEG] - angle) < 0.01).FirstOrDefault();

                // The block prints if either side has a matching entry, needs reinforcement and
                // has a positive VRds_max.
                if ((valueLeft != null && m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary && valueLeft.VRds_max.ValueSI > 0) ||
                    (valueRight != null && m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary && valueRight.VRds_max.ValueSI > 0))
                {
                    // An angle more than 0.001° from 90° uses (cotθ + cotα) / (1 + cot²θ). At 90°
                    // the form 1 / (cotθ + 1/cotθ) is used.
                    if (Math.Abs(90 - angle) > 0.001)
                        m_detailResults.Add(VRd_max_GT(ESide.None) + Bracket(ValueString(angle, "0.##") + "°") + EqualSign_Space + 
                            "1/3" + Dot + bw + Dot + "z" + Dot + Alphac + Dot + fcd + Dot + Bracket(cotTheta(ESide.None) + Plus + cotAlpha) + Div_Space + Bracket("1" + Plus + cot2Theta));
                    else
                        m_detailResults.Add(VRd_max_GT(ESide.None) + Bracket(ValueString(angle, "0.##") + "°") + EqualSign_Space +
                            "1/3" + Dot + bw + Dot + "z" + Dot + Alphac + Dot + fcd + Div_Space + Bracket(cotTheta(ESide.None) + Plus + "1/" + cotTheta(ESide.None)));
                    // αc is printed as the fixed 0.75, which the substitution lines repeat.
                    m_detailResults.Add(Tab10 + "mit" + Tab20 + Alphac + EqualSign_Space + ValueString(0.75, 2));
                    m_detailResults.Add(string.Empty);
                    
                    // The left substitution takes bw in metres, z in millimetres with no decimals,
                    // fcd in N/mm² and cotTheta with two decimals. At 90° with cotTheta 2.5 the
                    // denominator reads 2.5 + 1/2.5, which equals 2.9.
                    if (valueLeft != null && m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary && valueLeft.VRds_max.ValueSI > 0)
                    {
                        if (Math.Abs(90 - angle) > 0.001)
                            m_detailResults.Add(VRd_max_GT(ESide.Left) + Bracket(ValueString(angle, "0.##") + "°") + EqualSign_Space +
                            "1/3" + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.bw[Linear.m], "0.##") + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.z[Linear.mm], "0") + Dot + ValueString(0.75, 2) + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.fcd[Distributedload.N_mm2], "0.##") + Dot
                            + Bracket(ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.cotTheta, 2) + Plus + "1/tan " + ValueString(angle, "0.##") + "°") + Div_Space + Bracket("1" + Plus + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.cotTheta, 2) + Pow("2")));
                        else
                            m_detailResults.Add(VRd_max_GT(ESide.Left) + Bracket(ValueString(angle, "0.##") + "°") + EqualSign_Space +
                            "1/3" + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.bw[Linear.m], "0.##") + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.z[Linear.mm], "0") + Dot + ValueString(0.75, 2) + Dot + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.fcd[Distributedload.N_mm2], "0.##") + Div_Space
                            + Bracket(ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.cotTheta, 2) + Plus + "1/" + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.cotTheta, 2)));
                        // The result shown is the VRds_max_Div_3 field of the matched entry, not a
                        // value calculated from the text.
                        m_detailResults.Add(VRd_max_GT(ESide.Left) + Bracket(ValueString(angle, "0.##") + "°") + EqualSign_Space +
                            ValueString(valueLeft.VRds_max_Div_3));
                    }

                    // The right side uses the same conditions and layout, indented with Tab40.
                    if (valueRight != null && m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary && valueRight.VRds_max.ValueSI > 0)
                    {
                        if (Math.Abs(90 - angle) > 0.001)
                            m_detailResults.Add(Tab40 + VRd_max_GT(ESide.Right) + Bracket(ValueString(angle, "0.##") + "°") + EqualSign_Space +
                            "1/3" + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.bw[Linear.m], "0.##") + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.z[Linear.mm], "0") + Dot + ValueString(0.75, 2) + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.fcd[Distributedload.N_mm2], "0.##") + Dot
                            + Bracket(ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.cotTheta, 2) + Plus + "1/tan " + ValueString(angle, "0.##") + "°") + Div_Space + Bracket("1" + Plus + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.cotTheta, 2) + Pow("2")));
                        else
                            m_detailResults.Add(Tab40 + VRd_max_GT(ESide.Right) + Bracket(ValueString(angle, "0.##") + "°") + EqualSign_Space +
                            "1/3" + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.bw[Linear.m], "0.##") + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.z[Linear.mm], "0") + Dot + ValueString(0.75, 2) + Dot + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.fcd[Distributedload.N_mm2], "0.##") + Div_Space
                            + Bracket(ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.cotTheta, 2) + Plus + "1/" + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.cotTheta, 2)));
                        // Right-hand VRds_max_Div_3 result.
                        m_detailResults.Add(Tab40 + VRd_max_GT(ESide.Right) + Bracket(ValueString(angle, "0.##") + "°") + EqualSign_Space +
                            ValueString(valueRight.VRds_max_Div_3));
                    }
                    // Blank line after each printed angle block.
                    m_detailResults.Add(string.Empty);
                }
            }

            // The interaction check for the left side runs when it has entries and needs
            // reinforcement.
            if (listLeft.Count() > 0 && m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary)
            {
                string value = string.Empty;
                foreach (IVRdsValuesResults val in listLeft)
                {
                    // An entry counts when either its VRdsy or its VRd_max/3 value is non-zero.
                    if (val.VRdsWithoutIntoAccount.ValueSI != 0 || val.VRds_max_Div_3.ValueSI != 0)
                    {
                        if (value.Length > 0)
                            value += Plus;
                        // The Psi factor with the angle label appears when PSI_Bar2 is below
                        // 0.999, as in the sums.
                        if (val.PSI_Bar2 < 0.999)
                            value += Psi(string.Format("{0:0.##}°", val.Alpha[Degree.DEG])) + Dot;
                        // The VRd_max label uses the entry's own angle when the left
                        // serviceability girder runs along; otherwise it uses 90°.
                        value += (val.IntoAccount < 0.99 ? ValueString(val.IntoAccount, "0.00#") + Dot : string.Empty) + VRdsy(ESide.Left) + Bracket(ValueString(val.Alpha[Degree.DEG], "0.##") + "°" ) + Div_Space +
                            VRd_max_GT(ESide.Left) + Bracket(ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.along ? val.Alpha[Degree.DEG] : 90, "0.##") + "°");
                    }
                }
                // The ratio sum is put in brackets, multiplied by the left Psi, and compared with
                // 1.
                value = Psi(ESide.Left) + Dot + Bracket(value);
                value += LE_Space + "1";                    
                // Text longer than 200 characters is split at every '+' character. All pieces
                // except the last are joined again with Plus, and the last piece goes on a second
                // line. For pieces A, B and C this gives A, Plus, B on the first line and Plus, C
                // on the second.
                if (value.Length > 200)
                {
                    string[] resultsSeparate = value.Split('+');
                    value = string.Empty;
                    for (int i=0;i<resultsSeparate.Length-1;i++)
                    {
                        if (i > 0)
                            value += Plus;
                        value += resultsSeparate[i];
                    }
                    m_detailResults.Add(value);
                    m_detailResults.Add(Plus + resultsSeparate.Last());
                }
                else
                    m_detailResults.Add(value);

                // Numeric version of the ratio sum, with values in kN/m to one decimal.
                value = string.Empty;
                foreach (IVRdsValuesResults val in listLeft)
                {
                    if (val.VRdsWithoutIntoAccount.ValueSI != 0 || val.VRds_max_Div_3.ValueSI != 0)
                    {
                        if (value.Length > 0)
                            value += Plus;
                        if (val.PSI_Bar2 < 0.999)
                            value += ValueString(val.PSI_Bar2, "0.###") + Dot;
                        value += (val.IntoAccount < 0.99 ? ValueString(val.IntoAccount, "0.00#") + Dot : string.Empty) + ValueString(val.VRdsWithoutIntoAccount[Lineload.kN_m], "0.0") + Div_Space +
                            ValueString(val.VRds_max_Div_3[Lineload.kN_m], "0.0");
                    }
                }
                // The numeric factor is psi_VRds_Div_VRdsMaxDiv3 with pattern "0.00#". The overall
                // result after the equals sign is Psi_x_VRds_Div_VRdsMaxDiv3 with two decimals.
                value = ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.psi_VRds_Div_VRdsMaxDiv3, "0.00#") + Dot + Bracket(value);
                // This CompareOperator call passes 1 and 2 as extra arguments, comparing the ratio
                // with 1.
                value += EqualSign_Space + ValueString(m_staticLeft.DetailResults.ShearDesignDetailResults.Psi_x_VRds_Div_VRdsMaxDiv3, 2) + CompareOperator(m_staticLeft.DetailResults.ShearDesignDetailResults.Psi_x_VRds_Div_VRdsMaxDiv3, 1, 2) + "1";
                m_detailResults.Add(value);
                // A ">" in that operator text adds the red upper-limit failure line.
                if (CompareOperator(m_staticLeft.DetailResults.ShearDesignDetailResults.Psi_x_VRds_Div_VRdsMaxDiv3, 1, 2).Contains(">"))
                    m_detailResults.Add(ArrowToLeft + ColorStart(Color.Red) + "Nachweis der Obergrenze nicht erfüllt!" + ColorEnd);
            }
            // Right-hand interaction check, built in the same way, with every line indented by
            // Tab20.
            if (listRight.Count() > 0 && m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary)
            {
                string value = string.Empty;
                foreach (IVRdsValuesResults val in listRight)
                {
                    // Same filter on non-zero VRdsy or VRd_max/3 for the right side.
                    if (val.VRdsWithoutIntoAccount.ValueSI != 0 || val.VRds_max_Div_3.ValueSI != 0)
                    {
                        if (value.Length > 0)
                            value += Plus;
                        if (val.PSI_Bar2 < 0.999)
                            value += Psi(string.Format("{0:0.##}°", val.Alpha[Degree.DEG])) + Dot;
                        // The angle in the VRd_max label follows the right serviceability girder's
                        // direction.
                        value += (val.IntoAccount < 0.99 ? ValueString(val.IntoAccount, "0.00#") + Dot : string.Empty) + VRdsy(ESide.Right) + Bracket(ValueString(val.Alpha[Degree.DEG], "0.##") + "°") + Div_Space +
                            VRd_max_GT(ESide.Right) + Bracket(ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.along ? val.Alpha[Degree.DEG] : 90, "0.##") + "°");
                    }
                }
                // Brackets the right sum under the right Psi.
                value = Psi(ESide.Right) + Dot + Bracket(value);
                value += LE_Space + "1";
                // The same 200-character split applies, with both halves indented by Tab20.
                if (value.Length > 200)
                {
                    string[] resultsSeparate = value.Split('+');
                    value = string.Empty;
                    for (int i = 0; i < resultsSeparate.Length - 1; i++)
                    {
                        if (i > 0)
                            value += Plus;
                        value += resultsSeparate[i];
                    }
                    m_detailResults.Add(Tab20 + value);
                    m_detailResults.Add(Tab20 + Plus + resultsSeparate.Last());
                }
                else
                    m_detailResults.Add(Tab20 + value);

                // Numeric right-hand ratio sum in kN/m.
                value = string.Empty;
                foreach (IVRdsValuesResults val in listRight)
                {
                    if (val.VRdsWithoutIntoAccount.ValueSI != 0 || val.VRds_max_Div_3.ValueSI != 0)
                    {
                        if (value.Length > 0)
                            value += Plus;
                        if (val.PSI_Bar2 < 0.999)
                            value += ValueString(val.PSI_Bar2, "0.###") + Dot;
                        value += (val.IntoAccount < 0.99 ? ValueString(val.IntoAccount, "0.00#") + Dot : string.Empty) + ValueString(val.VRdsWithoutIntoAccount[Lineload.kN_m], "0.0") + Div_Space +
                            ValueString(val.VRds_max_Div_3[Lineload.kN_m], "0.0");
                    }
                }
                // Right factor and result, formatted as for the left side.
                value = ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.psi_VRds_Div_VRdsMaxDiv3, "0.00#") + Dot + Bracket(value);
                value += EqualSign_Space + ValueString(m_staticRight.DetailResults.ShearDesignDetailResults.Psi_x_VRds_Div_VRdsMaxDiv3, 2) + CompareOperator(m_staticRight.DetailResults.ShearDesignDetailResults.Psi_x_VRds_Div_VRdsMaxDiv3, 1, 2) + "1";
                m_detailResults.Add(Tab20 + value);
                // Right-hand upper-limit failure line, indented by Tab20.
                if (CompareOperator(m_staticRight.DetailResults.ShearDesignDetailResults.Psi_x_VRds_Div_VRdsMaxDiv3, 1, 2).Contains(">"))
                    m_detailResults.Add(Tab20 + ArrowToLeft + ColorStart(Color.Red) + "Nachweis der Obergrenze nicht erfüllt!" + ColorEnd);
            }

            // Trailing blank line ending the upper-limit block.
            m_detailResults.Add(string.Empty);
        }

        /// <summary>
        /// Create the output of BondProof
        /// </summary>
        private void CreateBoundProof()
        {
            // The bond section is skipped when either side has no bond results, because the
            // lines below read the results of both sides.
            if (m_staticLeft.DetailResults.BondProofDetailResults == null ||
                m_staticRight.DetailResults.BondProofDetailResults == null)
                return;

            // The bond block opens with its own separator and a blank line.
            m_detailResults.Add(Line());
            m_detailResults.Add(string.Empty);
            string heading = "Nachweis der Verbundfuge";
            // As in the shear heading, only the left row's fatigue flag adds " (ruhend)".
            if (m_staticLeft.IsFatigue)
                heading += " (ruhend)";
            m_detailResults.Add(BoldItalic(heading));
            m_detailResults.Add(string.Empty);
            m_detailResults.Add(Underline("Einwirkungen in der Verbundfuge"));
            // Each side's z expression uses its own bond d and nom_c. Whether the minimum form is
            // shown depends on that side's shear reinforcement flag, not on a bond flag.
            m_detailResults.Add((m_staticLeft.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? "z" + EqualSign_Space + "Minimum " + BracketCurly(ValueString(0.9, 1) + Dot + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.d) + "; " + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.d) + Minus + "2" + Dot + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.nom_c)) : ("z" + EqualSign_Space + ValueString(0.9, 1) + Dot + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.d)))
                + Tab80 + (m_staticRight.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? "z" + EqualSign_Space + "Minimum " + BracketCurly(ValueString(0.9, 1) + Dot + ValueString(m_staticRight.DetailResults.BondProofDetailResults.d) + "; " + ValueString(m_staticRight.DetailResults.BondProofDetailResults.d) + Minus + "2" + Dot + ValueString(m_staticRight.DetailResults.BondProofDetailResults.nom_c)) : ("z" + EqualSign_Space + ValueString(0.9, 1) + Dot + ValueString(m_staticRight.DetailResults.BondProofDetailResults.d))));
            // The z values calculated in the bond results, one per column.
            m_detailResults.Add(("z" + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.z)) + Tab80 + ("z" + EqualSign_Space + ValueString(m_staticRight.DetailResults.BondProofDetailResults.z)));
            m_detailResults.Add(string.Empty);
            // General form of the joint shear stress, vEd = VEd / (z · b).
            m_detailResults.Add(Tab40 + (vEd(ESide.None) + EqualSign_Space + VEd(ESide.None) + Div_Space + Bracket("z" + Dot + "b")));
            // VEd is converted to N/m for the substitution, and z and bw come from each side's
            // bond results.
            m_detailResults.Add((vEd(ESide.Left) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VEd, Lineload.N_m) + Div_Space + Bracket(ValueString(m_staticLeft.DetailResults.BondProofDetailResults.z) + Dot + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.bw))) + Tab80 + (vEd(ESide.Right) + EqualSign_Space + ValueString(m_staticRight.DetailResults.BondProofDetailResults.VEd, Lineload.N_m) + Div_Space + Bracket(ValueString(m_staticRight.DetailResults.BondProofDetailResults.z) + Dot + ValueString(m_staticRight.DetailResults.BondProofDetailResults.bw))));
            // The resulting stress for each side comes from VEdi.
            m_detailResults.Add((vEd(ESide.Left) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VEdi)) + Tab80 + (vEd(ESide.Right) + EqualSign_Space + ValueString(m_staticRight.DetailResults.BondProofDetailResults.VEdi)));

            m_detailResults.Add(string.Empty);
            // Holds the additional girder whose angle and type line is printed later. It is set
            // only in the branch where an additional girder exists.
            ILatticeGirderResults latticeGriderAgainstShear = null;
            // The base girder block depends only on the left row's flag. It prints the left side's
            // values in one column, and only its final comparison shows both sides.
            if (m_staticLeft.IsBaseLatticeGirder)
            {
                m_detailResults.Add(Underline("Tragfähigkeit der unbewehrten Verbundfuge und der Grundträger"));
                // General form, with the c·fctd term plus the vRdi* contribution of the base
                // girder.
                m_detailResults.Add(Tab40 + (vRdi(ESide.None) + EqualSign_Space + "c" + Dot + fctd + (m_staticLeft.IsBaseLatticeGirder ? Plus_Space + vRdi(ESide.None) + "*" : string.Empty)));
                m_detailResults.Add("mit" + Tab40 + ("c" + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.c, 1)));
                // General form of fctd, followed by its substitution and result on the next two
                // lines.
                m_detailResults.Add(Tab40 + (fctd + Tab45 + EqualSign + Alphacc + Dot + fctk005 + Div_Space + Gammac));
                // The substitution uses 0.7 · 0.3 · fck^(2/3). With AlphaCC 0.85, fck 30 and
                // GammaC 1.5 the expression gives about 0.85 · 2.03 / 1.5 ≈ 1.15 N/mm².
                m_detailResults.Add(Tab45 + (EqualSign + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.AlphaCC, "0.##") + Dot + Bracket(ValueString(0.7, 1) + Dot + ValueString(0.3, 1) + Dot + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.fck[Distributedload.N_mm2], "0.##") + Pow("2/3")) + Div_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.GammaC, "0.##")));
                // The printed fctd is the field from the bond results.
                m_detailResults.Add(Tab45 + (EqualSign + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.fctd)));
                m_detailResults.Add(string.Empty);

                // The left side's base girder from the bond results supplies every value in this
                // sub-block.
                ILatticeGirderResults latticeGriderSeriviceability = m_staticLeft.DetailResults.BondProofDetailResults.LatticeGriderServiceability;
                // With an infinite sG nothing is printed about the base girder contribution: no
                // formula and no note.
                if (!double.IsInfinity(latticeGriderSeriviceability.sG.ValueSI))
                {
                    // The formula and values print only when VRdiStar is positive. Otherwise a
                    // note says the base girders are not used.
                    if (latticeGriderSeriviceability.VRdiStarValuesResults.VRdiStar.ValueSI > 0)
                    {
                        if (m_staticLeft.IsBaseLatticeGirder)
                        {
                            m_detailResults.Add(Tab40 + (vRdi(ESide.None) + "*" + EqualSign + Roh(ESide.None) + Dot + fyd + Dot + Bracket(ValueString(1.2, 1) + Dot + mue + Dot + sinAlpha + Plus_Space + cosAlpha)));
                            // An Alpha2 within 0.001° of zero means a single diagonal angle, shown
                            // as Alpha. Otherwise both Alpha1 and Alpha2 are listed.
                            m_detailResults.Add(Tab40 + ("mit" + Tab60 + (Math.Abs(latticeGriderSeriviceability.VRdiStarValuesResults.Alpha2[Degree.DEG]) < 0.001 ? Alpha + EqualSign_Space + ValueString(latticeGriderSeriviceability.VRdiStarValuesResults.Alpha1) : Alpha1 + EqualSign_Space + ValueString(latticeGriderSeriviceability.VRdiStarValuesResults.Alpha1) + " und " + Alpha2 + EqualSign_Space + ValueString(latticeGriderSeriviceability.VRdiStarValuesResults.Alpha2)) + Tab90 + Bracket(string.Format("{0}-{1} Bauhöhe {2}", latticeGriderSeriviceability.LatticeGriderType.ToNameString(), "Gitterträger", ValueString(latticeGriderSeriviceability.h, Linear.cm)))));
                            // ESide.None uses the Tab60/Tab40 indents of CreateLatticeGirderRoh.
                            CreateLatticeGirderRoh(latticeGriderSeriviceability, ESide.None);

                            // Roh times 100 is printed over "100". For Roh 0.00314 the line shows
                            // 0.314 over 100. The second angle adds a sine term with no cosine
                            // term.
                            m_detailResults.Add(Tab40 + (vRdi(ESide.None) + "*" + EqualSign + ValueString(latticeGriderSeriviceability.VRdiStarValuesResults.Roh * 100, "0.###") + Div_Space + "100" + Dot + ValueString(latticeGriderSeriviceability.fyd[Distributedload.N_mm2], "0") + Dot + Bracket(ValueString(1.2, 1) + Dot + ValueString(latticeGriderSeriviceability.VRdiStarValuesResults.mue, "0.##") + Dot + sin + ValueString(latticeGriderSeriviceability.VRdiStarValuesResults.Alpha1) + Plus_Space + cos + ValueString(latticeGriderSeriviceability.VRdiStarValuesResults.Alpha1)
                                + (Math.Abs(latticeGriderSeriviceability.VRdiStarValuesResults.Alpha2[Degree.DEG]) > 0.001 ? Plus_Space + ValueString(1.2, 1) + Dot + ValueString(latticeGriderSeriviceability.VRdiStarValuesResults.mue, "0.##") + Dot + sin + ValueString(latticeGriderSeriviceability.VRdiStarValuesResults.Alpha2) : string.Empty))));
                            // The resulting vRdi* of the base girder.
                            m_detailResults.Add(Tab40 + (vRdi(ESide.None) + "*" + EqualSign + ValueString(latticeGriderSeriviceability.VRdiStarValuesResults.VRdiStar)));
                            m_detailResults.Add(string.Empty);
                        }
                    }
                    else
                        m_detailResults.Add(Tab40 + (ArrowToLeft + "Grundträger werden nicht für die Aufnahme der Querkraft angesetzt."));                    
                }

                // Sum line c·fctd + vRdi*. The base girder's VRdiStar is printed here even when
                // the sub-block above printed nothing because of an infinite sG.
                m_detailResults.Add(Tab40 + (vRdi(ESide.None) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.c, 1) + Dot + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.fctd) + (m_staticLeft.IsBaseLatticeGirder ? Plus_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdiStar) : string.Empty)));
                // The total comes from the serviceability girder's VRdi on the left.
                m_detailResults.Add(Tab40 + (vRdi(ESide.None) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdi)));
                m_detailResults.Add(string.Empty);
                // The comparison uses each side's own serviceability VRdi against its VEdi.
                m_detailResults.Add((CompareOperator(m_staticLeft.DetailResults.BondProofDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdi, m_staticLeft.DetailResults.BondProofDetailResults.VEdi) + vEd(ESide.Left) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VEdi))
                    + Tab80 + (CompareOperator(m_staticRight.DetailResults.BondProofDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdi, m_staticRight.DetailResults.BondProofDetailResults.VEdi) + vEd(ESide.Right) + EqualSign_Space + ValueString(m_staticRight.DetailResults.BondProofDetailResults.VEdi)));
            }

            // An additional girder counts as present when its object exists and its spacing in
            // millimetres is positive. The lifted comparison of a null chain is false.
            bool leftLatticeGirderAgainst = (m_staticLeft?.DetailResults?.BondProofDetailResults?.LatticeGriderAgainstShear != null && m_staticLeft?.DetailResults?.BondProofDetailResults?.LatticeGriderAgainstShear.sG[Linear.mm] > 0);
            bool rightLatticeGirderAgainst = (m_staticRight?.DetailResults?.BondProofDetailResults?.LatticeGriderAgainstShear != null && m_staticRight?.DetailResults?.BondProofDetailResults?.LatticeGriderAgainstShear.sG[Linear.mm] > 0);
            // Without additional girders on either side, this branch confirms steel capacity and
            // shows the maximum joint capacity. The else branch first details the additional
            // girders and then shows the same maximum block.
            if (!leftLatticeGirderAgainst && !rightLatticeGirderAgainst)
            {
                m_detailResults.Add(Tab40 + ArrowToLeft + Bold("Nachweis der Stahltragfähigkeit in der Verbundfuge erfüllt"));
                m_detailResults.Add(string.Empty);
                // vRdi,max = 0.5 · ν · fcd in symbols.
                m_detailResults.Add(Tab40 + (vRdiMax + EqualSign + ValueString(0.5, 1) + Dot + nue + Dot + fcd));
                // ν comes from the left results. A smooth surface prints "glatte Fuge", and any
                // other roughness prints "raue Fuge".
                m_detailResults.Add(Tab40 + ("mit" + Tab50 + nue + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.nue, 1) + " " + Bracket(((m_staticLeft.DetailResults.BondProofDetailResults.SurfaceRoughness == ESurfaceRoughness.smooth) ? "glatte Fuge" : "raue Fuge"))));
                // Substituted fcd with AlphaCC, fck and GammaC from the left, then the fcd field.
                m_detailResults.Add(Tab50 + (fcd + EqualSign_Space + Alphacc + Dot + fck + Div_Space + Gammac + EqualSign_Space +
                    ValueString(m_staticLeft.DetailResults.BondProofDetailResults.AlphaCC, "0.##") + Dot + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.fck[Distributedload.N_mm2], "0.##") + Div_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.GammaC, 1) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.fcd)));
                m_detailResults.Add(string.Empty);
                // Substituted concrete limit, followed by its calculated value.
                m_detailResults.Add(Tab40 + (vRdiMax + EqualSign + ValueString(0.5, 1) + Dot + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.nue, 1) + Dot + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.fcd)));
                m_detailResults.Add(Tab40 + (vRdiMax + EqualSign + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VRdiMax_Concrete)));
                // The girder limit's reference text depends on the left fatigue flag.
                m_detailResults.Add(Tab40 + (vRdiMax + EqualSign + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VRdiMax_LatticeGirder) + " " + Bracket(m_staticLeft.IsFatigue ? "0,5 * Obergrenze nach Z-15.1-93, Tab. 1a" : "Obergrenze nach Z-15.1-147, Tab. 4a")));
                // Shown as the minimum of the concrete and girder limits. The value on the next
                // line is the VRdiMax field itself.
                m_detailResults.Add(Tab40 + (vRdiMax + EqualSign + "Minimum " + BracketCurly(ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VRdiMax_Concrete) + "; " + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VRdiMax_LatticeGirder))));
                m_detailResults.Add(Tab40 + (vRdiMax + EqualSign + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VRdiMax)));
                // Each side compares its own VRdiMax with its VEdi.
                m_detailResults.Add((CompareOperator(m_staticLeft.DetailResults.BondProofDetailResults.VRdiMax, m_staticLeft.DetailResults.BondProofDetailResults.VEdi) + vEd(ESide.Left) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VEdi))
                    + Tab80 + (CompareOperator(m_staticRight.DetailResults.BondProofDetailResults.VRdiMax, m_staticRight.DetailResults.BondProofDetailResults.VEdi) + vEd(ESide.Right) + EqualSign_Space + ValueString(m_staticRight.DetailResults.BondProofDetailResults.VEdi)));
                // An operator containing "<" selects the red failure text; otherwise the
                // confirmation text is used.
                m_detailResults.Add((ArrowToLeft + (CompareOperator(m_staticLeft.DetailResults.BondProofDetailResults.VRdiMax, m_staticLeft.DetailResults.BondProofDetailResults.VEdi).Contains("<") ? RedText("max. Tragfähigkeit der Verbundfuge nicht erfüllt!") : "max. Tragfähigkeit der Verbundfuge nachgewiesen!"))
                    + Tab80 + (ArrowToLeft + (CompareOperator(m_staticRight.DetailResults.BondProofDetailResults.VRdiMax, m_staticRight.DetailResults.BondProofDetailResults.VEdi).Contains("<") ? RedText("max. Tragfähigkeit der Verbundfuge nicht erfüllt!") : "max. Tragfähigkeit der Verbundfuge nachgewiesen!")));
            }
            else
            {
                // When there are base girders, this line states first whether the additional
                // girders are needed.
                if (m_staticLeft.IsBaseLatticeGirder)
                {
                    // If neither side needs bond reinforcement, the steel capacity is confirmed.
                    // Otherwise each side that needs it gets the "Zulageträger erforderlich!" text
                    // in its column.
                    if (!m_staticLeft.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary && !m_staticRight.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary)
                        m_detailResults.Add((Tab40 + ArrowToLeft + Bold("Nachweis der Stahltragfähigkeit in der Verbundfuge erfüllt")));
                    else
                        m_detailResults.Add((m_staticLeft.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? ArrowToLeft + "Zulageträger erforderlich!" : string.Empty)
                        + Tab80 + (m_staticRight.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? ArrowToLeft + "Zulageträger erforderlich!" : string.Empty));
                    m_detailResults.Add(string.Empty);
                }

                m_detailResults.Add(Underline("Verbundtragfähigkeit der Zulageträger"));
                // The girder name comes from the left side when it needs bond reinforcement,
                // otherwise from the right.
                m_detailResults.Add(Tab40 + ("gewählt " + (m_staticLeft.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? m_staticLeft.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear.LatticeGriderName : m_staticRight.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear.LatticeGriderName)));
                // Spacing in centimetres with "0.#": 12.5 prints as 12.5 and 15.0 as 15, using the
                // current culture's decimal separator.
                m_detailResults.Add((m_staticLeft.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? string.Format("Abstand {0:0.#} cm", m_staticLeft.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear.sG[Linear.cm]) : string.Empty)
                    + Tab80 + (m_staticRight.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? string.Format("Abstand {0:0.#} cm", m_staticRight.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear.sG[Linear.cm]) : string.Empty));
                // General vRdi* formula for the additional girders.
                m_detailResults.Add(Tab40 + (vRdi(ESide.None) + "*" + EqualSign + Roh(ESide.None) + Dot + fyd + Dot + Bracket(ValueString(1.2, 1) + Dot + mue + Dot + sinAlpha + Plus_Space + cosAlpha)));

                // The left additional girder is used when present, otherwise the right one, for
                // the shared angle and type line.
                latticeGriderAgainstShear = leftLatticeGirderAgainst ? m_staticLeft.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear : m_staticRight.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear;
                m_detailResults.Add(Tab40 + ("mit" + Tab50 + (Math.Abs(latticeGriderAgainstShear.VRdiStarValuesResults.Alpha2[Degree.DEG]) < 0.001 ? Alpha + EqualSign_Space + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.Alpha1) : Alpha1 + EqualSign_Space + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.Alpha1) + " und " + Alpha2 + EqualSign_Space + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.Alpha2)) + Tab80 + Bracket(string.Format("{0}-{1} Bauhöhe {2}", latticeGriderAgainstShear.LatticeGriderType.ToNameString(), "Gitterträger", ValueString(latticeGriderAgainstShear.h, Linear.cm)))));
                // Left rho and vRdi* lines, with no indent.
                if (leftLatticeGirderAgainst)
                {
                    CreateLatticeGirderRoh(latticeGriderAgainstShear, ESide.Left);
                    m_detailResults.Add(vRdi(ESide.Left) + "*" + EqualSign + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.Roh * 100, "0.###") + Div_Space + "100" + Dot + ValueString(latticeGriderAgainstShear.fyd[Distributedload.N_mm2], "0") + Dot + Bracket(ValueString(1.2, 1) + Dot + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.mue, "0.##") + Dot + sin + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.Alpha1) + Plus_Space + cos + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.Alpha1)
                        + (Math.Abs(latticeGriderAgainstShear.VRdiStarValuesResults.Alpha2[Degree.DEG]) < 0.001 ? string.Empty : Plus_Space + ValueString(1.2, 1) + Dot + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.mue, "0.##") + Dot + sin + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.Alpha2))));
                    m_detailResults.Add(vRdi(ESide.Left) + "*" + EqualSign + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.VRdiStar));
                }
                if (rightLatticeGirderAgainst)
                {
                    // The variable is reassigned, so the right-hand lines use the right side's
                    // girder even if the shared line above showed the left one.
                    latticeGriderAgainstShear = m_staticRight.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear;
                    CreateLatticeGirderRoh(latticeGriderAgainstShear, ESide.Right);
                    m_detailResults.Add(Tab40 + (vRdi(ESide.Right) + "*" + EqualSign + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.Roh * 100, "0.###") + Div_Space + "100" + Dot + ValueString(latticeGriderAgainstShear.fyd[Distributedload.N_mm2], "0") + Dot + Bracket(ValueString(1.2, 1) + Dot + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.mue, "0.##") + Dot + sin + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.Alpha1) + Plus_Space + cos + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.Alpha1)
                        + (Math.Abs(latticeGriderAgainstShear.VRdiStarValuesResults.Alpha2[Degree.DEG]) < 0.001 ? string.Empty : Plus_Space + ValueString(1.2, 1) + Dot + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.mue, "0.##") + Dot + sin + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.Alpha2)))));
                    m_detailResults.Add(Tab40 + (vRdi(ESide.Right) + "*" + EqualSign + ValueString(latticeGriderAgainstShear.VRdiStarValuesResults.VRdiStar)));
                }
                m_detailResults.Add(string.Empty);
                // Per side: c·fctd, plus the base girder's vRdi* if that side has base girders,
                // plus the additional girder's vRdi*. A side without an additional girder
                // contributes an empty string.
                m_detailResults.Add((leftLatticeGirderAgainst ? vRdi(ESide.Left) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.c, 1) + Dot + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.fctd)
                    + (m_staticLeft.IsBaseLatticeGirder ? Plus_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdiStar) : string.Empty)
                    + Plus_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear.VRdiStarValuesResults.VRdiStar) : string.Empty)
                    + (rightLatticeGirderAgainst ? Tab80 + vRdi(ESide.Right) + EqualSign_Space + ValueString(m_staticRight.DetailResults.BondProofDetailResults.c, 1) + Dot + ValueString(m_staticRight.DetailResults.BondProofDetailResults.fctd)
                    + (m_staticRight.IsBaseLatticeGirder ? Plus_Space + ValueString(m_staticRight.DetailResults.BondProofDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdiStar) : string.Empty)
                    + Plus_Space + ValueString(m_staticRight.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear.VRdiStarValuesResults.VRdiStar) : string.Empty));
                // Total VRdi for each side that has an additional girder.
                m_detailResults.Add((leftLatticeGirderAgainst ? vRdi(ESide.Left) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VRdi) : string.Empty) + (rightLatticeGirderAgainst ? Tab80 + vRdi(ESide.Right) + EqualSign_Space + ValueString(m_staticRight.DetailResults.BondProofDetailResults.VRdi) : string.Empty));
                m_detailResults.Add(string.Empty);
                // Comparison of VRdi with VEdi, printed only for sides with an additional girder.
                m_detailResults.Add((leftLatticeGirderAgainst ? CompareOperator(m_staticLeft.DetailResults.BondProofDetailResults.VRdi, m_staticLeft.DetailResults.BondProofDetailResults.VEdi) + vEd(ESide.Left) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VEdi) : string.Empty) + (rightLatticeGirderAgainst ? Tab80 + CompareOperator(m_staticRight.DetailResults.BondProofDetailResults.VRdi, m_staticRight.DetailResults.BondProofDetailResults.VEdi) + vEd(ESide.Right) + EqualSign_Space + ValueString(m_staticRight.DetailResults.BondProofDetailResults.VEdi) : string.Empty));
                // The steel capacity verdict for each side, red when the operator contains "<".
                m_detailResults.Add((leftLatticeGirderAgainst ? ArrowToLeft + (CompareOperator(m_staticLeft.DetailResults.BondProofDetailResults.VRdi, m_staticLeft.DetailResults.BondProofDetailResults.VEdi).Contains("<") ? RedText("Stahltragfähigkeit der Verbundfuge nicht erfüllt!") : "Stahltragfähigkeit der Verbundfuge nachgewiesen!") : string.Empty)
                    + (rightLatticeGirderAgainst ? Tab80 + ArrowToLeft + (CompareOperator(m_staticRight.DetailResults.BondProofDetailResults.VRdi, m_staticRight.DetailResults.BondProofDetailResults.VEdi).Contains("<") ? RedText("Stahltragfähigkeit der Verbundfuge nicht erfüllt!") : "Stahltragfähigkeit der Verbundfuge nachgewiesen!") : string.Empty));
                m_detailResults.Add(string.Empty);
                // The maximum joint capacity block, the same as the one in the branch without
                // additional girders.
                m_detailResults.Add(Underline("Maximale Schubtragfähigkeit der Verbundfuge"));
                m_detailResults.Add(Tab40 + (vRdiMax + EqualSign + ValueString(0.5, 1) + Dot + nue + Dot + fcd));
                m_detailResults.Add(Tab40 + ("mit" + Tab50 + nue + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.nue, 1) + " " + Bracket(((m_staticLeft.DetailResults.BondProofDetailResults.SurfaceRoughness == ESurfaceRoughness.smooth) ? "glatte Fuge" : "raue Fuge"))));
                m_detailResults.Add(Tab50 + (fcd + EqualSign_Space + Alphacc + Dot + fck + Div_Space + Gammac + EqualSign_Space +
                    ValueString(m_staticLeft.DetailResults.BondProofDetailResults.AlphaCC, "0.##") + Dot + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.fck[Distributedload.N_mm2], "0.##") + Div_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.GammaC, 1) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.fcd)));
                m_detailResults.Add(string.Empty);
                // Substituted concrete limit from the left results.
                m_detailResults.Add(Tab40 + (vRdiMax + EqualSign + ValueString(0.5, 1) + Dot + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.nue, 1) + Dot + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.fcd)));
                m_detailResults.Add(Tab40 + (vRdiMax + EqualSign + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VRdiMax_Concrete)));
                // Same reference text choice as before, based on the left fatigue flag.
                m_detailResults.Add(Tab40 + (vRdiMax + EqualSign + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VRdiMax_LatticeGirder) + " " + Bracket(m_staticLeft.IsFatigue ? "0,5 * Obergrenze nach Z-15.1-93, Tab. 1a" : "Obergrenze nach Z-15.1-147, Tab. 4a")));
                m_detailResults.Add(Tab40 + (vRdiMax + EqualSign + "Minimum " + BracketCurly(ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VRdiMax_Concrete) + "; " + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VRdiMax_LatticeGirder))));
                m_detailResults.Add(Tab40 + (vRdiMax + EqualSign + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VRdiMax)));
                // Per-side comparison of VRdiMax with VEdi.
                m_detailResults.Add((CompareOperator(m_staticLeft.DetailResults.BondProofDetailResults.VRdiMax, m_staticLeft.DetailResults.BondProofDetailResults.VEdi) + vEd(ESide.Left) + EqualSign_Space + ValueString(m_staticLeft.DetailResults.BondProofDetailResults.VEdi))
                    + Tab80 + (CompareOperator(m_staticRight.DetailResults.BondProofDetailResults.VRdiMax, m_staticRight.DetailResults.BondProofDetailResults.VEdi) + vEd(ESide.Right) + EqualSign_Space + ValueString(m_staticRight.DetailResults.BondProofDetailResults.VEdi)));
                // Verdict for each side.
                m_detailResults.Add((ArrowToLeft + (CompareOperator(m_staticLeft.DetailResults.BondProofDetailResults.VRdiMax, m_staticLeft.DetailResults.BondProofDetailResults.VEdi).Contains("<") ? RedText("max. Tragfähigkeit der Verbundfuge nicht erfüllt!") : "max. Tragfähigkeit der Verbundfuge nachgewiesen!"))
                    + Tab80 + (ArrowToLeft + (CompareOperator(m_staticRight.DetailResults.BondProofDetailResults.VRdiMax, m_staticRight.DetailResults.BondProofDetailResults.VEdi).Contains("<") ? RedText("max. Tragfähigkeit der Verbundfuge nicht erfüllt!") : "max. Tragfähigkeit der Verbundfuge nachgewiesen!")));
            }

            // Only the left row's notices are checked. The sentence spans two entries, and the
            // second is indented with five spaces.
            if (m_staticLeft.Notices.Contains(ENoticesID.Shearforce_Across))
            {
                m_detailResults.Add(string.Empty);
                m_detailResults.Add(ArrowToLeft + "Maximaler Abstand der Verbundbewehrung von 2 * Deckenstärke, im Bereich negativer Momente und in Fertigteil-");
                m_detailResults.Add("     " + "platten in denen auch die Biegezugbewehrung quer zum Gitterträger in der Platte liegt, wird im Mittel eingehalten.");
            }
        }

        /// <summary>
        /// Create the total output lattice girder rho
        /// </summary>
        /// <param name="girder"></param>
        /// <param name="side"></param>
        private void CreateLatticeGirderRoh(ILatticeGirderResults girder, ESide side)
        {
            // The default indents apply to ESide.None. Left gets no indent, and Right is
            // indented to the second column.
            string firstAdd = Tab60;
            // The None defaults are Tab60 for the formula line and Tab40 for the notes.
            string secondAdd = Tab40;
            switch (side)
            {
                case ESide.Left:
                    firstAdd = string.Empty;
                    secondAdd = string.Empty;
                    break;
                case ESide.Right:
                    firstAdd = Tab40;
                    secondAdd = Tab40;
                    break;
            }

            // Girders along always print the two-diagonal form. Girders across branch by type
            // below.
            switch (girder.LatticeGirderDirection)
            {
                case ELatticeGirderDirection.along:
                    // Two diagonals of diameter ds_DIA in metres to three decimals, over a node
                    // spacing of 0.2 m and the girder spacing sG. The percentage shown is Roh ×
                    // 100 from the results, not a value worked out from the text.
                    m_detailResults.Add(firstAdd + Roh(side) + EqualSign_Space + "2" + Dot + Pi + Dot + ValueString(girder.ds_DIA[Linear.m], 3) + Pow("2") + Div_Space + "4" + Div_Space + ValueString(0.2, 1) + Div_Space +
                        ValueString(girder.sG[Linear.m], "0.###") + EqualSign_Space + ValueString(girder.VRdiStarValuesResults.Roh * 100, "0.###") + " %");
                    // The bracketed note repeats the diameter in millimetres, the 0.2 m node
                    // spacing and sG.
                    m_detailResults.Add(secondAdd + Bracket(string.Format("2 Diagonalen {0}{1} mm im Knotenpunktabstand {2} m mit Gitterträgerabstand {3} m", DiameterSign, ValueString(girder.ds_DIA[Linear.mm], 0),
                        ValueString(0.2, 1), ValueString(girder.sG[Linear.m], "0.###"))));
                    break;
                // For girders across, only the types E, D, EV and EQ print a rho line. Other types add
                // nothing.
                case ELatticeGirderDirection.across:
                    switch (girder.LatticeGriderType)
                    {
                        case ELatticeGirderType.E:
                        case ELatticeGirderType.D:
                        case ELatticeGirderType.EV:
                            // E, D and EV girders across count 4 diagonals, each scaled by sin α, over
                            // a node spacing of 0.2 m. EQ counts 2 diagonals with sin α1 + sin
                            // α2.
                            m_detailResults.Add(firstAdd + Roh(side) + EqualSign_Space + "4" + Dot + Pi + Dot + ValueString(girder.ds_DIA[Linear.m], 3) + Pow("2") + Div_Space + "4" + Div_Space + ValueString(0.2, 1) + Div_Space +
                                ValueString(girder.sG[Linear.m], "0.###") + Dot + sin + ValueString(girder.AlphaGeo1) + EqualSign_Space +
                                ValueString(girder.VRdiStarValuesResults.Roh * 100, "0.###") + " %");
                            // This opening bracket is closed at the end of the third note line.
                            m_detailResults.Add(secondAdd + "(Alle Diagonalen werden mit dem vertikalen Kraftanteil berücksichtigt");
                            m_detailResults.Add(secondAdd + string.Format("4 Diagonalen {0}{1} mm im Knotenpunktabstand {2} m mit Gitterträgerabstand {3} m", DiameterSign, ValueString(girder.ds_DIA[Linear.mm], 0),
                                ValueString(0.2, 1), ValueString(girder.sG[Linear.m], "0.###")));
                            // The format string is built with string.Concat so that the sin symbol
                            // sits before the {0} slot, which is filled with AlphaGeo1.
                            m_detailResults.Add(secondAdd + string.Format(string.Concat("mit vertikalen Kraftanteil ", sin, "{0})"), ValueString(girder.AlphaGeo1)));
                            break;
                        case ELatticeGirderType.EQ:
                            // The EQ form multiplies by sin AlphaGeo1 + sin AlphaGeo2 instead of a
                            // single sine.
                            m_detailResults.Add(firstAdd + Roh(side) + EqualSign_Space + "2" + Dot + Pi + Dot + ValueString(girder.ds_DIA[Linear.m], 3) + Pow("2") + Div_Space + "4" + Div_Space + ValueString(0.2, 1) + Div_Space +
                                ValueString(girder.sG[Linear.m], "0.###") + Dot + Bracket(sin + ValueString(girder.AlphaGeo1) + Plus_Space + sin + ValueString(girder.AlphaGeo2)) + EqualSign_Space +
                                ValueString(girder.VRdiStarValuesResults.Roh * 100, "0.###") + " %");
                            m_detailResults.Add(secondAdd + "(Alle Diagonalen werden mit dem vertikalen Kraftanteil berücksichtigt");
                            m_detailResults.Add(secondAdd + string.Format("je 2 Diagonalen {0}{1} mm im Knotenpunktabstand {2} m mit Gitterträgerabstand {3} m", DiameterSign, ValueString(girder.ds_DIA[Linear.mm], 0),
                                ValueString(0.2, 1), ValueString(girder.sG[Linear.m], "0.###")));
                            // Closes the bracket with both sine terms.
                            m_detailResults.Add(secondAdd + string.Format(string.Concat("mit vertikalen Kraftanteil ", sin, "{0} + ", sin, "{1})"), ValueString(girder.AlphaGeo1), ValueString(girder.AlphaGeo2)));
                            break;
                    }                    
                    break;
            }
        }
        
        /// <summary>
        /// Create the Asw formula
        /// </summary>
        /// <param name="leftGirder"></param>
        /// <param name="commonValues"></param>
        private void CreateFormulaAsw(ILatticeGirderResults leftGirder, IVRdsValuesResults commonValues)
        {
            // Direction and type come from leftGirder. On the right-hand path of
            // CreateVRdsy_LatticeGrider the values can come from the right side while the formula
            // shape still follows the left girder.
            switch (leftGirder.LatticeGirderDirection)
            {
                case ELatticeGirderDirection.along:
                    // Along: two diagonals over 0.2 m, then Asw times 1000 over 10⁶ m²/m². For
                    // example, 0.503 mm² prints 503.
                    m_detailResults.Add(Tab60 + Asw(ESide.None) + EqualSign_Space + "2" + Dot + Pi + Dot + ValueString(leftGirder.ds_DIA[Linear.m], 3) + Pow("2") + Div + "4" + Div_Space + ValueString(0.2, 1) + 
                        EqualSign_Space + ValueString(commonValues.Asw[Surface.mm2] * 1000, 0) + Div_Space + "10" + Pow("6") + " m²/m²");
                    m_detailResults.Add(Tab60 + Bracket(string.Format("2 Diagonalen {0}{1} mm im Knotenpunktabstand {2} m", DiameterSign, ValueString(leftGirder.ds_DIA[Linear.mm], 0), 
                        ValueString(0.2, 1))));
                    break;
                case ELatticeGirderDirection.across:
                    switch (leftGirder.LatticeGriderType)
                    {
                        case ELatticeGirderType.E:
                        case ELatticeGirderType.D:
                        case ELatticeGirderType.EV:
                            // Across E, D and EV: four diagonals, each multiplied by sin of the
                            // entry's Alpha.
                            m_detailResults.Add(Tab60 + Asw(ESide.None) + EqualSign_Space + "4" + Dot + Pi + Dot + ValueString(leftGirder.ds_DIA[Linear.m], 3) + Pow("2") + Div + "4" + Div_Space + ValueString(0.2, 1) + Dot + sin + ValueString(commonValues.Alpha) + 
                                EqualSign_Space + ValueString(commonValues.Asw[Surface.mm2] * 1000, 0) + Div_Space + "10" + Pow("6") + " m²/m²");
                            m_detailResults.Add(Tab60 + Bracket(string.Format("4 Diagonalen {0}{1} mm im Knotenpunktabstand {2} m", DiameterSign, ValueString(leftGirder.ds_DIA[Linear.mm], 0), 
                                ValueString(0.2, 1))));
                            break;
                        case ELatticeGirderType.EQ:
                            // Across EQ: two diagonals times sin Alpha. Other types across add no
                            // Asw lines.
                            m_detailResults.Add(Tab60 + Asw(ESide.None) + EqualSign_Space + "2" + Dot + Pi + Dot + ValueString(leftGirder.ds_DIA[Linear.m], 3) + Pow("2") + Div + "4" + Div_Space + ValueString(0.2, 1) + Dot + sin + ValueString(commonValues.Alpha) + 
                                EqualSign_Space + ValueString(commonValues.Asw[Surface.mm2] * 1000, 0) + Div_Space + "10" + Pow("6") + " m²/m²");
                            m_detailResults.Add(Tab60 + Bracket(string.Format("2 Diagonalen {0}{1} mm im Knotenpunktabstand {2} m", DiameterSign, ValueString(leftGirder.ds_DIA[Linear.mm], 0), 
                                ValueString(0.2, 1))));
                            break;
                    }
                    break;
            }
        }
        #region Comparers
        /// <summary>
        /// Double comparer
        /// </summary>
        private class DoubleComparer : IEqualityComparer<double>
        {
            /// <summary>
            /// Equals
            /// </summary>
            /// <param name="x"></param>
            /// <param name="y"></param>
            /// <returns></returns>
            public bool Equals(double x, double y)
            {
                // Values within 0.0001 of each other count as equal.
                return Math.Abs(x - y) < 0.0001;
            }
            /// <summary>
            /// Hash code
            /// </summary>
            /// <param name="obj"></param>
            /// <returns></returns>
            public int GetHashCode(double obj)
            {
                // The hash uses the value rounded to two decimals as a string. Since the angles
                // passed to Distinct are already rounded to two decimals, values that compare
                // equal give the same hash text.
                return Math.Round(obj, 2).ToString().GetHashCode();
            }
        }
        #endregion
    }
}
