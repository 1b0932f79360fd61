/*
 * Writes the long report of one position onto the shared PageFrame, one text row after another. It
 * writes a header line, then the input of slab, girders and load areas, then a left and right
 * result block per load area ending with the overall verdict, then one page per detail item with
 * its picture. Every method advances the frame's current row, and the loops call NewPage before a
 * block when too few rows remain on the page. LoadAreaItems must be filled before
 * printDetailResults runs.
 */
namespace BrariTor.Printing.Class.SpecificPrinting.Long
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Linq;
    using SellaVia;
    using SellaVia.Measurement;
    using BrariTor.Calculation;
    using BrariTor.Printing.LoadArea;
    using BrariTor.Project;

    /// <summary>
    /// The long report of a position: the input (slab, lattice girders, load areas with their
    /// point loads), the calculation results of each load area left and right, and the detail
    /// results of the load areas marked for detail output, each with its result graphic.
    /// </summary>
    internal class SpecificPrintingSubject : ASpecificPrintingSubjectBase
    {
        /// <summary>
        /// Tab positions handed along with the value texts: TabValue for the input lines written by
        /// Line, and TabLeft and TabRight for the left and right result columns written by Row and
        /// printCalculation.
        /// </summary>
        private const double TabValue = 60;
        private const double TabLeft = 60;
        private const double TabRight = 110;

        public SpecificPrintingSubject(IServiceProvider serviceContainer, PageFrame pageFrame)
            : base(serviceContainer, pageFrame)
        {
        }

        /// <summary>
        /// One entry per load area chosen for detail output; printDetailResults numbers them 1, 2,
        /// 3 in the order of this list.
        /// </summary>
        public List<ILoadAreaPrintingItem> LoadAreaItems { get; set; } = new List<ILoadAreaPrintingItem>();

        public override void printHeader(Graphics g, int page)
        {
            this.PageFrame.OutTextRowf(g, B($"Position {this.Position?.Name}"));
            this.PageFrame.OutTextRow(false);
        }

        public override void printInput(Graphics g, int page)
        {
            var position = this.Position;
            // Without a position nothing is printed, not even the header.
            if (position == null)
            {
                return;
            }
            this.printHeader(g, page);

            var slab = position.Slab;
            this.PageFrame.OutTextRowf(g, U(B("Eingabe")));
            this.PageFrame.OutTextRow(false);
            this.PageFrame.OutTextRowf(g, B("Platte"));
            this.Line(g, "Plattentyp", slab.Type.ToString());
            this.Line(g, "Beton", slab.Concrete);
            this.Line(g, $"Plattendicke h", $"{F(slab.Height[Linear.mm], "0.#")} mm");
            this.Line(g, $"Statische Höhe d", $"{F(slab.StaticHeight[Linear.mm], "0.#")} mm");
            this.Line(g, $"Betondeckung c{D("nom")}", $"{F(slab.ConcreteCover[Linear.mm], "0.#")} mm");
            this.Line(g, "Fugenrauigkeit", slab.JointRoughness.ToString());
            // The fatigue line appears only for fatigue slabs and combines the loading case with
            // the number of load cycles N.
            if (slab.IsFatigue)
            {
                this.Line(g, "Ermüdung", $"{slab.FatigueLoadingCase}, N = {slab.NumberOfLoadCycles}");
            }
            this.PageFrame.OutTextRow(false);

            var girder = position.LatticeGirder;
            this.PageFrame.OutTextRowf(g, B("Gitterträger"));
            this.Line(g, "Montagegitterträger", Girder(girder.AssemblingLatticeGirderProperties));
            this.Line(g, $"Abstand s{D("G")}", $"{F(girder.AssemblingGirderDistance[Linear.mm], "0.#")} mm");
            this.Line(g, "Zulagegitterträger", Girder(girder.AdditionalLatticeGirderProperties));
            this.PageFrame.OutTextRow(false);

            // Counts from 1; it is incremented before each use.
            var number = 0;
            foreach (var loadArea in position.LoadAreas)
            {
                number++;
                // A new page starts when fewer than 8 rows remain, so a load area's block is not
                // begun at the foot of a page.
                if (this.PageFrame.RowDistanceToPageEnd() < 8)
                {
                    this.PageFrame.NewPage();
                }
                // The area's Position text is added in parentheses only when it is not empty.
                this.PageFrame.OutTextRowf(g, B($"Lastbereich {number}") + (string.IsNullOrEmpty(loadArea.Position) ? string.Empty : $" ({loadArea.Position})"));
                this.Line(g, "Länge l", $"{F(loadArea.Length[Linear.m], "0.00")} m");
                this.Line(g, $"V{D("Ed")} links / rechts", $"{F(loadArea.ShearForceLeft[Lineload.kN_m], "0.00")} / {F(loadArea.ShearForceRight[Lineload.kN_m], "0.00")} kN/m");
                this.Line(g, $"A{D("s")} links / rechts", $"{F(loadArea.BendingReinforcementLeft[Surface.mm2], "0")} / {F(loadArea.BendingReinforcementRight[Surface.mm2], "0")} mm²/m");
                if (loadArea.ShearLoadAcrossToLatticeGirderLengthways)
                {
                    this.Line(g, "Querkraft", "quer zur Gitterträgerlängsrichtung");
                }
                // Point loads are listed only when the area's Pointload flag is set, whatever
                // PointLoads contains.
                if (loadArea.Pointload)
                {
                    foreach (var pointLoad in loadArea.PointLoads)
                    {
                        // The fatigue maximum and minimum are appended to a point load's line only
                        // for fatigue slabs; otherwise the suffix is empty.
                        var fatigue = position.Slab.IsFatigue
                            ? $", V{D("Ed,fat,max")} = {F(pointLoad.VEd_fat_max[Lineload.kN_m], "0.00")}, V{D("Ed,fat,min")} = {F(pointLoad.VEd_fat_min[Lineload.kN_m], "0.00")} kN/m"
                            : string.Empty;
                        this.Line(g, "Einzellast", $"a = {F(pointLoad.Distance[Linear.m], "0.00")} m, V = {F(pointLoad.Value[Lineload.kN_m], "0.00")} kN/m{fatigue}");
                    }
                }
                this.PageFrame.OutTextRow(false);
            }
        }

        public override void printCalculation(Graphics g, int page)
        {
            var results = this.CalculationService?.Results;
            var position = this.Position;
            // Without results or a position the whole section is skipped.
            if (results == null || position == null)
            {
                return;
            }
            this.PageFrame.OutTextRowf(g, U(B("Ergebnisse")));
            this.PageFrame.OutTextRow(false);
            // Runs only as far as both sides have rows: with 3 left rows and 2 right rows, only
            // load areas 1 and 2 are printed.
            for (var i = 0; i < results.Left.Rows.Count && i < results.Right.Rows.Count; i++)
            {
                // A block is 8 rows (title, six rows from Row, blank row), or 14 with a fatigue
                // group; a new page starts when fewer than 10 rows remain.
                if (this.PageFrame.RowDistanceToPageEnd() < 10)
                {
                    this.PageFrame.NewPage();
                }
                var left = results.Left.Rows[i];
                var right = results.Right.Rows[i];
                this.PageFrame.OutTextRowf(g, B($"Lastbereich {i + 1}") + T("links", TabLeft) + T("rechts", TabRight));
                this.Row(g, "statisch", left.Static, right.Static);
                // The fatigue group is printed when either side has fatigue results; the side
                // without them shows dashes through Value.
                if (left.Fatigue != null || right.Fatigue != null)
                {
                    this.Row(g, "Ermüdung", left.Fatigue, right.Fatigue);
                }
                this.PageFrame.OutTextRow(false);
            }
            this.PageFrame.OutTextRowf(g, B(results.IsSuccessful ? "Der Nachweis ist erfüllt." : "Der Nachweis ist nicht erfüllt!"));
            this.PageFrame.OutTextRow(false);
        }

        public override void printDetailResults(Graphics g, int page)
        {
            var number = 0;
            foreach (var item in this.LoadAreaItems)
            {
                number++;
                // Each detail item starts on a fresh page.
                this.PageFrame.NewPage();
                this.PageFrame.OutTextRowf(g, U(B($"Detailergebnisse Lastbereich {number}")));
                this.PageFrame.OutTextRow(false);
                foreach (var line in item.Static)
                {
                    this.PageFrame.OutTextRowf(g, line);
                }
                // Fatigue lines follow after a blank row, and only when the item has any.
                if (item.Fatigue.Count > 0)
                {
                    this.PageFrame.OutTextRow(false);
                    foreach (var line in item.Fatigue)
                    {
                        this.PageFrame.OutTextRowf(g, line);
                    }
                }
                this.DrawGraphic(g, item.Graphic);
            }
        }

        private void Line(Graphics g, string name, string value)
        {
            this.PageFrame.OutTextRowf(g, name + T(value, TabValue));
        }

        /// <summary>
        /// Writes six rows: the group name, then VEd, VRd,c, VRd, the required spacing sG and the
        /// required length l, each with its left and right values in kN/m or mm.
        /// </summary>
        private void Row(Graphics g, string name, IRowResults left, IRowResults right)
        {
            this.PageFrame.OutTextRowf(g, I(name));
            this.PageFrame.OutTextRowf(g, $"V{D("Ed")}" + T(Value(left, r => r.VEd[Lineload.kN_m], "kN/m"), TabLeft) + T(Value(right, r => r.VEd[Lineload.kN_m], "kN/m"), TabRight));
            this.PageFrame.OutTextRowf(g, $"V{D("Rd,c")}" + T(Value(left, r => r.VRdc[Lineload.kN_m], "kN/m"), TabLeft) + T(Value(right, r => r.VRdc[Lineload.kN_m], "kN/m"), TabRight));
            this.PageFrame.OutTextRowf(g, $"V{D("Rd")}" + T(Value(left, r => r.VRd[Lineload.kN_m], "kN/m"), TabLeft) + T(Value(right, r => r.VRd[Lineload.kN_m], "kN/m"), TabRight));
            this.PageFrame.OutTextRowf(g, $"erf. s{D("G")}" + T(Value(left, r => r.sG_req[Linear.mm], "mm"), TabLeft) + T(Value(right, r => r.sG_req[Linear.mm], "mm"), TabRight));
            this.PageFrame.OutTextRowf(g, $"erf. l" + T(Value(left, r => r.l_req[Linear.mm], "mm"), TabLeft) + T(Value(right, r => r.l_req[Linear.mm], "mm"), TabRight));
        }

        private string Value(IRowResults results, Func<IRowResults, double> value, string unit)
        {
            // A side without results shows "-" instead of a number and unit.
            return results == null ? "-" : $"{F(value(results), "0.00")} {unit}";
        }

        private static string Girder(ILatticeGirderProperties girder)
        {
            // Format "0.#" keeps at most one decimal: a height of 160.0 mm prints as 160, and a
            // diameter of 4.5 mm prints as 4.5.
            return $"{girder.Type}, h = {girder.Height[Linear.mm]:0.#} mm, Ø Diagonale {girder.Diagonal[Linear.mm]:0.#} mm";
        }

        /// <summary>
        /// The result graphic at the current row, on a new page when it does not fit below; its
        /// labels are placed on it as the graphic gives them (points in pixels of the image).
        /// </summary>
        private void DrawGraphic(Graphics g, Interfaces.IGraphicResults graphic)
        {
            if (graphic?.Image == null)
            {
                return;
            }
            var frame = this.PageFrame;
            // The image takes 60 % of the client width and keeps its aspect ratio. For a client
            // width of 250 and an image of 600 × 400 px, the width is 150, the scale 0.25 and the
            // height 100.
            var width = frame.ClientBound.Width * 0.6F;
            var scale = width / graphic.Image.Width;
            var height = graphic.Image.Height * scale;
            // A blank row comes first; if the image would then reach past the client bottom, it
            // moves to a new page.
            frame.OutTextRow(false);
            if (frame.Current.Y + height > frame.ClientBound.Bottom)
            {
                frame.NewPage();
            }
            // Centred horizontally: with the numbers above, left = ClientBound.Left + 50.
            var left = frame.ClientBound.Left + (frame.ClientBound.Width - width) / 2;
            var top = frame.Current.Y;
            // Drawing happens only when the frame's current page is the page of its current row;
            // otherwise only the row is moved on below.
            if (frame.Page == frame.get_PageOfRow(frame.Row))
            {
                g.DrawImage(graphic.Image, left, top, width, height);
                using (var pen = new Pen(Color.Black, 0.25F))
                {
                    g.DrawRectangle(pen, left, top, width, height);
                }
                var text = new FString();
                // A printer surface of libgdiplus takes a translation of the text in its device pixels: the label's
                // point goes into the text's point, turned back.
                foreach (var label in graphic.Texts)
                {
                    // Saved and restored for each label, so one label's rotation does not carry
                    // over to the next.
                    var state = g.Save();
                    // The insert point is given in image pixels and is scaled into page
                    // coordinates from the image's top left corner.
                    var point = new[] { new PointF(left + label.InsertPoint.X * scale, top + label.InsertPoint.Y * scale) };
                    g.RotateTransform(-label.Inclination);
                    using (var back = new System.Drawing.Drawing2D.Matrix())
                    {
                        back.Rotate(label.Inclination);
                        back.TransformPoints(point);
                    }
                    text.VerticalAlignment = label.LineAlignment;
                    var textWidth = text.Measure(label.Text, g, frame.Font);
                    // The alignment shifts the text left by its measured width: Center by half,
                    // Far by all of it, Near not at all. With a width of 20, centred text starts
                    // 10 left of the point.
                    var x = label.Alignment == StringAlignment.Center ? -textWidth / 2 : label.Alignment == StringAlignment.Far ? -textWidth : 0;
                    text.Draw(label.Text, g, frame.Font, Brushes.Black, point[0].X + x, point[0].Y);
                    g.Restore(state);
                }
            }
            // The next row starts one row height below the image, also on passes where nothing was
            // drawn.
            frame.SetRowAtCurrentY(top + height + frame.HeightRow);
        }
    }
}
