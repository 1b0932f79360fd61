/*
 * Builds a German-language detailed printout for one load area as a list of formatted text lines,
 * with a left and a right result set laid side by side in two columns. CreateDetailResults stores
 * the load area and both IRowResults in fields, then runs three section writers in a fixed order:
 * position header, shear check, and bond joint check. The shear check adds strut-angle and lattice
 * girder sub-sections only when a side needs shear reinforcement. Every writer appends to the one
 * shared detailResults list using formatting helpers inherited from DetrailResultsFactoryBase.
 * Most blocks print a symbolic formula line first, then the per-side substituted values read from
 * precomputed results.
 */
#region

using System;
using System.Collections.Generic;
using System.Linq;
using FentaVan.Printing.Table;
using SellaVia;
using SellaVia.Common;
using SellaVia.Measurement;
using BrariTor.Calculation;
using BrariTor.Calculation.Calculation_Entities;
using BrariTor.Internal.Project_Entities;
using BrariTor.Project;
using BrariTor.Project.Materials;
using BrariTor.Structures.Exceptions;

#endregion

namespace BrariTor.Printing.Factories {
    /// <summary>
    /// Per-call state lives in fields. The private writers read loadArea, leftSide and rightSide
    /// without null checks, so they depend on CreateDetailResults having assigned them first.
    /// Columns follow a fixed layout: left content starts at the margin or a small tab, right
    /// content after Tab85 or Tab100 (Tab80 in the sum lines). A side whose value does not apply
    /// contributes string.Empty, so its cell stays blank.
    /// </summary>
    internal class DetrailResultsFactory : DetrailResultsFactoryBase {
        public DetrailResultsFactory() {
        }

        /// <summary>
        /// Output buffer that every writer appends to. It is created once with the instance and
        /// never cleared. A second CreateDetailResults call on the same object therefore appends
        /// after the first call's lines and returns the same list object again.
        /// </summary>
        private readonly List<string> detailResults = new List<string>();
        /// <summary>
        /// Read only for the Position text in the header line.
        /// </summary>
        private ILoadArea loadArea;
        /// <summary>
        /// Source of the left column. Its ShearDesignDetailResults and BondProofDetailResults
        /// supply the printed values. Several single-column lines print only this side's values and
        /// never the right side's: the substituted fck, fcd and fctd lines, the c factor, and the
        /// bond vRdi,max block.
        /// </summary>
        private IRowResults leftSide;
        /// <summary>
        /// Source of the right column, read the same way as leftSide and printed after the
        /// right-hand tab offsets.
        /// </summary>
        private IRowResults rightSide;
        /// <summary>
        /// Used only by CreateRdsyMax_LatticeGrider to drop duplicate diagonal angles gathered from
        /// both sides.
        /// </summary>
        private readonly DoubleComparer doubleComparer = new DoubleComparer();

        /// <summary>
        /// Equality uses an absolute tolerance, while the hash rounds to two decimals and hashes
        /// that text. The two agree when inputs are already rounded to two decimals, which is how
        /// CreateRdsyMax_LatticeGrider feeds it. There, 60.004 and 59.996 both become 60.0 before
        /// comparison, so they hash alike and compare equal.
        /// </summary>
        private class DoubleComparer : IEqualityComparer<double> {
            public bool Equals(double x, double y) {
                // Absolute tolerance. 44.99995 and 45.0 count as equal (difference 0.00005), while
                // 44.999 and 45.0 do not (difference 0.001).
                return Math.Abs(x - y) < 0.0001;
            }

            public int GetHashCode(double obj) {
                return Math.Round(obj, 2).ToString().GetHashCode();
            }
        }

        /// <summary>
        /// Entry point. It assigns the three fields and then writes the sections in print order.
        /// Each writer only appends, so the call order fixes where its lines land. The returned
        /// list is the field itself, not a copy. Both IRowResults must have populated DetailResults
        /// and Notices, because the writers dereference them directly.
        /// </summary>
        public List<string> CreateDetailResults(ILoadArea loadArea, IRowResults left, IRowResults right) {
            this.loadArea = loadArea;
            leftSide = left;
            rightSide = right;

            // Title line plus two rows of per-side values, so it must run first.
            CreatePosition();
            // Can return early after its verdict lines when neither side needs shear
            // reinforcement. CreateBoundProof still runs afterwards in every case.
            CreateShearDesign();
            CreateBoundProof();

            return detailResults;
        }

        /// <summary>
        /// The first line is the position name followed by a fixed German suffix. The next two rows
        /// place the left label and value at Tab10/Tab20 and the right ones at Tab85/Tab100.
        /// </summary>
        private void CreatePosition() {
            detailResults.Add(Concat(new[] {loadArea.Position, " - detailierte Ausgabe:"}));
            detailResults.Add(Concat(new[] {Tab10, VEd(ESide.Left), Tab20, EqualSign, ValueString(leftSide.DetailResults.ShearDesignDetailResults.VEd), Tab85,
                VEd(ESide.Right), Tab100, EqualSign, ValueString(rightSide.DetailResults.ShearDesignDetailResults.VEd)}));

            // Same column layout as the VEd row, with the lfm unit text appended after each value.
            detailResults.Add(Concat(new[] {Tab10, As(ESide.Left), Tab20, EqualSign, ValueString(leftSide.DetailResults.ShearDesignDetailResults.As), lfm, Tab85,
                As(ESide.Right), Tab100, EqualSign, ValueString(rightSide.DetailResults.ShearDesignDetailResults.As), lfm}));
        }

        /// <summary>
        /// Writes the shear check without shear reinforcement. It prints the generic resistance
        /// formula with its lower bound, the inputs, the per-side substitutions and stored results,
        /// and the comparison with VEd and verdicts. Strut angle, girder capacities and notices
        /// follow only when at least one side's IsShearReinforcement_necessary is true.
        /// </summary>
        private void CreateShearDesign() {
            // Empty strings act as blank separator lines throughout the printout.
            detailResults.Add(string.Empty);
            detailResults.Add(BoldItalic("Nachweis der Querkrafttragfähigkeit"));

            // Symbolic formula using ESide.None labels and fixed constants. The equation tags at
            // Tab110 are printed as literal text, not derived.
            detailResults.Add(Concat(new[] {Tab40, VRdc(ESide.None), Tab50, EqualSign, BracketSquared(new[] {
                ValueString(0.1, 1), Dot, "k", Dot, Bracket(new[] {
                    "100", Dot, RohL, Dot, fck
                }), Pow("1/3")
            }), Dot, bw, Dot, "d", Tab110, "(6.2a)"
            }));

            // Lower bound of the same resistance, introduced by GE at Tab50 so it lines up under
            // the formula above.
            detailResults.Add(Concat(new[] {Tab50, GE, ValueString(0.035, 3), Dot, "k", Pow("3/2"), Dot, fck, Pow("1/2"), Dot, bw, Dot, "d",
                Tab110, "(6.2b)"
            }));

            detailResults.Add(string.Empty);
            // The formula for the factor is printed once. The next two lines substitute only the
            // left side's length in mm (0 decimals) and the left stored factor (2 decimals), so
            // right-side values never appear here. A left length of 180 mm prints as "200/180".
            detailResults.Add(Concat(new[] {Tab40, "k", Tab45, EqualSign, "1", Plus, Sqrt, Bracket(new[] {"200/d"}), Tab70, LE, "2"
            }));

            detailResults.Add(Concat(new[] {Tab45, EqualSign, "1", Plus, Sqrt, Bracket(new[] {"200/", ValueString(leftSide.DetailResults.ShearDesignDetailResults.d.Value(Linear.mm), 0)}), Tab70, LE, "2"
            }));

            detailResults.Add(Concat(new[] {Tab45, EqualSign, ValueString(leftSide.DetailResults.ShearDesignDetailResults.k, 2)
            }));

            detailResults.Add(string.Empty);
            // Concrete strength row, again the left side's stored value only.
            detailResults.Add(Concat(new[] {Tab40, fck, Tab45, EqualSign, ValueString(leftSide.DetailResults.ShearDesignDetailResults.fck)}));

            detailResults.Add(string.Empty);
            // Symbolic reinforcement ratio: the smaller of the fixed 0.02 and the reinforcement
            // value divided by the bracketed section product.
            detailResults.Add(Concat(new[] {Tab40, Roh(ESide.None), Tab45, EqualSign, "Min ", BracketCurly(new[] {
                ValueString(0.02, 2), "; ", As(ESide.None), Div, Bracket(new[] {bw, Dot, "d"})
            })}));

            // Per-side substitution of the ratio. The reinforcement value with lfm is divided by
            // the bracketed product of two stored section values. The following line then prints
            // the stored Roh with 5 decimals rather than recomputing it.
            detailResults.Add(Concat(new[] {Roh(ESide.Left), Tab10, EqualSign, ValueString(leftSide.DetailResults.ShearDesignDetailResults.As), lfm, Div_Space, Bracket(new[] {
                ValueString(leftSide.DetailResults.ShearDesignDetailResults.bw),
                Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.d)}),
                Tab85, Roh(ESide.Right), Tab100, EqualSign, ValueString(rightSide.DetailResults.ShearDesignDetailResults.As), lfm, Div_Space, Bracket(new[] {
                ValueString(rightSide.DetailResults.ShearDesignDetailResults.bw),
                Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.d)})}));

            detailResults.Add(Concat(new[] {Roh(ESide.Left), Tab10, EqualSign, ValueString(leftSide.DetailResults.ShearDesignDetailResults.Roh, 5),
                Tab85, Roh(ESide.Right), Tab100, EqualSign, ValueString(rightSide.DetailResults.ShearDesignDetailResults.Roh, 5)}));

            detailResults.Add(string.Empty);
            // Per-side substitution of the first formula. The factor is shown with 2 decimals, Roh
            // with 5, and fck in N/mm² with "0.##" (30 prints as 30, 25.5 as 25.5). The two
            // section lengths are shown in mm with 0 decimals.
            detailResults.Add(Concat(new[] {VRdc(ESide.Left), Tab10, EqualSign, BracketSquared(new[] {
                ValueString(0.1, 1), Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.k, 2), Dot,
                Bracket(new[] {"100", Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.Roh, 5), Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.fck.Value(Distributedload.N_mm2), "0.##")}),
                Pow("1/3")
            }), Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.bw.Value(Linear.mm), 0), Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.d.Value(Linear.mm), 0),
                Tab85, VRdc(ESide.Right), Tab100, EqualSign, BracketSquared(new[] {
                ValueString(0.1, 1), Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.k, 2), Dot,
                Bracket(new[] {"100", Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.Roh, 5), Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.fck.Value(Distributedload.N_mm2), "0.##")}),
                Pow("1/3")
            }), Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.bw.Value(Linear.mm), 0), Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.d.Value(Linear.mm), 0)
            }));

            // Same substitution for the lower-bound formula. The left block starts at Tab10 and
            // the right block at Tab100, each beginning with GE instead of a label.
            detailResults.Add(Concat(new[] {
                Tab10, GE, ValueString(0.035, 3),Dot,ValueString(leftSide.DetailResults.ShearDesignDetailResults.k, 2), Pow("3/2"),Dot,
                ValueString(leftSide.DetailResults.ShearDesignDetailResults.fck.Value(Distributedload.N_mm2), "0.##"), Pow("1/2"), Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.bw.Value(Linear.mm), 0),Dot,ValueString(leftSide.DetailResults.ShearDesignDetailResults.d.Value(Linear.mm), 0),Tab100,
                GE, ValueString(0.035, 3),Dot,ValueString(rightSide.DetailResults.ShearDesignDetailResults.k, 2), Pow("3/2"),Dot,
                ValueString(rightSide.DetailResults.ShearDesignDetailResults.fck.Value(Distributedload.N_mm2), "0.##"), Pow("1/2"), Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.bw.Value(Linear.mm), 0),Dot,ValueString(rightSide.DetailResults.ShearDesignDetailResults.d.Value(Linear.mm), 0)
            }));

            // Shows the stored value without the minimum next to the stored minimum, separated by
            // GE_Space. The next line prints the stored governing resistance; neither is
            // recalculated here.
            detailResults.Add(Concat(new[] {
                Tab10, EqualSign, ValueString(leftSide.DetailResults.ShearDesignDetailResults.VRdcWithoutVRdc_min), GE_Space, ValueString(leftSide.DetailResults.ShearDesignDetailResults.VRdc_min), Tab100,
                EqualSign, ValueString(rightSide.DetailResults.ShearDesignDetailResults.VRdcWithoutVRdc_min), GE_Space, ValueString(rightSide.DetailResults.ShearDesignDetailResults.VRdc_min)
            }));

            detailResults.Add(Concat(new[] {Tab10, EqualSign, ValueString(leftSide.DetailResults.ShearDesignDetailResults.VRdc), Tab100, EqualSign,
                ValueString(rightSide.DetailResults.ShearDesignDetailResults.VRdc)}));

            detailResults.Add(string.Empty);
            // CompareOperator decides the relation text placed between the VEd and VRd,c labels
            // for each side.
            detailResults.Add(Concat(new[] {
                VEd(ESide.Left), CompareOperator(leftSide.DetailResults.ShearDesignDetailResults.VEd, leftSide.DetailResults.ShearDesignDetailResults.VRdc), VRdc(ESide.Left), Tab85,
                VEd(ESide.Right), CompareOperator(rightSide.DetailResults.ShearDesignDetailResults.VEd, rightSide.DetailResults.ShearDesignDetailResults.VRdc), VRdc(ESide.Right)
            }));

            // The verdict text follows IsShearReinforcement_necessary, not the comparison printed
            // above. If the two ever disagree, the flag wins.
            detailResults.Add(Concat(new[] {
                Tab10,
                ArrowToLeft, leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? "Schubbewehrung erforderlich!" : "Keine Schubbewehrung erforderlich!",
                Tab100,
                ArrowToLeft, rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? "Schubbewehrung erforderlich!" : "Keine Schubbewehrung erforderlich!"
            }));

            // The same flag decides whether the check of the upper limit is announced as required
            // or not.
            detailResults.Add(Concat(new[] {
                Tab10,
                ArrowToLeft, leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? $"Nachweis von {VRd_max(ESide.None)} erforderlich!" : $"Keine Nachweis von {VRd_max(ESide.None)} erforderlich!",
                Tab100,
                ArrowToLeft, rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? $"Nachweis von {VRd_max(ESide.None)} erforderlich!" : $"Keine Nachweis von {VRd_max(ESide.None)} erforderlich!"
            }));

            // The printed z rule depends on the flag. With reinforcement it is Minimum{0.9·d; d −
            // 2·c}; without it, just 0.9·d. Both are fixed text.
            detailResults.Add(Concat(new[] {
                Tab10, ArrowToLeft, leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ?
                    Concat(new[] { "z" , EqualSign_Space, "Minimum " , BracketCurly(new[] { ValueString(0.9, 1), Dot, "d; d" , Minus, "2" , Dot, "c" }) })
                    : Concat(new[] { "z" , EqualSign_Space, ValueString(0.9, 1), Dot, "d" }),
                Tab100, ArrowToLeft, rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ?
                    Concat(new[] { "z" , EqualSign_Space, "Minimum " , BracketCurly(new[] { ValueString(0.9, 1), Dot, "d; d" , Minus, "2" , Dot, "c" }) })
                    : Concat(new[] { "z" , EqualSign_Space, ValueString(0.9, 1), Dot, "d" })
            }));

            // Early exit. Notices and all reinforcement sub-sections are written only when at
            // least one side needs shear reinforcement.
            if (!leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary &&
                !rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary)
                return;

            // Each notice check ORs both sides, so one message covers both columns. Notice0 is
            // printed in red before the reinforcement details; Notice2, Notice3 and Notice4 come
            // after them.
            if (leftSide.Notices.Contains(ENoticesID.Notice0) || rightSide.Notices.Contains(ENoticesID.Notice0)) {
                detailResults.Add(string.Empty);
                detailResults.Add(Concat(new[] {ColorStart(System.Drawing.Color.Red), ArrowToLeft, "Mindestdicke von 160 mm für Platten mit Gitterträgern als Schubbewehrung nicht eingehalten!", ColorEnd}));
            }

            // Writes the strut angle part and then the lattice girder capacities, which reuse the
            // chosen cotTheta values printed in the first part.
            CreateShearDesignReinforcement();

            if (leftSide.Notices.Contains(ENoticesID.Notice2) || rightSide.Notices.Contains(ENoticesID.Notice2)) {
                detailResults.Add(string.Empty);
                // The message embeds the cotθ label produced by cotTheta(ESide.None).
                detailResults.Add(Concat(new[] {ArrowToLeft, $"Maximaler Abstand der Querkraftbewehrung von {cotTheta(ESide.None)} * z wird im Mittel eingehalten."}));
            }

            if (leftSide.Notices.Contains(ENoticesID.Notice3) || rightSide.Notices.Contains(ENoticesID.Notice3)) {
                detailResults.Add(string.Empty);
                detailResults.Add(Concat(new[] {ArrowToLeft, "Maximaler Abstand der Querkraftbewehrung von 40 cm wird im Mittel eingehalten."}));
            }

            if (leftSide.Notices.Contains(ENoticesID.Notice4) || rightSide.Notices.Contains(ENoticesID.Notice4)) {
                detailResults.Add(string.Empty);
                // Printed in red like Notice0 and placed last in the shear section.
                detailResults.Add(Concat(new[] {ColorStart(System.Drawing.Color.Red), ArrowToLeft, "Als Schubbewehrung sind höhere Gitterträger mit Diagonalenneigungen von mindestens 45° zu wählen.", ColorEnd}));
            }
        }

        /// <summary>
        /// Order matters: the girder lines show cotTheta values whose choice is printed in the
        /// strut-angle part.
        /// </summary>
        private void CreateShearDesignReinforcement() {
            CreateShearDesignReinforcement_ConcreteStrutAngle();
            CreateShearDesignReinforcement_LatticeGirder();
        }

        /// <summary>
        /// Prints the strut inclination part: the allowed cotθ range, the formula with the fcd
        /// definition, and per-side substitutions. It then shows the computed cotθ against 3, the
        /// chosen cotθ and an optional iteration note. A side that needs no reinforcement yields
        /// empty strings, so its column stays blank.
        /// </summary>
        private void CreateShearDesignReinforcement_ConcreteStrutAngle() {
            detailResults.Add(string.Empty);
            detailResults.Add(Concat(new[] {Underline("Druckstrebenneigung"), Theta}));
            // Symbolic range 1 ≤ cotθ ≤ 1.2 / (1 − VRd,cc / VEd) ≤ 3.
            detailResults.Add(Concat(new[] {Tab40, "1" , LE_Space, cotTheta(ESide.None), LE_Space, ValueString(1.2, 1), Div_Space,
                Bracket(new[] {"1", Minus, VRdcc, Div_Space , VEd(ESide.None)}), LE_Space, "3"
            }));
            detailResults.Add(Concat(new[] {Tab50, "mit " , VRdcc, EqualSign, "c", Dot, ValueString(0.48, 2), Dot, fck, Pow("1/3"), Dot ,Bracket(new[] {"1", Minus, ValueString(1.2, 1), Dot, Sigmacd, Div_Space, fcd}), Dot, bw,Dot,"z"}));
            // The fcd substitution uses the left side only. With fck 30 N/mm² it prints "0.85 · 30
            // / 1.5 = " followed by the stored left fcd.
            detailResults.Add(Concat(new[] {Tab60, "mit " , fcd, EqualSign, Alphacc, Dot, fck, Div_Space, Gammac, EqualSign, ValueString(0.85, 2), Dot , ValueString(leftSide.DetailResults.ShearDesignDetailResults.fck.Value(Distributedload.N_mm2), "0.##"),
                Div_Space, ValueString(1.5, 1), EqualSign_Space, ValueString(leftSide.DetailResults.ShearDesignDetailResults.fcd)
            }));

            // Longitudinal stress is printed as a fixed 0 N/mm². The explanatory text continues on
            // the next line at Tab70.
            detailResults.Add(Concat(new[] {Tab50, Sigmacd, EqualSign_Space, "0 N/mm² ", "(Längsspannung darf nach bauaufsichtlicher Zulassung"}));
            detailResults.Add(Concat(new[] {Tab70, "nicht berücksichtigt werden)"}));
            // Left-only section value, printed at Tab70 under the explanation.
            detailResults.Add(Concat(new[] { Tab70, bw,EqualSign_Space,ValueString(leftSide.DetailResults.ShearDesignDetailResults.bw)}));

            // Per-side substitution using 0.5, 0.48, fck^(1/3) and (1 − 1.2·0 / (0.85·fck / 1.5)),
            // the 0 matching the fixed stress above, then two stored lengths in metres. Tab85 sits
            // inside the right side's conditional string. When only the right side applies, its
            // text still starts at the right column.
            detailResults.Add(Concat(new[] {leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? Concat(new[] {EqualSign, ValueString(0.5,"0.0#"),Dot, ValueString(0.48,2), Dot , ValueString(leftSide.DetailResults.ShearDesignDetailResults.fck.Value(Distributedload.N_mm2), "0.##"), Pow("1/3"),
                Dot, Bracket(new[]{"1", Minus, ValueString(1.2, 1), Dot,"0" , Div_Space, Bracket(new[] {ValueString(0.85, 2), Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.fck.Value(Distributedload.N_mm2), "0.##"), Div_Space, ValueString(1.5, 1)})}),
                Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.bw.Value(Linear.m),"0.##"), Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.z.Value(Linear.m),"0.000"),
            }):string.Empty,
                rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? Concat(new[] { Tab85, EqualSign, ValueString(0.5,"0.0#"),Dot, ValueString(0.48,2), Dot , ValueString(rightSide.DetailResults.ShearDesignDetailResults.fck.Value(Distributedload.N_mm2), "0.##"), Pow("1/3"),
                    Dot, Bracket(new[]{"1", Minus, ValueString(1.2, 1), Dot,"0" , Div_Space, Bracket(new[] {ValueString(0.85, 2), Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.fck.Value(Distributedload.N_mm2), "0.##"), Div_Space, ValueString(1.5, 1)})}),
                    Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.bw.Value(Linear.m),"0.##"), Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.z.Value(Linear.m),"0.000")
                }):string.Empty
            }));

            // Stored VRd,cc shown twice: first converted to MN/m with "0.000#" (for example
            // 0.0425), then via the default ValueString overload.
            detailResults.Add(Concat(new[] {
                leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary
                    ? Concat(new[] { EqualSign, ValueString(leftSide.DetailResults.ShearDesignDetailResults.VRdcc.Value(Lineload.MN_m),"0.000#"), " MN/m" , EqualSign_Space, ValueString(leftSide.DetailResults.ShearDesignDetailResults.VRdcc) })
                    : string.Empty,
                rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary
                    ? Concat(new[] { Tab85, EqualSign, ValueString(rightSide.DetailResults.ShearDesignDetailResults.VRdcc.Value(Lineload.MN_m),"0.000#"), " MN/m" , EqualSign_Space, ValueString(rightSide.DetailResults.ShearDesignDetailResults.VRdcc) })
                    : string.Empty
            }));

            detailResults.Add(string.Empty);

            // The computed cotθ line shows VRd,cc and VEd in kN/m with one decimal. For example,
            // 40.0 and 100.0 print as 1.2 / (1 − 40.0 / 100.0), an expression worth 2.0. The value
            // after it is the stored cotTheta_cal, compared with 3.0 at 2 digits.
            detailResults.Add(Concat(new[] {
                leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ?
                    Concat(new[] { "1" ,LE_Space,cotTheta(ESide.Left) , LE_Space,ValueString(1.2,1), Div_Space,
                        Bracket(new[]{"1", Minus, ValueString(leftSide.DetailResults.ShearDesignDetailResults.VRdcc.Value(Lineload.kN_m),"0.#"), Div_Space,ValueString(leftSide.DetailResults.ShearDesignDetailResults.VEd.Value(Lineload.kN_m),"0.#")}),EqualSign_Space, ValueString(leftSide.DetailResults.ShearDesignDetailResults.cotTheta_cal,2), CompareOperator(leftSide.DetailResults.ShearDesignDetailResults.cotTheta_cal,3.0,2),"3"
                    })
                : string.Empty,
                rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ?
                    Concat(new[] { Tab85, "1" ,LE_Space,cotTheta(ESide.Right) , LE_Space,ValueString(1.2,1), Div_Space,
                        Bracket(new[]{"1", Minus, ValueString(rightSide.DetailResults.ShearDesignDetailResults.VRdcc.Value(Lineload.kN_m),"0.#"), Div_Space,ValueString(rightSide.DetailResults.ShearDesignDetailResults.VEd.Value(Lineload.kN_m),"0.#")}),EqualSign_Space, ValueString(rightSide.DetailResults.ShearDesignDetailResults.cotTheta_cal,2), CompareOperator(rightSide.DetailResults.ShearDesignDetailResults.cotTheta_cal,3.0,2),"3"
                    })
                : string.Empty
            }));

            detailResults.Add(string.Empty);

            // Prints the chosen stored cotTheta, which can differ from cotTheta_cal above.
            detailResults.Add(Concat(new[] {
                leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary
                    ? Concat(new[] { "gewählt ", cotTheta(ESide.Left) ,EqualSign_Space, ValueString(leftSide.DetailResults.ShearDesignDetailResults.cotTheta,2) })
                    : string.Empty,
                rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary
                    ? Concat(new[] { Tab85, "gewählt " ,cotTheta(ESide.Right), EqualSign_Space, ValueString(rightSide.DetailResults.ShearDesignDetailResults.cotTheta,2) })
                    : string.Empty
            }));

            // The line is added when either side is iterative. Each cell is filled only when that
            // side both needs reinforcement and is iterative; the right cell is prefixed with
            // Tab85 by string concatenation.
            if (leftSide.DetailResults.ShearDesignDetailResults.IsCotThetaIterative || rightSide.DetailResults.ShearDesignDetailResults.IsCotThetaIterative) {
                detailResults.Add(Concat(new[] {
                    leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary && leftSide.DetailResults.ShearDesignDetailResults.IsCotThetaIterative ? Bracket(new[] {"iterativ bestimmt für Nachweis der Obergrenze"}) : string.Empty,
                    rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary && rightSide.DetailResults.ShearDesignDetailResults.IsCotThetaIterative ? Tab85 + Bracket(new[] {"iterativ bestimmt für Nachweis der Obergrenze"}) : string.Empty
                }));
            }
        }

        /// <summary>
        /// Writes the steel capacity of the lattice girders. Up to two girder blocks come first
        /// (serviceability girder, then the girder against shear), followed by the summed check and
        /// the upper-limit check. Both block headings use the left side's girder type, even though
        /// right-side values are printed beneath them.
        /// </summary>
        private void CreateShearDesignReinforcement_LatticeGirder() {
            detailResults.Add(string.Empty);

            // Only the left serviceability girder's spacing decides this block. An infinite
            // spacing skips it for both columns.
            if (!double.IsInfinity(leftSide.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.sG.ValueSI)) {
                detailResults.Add(Concat(new[] { Underline($"Stahltragfähigkeit {leftSide.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.LatticeGriderType}-Gitterträger") }));
                CreateVRdsy_LatticeGrider(leftSide.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability, rightSide.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability);
            }

            // Printed when either side has at least one VRds entry for the girder against shear.
            if (Math.Max(leftSide.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues.Count, rightSide.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues.Count) > 0) {
                detailResults.Add(Concat(new[] { Underline($"Stahltragfähigkeit {leftSide.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.LatticeGriderType}-Gitterträger") }));
                CreateVRdsy_LatticeGrider(leftSide.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear, rightSide.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear);
            }

            // Both follow unconditionally. With no entries, the sum lines collapse to empty
            // strings, and the upper-limit part still writes its heading.
            CreateVRdsySum_LatticeGrider();
            CreateRdsyMax_LatticeGrider();
        }

        /// <summary>
        /// Writes one block per entry index, pairing left entry i with right entry i. The loop runs
        /// to the larger count and uses null for the shorter side. commonValues takes the left
        /// entry or falls back to the right one and supplies the angle and Asw for the shared
        /// lines. Because index &lt; max, at least one entry exists, so commonValues is never null
        /// inside the loop.
        /// </summary>
        private void CreateVRdsy_LatticeGrider(ILatticeGirderResults leftGirder, ILatticeGirderResults rightGirder) {
            var max = Math.Max(leftGirder.VRdsValues.Count, rightGirder.VRdsValues.Count);
            for (var index = 0; index < max; index++) {
                var leftValuesCalculated = index < leftGirder.VRdsValues.Count ? leftGirder.VRdsValues[index] : null;
                var rightValuesCalculated = index < rightGirder.VRdsValues.Count ? rightGirder.VRdsValues[index] : null;
                var commonValues = leftValuesCalculated ?? rightValuesCalculated;

				// Generic formula. It uses (cotθ + cotα)·sinα when the left girder has
				// LongitudinalBars and the angle differs from 90° by more than 0.01. Otherwise
				// only cotθ is shown: 45° takes the inclined form, 90.005° the plain one.
				detailResults.Add(Concat(new[] {
					Tab40, VRdsy(ESide.None), Bracket(new []{ ValueString(commonValues.Alpha.Value(Degree.DEG), "0.##"), "°"}),
					EqualSign_Space, Asw(ESide.None), Div_Space, sg(ESide.None), Dot, fyd, Dot,
                    leftGirder.LatticeGirderDirection == ELatticeGirderDirection.LongitudinalBars && Math.Abs(commonValues.Alpha.Value(Degree.DEG) - 90) > 0.01 ? Concat(new[] { 
						Bracket(new[]{ cotTheta(ESide.None), Plus, cotAlpha }), Dot, sinAlpha }) : cotTheta(ESide.None), 
					Dot, bw, Dot, "z"
				}));
                
                // Angle and girder height line. The type and height always come from the left
                // girder object, while the angle comes from commonValues.
                detailResults.Add(Concat(new[] {
                    Tab40, "mit", Tab60, Alpha, EqualSign_Space, ValueString(commonValues.Alpha.Value(Degree.DEG), "0.##"), 
                    "°", Tab80,  Bracket(new []{ $"{leftGirder.LatticeGriderType}-Gitterträger Bauhöhe {ValueString(leftGirder.h, Linear.cm)}"})
                }));

                // The Asw formula is chosen by the left girder's direction and type, even for an
                // index where only the right side has an entry.
                CreateFormulaAsw(leftGirder, commonValues);

                // Spacing per side, shown only when that side has an entry at this index and needs
                // shear reinforcement.
                detailResults.Add(Concat(new[] {
                    leftValuesCalculated != null && leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? Concat(new[] { 
                        sg(ESide.Left),EqualSign_Space, ValueString(leftGirder.sG, Linear.m), " " ,Bracket(new[] { "Gitterträgerabstand"})}) 
                    : string.Empty,
                    rightValuesCalculated != null && rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? Concat(new[] { 
                        Tab60, sg(ESide.Right),EqualSign_Space, ValueString(rightGirder.sG, Linear.m), " " ,Bracket(new[] { "Gitterträgerabstand"})}) 
                    : string.Empty
                }));
                detailResults.Add(string.Empty);

                // Left numeric substitution. The Asw value in mm² is multiplied by 1000, rounded
                // to a whole number and written over 10^6. Spacing is in m with "0.###", fyd in
                // N/mm², cotθ with 2 decimals, and the stored section values in metres.
                if (leftValuesCalculated != null && leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary) {
                    detailResults.Add(Concat(new[] {
                        VRdsy(ESide.Left), Bracket(new []{ ValueString(commonValues.Alpha.Value(Degree.DEG), "0.##"), "°"}),
                        EqualSign_Space, ValueString(commonValues.Asw.Value(Surface.mm2)*1000, 0), Div_Space, "10" , Pow("6") , Div_Space,
                        ValueString(leftGirder.sG.Value(Linear.m), "0.###"), Dot, ValueString(leftValuesCalculated.fyd.Value(Distributedload.N_mm2), 0), Dot, 
                        leftGirder.LatticeGirderDirection == ELatticeGirderDirection.LongitudinalBars && Math.Abs(leftValuesCalculated.Alpha.Value(Degree.DEG) - 90) > 0.01 ? Concat(new[] { 
							Bracket(new[] { ValueString(leftSide.DetailResults.ShearDesignDetailResults.cotTheta,2) , Plus , "1/tan ", ValueString(commonValues.Alpha.Value(Degree.DEG), "0.##"), "°" }), Dot , "sin ", ValueString(commonValues.Alpha.Value(Degree.DEG), "0.##") , "°" 
						}) : ValueString(leftSide.DetailResults.ShearDesignDetailResults.cotTheta,2), Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.bw.Value(Linear.m), "0.##"), 
                        Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.z.Value(Linear.m), "0.###")
                    }));

                    // Result in MN/m with "0.000#", then again in the default unit.
                    detailResults.Add(Concat(new[] {
                        VRdsy(ESide.Left), Bracket(new []{ ValueString(commonValues.Alpha.Value(Degree.DEG), "0.##"), "°"}),
                        EqualSign_Space, ValueString(leftValuesCalculated.VRdsWithoutVRds_max.Value(Lineload.MN_m), "0.000#"), " MN/m" , EqualSign_Space, ValueString(leftValuesCalculated.VRdsWithoutVRds_max)
                    }));
                }

                // Mirrors the left block indented by Tab40. The inclined-angle test uses the right
                // girder's direction and the right entry's angle, while the printed angle comes
                // from commonValues.
                if (rightValuesCalculated != null && rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary) {
                    detailResults.Add(Concat(new[] {
                        Tab40, VRdsy(ESide.Right), Bracket(new []{ ValueString(commonValues.Alpha.Value(Degree.DEG), "0.##"), "°"}),
                        EqualSign_Space, ValueString(commonValues.Asw.Value(Surface.mm2)*1000, 0), Div_Space, "10" , Pow("6") , Div_Space,
                        ValueString(rightGirder.sG.Value(Linear.m), "0.###"), Dot, ValueString(rightValuesCalculated.fyd.Value(Distributedload.N_mm2), 0), Dot, 
                        rightGirder.LatticeGirderDirection == ELatticeGirderDirection.LongitudinalBars && Math.Abs(rightValuesCalculated.Alpha.Value(Degree.DEG) - 90) > 0.01 ? Concat(new[] { 
							Bracket(new[] { ValueString(rightSide.DetailResults.ShearDesignDetailResults.cotTheta,2) , Plus , "1/tan ", ValueString(commonValues.Alpha.Value(Degree.DEG), "0.##"), "°" }), Dot , "sin ", ValueString(commonValues.Alpha.Value(Degree.DEG), "0.##"), "°" 
						}) : ValueString(rightSide.DetailResults.ShearDesignDetailResults.cotTheta,2), Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.bw.Value(Linear.m), "0.##"), 
                        Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.z.Value(Linear.m), "0.###")
                    }));

                    // This label uses the right entry's own Alpha, unlike the lines above, which
                    // use commonValues.
                    detailResults.Add(Concat(new[] {
                        Tab40, VRdsy(ESide.Right), Bracket(new []{ ValueString(rightValuesCalculated.Alpha.Value(Degree.DEG), "0.##"), "°"}),
                        EqualSign_Space, ValueString(rightValuesCalculated.VRdsWithoutVRds_max.Value(Lineload.MN_m), "0.000#"), " MN/m" , EqualSign_Space, ValueString(rightValuesCalculated.VRdsWithoutVRds_max)
                    }));
                }
                // Blank separator after each index block.
                detailResults.Add(string.Empty);
            }

            // && binds tighter than ||, so this reads (left is N and its first diagonal angle <
            // 44.999°) or (the same for the right). A value of 45° with slight rounding noise
            // below 45 but above 44.999 does not warn.
            if (leftGirder.LatticeGriderType == ELatticeGirderType.N && leftGirder.AlphaGeo1.Value(Degree.DEG) < 44.999 || rightGirder.LatticeGriderType == ELatticeGirderType.N && rightGirder.AlphaGeo1.Value(Degree.DEG) < 44.999) {
                detailResults.Add(Concat(new[] { ArrowToLeft, "Die Neigung der Diagonalen ist < 45°. Die Gitterträger können nicht für die Aufnahme der Querkraft angesetzt werden!" }));
                detailResults.Add(string.Empty);
            }
        }

        /// <summary>
        /// Writes three lines per side: the symbolic sum of girder contributions, the numeric sum,
        /// and the stored total VRds compared with VEd. Entries are serviceability ones followed by
        /// those against shear.
        /// </summary>
        private void CreateVRdsySum_LatticeGrider() {
            // The Where predicate ignores its element. It passes every entry when the side needs
            // shear reinforcement and none otherwise, so a side without reinforcement gets an
            // empty sequence and a blank column. The query is lazy and re-reads the lists and flag
            // on each foreach and Count call.
            var leftValuesCalculated = leftSide.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.VRdsValues.Concat(leftSide.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues)
                .Where(n => leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary);
            var leftFormel = string.Empty;
            foreach (var value in leftValuesCalculated) {
                // Plus goes between terms only, never before the first one.
                if (leftFormel.Length > 0)
                    leftFormel += Plus;

                // A factor prefix appears only when IntoAccount < 0.99. With 0.5 and 60°, the term
                // is the factor formatted with "0.00#", Dot, then the labelled VRdsy with (60°);
                // with 1.0, the label stands alone.
                leftFormel += Concat(new[] {
                    value.IntoAccount < 0.99 ? Concat(new[] {ValueString(value.IntoAccount, "0.00#") , Dot}) : string.Empty, VRdsy(ESide.None), Bracket(new []{ ValueString(value.Alpha.Value(Degree.DEG), "0.##"), "°"})
                });
            }

            var rightValuesCalculated = rightSide.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.VRdsValues.Concat(
                        rightSide.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues)
                        .Where(n => rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary);
            var rightFormel = string.Empty;
            foreach (var value in rightValuesCalculated) {
                if (rightFormel.Length > 0)
                    rightFormel += Plus;

                rightFormel += Concat(new[] {
                    value.IntoAccount < 0.99 ? Concat(new[] {ValueString(value.IntoAccount, "0.00#") , Dot}) : string.Empty, VRdsy(ESide.None), Bracket(new []{ ValueString(value.Alpha.Value(Degree.DEG), "0.##"), "°"})
                });
            }

            // Right column starts at Tab80 here. Count() > 0 decides whether each side's cell is
            // written at all.
            detailResults.Add(Concat(new[] {
                leftValuesCalculated.Count() > 0 ? Concat(new[] { VRdsy(ESide.Left), EqualSign_Space, leftFormel }) : string.Empty,
                rightValuesCalculated.Count() > 0 ? Concat(new[] { Tab80,VRdsy(ESide.Right), EqualSign_Space, rightFormel }) : string.Empty
            }));

            // Reused for the numeric line: same terms in the same order, with the stored
            // VRdsWithoutIntoAccount values in place of labels.
            leftFormel = string.Empty;
            rightFormel = string.Empty;

            foreach (var value in leftValuesCalculated) {
                if (leftFormel.Length > 0)
                    leftFormel += Plus;

                leftFormel += Concat(new[] {
                    value.IntoAccount < 0.99 ? Concat(new[] {ValueString(value.IntoAccount, "0.00#") , Dot}) : string.Empty, ValueString(value.VRdsWithoutIntoAccount)});
            }

            foreach (var value in rightValuesCalculated) {
                if (rightFormel.Length > 0)
                    rightFormel += Plus;

                rightFormel += Concat(new[] {
                    value.IntoAccount < 0.99 ? Concat(new[] {ValueString(value.IntoAccount, "0.00#") , Dot}) : string.Empty, ValueString(value.VRdsWithoutIntoAccount)});
            }

            detailResults.Add(Concat(new[] {
                leftValuesCalculated.Count() > 0 ? Concat(new[] { VRdsy(ESide.Left), EqualSign_Space, leftFormel }) : string.Empty,
                rightValuesCalculated.Count() > 0 ? Concat(new[] { Tab80,VRdsy(ESide.Right), EqualSign_Space, rightFormel }) : string.Empty
            }));

            // Stored total VRds, the relation from CompareOperator, and VEd per side.
            detailResults.Add(Concat(new[] {
                leftValuesCalculated.Count() > 0 ? Concat(new[] { VRdsy(ESide.Left), EqualSign_Space, ValueString(leftSide.DetailResults.ShearDesignDetailResults.VRds), CompareOperator(leftSide.DetailResults.ShearDesignDetailResults.VRds,leftSide.DetailResults.ShearDesignDetailResults.VEd), VEd(ESide.Left) ,EqualSign_Space ,ValueString(leftSide.DetailResults.ShearDesignDetailResults.VEd) }) : string.Empty,
                rightValuesCalculated.Count() > 0 ? Concat(new[] {Tab80, VRdsy(ESide.Right), EqualSign_Space, ValueString(rightSide.DetailResults.ShearDesignDetailResults.VRds), CompareOperator(rightSide.DetailResults.ShearDesignDetailResults.VRds,rightSide.DetailResults.ShearDesignDetailResults.VEd), VEd(ESide.Right) ,EqualSign_Space ,ValueString(rightSide.DetailResults.ShearDesignDetailResults.VEd) }) : string.Empty
            }));
        }

        /// <summary>
        /// Writes the upper-limit part. For each distinct diagonal angle it prints the generic
        /// formula and the per-side substitutions ending in the stored VRds_max_Div_3. Then, per
        /// side, it prints the interaction check ψ·Σ(...) ≤ 1 in symbolic and numeric form.
        /// </summary>
        private void CreateRdsyMax_LatticeGrider() {
            detailResults.Add(string.Empty);
            detailResults.Add(Underline("Querkraftobergrenze"));

            // Unlike the sum lines, these lists are materialized and not filtered by the
            // reinforcement flag. The flag is checked where each side's line is written.
            var leftValuesCalculated = leftSide.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.VRdsValues.Concat(leftSide.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues).ToList();
            var rightValuesCalculated = rightSide.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.VRdsValues.Concat(rightSide.DetailResults.ShearDesignDetailResults.LatticeGriderAgainstShear.VRdsValues).ToList();

            // Angles come from both sides: Alpha rounded to 2 decimals, then made distinct with
            // doubleComparer, keeping first-seen order. Left angles 45.0 and 60.0 plus a right
            // 45.001 yield 45.0, 60.0.
            var angles = leftValuesCalculated.Concat(rightValuesCalculated).Select(n => Math.Round(n.Alpha.Value(Degree.DEG), 2)).Distinct(doubleComparer).ToList();

            // When the left serviceability girder has TransverseBars, the list becomes a single
            // 90°, regardless of the entries' angles or the right side's direction.
            if (leftSide.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.TransverseBars) {
                angles.Clear();
                angles.Add(90);
            }

            foreach (var angle in angles) {
                // Angles more than 0.001 from 90° use (cotθ + cotα) / (1 + cot²θ). Exactly 90°
                // uses division by (cotθ + 1/cotθ).
                if (Math.Abs(90 - angle) > 0.001) {
                    detailResults.Add(Concat(new[] {
                        VRd_max_GT(ESide.None), Bracket(new []{ ValueString(angle, "0.##"), "°"}), EqualSign_Space,"1/3" , Dot , bw , Dot, "z", Dot, Alphac , Dot , fcd , Dot ,
                        Bracket(new[] { cotTheta(ESide.None), Plus, cotAlpha}), Div_Space, Bracket(new[] { "1" , Plus , cot2Theta })
                    }));
                } else {
                    detailResults.Add(Concat(new[] {
                        VRd_max_GT(ESide.None), Bracket(new []{ ValueString(angle, "0.##"), "°"}), EqualSign_Space,"1/3" , Dot , bw , Dot, "z", Dot, Alphac , Dot , fcd , Div_Space,
                        Bracket(new[] { cotTheta(ESide.None), Plus, "1/", cotTheta(ESide.None)})
                    }));
                }
                // The factor shown with the formula is the fixed 0.75, also used in the
                // substitutions below.
                detailResults.Add(Concat(new[] { Tab10, "mit", Tab20, Alphac, EqualSign_Space, ValueString(0.75, 2)}));
                detailResults.Add(string.Empty);

                // Matches on UsedAlpha, not on the Alpha the list was built from, within 0.001.
                // FirstOrDefault takes the first of several matches. With no match, this side
                // prints nothing for the angle.
                var left = leftValuesCalculated.Where(n => Math.Abs(n.UsedAlpha.Value(Degree.DEG) - angle) < 0.001).FirstOrDefault();
                if (left != null && leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary) {
                    if (Math.Abs(90 - angle) > 0.001) {
	                    // Substitution: the first section value in m ("0.##"), the second in mm
	                    // ("0"), then 0.75, fcd in N/mm² and cotθ with 2 decimals. For 60° the
	                    // cotangent term prints as "1/tan 60°".
	                    detailResults.Add(Concat(new[] {
		                    VRd_max_GT(ESide.Left), Bracket(new[] { ValueString(angle, "0.##"), "°" }), EqualSign_Space,
		                    "1/3", Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.bw.Value(Linear.m), "0.##"),
		                    Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.z.Value(Linear.mm), "0"), Dot,
		                    ValueString(0.75, 2), Dot,
		                    ValueString(leftSide.DetailResults.ShearDesignDetailResults.fcd.Value(Distributedload.N_mm2), "0.##"), Dot,
		                    Bracket(new[] { ValueString(leftSide.DetailResults.ShearDesignDetailResults.cotTheta,2), Plus, "1/tan ", ValueString(angle, "0.##"), "°" }), Div_Space,
		                    Bracket(new[] { "1", Plus, ValueString(leftSide.DetailResults.ShearDesignDetailResults.cotTheta,2), Pow("2") })
	                    }));
                    }else {
	                    detailResults.Add(Concat(new[] {
		                    VRd_max_GT(ESide.Left), Bracket(new[] { ValueString(angle, "0.##"), "°" }), EqualSign_Space,
		                    "1/3", Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.bw.Value(Linear.m), "0.##"),
		                    Dot, ValueString(leftSide.DetailResults.ShearDesignDetailResults.z.Value(Linear.mm), "0"), Dot,
		                    ValueString(0.75, 2), Dot,
		                    ValueString(leftSide.DetailResults.ShearDesignDetailResults.fcd.Value(Distributedload.N_mm2), "0.##"), Div_Space,
		                    Bracket(new[] { ValueString(leftSide.DetailResults.ShearDesignDetailResults.cotTheta, 2), Plus, "1/", ValueString(leftSide.DetailResults.ShearDesignDetailResults.cotTheta, 2) })
	                    }));
                    }
                    // Prints the matched entry's stored VRds_max_Div_3 for this angle.
                    detailResults.Add(Concat(new[] { VRd_max_GT(ESide.Left), Bracket(new[] { ValueString(angle, "0.##"), "°" }), EqualSign_Space, ValueString(left.VRds_max_Div_3)}));
                }

                // Right side mirrors the left, indented by Tab40 and using the right stored
                // values.
                var right = rightValuesCalculated.Where(n => Math.Abs(n.UsedAlpha.Value(Degree.DEG) - angle) < 0.001).FirstOrDefault();
                if (right != null && rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary) {
	                if (Math.Abs(90 - angle) > 0.001) {
		                detailResults.Add(Concat(new[] {
			                Tab40, VRd_max_GT(ESide.Right), Bracket(new[] { ValueString(angle, "0.##"), "°" }), EqualSign_Space,
			                "1/3", Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.bw.Value(Linear.m), "0.##"),
			                Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.z.Value(Linear.mm), "0"), Dot,
			                ValueString(0.75, 2), Dot,
			                ValueString(rightSide.DetailResults.ShearDesignDetailResults.fcd.Value(Distributedload.N_mm2), "0.##"), Dot,
			                Bracket(new[] { ValueString(rightSide.DetailResults.ShearDesignDetailResults.cotTheta,2), Plus, "1/tan ", ValueString(angle, "0.##"), "°" }), Div_Space,
			                Bracket(new[] { "1", Plus, ValueString(rightSide.DetailResults.ShearDesignDetailResults.cotTheta,2), Pow("2") })
		                }));
	                }else {
		                detailResults.Add(Concat(new[] {
			                Tab40, VRd_max_GT(ESide.Right), Bracket(new[] { ValueString(angle, "0.##"), "°" }), EqualSign_Space,
			                "1/3", Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.bw.Value(Linear.m), "0.##"),
			                Dot, ValueString(rightSide.DetailResults.ShearDesignDetailResults.z.Value(Linear.mm), "0"), Dot,
			                ValueString(0.75, 2), Dot,
			                ValueString(rightSide.DetailResults.ShearDesignDetailResults.fcd.Value(Distributedload.N_mm2), "0.##"), Div_Space,
			                Bracket(new[] { ValueString(rightSide.DetailResults.ShearDesignDetailResults.cotTheta, 2), Plus, "1/", ValueString(rightSide.DetailResults.ShearDesignDetailResults.cotTheta, 2) })
		                }));
	                }
	                detailResults.Add(Concat(new[] { Tab40, VRd_max_GT(ESide.Right), Bracket(new[] { ValueString(angle, "0.##"), "°" }), EqualSign_Space, ValueString(right.VRds_max_Div_3)}));
                }
                detailResults.Add(string.Empty);

            }

            // Left interaction check, only when the side has entries and needs shear
            // reinforcement.
            if (leftValuesCalculated.Count() > 0 && leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary) {
                var leftFormel = string.Empty;
                foreach (var value in leftValuesCalculated) {
                    if (leftFormel.Length > 0)
                        leftFormel += Plus;

                    // Each term is an optional factor, then VRdsy(α) / VRd,max(α'). α' is the
                    // entry angle when the left serviceability girder has LongitudinalBars,
                    // otherwise 90, so a transverse entry at 60° prints as VRdsy(60°) /
                    // VRd,max(90°).
                    leftFormel += Concat(new[] {
                        value.IntoAccount < 0.99 ? Concat(new[] {ValueString(value.IntoAccount, "0.00#") , Dot}) : string.Empty, VRdsy(ESide.Left), Bracket(new []{ ValueString(value.Alpha.Value(Degree.DEG), "0.##"), "°"}), Div_Space,
                        VRd_max_GT(ESide.Left), Bracket(new []{ ValueString(leftSide.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.LongitudinalBars ? value.Alpha.Value(Degree.DEG) : 90, "0.##"), "°"})
                    });
                }

                // Wraps the sum as ψ · ( … ) followed by ≤ 1.
                leftFormel = Concat(new[] { Psi(ESide.Left), Dot, Bracket(new[] { leftFormel }) });
                leftFormel += Concat(new[] { LE_Space, "1" });

                detailResults.Add(leftFormel);

                leftFormel = string.Empty;
                foreach (var value in leftValuesCalculated) {
                    if (leftFormel.Length > 0)
                        leftFormel += Plus;

                    // Numeric terms in kN/m with one decimal, for example "120.0 / 300.0", with
                    // the same optional factor prefix.
                    leftFormel += Concat(new[] {
                        value.IntoAccount < 0.99 ? Concat(new[] {ValueString(value.IntoAccount, "0.00#") , Dot}) : string.Empty, ValueString(value.VRdsWithoutIntoAccount.Value(Lineload.kN_m), "0.0"), Div_Space,
                        ValueString(value.VRds_max_Div_3.Value(Lineload.kN_m), "0.0")
                    });
                }
                leftFormel = Concat(new[] { ValueString(leftSide.DetailResults.ShearDesignDetailResults.psi_VRds_Div_VRdsMaxDiv3, "0.00#"), Dot, Bracket(new[] { leftFormel }) });
                // The value compared with 1 is the stored ratio times the stored ψ, not a
                // recalculation of the printed terms. A ratio of 0.84 with ψ 1.0 prints 0.84
                // followed by the relation to 1.
                var tmpValue = leftSide.DetailResults.ShearDesignDetailResults.VRds_Div_VRdsMaxDiv3 * leftSide.DetailResults.ShearDesignDetailResults.psi_VRds_Div_VRdsMaxDiv3;
                leftFormel += Concat(new[] { EqualSign_Space, ValueString(tmpValue, 2), CompareOperator(tmpValue, 1.0, 2), "1" });

                detailResults.Add(leftFormel);
            }

            // Right interaction check; its lines are indented by Tab20 rather than placed in a
            // column.
            if (rightValuesCalculated.Count() > 0 && rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary) {
                var rightFormel = string.Empty;
                foreach (var value in rightValuesCalculated) {
                    if (rightFormel.Length > 0)
                        rightFormel += Plus;

                    // Here the denominator angle follows the right side's own serviceability
                    // girder direction.
                    rightFormel += Concat(new[] {
                        value.IntoAccount < 0.99 ? Concat(new[] {ValueString(value.IntoAccount, "0.00#") , Dot}) : string.Empty, VRdsy(ESide.Right), Bracket(new []{ ValueString(value.Alpha.Value(Degree.DEG), "0.##"), "°"}), Div_Space,
                        VRd_max_GT(ESide.Right), Bracket(new []{ ValueString(rightSide.DetailResults.ShearDesignDetailResults.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.LongitudinalBars ? value.Alpha.Value(Degree.DEG) : 90, "0.##"), "°"})
                    });
                }

                rightFormel = Concat(new[] { Psi(ESide.Right), Dot, Bracket(new[] { rightFormel }) });
                rightFormel += Concat(new[] { LE_Space, "1" });
                detailResults.Add(Concat(new[] {Tab20, rightFormel}));

                rightFormel = string.Empty;
                foreach (var value in rightValuesCalculated) {
                    if (rightFormel.Length > 0)
                        rightFormel += Plus;

                    rightFormel += Concat(new[] {
                        value.IntoAccount < 0.99 ? Concat(new[] {ValueString(value.IntoAccount, "0.00#") , Dot}) : string.Empty, ValueString(value.VRdsWithoutIntoAccount.Value(Lineload.kN_m), "0.0"), Div_Space,
                        ValueString(value.VRds_max_Div_3.Value(Lineload.kN_m), "0.0")
                    });
                }
                rightFormel = Concat(new[] {ValueString(rightSide.DetailResults.ShearDesignDetailResults.psi_VRds_Div_VRdsMaxDiv3, "0.00#"), Dot, Bracket(new[] {rightFormel})});
                {
                    // The inner braces only scope this local; the value is built the same way as
                    // on the left.
                    var tmpValue = rightSide.DetailResults.ShearDesignDetailResults.VRds_Div_VRdsMaxDiv3 * rightSide.DetailResults.ShearDesignDetailResults.psi_VRds_Div_VRdsMaxDiv3;

                    rightFormel += Concat(new[] { EqualSign_Space, ValueString(tmpValue, 2), CompareOperator(tmpValue, 1.0, 2), "1" });
                    detailResults.Add(Concat(new[] {Tab20, rightFormel }));
                }
            }

            detailResults.Add(string.Empty);
        }

        /// <summary>
        /// Writes the bond joint check. It prints z per side, the shear stress in the joint, and
        /// the resistance from c·fctd plus the girder term. It then takes one of two branches
        /// depending on whether either side needs added bond reinforcement, and ends with an
        /// optional notice.
        /// </summary>
        private void CreateBoundProof() {
            detailResults.Add(string.Empty);
            detailResults.Add(BoldItalic("Nachweis der Verbundfuge"));

            // The printed z rule depends on the shear flag, but substitutes the bond results' own
            // stored values, not the shear-section ones.
            detailResults.Add(Concat(new[] {leftSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? Concat(new[] {"z" ,EqualSign_Space, "Minimum " , BracketCurly(new[] { ValueString(0.9, 1), Dot, ValueString(leftSide.DetailResults.BondProofDetailResults.d), 
                        "; ", ValueString(leftSide.DetailResults.BondProofDetailResults.d), Minus,"2" , Dot, ValueString(leftSide.DetailResults.BondProofDetailResults.nom_c) })})
                 : Concat(new[] { "z" , EqualSign_Space, ValueString(0.9, 1), Dot, ValueString(leftSide.DetailResults.BondProofDetailResults.d) }),
                Tab85, rightSide.DetailResults.ShearDesignDetailResults.IsShearReinforcement_necessary ? Concat(new[] {"z" ,EqualSign_Space, "Minimum " , BracketCurly(new[] { ValueString(0.9, 1), Dot, ValueString(rightSide.DetailResults.BondProofDetailResults.d), 
                        "; ", ValueString(rightSide.DetailResults.BondProofDetailResults.d), Minus,"2" , Dot, ValueString(rightSide.DetailResults.BondProofDetailResults.nom_c) })})
                 : Concat(new[] { "z" , EqualSign_Space, ValueString(0.9, 1), Dot, ValueString(rightSide.DetailResults.BondProofDetailResults.d) })
            }));

            // Stored z per side.
            detailResults.Add(Concat(new[] { Concat(new[] {"z" , EqualSign_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.z)}),
                Tab85, Concat(new[] {"z" , EqualSign_Space, ValueString(rightSide.DetailResults.BondProofDetailResults.z)})
            }));

            detailResults.Add(string.Empty);
            detailResults.Add(Concat(new[] {
                Tab40, Concat(new[] { vEd(ESide.None) , EqualSign_Space, VEd(ESide.None), Div_Space, Bracket(new[] {"z", Dot, "b"}) })
            }));

            // VEd converted to N/m, divided by the bracketed product of stored z and width per
            // side. The next line prints the stored VEdi instead of the quotient.
            detailResults.Add(Concat(new[] {
                Concat(new[] { vEd(ESide.Left), EqualSign_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.VEd, Lineload.N_m), Div_Space,
                    Bracket(new[] {ValueString(leftSide.DetailResults.BondProofDetailResults.z), Dot, ValueString(leftSide.DetailResults.BondProofDetailResults.bw)})}),
                Tab85, Concat(new[] { vEd(ESide.Right), EqualSign_Space, ValueString(rightSide.DetailResults.BondProofDetailResults.VEd, Lineload.N_m), Div_Space,
                    Bracket(new[] {ValueString(rightSide.DetailResults.BondProofDetailResults.z), Dot, ValueString(rightSide.DetailResults.BondProofDetailResults.bw)})})
            }));

            detailResults.Add(Concat(new[] {
                Concat(new[] {vEd(ESide.Left), EqualSign_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.VEdi)}),
                Tab85, Concat(new[] { vEd(ESide.Right), EqualSign_Space, ValueString(rightSide.DetailResults.BondProofDetailResults.VEdi)})
            }));


            detailResults.Add(string.Empty);
            // Symbolic resistance. The "*" suffix marks the girder term written as vRdi*.
            detailResults.Add(Concat(new[] {
                Tab40, Concat(new[] { vRdi(ESide.None), EqualSign_Space ,  "c" , Dot, fctd , Plus_Space , vRdi(ESide.None), "*" })
            }));

            // The factor and the fctd lines below use left values only.
            detailResults.Add(Concat(new[] {
                "mit", Tab40, Concat(new[] { "c", EqualSign_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.c, 1) })
            }));

            detailResults.Add(Concat(new[] {
                Tab40, Concat(new[] { fctd, Tab45, EqualSign , Alphacc , Dot, fctk005 , Div_Space, Gammac })
            }));

            // fctd substitution: αcc "0.##" · (0.7 · 0.3 · fck^(2/3)) / γc "0.##". With αcc 0.85,
            // fck 30 and γc 1.5, it prints 0.85 · (0.7 · 0.3 · 30^(2/3)) / 1.5.
            detailResults.Add(Concat(new[] {
                Tab45, Concat(new[] { EqualSign, ValueString(leftSide.DetailResults.BondProofDetailResults.AlphaCC, "0.##"), Dot, Bracket(new[] { ValueString(0.7, 1), Dot, ValueString(0.3, 1), Dot,
                    ValueString(leftSide.DetailResults.BondProofDetailResults.fck.Value(Distributedload.N_mm2), "0.##"), Pow("2/3" )}),
                    Div_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.GammaC, "0.##")})
            }));

            // Prints the stored left fctd as the result of that substitution.
            detailResults.Add(Concat(new[] {
                Tab45, Concat(new[] { EqualSign, ValueString(leftSide.DetailResults.BondProofDetailResults.fctd)})
            }));

            detailResults.Add(string.Empty);

            // The serviceability girder always comes from the left bond results. Its block is
            // skipped when the spacing is infinite, while the vRdi lines below still read its
            // VRdiStarValuesResults.
            var latticeGrider = leftSide.DetailResults.BondProofDetailResults.LatticeGriderServiceability;
            if (!double.IsInfinity(latticeGrider.sG.ValueSI)) {
                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] { vRdi(ESide.None) , "*" , EqualSign, Roh(ESide.None), Dot, fyd, Dot, 
                            Bracket(new[] { ValueString(1.2,1), Dot, mue, Dot , sinAlpha ,Plus_Space, cosAlpha })})
                }));
                // A single α is shown when Alpha2 is within 0.001° of 0; otherwise α1 and α2 are
                // both shown.
                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] { "mit" , Tab60,
                        Math.Abs(latticeGrider.VRdiStarValuesResults.Alpha2.Value(Degree.DEG)) < 0.001 ? Concat(new[] {Alpha , EqualSign_Space , ValueString(latticeGrider.VRdiStarValuesResults.Alpha1) }) : Concat(new[] {Alpha1 , EqualSign_Space , ValueString(latticeGrider.VRdiStarValuesResults.Alpha1), " und ",
                            Alpha2 , EqualSign_Space , ValueString(latticeGrider.VRdiStarValuesResults.Alpha2)}),
                        Tab85, Bracket(new[] { $"{latticeGrider.LatticeGriderType}-Gitterträger Bauhöhe {ValueString(latticeGrider.h, Linear.cm)}" })
                    })
                }));

                // ESide.None indents the ρ formula by Tab60 and its text by Tab40, with an
                // unindexed label.
                CreateLatticeGirderRoh(latticeGrider, ESide.None);

                // ρ is printed as a percentage over 100: Roh 0.00062 shows as "0.62 / 100". α1
                // alone is used in the sin and cos terms.
                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] { vRdi(ESide.None) , "*" , EqualSign , ValueString(latticeGrider.VRdiStarValuesResults.Roh* 100.0,  "0.###"), Div_Space, "100", Dot,
                        ValueString(latticeGrider.fyd.Value(Distributedload.N_mm2),"0"), Dot,
                        Bracket(new[] { ValueString(1.2,1), Dot, ValueString(latticeGrider.VRdiStarValuesResults.mue,  "0.##"), Dot , sin , ValueString(latticeGrider.VRdiStarValuesResults.Alpha1), Plus_Space, cos , ValueString(latticeGrider.VRdiStarValuesResults.Alpha1)}) })
                }));

                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] { vRdi(ESide.None) , "*" , EqualSign, ValueString(latticeGrider.VRdiStarValuesResults.VRdiStar) })
                }));
                detailResults.Add(string.Empty);
            }

            // Left-only sum: c · fctd + the serviceability girder's vRdi*, then the stored VRdi on
            // the next line.
            detailResults.Add(Concat(new[] {
                Tab40, Concat(new[] { vRdi(ESide.None) , EqualSign_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.c, 1),Dot , ValueString(leftSide.DetailResults.BondProofDetailResults.fctd), Plus_Space,
                    ValueString(leftSide.DetailResults.BondProofDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdiStar)
                })
            }));

            detailResults.Add(Concat(new[] {
                Tab40, Concat(new[] { vRdi(ESide.None) , EqualSign_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdi)
                })
            }));

            detailResults.Add(string.Empty);
            // CompareOperator relates the serviceability girder's VRdi to VEdi per side. Only the
            // vEd label and value follow the relation text.
            detailResults.Add(Concat(new[] {
                Concat(new[] { CompareOperator(leftSide.DetailResults.BondProofDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdi, leftSide.DetailResults.BondProofDetailResults.VEdi), vEd(ESide.Left) , EqualSign_Space,
                    ValueString(leftSide.DetailResults.BondProofDetailResults.VEdi) }),
                Tab85, Concat(new[] { CompareOperator(rightSide.DetailResults.BondProofDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdi, rightSide.DetailResults.BondProofDetailResults.VEdi), vEd(ESide.Right) , EqualSign_Space,
                    ValueString(rightSide.DetailResults.BondProofDetailResults.VEdi) })
            }));


            // The branch is chosen jointly. The satisfied branch runs only when neither side needs
            // added bond reinforcement. Otherwise the added-girder branch runs, and a side that
            // does not need it gets blank cells.
            if (!leftSide.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary && !rightSide.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary) {
                /*  Bondfuge hält  * */
                detailResults.Add(Concat(new[] { Tab40, ArrowToLeft, Bold(new[] {"Nachweis der Stahltragfähigkeit in der Verbundfuge erfüllt"}) }));
                detailResults.Add(string.Empty);

                // vRdi,max = 0.5·ν·fcd, all substituted from the left side.
                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] {vRdiMax, EqualSign, ValueString(0.5, 1), Dot, nue, Dot, fcd })
                }));

                // ν is labelled as a smooth joint for ESurfaceRoughness.Smooth and as rough for
                // any other value.
                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] { "mit", Tab50, nue, EqualSign_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.nue, 1), " ", Bracket(new[] { leftSide.DetailResults.BondProofDetailResults.SurfaceRoughness == ESurfaceRoughness.Smooth ? "glatte Fuge" : "raue Fuge" })})
                }));

                detailResults.Add(Concat(new[] {
                    Concat(new[] { Tab50, fcd, EqualSign_Space, Alphacc, Dot, fck,Div_Space,Gammac, EqualSign_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.AlphaCC, "0.##"), Dot , ValueString(leftSide.DetailResults.BondProofDetailResults.fck.Value(Distributedload.N_mm2), "0.##"),
                        Div_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.GammaC, 1), EqualSign_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.fcd)})
                }));
                detailResults.Add(string.Empty);

                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] {vRdiMax ,EqualSign, ValueString(0.5, 1), Dot, ValueString(leftSide.DetailResults.BondProofDetailResults.nue, 1), Dot, ValueString(leftSide.DetailResults.BondProofDetailResults.fcd) })
                }));

                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] {vRdiMax ,EqualSign, ValueString(leftSide.DetailResults.BondProofDetailResults.VRdiMax_Concrete) })
                }));

                // Stored girder cap, labelled with the fixed reference text.
                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] {vRdiMax ,EqualSign, ValueString(leftSide.DetailResults.BondProofDetailResults.VRdiMax_LatticeGirder), " ", Bracket(new[] {"Obergrenze nach Z-15.1-147, Tab. 4a"}) })
                }));

                // Prints the minimum of the two stored caps, followed by the stored VRdiMax.
                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] {vRdiMax ,EqualSign, "Minimum " ,BracketCurly(new[] { ValueString(leftSide.DetailResults.BondProofDetailResults.VRdiMax_Concrete), "; ", ValueString(leftSide.DetailResults.BondProofDetailResults.VRdiMax_LatticeGirder)}) })
                }));

                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] {vRdiMax ,EqualSign, ValueString(leftSide.DetailResults.BondProofDetailResults.VRdiMax) })
                }));

                detailResults.Add(Concat(new[] {
                    Concat(new[] { CompareOperator(leftSide.DetailResults.BondProofDetailResults.VRdiMax, leftSide.DetailResults.BondProofDetailResults.VEdi), vEd(ESide.Left) , EqualSign_Space,
                        ValueString(leftSide.DetailResults.BondProofDetailResults.VEdi) }),
                    Concat(new[] { Tab85, CompareOperator(rightSide.DetailResults.BondProofDetailResults.VRdiMax, rightSide.DetailResults.BondProofDetailResults.VEdi), vEd(ESide.Right) , EqualSign_Space,
                        ValueString(rightSide.DetailResults.BondProofDetailResults.VEdi) })
                }));

                // The verdict depends on whether CompareOperator's returned text contains "<". Any
                // other relation prints the passed message. The added-girder branch uses the same
                // rule.
                detailResults.Add(Concat(new[] {
                    Concat(new[] { ArrowToLeft,
                        CompareOperator(leftSide.DetailResults.BondProofDetailResults.VRdiMax,
                            leftSide.DetailResults.BondProofDetailResults.VEdi).Contains("<") ? "max. Tragfähigkeit der Verbundfuge nicht erfüllt!" : "max. Tragfähigkeit der Verbundfuge nachgewiesen!"
                    }),
                    Concat(new[] {Tab85,ArrowToLeft, 
                        CompareOperator(rightSide.DetailResults.BondProofDetailResults.VRdiMax,
                            rightSide.DetailResults.BondProofDetailResults.VEdi).Contains("<") ? "max. Tragfähigkeit der Verbundfuge nicht erfüllt!" : "max. Tragfähigkeit der Verbundfuge nachgewiesen!"}
                    )
                }));
            } else {
                /* Bondfuge hält nicht * */
                detailResults.Add(Concat(new[] {
                    Concat(new[] { leftSide.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? Concat(new[] { ArrowToLeft, "Zulageträger erforderlich!" }) : string.Empty }),
                    Tab85,
                    Concat(new[] { rightSide.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? Concat(new[] { ArrowToLeft, "Zulageträger erforderlich!" }) : string.Empty })
                }));

                detailResults.Add(string.Empty);
                // Only one chosen girder name is printed: the left side's when it needs one,
                // otherwise the right's, even when both sides need added girders.
                detailResults.Add(Concat(new[] { Tab40, "gewählt ", leftSide.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? leftSide.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear.LatticeGriderName : rightSide.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear.LatticeGriderName }));
                // Spacing per side in cm, formatted "0.#" by the interpolated string.
                detailResults.Add(Concat(new[] { 
	                Concat(new [] {leftSide.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? Concat(new[] { $"Abstand {leftSide.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.cm):0.#} cm" }) : string.Empty}), 
	                Tab85,
	                Concat(new [] {rightSide.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? Concat(new[] { $"Abstand {rightSide.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear.sG.Value(Linear.cm):0.#} cm" }) : string.Empty})
                }));

                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] {
                        vRdi(ESide.None) , "*" , EqualSign, Roh(ESide.None), Dot,
                        fyd, Dot , Bracket(new[] { ValueString(1.2,1), Dot, mue, Dot , sinAlpha ,Plus_Space, cosAlpha })
                    })
                }));

                // The α line uses the same girder that supplied the printed name.
                var girder = leftSide.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? leftSide.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear : rightSide.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear;
                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] { "mit" , Tab50,
                        Math.Abs(girder.VRdiStarValuesResults.Alpha2.Value(Degree.DEG)) < 0.001 ? Concat(new[] {Alpha , EqualSign_Space , ValueString(girder.VRdiStarValuesResults.Alpha1) }) : Concat(new[] {Alpha1 , EqualSign_Space , ValueString(girder.VRdiStarValuesResults.Alpha1), " und ",
                            Alpha2 , EqualSign_Space , ValueString(girder.VRdiStarValuesResults.Alpha2)}),
                        Tab85, Bracket(new[] { $"{girder.LatticeGriderType}-Gitterträger Bauhöhe {ValueString(girder.h, Linear.cm)}" })
                    })
                }));

                // Per-side ρ and vRdi*. The left side is unindented and the right uses Tab50. When
                // Alpha2 is not close to 0, a second 1.2·μ·sinα2 term is added inside the bracket.
                if (leftSide.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary) {
                    girder = leftSide.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear;
                    CreateLatticeGirderRoh(girder, ESide.Left);
                    detailResults.Add(Concat(new[] {
                        Concat(new[] { vRdi(ESide.Left) , "*" , EqualSign, ValueString(girder.VRdiStarValuesResults.Roh * 100.0, "0.###"), Div_Space, "100", Dot,
                            ValueString(girder.fyd.Value(Distributedload.N_mm2), "0"), Dot,
                            Bracket(new[] { ValueString(1.2,1), Dot, ValueString(girder.VRdiStarValuesResults.mue,  "0.##"), Dot , sin , ValueString(girder.VRdiStarValuesResults.Alpha1), Plus_Space, cos , ValueString(girder.VRdiStarValuesResults.Alpha1), 
                                Math.Abs(girder.VRdiStarValuesResults.Alpha2.Value(Degree.DEG)) < 0.001 ? string.Empty : Concat(new[] {Plus_Space, ValueString(1.2,1), Dot, ValueString(girder.VRdiStarValuesResults.mue,  "0.##"), Dot , sin , ValueString(girder.VRdiStarValuesResults.Alpha2)})}) })
                    }));

                    detailResults.Add(Concat(new[] {
                        Concat(new[] { vRdi(ESide.Left) , "*" , EqualSign, ValueString(girder.VRdiStarValuesResults.VRdiStar) })
                    }));
                }

                if (rightSide.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary) {
                    girder = rightSide.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear;
                    CreateLatticeGirderRoh(girder, ESide.Right);
                    detailResults.Add(Concat(new[] {
                        Tab50, Concat(new[] { vRdi(ESide.Right) , "*" , EqualSign, ValueString(girder.VRdiStarValuesResults.Roh * 100.0, "0.###"), Div_Space, "100", Dot,
                            ValueString(girder.fyd.Value(Distributedload.N_mm2), "0"), Dot,
                            Bracket(new[] { ValueString(1.2,1), Dot, ValueString(girder.VRdiStarValuesResults.mue,  "0.##"), Dot , sin , ValueString(girder.VRdiStarValuesResults.Alpha1), Plus_Space, cos , ValueString(girder.VRdiStarValuesResults.Alpha1), 
                                Math.Abs(girder.VRdiStarValuesResults.Alpha2.Value(Degree.DEG)) < 0.001 ? string.Empty : Concat(new[] {Plus_Space, ValueString(1.2,1), Dot, ValueString(girder.VRdiStarValuesResults.mue,  "0.##"), Dot , sin , ValueString(girder.VRdiStarValuesResults.Alpha2)})}) })
                    }));

                    detailResults.Add(Concat(new[] {
                        Tab50, Concat(new[] { vRdi(ESide.Right) , "*" , EqualSign, ValueString(girder.VRdiStarValuesResults.VRdiStar) })
                    }));
                   
                }
                detailResults.Add(string.Empty);
                // Sum per side: c · fctd + serviceability vRdi* + added-girder vRdi*, written only
                // for sides that need the added girder.
                detailResults.Add(Concat(new[] {
                    leftSide.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? Concat(new[] { vRdi(ESide.Left) , EqualSign_Space ,  ValueString(leftSide.DetailResults.BondProofDetailResults.c, 1)
                        , Dot, ValueString(leftSide.DetailResults.BondProofDetailResults.fctd), Plus_Space,  ValueString(leftSide.DetailResults.BondProofDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdiStar)
                        , Plus_Space,  ValueString(leftSide.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear.VRdiStarValuesResults.VRdiStar)
                    }) : string.Empty
                        ,
                    rightSide.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? Concat(new[] {Tab85, vRdi(ESide.Right) , EqualSign_Space ,  ValueString(rightSide.DetailResults.BondProofDetailResults.c, 1)
                        , Dot, ValueString(rightSide.DetailResults.BondProofDetailResults.fctd), Plus_Space,  ValueString(rightSide.DetailResults.BondProofDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdiStar)
                        , Plus_Space,  ValueString(rightSide.DetailResults.BondProofDetailResults.LatticeGriderAgainstShear.VRdiStarValuesResults.VRdiStar)
                    }) : string.Empty
                }));

                detailResults.Add(Concat(new[] {
                    leftSide.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? Concat(new[] { vRdi(ESide.Left) , EqualSign_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.VRdi)}) : string.Empty,
                    rightSide.DetailResults.BondProofDetailResults.IsBoundReinforcement_necessary ? Concat(new[] {Tab85 , vRdi(ESide.Right) , EqualSign_Space, ValueString(rightSide.DetailResults.BondProofDetailResults.VRdi)}) : string.Empty
                }));

                detailResults.Add(string.Empty);
                // Stored total VRdi against VEdi for both sides, with the verdict on the next
                // line.
                detailResults.Add(Concat(new[] {
                    Concat(new[] { CompareOperator(leftSide.DetailResults.BondProofDetailResults.VRdi, leftSide.DetailResults.BondProofDetailResults.VEdi), vEd(ESide.Left) , EqualSign_Space,
                        ValueString(leftSide.DetailResults.BondProofDetailResults.VEdi) }),
                    Concat(new[] { Tab85, CompareOperator(rightSide.DetailResults.BondProofDetailResults.VRdi, rightSide.DetailResults.BondProofDetailResults.VEdi), vEd(ESide.Right) , EqualSign_Space,
                        ValueString(rightSide.DetailResults.BondProofDetailResults.VEdi) })
                }));

                detailResults.Add(Concat(new[] {
                    Concat(new[] { ArrowToLeft,
                        CompareOperator(leftSide.DetailResults.BondProofDetailResults.VRdi,
                            leftSide.DetailResults.BondProofDetailResults.VEdi).Contains("<") ? "Stahltragfähigkeit der Verbundfuge nicht erfüllt!" : "Stahltragfähigkeit der Verbundfuge nachgewiesen!"
                    }),
                    Concat(new[] {Tab85,ArrowToLeft,
                        CompareOperator(rightSide.DetailResults.BondProofDetailResults.VRdi,
                            rightSide.DetailResults.BondProofDetailResults.VEdi).Contains("<") ? "Stahltragfähigkeit der Verbundfuge nicht erfüllt!" : "Stahltragfähigkeit der Verbundfuge nachgewiesen!"}
                    )
                }));

                detailResults.Add(string.Empty);

                // The vRdi,max block repeats the satisfied branch's lines unchanged, with
                // left-only values.
                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] {vRdiMax, EqualSign, ValueString(0.5, 1), Dot, nue, Dot, fcd })
                }));

                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] { "mit", Tab50, nue, EqualSign_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.nue, 1), " ", Bracket(new[] { leftSide.DetailResults.BondProofDetailResults.SurfaceRoughness == ESurfaceRoughness.Smooth ? "glatte Fuge" : "raue Fuge" })})
                }));

                detailResults.Add(Concat(new[] {
                    Concat(new[] { Tab50, fcd, EqualSign_Space, Alphacc, Dot, fck,Div_Space,Gammac, EqualSign_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.AlphaCC, "0.##"), Dot , ValueString(leftSide.DetailResults.BondProofDetailResults.fck.Value(Distributedload.N_mm2), "0.##"),
                        Div_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.GammaC, 1), EqualSign_Space, ValueString(leftSide.DetailResults.BondProofDetailResults.fcd)})
                }));

                detailResults.Add(string.Empty);

                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] {vRdiMax ,EqualSign, ValueString(0.5, 1), Dot, ValueString(leftSide.DetailResults.BondProofDetailResults.nue, 1), Dot, ValueString(leftSide.DetailResults.BondProofDetailResults.fcd) })
                }));

                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] {vRdiMax ,EqualSign, ValueString(leftSide.DetailResults.BondProofDetailResults.VRdiMax_Concrete) })
                }));

                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] {vRdiMax ,EqualSign, ValueString(leftSide.DetailResults.BondProofDetailResults.VRdiMax_LatticeGirder), " ", Bracket(new[] { "Obergrenze nach Z-15.1-147, Tab. 4a" })})
                }));

                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] {vRdiMax ,EqualSign, "Minimum " ,BracketCurly(new[] { ValueString(leftSide.DetailResults.BondProofDetailResults.VRdiMax_Concrete), "; ", ValueString(leftSide.DetailResults.BondProofDetailResults.VRdiMax_LatticeGirder)}) })
                }));

                detailResults.Add(Concat(new[] {
                    Tab40, Concat(new[] {vRdiMax ,EqualSign, ValueString(leftSide.DetailResults.BondProofDetailResults.VRdiMax) })
                }));

                detailResults.Add(Concat(new[] {
                    Concat(new[] { CompareOperator(leftSide.DetailResults.BondProofDetailResults.VRdiMax, leftSide.DetailResults.BondProofDetailResults.VEdi), vEd(ESide.Left) , EqualSign_Space,
                        ValueString(leftSide.DetailResults.BondProofDetailResults.VEdi) }),
                    Concat(new[] { Tab85, CompareOperator(rightSide.DetailResults.BondProofDetailResults.VRdiMax, rightSide.DetailResults.BondProofDetailResults.VEdi), vEd(ESide.Right) , EqualSign_Space,
                        ValueString(rightSide.DetailResults.BondProofDetailResults.VEdi) })
                }));

                detailResults.Add(Concat(new[] {
                    Concat(new[] { ArrowToLeft,
                        CompareOperator(leftSide.DetailResults.BondProofDetailResults.VRdiMax,
                            leftSide.DetailResults.BondProofDetailResults.VEdi).Contains("<") ? "max. Tragfähigkeit der Verbundfuge nicht erfüllt!" : "max. Tragfähigkeit der Verbundfuge nachgewiesen!"
                    }),
                    Concat(new[] {Tab85,ArrowToLeft,
                        CompareOperator(rightSide.DetailResults.BondProofDetailResults.VRdiMax,
                            rightSide.DetailResults.BondProofDetailResults.VEdi).Contains("<") ? "max. Tragfähigkeit der Verbundfuge nicht erfüllt!" : "max. Tragfähigkeit der Verbundfuge nachgewiesen!"}
                    )
                }));
            }

            // Notice1 is checked on the left side only. Its message is split over two lines, the
            // second indented by five spaces.
            if (leftSide.Notices.Contains(ENoticesID.Notice1)) {
                detailResults.Add(string.Empty);
                detailResults.Add(Concat(new[] {
                    ArrowToLeft,
                    "Maximaler Abstand der Verbundbewehrung von 2 * Deckenstärke, im Bereich negativer Momente und in Fertigteil-"
                }));
                detailResults.Add(Concat(new[] {
                    "     ",
                    "platten in denen auch die Biegezugbewehrung quer zum Gitterträger in der Platte liegt, wird im Mittel eingehalten."
                }));
            }
        }

        /// <summary>
        /// Writes ρ of a girder's diagonals and its explanation. side sets indentation and index:
        /// None uses Tab60 for the formula and Tab40 for the text, Left none, Right Tab50 for both.
        /// A TransverseBars girder whose type is not N, N_N or VT adds no lines.
        /// </summary>
        private void CreateLatticeGirderRoh(ILatticeGirderResults girder, ESide side) {
            var tabSetting = Tab60;
            var tabSetting2 = Tab40;
            switch (side) {
                case ESide.Left:
                    tabSetting = string.Empty;
                    tabSetting2 = string.Empty;
                    break;
                case ESide.Right:
                    tabSetting = Tab50;
                    tabSetting2 = Tab50;
                    break;
            }
            switch (girder.LatticeGirderDirection) {
                case ELatticeGirderDirection.LongitudinalBars:
                    // Longitudinal form 2·π·ds²/4/0.2/sG. With ds 0.007 m and sG 0.625 m the
                    // expression is about 0.000616. The percentage printed after it comes from the
                    // stored Roh×100 with "0.###", here 0.062 %.
                    detailResults.Add(Concat(new[] {
                        tabSetting, Roh(side), EqualSign_Space, "2" , Dot ,Pi , Dot ,
                        ValueString(girder.ds_DIA.Value(Linear.m),3) , Pow("2"), Div_Space, "4", Div_Space, 
                        ValueString(0.2,1), Div_Space, ValueString(girder.sG.Value(Linear.m),"0.###"),
                        EqualSign_Space, ValueString((girder.VRdiStarValuesResults.Roh)*100, "0.###"), " %"
                    }));

                    // Bracketed text naming two diagonals with their diameter in mm, the 0.2 m
                    // node spacing and the girder spacing.
                    detailResults.Add(Concat(new[] { tabSetting2,
	                    Bracket(new[] {
		                    $"2 Diagonalen {DiameterSign}{ValueString(girder.ds_DIA.Value(Linear.mm), 0)} mm im Knotenpunktabstand {ValueString(0.2, 1)} m mit Gitterträgerabstand {ValueString(girder.sG.Value(Linear.m), "0.###")} m"
	                    })
                    }));
                    break;

                case ELatticeGirderDirection.TransverseBars:
                    switch (girder.LatticeGriderType) {
                        case ELatticeGirderType.N:
                        case ELatticeGirderType.N_N:
	                        // N and N_N share this form, with factor 4 and an extra ·sin of
	                        // AlphaGeo1.
	                        detailResults.Add(Concat(new[] {
		                        tabSetting, Roh(side), EqualSign_Space, "4" , Dot ,Pi , Dot ,
		                        ValueString(girder.ds_DIA.Value(Linear.m),3) , Pow("2"), Div_Space, "4", Div_Space,
		                        ValueString(0.2,1), Div_Space, ValueString(girder.sG.Value(Linear.m),"0.###"), Dot,sin , ValueString(girder.AlphaGeo1),
		                        EqualSign_Space, ValueString((girder.VRdiStarValuesResults.Roh)*100, "0.###"), " %"
	                        }));

	                        // Opens a parenthesis that the last text line of this case closes.
	                        detailResults.Add(Concat(new[] { tabSetting2, "(Alle Diagonalen werden mit dem vertikalen Kraftanteil berücksichtigt" }));

	                        detailResults.Add(Concat(new[] {
		                        tabSetting2, $"4 Diagonalen {DiameterSign}{ValueString(girder.ds_DIA.Value(Linear.mm), 0)} mm im Knotenpunktabstand {ValueString(0.2, 1)} m mit Gitterträgerabstand {ValueString(girder.sG.Value(Linear.m), "0.###")} m"
	                        }));

	                        detailResults.Add(Concat(new[] {
		                        tabSetting2, $"mit vertikalen Kraftanteil {sin}{ValueString(girder.AlphaGeo1)})"}));
	                        break;
		                case ELatticeGirderType.VT:
		                    // VT form: factor 2 times (sin AlphaGeo1 + sin AlphaGeo2).
		                    detailResults.Add(Concat(new[] {
			                    tabSetting, Roh(side), EqualSign_Space, "2" , Dot ,Pi , Dot ,
			                    ValueString(girder.ds_DIA.Value(Linear.m),3) , Pow("2"), Div_Space, "4", Div_Space,
			                    ValueString(0.2,1), Div_Space, ValueString(girder.sG.Value(Linear.m),"0.###"), Dot,Bracket(new []{sin, ValueString(girder.AlphaGeo1), Plus_Space , sin, ValueString(girder.AlphaGeo2)}),
			                    EqualSign_Space, ValueString((girder.VRdiStarValuesResults.Roh)*100, "0.###"), " %"
		                    }));

		                    detailResults.Add(Concat(new[] { tabSetting2, "(Alle Diagonalen werden mit dem vertikalen Kraftanteil berücksichtigt" }));

		                    detailResults.Add(Concat(new[] {
			                    tabSetting2, $"je 2 Diagonalen {DiameterSign}{ValueString(girder.ds_DIA.Value(Linear.mm), 0)} mm im Knotenpunktabstand {ValueString(0.2, 1)} m mit Gitterträgerabstand {ValueString(girder.sG.Value(Linear.m), "0.###")} m"
		                    }));

		                    // Closes the parenthesis opened two lines earlier. The verbatim prefix
		                    // changes nothing here, since the text has no escapes.
		                    detailResults.Add(Concat(new[] {tabSetting2, $@"mit vertikalen Kraftanteil {sin}{ValueString(girder.AlphaGeo1)} + {sin}{ValueString(girder.AlphaGeo2)})"}));
		                    break;
                    }
                    break;
            }
        }

        /// <summary>
        /// Writes the Asw formula for CreateVRdsy_LatticeGrider, chosen by the left girder's
        /// direction and type, with the value taken from commonValues. Unlike the ρ forms, it has
        /// no division by the girder spacing. The transverse forms use the entry's Alpha rather
        /// than the girder's geometric angles. A transverse type other than N, N_N or VT writes
        /// nothing.
        /// </summary>
        private void CreateFormulaAsw(ILatticeGirderResults leftGirder, IVRdsValuesResults commonValues) {
            switch (leftGirder.LatticeGirderDirection) {
                case ELatticeGirderDirection.LongitudinalBars:
                    // The Asw value in mm² is multiplied by 1000 and rounded to a whole number
                    // before the "/ 10^6 m²/m²" suffix.
                    detailResults.Add(Concat(new[] {
                        Tab60, Asw(ESide.None), EqualSign_Space, "2" , Dot ,Pi , Dot ,
                        ValueString(leftGirder.ds_DIA.Value(Linear.m),3) , Pow("2"), Div, "4", Div_Space, 
                        ValueString(0.2,1), EqualSign_Space, ValueString(commonValues.Asw.Value(Surface.mm2)*1000,0),  Div_Space, "10",
                        Pow("6") , " m²/m²"
                    }));

                    detailResults.Add(Concat(new[] { Tab60,
	                    Bracket(new[] {
		                    $"2 Diagonalen {DiameterSign}{ValueString(leftGirder.ds_DIA.Value(Linear.mm), 0)} mm im Knotenpunktabstand {ValueString(0.2, 1)} m"
	                    })
                    }));
                    break;

                case ELatticeGirderDirection.TransverseBars:
                    switch (leftGirder.LatticeGriderType) {
                        case ELatticeGirderType.N:
                        case ELatticeGirderType.N_N:
	                        // N and N_N: four diagonals, with ·sin of the entry angle.
	                        detailResults.Add(Concat(new[] {
		                        Tab60, Asw(ESide.None), EqualSign_Space, "4" , Dot ,Pi , Dot ,
		                        ValueString(leftGirder.ds_DIA.Value(Linear.m),3) , Pow("2"), Div, "4", Div_Space,
		                        ValueString(0.2,1),Dot, sin,ValueString(commonValues.Alpha),EqualSign_Space, ValueString(commonValues.Asw.Value(Surface.mm2)*1000,0),  Div_Space, "10",
		                        Pow("6") , " m²/m²"
	                        }));

	                        detailResults.Add(Concat(new[] { Tab60,
		                        Bracket(new[] {
			                        $"4 Diagonalen {DiameterSign}{ValueString(leftGirder.ds_DIA.Value(Linear.mm), 0)} mm im Knotenpunktabstand {ValueString(0.2, 1)} m"
		                        })
	                        }));
	                        break;
		                case ELatticeGirderType.VT:
		                    // VT: two diagonals, with ·sin of the entry angle.
		                    detailResults.Add(Concat(new[] {
			                    Tab60, Asw(ESide.None), EqualSign_Space, "2" , Dot ,Pi , Dot ,
			                    ValueString(leftGirder.ds_DIA.Value(Linear.m),3) , Pow("2"), Div, "4", Div_Space,
			                    ValueString(0.2,1),Dot, sin,ValueString(commonValues.Alpha),EqualSign_Space, ValueString(commonValues.Asw.Value(Surface.mm2)*1000,0),Div_Space, "10",
			                    Pow("6") , " m²/m²"
		                    }));

		                    detailResults.Add(Concat(new[] { Tab60,
			                    Bracket(new[] {
				                    $"2 Diagonalen {DiameterSign}{ValueString(leftGirder.ds_DIA.Value(Linear.mm), 0)} mm im Knotenpunktabstand {ValueString(0.2, 1)} m"
			                    })
		                    }));
		                    break;
                    }
                    break;
            }
        }
    }
}
