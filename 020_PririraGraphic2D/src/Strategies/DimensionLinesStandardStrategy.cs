/*
 * Draws the dimension lines on a part picture of a lattice girder arrangement placed around a
 * column. AddDimensionLines reads the position's unit case and hands the work to one of four
 * private methods: internal column, up/down edge, left/right edge or corner column. It then always
 * calls AddDimensionLines_DistanceToColumn. Each private method reads the column size and the
 * girder direction, draws a first line from a column face to the nearest girder on one side, then
 * draws a row of lines between consecutive distinct girder coordinates, offset from the first line
 * by its Height. Every line is added to the picture, and most also get a one-way colour binding
 * that the caller keeps in bindingList.
 */
using FentaVan.ViewGraphic;
using Pririra.Contracts;
using Hardcodet.Util.Dependencies;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace Pririra.Graphic2D.Strategies
{
    /// <summary>
    /// This class will be used to add all the dimension lines on top of a LGA.
    /// </summary>
    /// <seealso cref="Pririra.Graphic2D.Strategies.DimensionLinesStrategyBase" />
    internal class DimensionLinesStandardStrategy : DimensionLinesStrategyBase
    {
        #region CONSTRUCTORS
        /// <summary>
        /// Initializes a new instance of the <see cref="DimensionLinesStandardStrategy"/> class.
        /// </summary>
        public DimensionLinesStandardStrategy()
        {

        }
        #endregion

        #region METHODS
        /// <summary>
        /// Adds the dimension lines.
        /// </summary>
        /// <param name="position">The position.</param>
        /// <param name="arrangement">The arrangement.</param>
        /// <param name="vp">The vp.</param> 
        /// <param name="bindingList">The binding list.</param>
        public void AddDimensionLines(HDBPosition position, ILatticeGirderArrangement arrangement, vp_PartPicture vp, List<LambdaBinding> bindingList, IColorProxyController colorController)
        {
            // The unit case number selects the layout. Values outside 1 to 10 match no case, so
            // for them only the distance lines below are drawn.
            switch (position.Common.UnitCase)
            {
                // Cases 1, 5 and 10 share the internal column layout. Inside that method, case 5
                // takes the column length from side a instead of side b.
                case 1:
                case 5:
                case 10:
                    this.AddDimensionLines_InternalColumn(position, arrangement, vp, bindingList, colorController);
                    break;
                // Cases 2, 6 and 9 are edge columns on the upper or lower side. The method then
                // reads IsEdgeUp to decide which side it searches for girders.
                case 2:
                case 6:
                case 9:
                    this.AddDimensionLines_EdgeColumnUpDown(position, arrangement, vp, bindingList, colorController);
                    break;
                // Case 3 alone uses the left/right edge layout, which reads IsEdgeLeft to choose
                // the side and where the lines are placed.
                case 3:
                    this.AddDimensionLines_EdgeColumnLeftRight(position, arrangement, vp, bindingList, colorController);
                    break;
                // Cases 4, 7 and 8 are corner columns, whose layout reads both IsEdgeLeft and
                // IsEdgeUp.
                case 4:
                case 7:
                case 8:
                    this.AddDimensionLines_CornerColumn(position, arrangement, vp, bindingList, colorController);
                    break;
            }

            // Runs after the switch for every unit case. The distance lines go into the same
            // picture and binding list as the lines the matched case drew.
            this.AddDimensionLines_DistanceToColumn(position, arrangement, vp, bindingList, colorController);
        }

        /// <summary>
        /// Adds the dimension lines internal column.
        /// </summary>
        /// <param name="position">The position.</param>
        /// <param name="arrangement">The arrangement.</param>
        /// <param name="vp">The vp.</param>
        private void AddDimensionLines_InternalColumn(HDBPosition position, ILatticeGirderArrangement arrangement, vp_PartPicture vp, List<LambdaBinding> bindingList, IColorProxyController colorController)
        {
            // A property cannot be passed by ref in C#, so the viewport is copied into a local.
            // Every vp_Dimensional_Line constructor below receives this local by ref.
            var vp_viewport = vp.Viewport;
            #region INPUT
            // Both column sizes are read in millimetres so they can be compared directly with the
            // girder base points in the filters below.
            var columnWidthMM = position.Geometry.Column.a.get_Value(SellaVia.Measurement.Linear.mm);
            // For case 5 the side a serves as both width and length. For cases 1 and 10 the length
            // comes from side b.
            var columnLengthMM = (position.Common.UnitCase == 5 ? position.Geometry.Column.a : position.Geometry.Column.b).get_Value(SellaVia.Measurement.Linear.mm);
            // Horizontal girders are dimensioned along Y and vertical girders along X. Any other
            // direction value matches no case, so nothing is drawn here.
            var direction = position.Pririra.DirectionOfFDB;
            #endregion
            #region ALGORITHM
            // Each branch draws at most one first line plus one spacing row. The two rows never
            // mix axes.
            switch (direction)
            {
                case ELatticeGirderDirection.Horizontal:
                    {
                        #region INPUT
                        // The filters treat base points as measured from the column centre. Half
                        // the length therefore marks the two column faces, at plus and minus this
                        // value.
                        var halfColumnLengthMM = columnLengthMM / 2d;
                        #endregion
                        #region ALGORITHM
                        // The vertical lines stand 15 units inside the right edge of the picture
                        // bounds. The same x is reused for the spacing row after it is shifted.
                        double x = vp.Bounds.X + vp.Bounds.Width - 15;
                        // The line is created before the code knows whether a girder exists. Its
                        // Height is read further down to offset the spacing row even when this
                        // line is never added to the picture.
                        var vp_dimensional_line = new vp_Dimensional_Line(ref vp_viewport);
                        #region FIRST STEP
                        // The positive-Y side is tried first. Only girders beyond the upper column
                        // face at +half length qualify.
                        var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y > halfColumnLengthMM);
                        // The negative side is examined only when no girder lies past the positive
                        // face. If both sides have girders, only the positive one gets a first
                        // line.
                        if (girders.Count() > 0)
                        {
                            // The smallest Y above the face is the nearest girder, divided by 10
                            // to the drawing scale. Example: a column length of 400 mm gives a
                            // half of 200; girders at Y 300, 600 and 900 then give y = 30.
                            var y = girders.OrderBy(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).Distinct(this.doubleComparer).First();
                            // The line runs from the face at halfColumnLengthMM / 10 up to the
                            // nearest girder, so from 20 to 30 in the example. The label text is
                            // passed as an empty string.
                            vp_dimensional_line.SetValue(x, halfColumnLengthMM / 10, x, y, string.Empty);
                            // The text colour is fixed to red and is never bound, unlike the line
                            // colour.
                            vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                            // The line colour is taken once from the controller. No binding is
                            // added for this first line, so it keeps this value if the
                            // controller's colour later changes.
                            vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                            // The line is added only when a girder was found. Otherwise the object
                            // stays outside the picture and serves only for its Height.
                            vp.Add(vp_dimensional_line);

                        }
                        else
                        {
                            // This is the fallback to girders beyond the lower face at -half
                            // length. If neither side has one, no first line is drawn.
                            girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y < -halfColumnLengthMM);
                            if (girders.Count() > 0)
                            {
                                // The largest Y below the face is the nearest girder on that side.
                                // Example: a half of 200 and girders at -300 and -600 give y =
                                // -30.
                                var y = girders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).Distinct(this.doubleComparer).First();
                                // The start and end are swapped compared with the positive case,
                                // so the line still runs from the lower to the higher Y. With the
                                // example it runs from -30 to -20.
                                vp_dimensional_line.SetValue(x, y, x, -halfColumnLengthMM / 10, string.Empty);
                                vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                vp.Add(vp_dimensional_line);
                            }
                        }
                        #endregion
                        #region SECOND STEP
                        // Takes all girder Y values, sorted ascending, divided by 10 and reduced
                        // with doubleComparer so that girders on the same row give one tick.
                        // Example: Y values of -600, -300, 300, 600 and 900 give -60, -30, 30, 60,
                        // 90.
                        var commonLenghts = arrangement.LatticeGirders.OrderBy(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).Distinct(this.doubleComparer).ToList();
                        // Moves the spacing row outward by the first line's Height so that the two
                        // rows sit side by side rather than on top of each other.
                        x = x + vp_dimensional_line.Height;
                        // The loop starts at 1 and pairs each value with the one before it, so n
                        // distinct values give n - 1 lines; zero or one girder gives none. The
                        // example list gives four lines: -60 to -30, -30 to 30, 30 to 60 and 60 to
                        // 90.
                        for (int index = 1; index < commonLenghts.Count; index++)
                        {
                            // Reassigns vp_dimensional_line to a new object each pass. From here
                            // on the variable no longer refers to the first line.
                            vp_dimensional_line = new vp_Dimensional_Line(ref vp_viewport);
                            vp_dimensional_line.SetValue(x, commonLenghts[index - 1], x, commonLenghts[index], string.Empty);
                            vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                            vp_dimensional_line.LineColor = colorController.DimensionLineColor;

                            // The lambda captures a local that holds the current object, so each
                            // binding made in this loop keeps pointing at its own line.
                            var bound_line = vp_dimensional_line;
                            // The binding keeps this line's LineColor following the controller's
                            // DimensionLineColor when the controller reports a change. The caller
                            // holds the binding through bindingList.
                            bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => bound_line.LineColor));

                            vp.Add(vp_dimensional_line);
                        }
                        #endregion
                        #endregion
                        break;
                    }
                case ELatticeGirderDirection.Vertical:
                    {
                        #region INPUT
                        // For vertical girders the X axis is measured, so half of the width from
                        // side a marks the left and right column faces.
                        var halfColumnWidthMM = columnWidthMM / 2d;
                        #endregion
                        #region ALGORITHM
                        // The horizontal lines sit on a row 15 units in from Bounds.Y.
                        double y = vp.Bounds.Y + 15;
                        var vp_dimensional_line = new vp_Dimensional_Line(ref vp_viewport);
                        #region FIRST STEP
                        // The positive-X side is tried first; only girders past +half width
                        // qualify.
                        var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X > halfColumnWidthMM);
                        if (girders.Count() > 0)
                        {
                            // The smallest X past the face is the nearest girder. Example: a width
                            // of 300 mm gives a half of 150; girders at X 250 and 500 then give x
                            // = 25.
                            var x = girders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).First();
                            // The line runs from the face to the girder on the fixed row y, from
                            // 15 to 25 in the example.
                            vp_dimensional_line.SetValue(halfColumnWidthMM / 10, y, x, y, string.Empty);
                            vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                            vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                            // Unlike the horizontal branch, this first line is bound. The lambda
                            // captures vp_dimensional_line, which is not reassigned in this
                            // branch, so the binding stays tied to this line.
                            bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                            vp.Add(vp_dimensional_line);

                        }
                        else
                        {
                            // The negative side is used only when no girder lies past the positive
                            // face.
                            girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X < -halfColumnWidthMM);
                            if (girders.Count() > 0)
                            {
                                var x = girders.OrderByDescending(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).First();
                                // The line runs from the nearest negative girder to the negative
                                // face. Example: a half width of 150 and a girder at -250 give a
                                // line from -25 to -15.
                                vp_dimensional_line.SetValue(x, y, -halfColumnWidthMM / 10, y, string.Empty);
                                vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                vp.Add(vp_dimensional_line);
                            }
                        }
                        #endregion
                        #region SECOND STEP
                        // Takes every girder X, ascending and collapsed with doubleComparer. Each
                        // neighbouring pair becomes one spacing line.
                        var commonLenghts = arrangement.LatticeGirders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).ToList();
                        // Shifts the spacing row by the first line's Height. Here the Height is
                        // subtracted from y, whereas the horizontal branch adds it to x.
                        y = y - vp_dimensional_line.Height;
                        for (int index = 1; index < commonLenghts.Count; index++)
                        {
                            var spacing_line = new vp_Dimensional_Line(ref vp_viewport);
                            // Example: distinct X values of -50, -25, 25 and 50 give lines from
                            // -50 to -25, from -25 to 25 and from 25 to 50.
                            spacing_line.SetValue(commonLenghts[index - 1], y, commonLenghts[index], y, string.Empty);
                            spacing_line.Text.Color = System.Drawing.Color.Red;
                            spacing_line.LineColor = colorController.DimensionLineColor;
                            // Each binding captures a local created on its own pass, so every
                            // binding refers to its own line.
                            bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => spacing_line.LineColor));
                            vp.Add(spacing_line);
                        }
                        #endregion
                        #endregion
                        break;
                    }
            }
            #endregion
        }

        /// <summary>
        /// Adds the dimension lines edge column up down.
        /// </summary>
        /// <param name="position">The position.</param>
        /// <param name="arrangement">The arrangement.</param>
        /// <param name="vp">The vp.</param>
        private void AddDimensionLines_EdgeColumnUpDown(HDBPosition position, ILatticeGirderArrangement arrangement, vp_PartPicture vp, List<LambdaBinding> bindingList, IColorProxyController colorController)
        {
            var vp_viewport = vp.Viewport;
            #region INPUT
            var columnWidthMM = position.Geometry.Column.a.get_Value(SellaVia.Measurement.Linear.mm);
            // Case 6 takes the length from side a; cases 2 and 9 take it from side b.
            var columnLengthMM = (position.Common.UnitCase == 6 ? position.Geometry.Column.a : position.Geometry.Column.b).get_Value(SellaVia.Measurement.Linear.mm);
            var direction = position.Pririra.DirectionOfFDB;
            #endregion
            #region ALGORITHM
            switch (direction)
            {
                case ELatticeGirderDirection.Horizontal:
                    {
                        #region INPUT
                        // Despite its name, this holds half of the column length. It bounds the Y
                        // filters in this branch.
                        var halfColumnWidthMM = columnLengthMM / 2d;
                        #endregion
                        #region ALGORITHM
                        var vp_dimensional_line = new vp_Dimensional_Line(ref vp_viewport);
                        #region FIRST STEP
                        // The vertical lines stand on the right side, 15 units in from Bounds.X +
                        // Width.
                        double x = vp.Bounds.X + vp.Bounds.Width - 15;
                        // With IsEdgeUp set, only the negative-Y side is searched; otherwise only
                        // the positive side is searched. There is no fallback to the other side,
                        // so a missing girder there means no first line is drawn.
                        if (position.Geometry.Column.IsEdgeUp)
                        {
                            //Up is free
                            var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y < -halfColumnWidthMM);
                            // Count runs the lazy Where filter, and OrderByDescending below runs
                            // it again to pick the girder.
                            if (girders.Count() > 0)
                            {
                                // The largest Y below -half is the nearest girder. Example: a half
                                // of 200 with girders at -350 and -700 gives -35.
                                var y = girders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).Distinct(this.doubleComparer).First();
                                // The line is drawn from the girder to the column face, lower
                                // value first: from -35 to -20 in the example.
                                vp_dimensional_line.SetValue(x, y, x, -halfColumnWidthMM / 10, string.Empty);
                                vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                // The captured vp_dimensional_line is not reassigned in this
                                // horizontal branch, so the binding follows this first line.
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                vp.Add(vp_dimensional_line);
                            }
                        }
                        else
                        {
                            //Down is free
                            var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y > halfColumnWidthMM);
                            if (girders.Count() > 0)
                            {
                                // The smallest Y above +half is taken. Example: a half of 200 and
                                // a girder at 300 give 30.
                                var y = girders.OrderBy(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).Distinct(this.doubleComparer).First();
                                // The line runs from the face to the girder, from 20 to 30 in that
                                // example.
                                vp_dimensional_line.SetValue(x, halfColumnWidthMM / 10, x, y, string.Empty);
                                vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                vp.Add(vp_dimensional_line);

                            }

                        }
                        #endregion
                        #region SECOND STEP
                        // The spacing row measures all girders on both sides, not just the side
                        // used for the first line.
                        var commonLenghts = arrangement.LatticeGirders.OrderBy(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).Distinct(this.doubleComparer).ToList();
                        // Offsets the row to the right by the first line's Height. The Height is
                        // read even when no first line was added.
                        x = x + vp_dimensional_line.Height;
                        for (int index = 1; index < commonLenghts.Count; index++)
                        {
                            var spacing_line = new vp_Dimensional_Line(ref vp_viewport);
                            spacing_line.SetValue(x, commonLenghts[index - 1], x, commonLenghts[index], string.Empty);
                            spacing_line.Text.Color = System.Drawing.Color.Red;
                            spacing_line.LineColor = colorController.DimensionLineColor;
                            bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => spacing_line.LineColor));
                            vp.Add(spacing_line);
                        }
                        #endregion
                        #endregion
                        break;
                    }
                // For vertical girders the X axis is measured. IsEdgeUp chooses whether the rows
                // sit near the top or the bottom of the bounds.
                case ELatticeGirderDirection.Vertical:
                    {
                        #region INPUT
                        // Half of side a, the column width, bounds the X filters in this branch.
                        var halfColumnWidthMM = columnWidthMM / 2d;
                        #endregion
                        #region ALGORITHM
                        // For an up edge, the lines sit near Bounds.Y and the spacing row is
                        // shifted by -Height. Otherwise the lines sit near the opposite Y bound
                        // and the row is shifted by +Height.
                        if (position.Geometry.Column.IsEdgeUp)
                        {
                            #region INPUT
                            // The row sits 15 units in from the Bounds.Y edge.
                            double y = vp.Bounds.Y + 15;
                            #endregion
                            #region ALGORITHM
                            var vp_dimensional_line = new vp_Dimensional_Line(ref vp_viewport);
                            #region FIRST STEP
                            // Positive-X girders are tried first, with negative X as a fallback,
                            // in the same way as for an internal column.
                            var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X > halfColumnWidthMM);
                            if (girders.Count() > 0)
                            {
                                var x = girders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).First();
                                // The line runs from +half width to the nearest girder. Example: a
                                // width of 300 and a girder at 250 give a line from 15 to 25.
                                vp_dimensional_line.SetValue(halfColumnWidthMM / 10, y, x, y, string.Empty);
                                vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                vp.Add(vp_dimensional_line);

                            }
                            else
                            {
                                //Left is free
                                girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X < -halfColumnWidthMM);
                                if (girders.Count() > 0)
                                {
                                    var x = girders.OrderByDescending(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).First();
                                    // The line runs from the nearest negative girder to the
                                    // negative face, for example from -25 to -15.
                                    vp_dimensional_line.SetValue(x, y, -halfColumnWidthMM / 10, y, string.Empty);
                                    vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                    vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                    vp.Add(vp_dimensional_line);

                                }

                            }
                            #endregion
                            #region SECOND STEP
                            // Takes the ascending distinct X values; neighbouring pairs give the
                            // spacing lines.
                            var commonLenghts = arrangement.LatticeGirders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).ToList();
                            // Subtracts the first line's Height from the row position.
                            y = y - vp_dimensional_line.Height;
                            for (int index = 1; index < commonLenghts.Count; index++)
                            {
                                var spacing_line = new vp_Dimensional_Line(ref vp_viewport);
                                spacing_line.SetValue(commonLenghts[index - 1], y, commonLenghts[index], y, string.Empty);
                                spacing_line.Text.Color = System.Drawing.Color.Red;
                                spacing_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => spacing_line.LineColor));
                                vp.Add(spacing_line);
                            }
                            #endregion
                            #endregion
                        }
                        else
                        {
                            // Holds the same value as halfColumnWidthMM, half of side a, under the
                            // name used in this branch.
                            var halfColumnLegthMM = columnWidthMM / 2;
                            #region INPUT
                            // The lines sit 15 units in from the opposite Y edge, Bounds.Y +
                            // Height.
                            double y = vp.Bounds.Y + vp.Bounds.Height - 15;
                            #endregion
                            #region ALGORITHM
                            var vp_dimensional_line = new vp_Dimensional_Line(ref vp_viewport);
                            #region FIRST STEP
                            // The positive-X side is tried first here as well.
                            var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X > halfColumnLegthMM);
                            if (girders.Count() > 0)
                            {
                                // Picks the smallest X above the face. This path takes First
                                // without the Distinct step, which leaves the first element of the
                                // sorted values the same.
                                var x = girders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).First();
                                // The girder is written first and the face second. Example: a
                                // width of 300 and a girder at 250 give 25 to 15, the reverse
                                // order of the up-edge branch.
                                vp_dimensional_line.SetValue(x, y, halfColumnLegthMM / 10, y, string.Empty);
                                vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                vp.Add(vp_dimensional_line);

                            }
                            else
                            {
                                //Left is free
                                girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X < -halfColumnLegthMM);
                                // Falls back to girders past the negative face.
                                if (girders.Count() > 0)
                                {
                                    var x = girders.OrderByDescending(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).First();
                                    // The face is written first, then the girder, for example -15
                                    // to -25.
                                    vp_dimensional_line.SetValue(-halfColumnLegthMM / 10, y, x, y, string.Empty);
                                    vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                    vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                    vp.Add(vp_dimensional_line);

                                }

                            }
                            #endregion
                            #region SECOND STEP
                            // Sorted descending, so each spacing line runs from a larger X to the
                            // next smaller one. Example: X values of 50, 25 and -25 give lines
                            // from 50 to 25 and from 25 to -25.
                            var commonLenghts = arrangement.LatticeGirders.OrderByDescending(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).ToList();
                            // Adds the Height here, where the up-edge branch subtracts it.
                            y = y + vp_dimensional_line.Height;
                            for (int index = 1; index < commonLenghts.Count; index++)
                            {
                                var spacing_line = new vp_Dimensional_Line(ref vp_viewport);
                                spacing_line.SetValue(commonLenghts[index - 1], y, commonLenghts[index], y, string.Empty);
                                spacing_line.Text.Color = System.Drawing.Color.Red;
                                spacing_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => spacing_line.LineColor));
                                vp.Add(spacing_line);
                            }
                            #endregion
                            #endregion
                        }
                        break;
                    }
            }
            #endregion
            #endregion
        }

        /// <summary>
        /// Adds the dimension lines edge column left right.
        /// </summary>
        /// <param name="position">The position.</param>
        /// <param name="arrangement">The arrangement.</param>
        /// <param name="vp">The vp.</param>
        private void AddDimensionLines_EdgeColumnLeftRight(HDBPosition position, ILatticeGirderArrangement arrangement, vp_PartPicture vp, List<LambdaBinding> bindingList, IColorProxyController colorController)
        {
            var vp_viewport = vp.Viewport;
            #region INPUT
            // The width from side a in millimetres is used by the vertical branch.
            var columnWidthMM = position.Geometry.Column.a.get_Value(SellaVia.Measurement.Linear.mm);
            // This method is reached only through case 3 in AddDimensionLines. There the test for
            // 5 is false, so the length comes from side b.
            var columnLengthMM = (position.Common.UnitCase == 5 ? position.Geometry.Column.a : position.Geometry.Column.b).get_Value(SellaVia.Measurement.Linear.mm);
            var direction = position.Pririra.DirectionOfFDB;
            #endregion
            #region ALGORITHM
            switch (direction)
            {
                case ELatticeGirderDirection.Horizontal:
                    {
                        // With IsEdgeLeft set, the lines go on the right side of the bounds and
                        // positive Y is searched first, with negative Y as fallback. Otherwise the
                        // lines go on the left side and only positive Y is searched.
                        if (position.Geometry.Column.IsEdgeLeft)
                        {
                            #region INPUT
                            var halfColumnLengthMM = columnLengthMM / 2d;
                            // The lines sit on the right side, 15 units in from Bounds.X + Width.
                            double x = vp.Bounds.X + vp.Bounds.Width - 15;
                            #endregion
                            #region ALGORITHM
                            var vp_dimensional_line = new vp_Dimensional_Line(ref vp_viewport);
                            #region FIRST STEP
                            // Girders past the +half length face are searched first; negative Y is
                            // the fallback below.
                            var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y > halfColumnLengthMM);
                            if (girders.Count() > 0)
                            {
                                var y = girders.OrderBy(m => m.BasePoint.Y).Select(m => m.BasePoint.Y/10d).Distinct(this.doubleComparer).First();
                                // The line runs from the face to the nearest girder. Example: a
                                // length of 400 and a girder at 300 give a line from 20 to 30.
                                vp_dimensional_line.SetValue(x, halfColumnLengthMM/10, x, y, string.Empty);
                                vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                vp.Add(vp_dimensional_line);

                            }
                            else
                            {
                                //Right is free
                                girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y < -halfColumnLengthMM);
                                if (girders.Count() > 0)
                                {
                                    var y = girders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y/10d).Distinct(this.doubleComparer).First();
                                    // The line runs from the nearest negative girder to the
                                    // negative face, for example from -30 to -20.
                                    vp_dimensional_line.SetValue(x, y, x, -halfColumnLengthMM/10, string.Empty);
                                    vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                    vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                    vp.Add(vp_dimensional_line);

                                }

                            }
                            #endregion
                            #region SECOND STEP
                            // Takes the ascending distinct Y values of all girders; each
                            // neighbouring pair gives one spacing line.
                            var commonLenghts = arrangement.LatticeGirders.OrderBy(m => m.BasePoint.Y).Select(m => m.BasePoint.Y/10d).Distinct(this.doubleComparer).ToList();
                            // Shifts the row outward to the right by the first line's Height.
                            x = x + vp_dimensional_line.Height;
                            for (int index = 1; index < commonLenghts.Count; index++)
                            {
                                var spacing_line = new vp_Dimensional_Line(ref vp_viewport);
                                spacing_line.SetValue(x, commonLenghts[index - 1], x, commonLenghts[index], string.Empty);
                                spacing_line.Text.Color = System.Drawing.Color.Red;
                                spacing_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => spacing_line.LineColor));
                                vp.Add(spacing_line);
                            }
                            #endregion
                            #endregion
                        }
                        else
                        {
                            #region INPUT
                            var halfColumnLengthMM = columnLengthMM / 2d;
                            // The lines sit on the left side, 15 units in from Bounds.X.
                            double x = vp.Bounds.X + 15;
                            #endregion
                            #region ALGORITHM
                            var vp_dimensional_line = new vp_Dimensional_Line(ref vp_viewport);
                            #region FIRST STEP
                            // Only positive Y is searched in this branch. With no girder past
                            // +half, no first line is drawn.
                            var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y > halfColumnLengthMM);
                            if (girders.Count() > 0)
                            {
                                // The nearest girder above the face is taken without Distinct,
                                // which leaves the first of the sorted values the same.
                                var y = girders.OrderBy(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).First();
                                // The girder is written first, then the face. Example: a girder at
                                // 300 with a half of 200 gives 30 to 20.
                                vp_dimensional_line.SetValue(x, y, x, halfColumnLengthMM / 10, string.Empty);
                                vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                vp.Add(vp_dimensional_line);

                            }
                            #endregion
                            #region SECOND STEP
                            // Sorted descending Y, so the lines run from larger to smaller values,
                            // for example 90 to 60 and then 60 to 30.
                            var commonLenghts = arrangement.LatticeGirders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y/10d).Distinct(this.doubleComparer).ToList();
                            // Subtracts the Height to push the row toward the left edge, opposite
                            // to the right-side branch.
                            x = x - vp_dimensional_line.Height;
                            for (int index = 1; index < commonLenghts.Count; index++)
                            {
                                var spacing_line = new vp_Dimensional_Line(ref vp_viewport);
                                spacing_line.SetValue(x, commonLenghts[index - 1], x, commonLenghts[index], string.Empty);
                                spacing_line.Text.Color = System.Drawing.Color.Red;
                                spacing_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => spacing_line.LineColor));
                                vp.Add(spacing_line);
                            }
                            #endregion
                            #endregion
                        }
                        break;
                    }
                case ELatticeGirderDirection.Vertical:
                    {
                        // Half of side a is shared by both IsEdgeLeft paths, along with the row at
                        // Bounds.Y + 15.
                        var halfColumnWidthMM = columnWidthMM / 2d;
                        #region INPUT
                        double y = vp.Bounds.Y + 15;
                        #endregion
                        #region ALGORITHM
                        // One line object serves whichever path runs. Its Height offsets the
                        // spacing row in both paths.
                        var vp_dimensional_line = new vp_Dimensional_Line(ref vp_viewport);
                        // With IsEdgeLeft set, positive X is tried first and negative X is the
                        // fallback. Otherwise only negative X is searched.
                        if (position.Geometry.Column.IsEdgeLeft)
                        {
                            #region FIRST STEP
                            // Only girders past +half width qualify here.
                            var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X > halfColumnWidthMM);
                            if (girders.Count() > 0)
                            {
                                var x = girders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).First();
                                // The line runs from the face to the nearest girder, for example
                                // from 15 to 25 with a half of 150 and a girder at 250.
                                vp_dimensional_line.SetValue(halfColumnWidthMM / 10, y, x, y, string.Empty);
                                vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                vp.Add(vp_dimensional_line);

                            }
                            else
                            {
                                //Left is free
                                girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X < -halfColumnWidthMM);
                                if (girders.Count() > 0)
                                {
                                    var x = girders.OrderByDescending(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).First();
                                    // The line runs from the nearest negative girder to the face,
                                    // for example from -25 to -15.
                                    vp_dimensional_line.SetValue(x, y, -halfColumnWidthMM / 10, y, string.Empty);
                                    vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                    vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                    vp.Add(vp_dimensional_line);

                                }

                            }
                            #endregion
                            #region SECOND STEP
                            // Takes the ascending distinct X values; each neighbouring pair gives
                            // one spacing line.
                            var commonLenghts = arrangement.LatticeGirders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).ToList();
                            // Subtracts the first line's Height to place the spacing row.
                            y = y - vp_dimensional_line.Height;
                            for (int index = 1; index < commonLenghts.Count; index++)
                            {
                                var spacing_line = new vp_Dimensional_Line(ref vp_viewport);
                                spacing_line.SetValue(commonLenghts[index - 1], y, commonLenghts[index], y, string.Empty);
                                spacing_line.Text.Color = System.Drawing.Color.Red;
                                spacing_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => spacing_line.LineColor));
                                vp.Add(spacing_line);
                            }
                            #endregion

                        }
                        else
                        {
                            #region FIRST STEP
                            // Only girders past the negative face count here. If there are none,
                            // no first line is drawn.
                            var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X < -halfColumnWidthMM);
                            if (girders.Count() > 0)
                            {
                                // The largest X below -half is taken without Distinct. Example: a
                                // half of 150 and a girder at -250 give -25.
                                var x = girders.OrderByDescending(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).First();
                                // The line runs from the girder to the face, from -25 to -15.
                                vp_dimensional_line.SetValue(x, y, -halfColumnWidthMM / 10, y, string.Empty);
                                vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                vp.Add(vp_dimensional_line);

                            }
                            #endregion
                            #region SECOND STEP
                            // Uses the same ascending spacing row and -Height shift as the
                            // IsEdgeLeft path.
                            var commonLenghts = arrangement.LatticeGirders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).ToList();
                            y = y - vp_dimensional_line.Height;
                            for (int index = 1; index < commonLenghts.Count; index++)
                            {
                                var spacing_line = new vp_Dimensional_Line(ref vp_viewport);
                                spacing_line.SetValue(commonLenghts[index - 1], y, commonLenghts[index], y, string.Empty);
                                spacing_line.Text.Color = System.Drawing.Color.Red;
                                spacing_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => spacing_line.LineColor));
                                vp.Add(spacing_line);
                            }
                            #endregion
                        }
                        #endregion
                        break;
                    }
            }
            #endregion
        }

        /// <summary>
        /// Adds the dimension lines corner column.
        /// </summary>
        /// <param name="position">The position.</param>
        /// <param name="arrangement">The arrangement.</param>
        /// <param name="vp">The vp.</param>
        private void AddDimensionLines_CornerColumn(HDBPosition position, ILatticeGirderArrangement arrangement, vp_PartPicture vp, List<LambdaBinding> bindingList, IColorProxyController colorController)
        {
            var vp_viewport = vp.Viewport;
            #region INPUT
            var columnWidthMM = position.Geometry.Column.a.get_Value(SellaVia.Measurement.Linear.mm);
            // Cases 7 and 8 take the length from side a; case 4 takes it from side b.
            var columnLengthMM = (position.Common.UnitCase == 7 || position.Common.UnitCase == 8 ? position.Geometry.Column.a : position.Geometry.Column.b).get_Value(SellaVia.Measurement.Linear.mm);
            var direction = position.Pririra.DirectionOfFDB;
            #endregion
            #region ALGORITHM
            switch (direction)
            {
                case ELatticeGirderDirection.Horizontal:
                    {
                        #region INPUT
                        // Holds half of the column length under a width name. It sets the Y faces
                        // for the horizontal branch.
                        var halfColumnWidthMM = columnLengthMM / 2d;
                        // This right-side x is used when IsEdgeLeft is set; the other path
                        // overwrites it.
                        double x = vp.Bounds.X + vp.Bounds.Width - 15;
                        #endregion
                        #region ALGORITHM
                        // The object is shared by all four IsEdgeLeft/IsEdgeUp paths of this
                        // branch. Only the path that runs sets it and adds it to the picture.
                        var vp_dimensional_line = new vp_Dimensional_Line(ref vp_viewport);
                        // With IsEdgeLeft set, the lines stay on the right side and the spacing
                        // row is shifted by +Height. Otherwise they move to the left side with a
                        // -Height shift.
                        if (position.Geometry.Column.IsEdgeLeft)
                        {
                            #region FIRST STEP
                            // With IsEdgeUp set, negative Y is searched first with positive Y as
                            // fallback. The else path searches positive Y first with negative Y as
                            // fallback.
                            if (position.Geometry.Column.IsEdgeUp)
                            {
                                // Girders below the negative face are searched first.
                                var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y < -halfColumnWidthMM);
                                if (girders.Count() > 0)
                                {
                                    // The largest Y below -half is taken. Example: a half of 200
                                    // and a girder at -300 give -30.
                                    var y = girders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).First();
                                    // The line runs from the girder to the face, from -30 to -20.
                                    vp_dimensional_line.SetValue(x, y, x, -halfColumnWidthMM / 10, string.Empty);
                                    vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                    vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                    vp.Add(vp_dimensional_line);

                                }
                                else
                                {
                                    //HasDown
                                    girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y > halfColumnWidthMM);
                                    // Falls back to girders above the positive face.
                                    if (girders.Count() > 0)
                                    {
                                        var y = girders.OrderBy(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).Distinct(this.doubleComparer).First();
                                        // The line runs from the face to the nearest positive
                                        // girder, from 20 upward.
                                        vp_dimensional_line.SetValue(x, halfColumnWidthMM / 10, x, y, string.Empty);
                                        vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                        vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                        bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                        vp.Add(vp_dimensional_line);

                                    }

                                }
                            }
                            else
                            {
                                // For a column that is not an up edge, the positive side is tried
                                // first.
                                var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y > halfColumnWidthMM);
                                if (girders.Count() > 0)
                                {
                                    var y = girders.OrderBy(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).First();
                                    // The line runs from the face to the girder, for example from
                                    // 20 to 30 with a girder at 300.
                                    vp_dimensional_line.SetValue(x, halfColumnWidthMM / 10, x, y, string.Empty);
                                    vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                    vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                    vp.Add(vp_dimensional_line);

                                }
                                else
                                {
                                    //HasDown
                                    girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y < -halfColumnWidthMM);
                                    // The negative side is the fallback.
                                    if (girders.Count() > 0)
                                    {
                                        var y = girders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).First();
                                        // The line runs from the girder to the negative face,
                                        // lower value first.
                                        vp_dimensional_line.SetValue(x, y, x, -halfColumnWidthMM / 10, string.Empty);
                                        vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                        vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                        bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                        vp.Add(vp_dimensional_line);

                                    }

                                }
                            }
                            #endregion
                            #region SECOND STEP
                            // Takes the ascending distinct Y values of all girders, one line per
                            // neighbouring pair.
                            var commonLenghts = arrangement.LatticeGirders.OrderBy(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).Distinct(this.doubleComparer).ToList();
                            // Adds the Height, moving the spacing row to the right of the first
                            // line.
                            x = x + vp_dimensional_line.Height;
                            for (int index = 1; index < commonLenghts.Count; index++)
                            {
                                var spacing_line = new vp_Dimensional_Line(ref vp_viewport);
                                spacing_line.SetValue(x, commonLenghts[index - 1], x, commonLenghts[index], string.Empty);
                                spacing_line.Text.Color = System.Drawing.Color.Red;
                                spacing_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => spacing_line.LineColor));
                                vp.Add(spacing_line);
                            }
                            #endregion
                        }
                        else
                        {
                            // Replaces the right-side x with one 15 units in from Bounds.X, used
                            // for the left-side lines.
                            x = vp.Bounds.X + 15;
                            #region FIRST STEP
                            // The search order matches the IsEdgeLeft path: negative first when
                            // IsEdgeUp is set, positive first otherwise.
                            if (position.Geometry.Column.IsEdgeUp)
                            {
                                var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y < -halfColumnWidthMM);
                                if (girders.Count() > 0)
                                {
                                    var y = girders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).First();
                                    // The face is written first, then the girder. That gives -20
                                    // to -30 in the example, the reverse of the right-side path.
                                    vp_dimensional_line.SetValue(x, -halfColumnWidthMM / 10, x, y, string.Empty);
                                    vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                    vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                    vp.Add(vp_dimensional_line);

                                }
                                else
                                {
                                    //HasDown
                                    girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y > halfColumnWidthMM);
                                    if (girders.Count() > 0)
                                    {
                                        var y = girders.OrderBy(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).Distinct(this.doubleComparer).First();
                                        // The girder is written first, then the face, for example
                                        // 30 to 20.
                                        vp_dimensional_line.SetValue(x, y, x, halfColumnWidthMM / 10, string.Empty);
                                        vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                        vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                        bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                        vp.Add(vp_dimensional_line);

                                    }

                                }
                            }
                            else
                            {
                                // The positive side is tried first when the column is not an up
                                // edge.
                                var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y > halfColumnWidthMM);
                                if (girders.Count() > 0)
                                {
                                    var y = girders.OrderBy(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).First();
                                    // The line runs from the girder to the face, for example from
                                    // 30 to 20.
                                    vp_dimensional_line.SetValue(x, y, x, halfColumnWidthMM / 10, string.Empty);
                                    vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                    vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                    vp.Add(vp_dimensional_line);

                                }
                                else
                                {
                                    //HasDown
                                    girders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y < -halfColumnWidthMM);
                                    if (girders.Count() > 0)
                                    {
                                        var y = girders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).First();
                                        // The line runs from the face to the girder, for example
                                        // from -20 to -30.
                                        vp_dimensional_line.SetValue(x, -halfColumnWidthMM / 10, x, y, string.Empty);
                                        vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                        vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                        bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                        vp.Add(vp_dimensional_line);

                                    }

                                }
                            }
                            #endregion
                            #region SECOND STEP
                            // Sorted descending Y, so each spacing line runs from a larger to a
                            // smaller value.
                            var commonLenghts = arrangement.LatticeGirders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10d).Distinct(this.doubleComparer).ToList();
                            // Subtracts the Height, moving the spacing row toward the left edge.
                            x = x - vp_dimensional_line.Height;
                            for (int index = 1; index < commonLenghts.Count; index++)
                            {
                                var spacing_line = new vp_Dimensional_Line(ref vp_viewport);
                                spacing_line.SetValue(x, commonLenghts[index - 1], x, commonLenghts[index], string.Empty);
                                spacing_line.Text.Color = System.Drawing.Color.Red;
                                spacing_line.LineColor = colorController.DimensionLineColor;
                                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => spacing_line.LineColor));
                                vp.Add(spacing_line);
                            }
                            #endregion
                        }
                        #endregion
                        break;
                    }
                case ELatticeGirderDirection.Vertical:
                    {
                        #region INPUT
                        // For vertical girders, IsEdgeUp places the rows near Bounds.Y, and
                        // otherwise near Bounds.Y + Height. IsEdgeLeft then sets the search order
                        // on X.
                        if (position.Geometry.Column.IsEdgeUp)
                        {
                            // The row sits 15 units in from Bounds.Y and is shared by both
                            // IsEdgeLeft paths.
                            double y = vp.Bounds.Y + 15;
                            // With IsEdgeLeft set, positive X is searched first. The else path
                            // searches negative X first.
                            if (position.Geometry.Column.IsEdgeLeft)
                            {
                                #region INPUT
                                // Half of side a marks the left and right faces.
                                var halfColumnWidthMM = columnWidthMM / 2d;
                                #endregion
                                #region ALGORITHM
                                var vp_dimensional_line = new vp_Dimensional_Line(ref vp_viewport);
                                #region FIRST STEP
                                // Girders past the positive face are tried first.
                                var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X > halfColumnWidthMM);
                                if (girders.Count() > 0)
                                {
                                    // The smallest X above the face is taken. Example: a half of
                                    // 150 and a girder at 250 give 25.
                                    var x = girders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).First();
                                    // The line runs from the face to the girder, from 15 to 25.
                                    vp_dimensional_line.SetValue(halfColumnWidthMM / 10, y, x, y, string.Empty);
                                    vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                    vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                    vp.Add(vp_dimensional_line);

                                }
                                else
                                {
                                    //Left is free
                                    girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X < -halfColumnWidthMM);
                                    if (girders.Count() > 0)
                                    {
                                        var x = girders.OrderByDescending(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).First();
                                        // The fallback line runs from the nearest negative girder
                                        // to the negative face.
                                        vp_dimensional_line.SetValue(x, y, -halfColumnWidthMM / 10, y, string.Empty);
                                        vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                        vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                        bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                        vp.Add(vp_dimensional_line);

                                    }

                                }
                                #endregion
                                #region SECOND STEP
                                // Takes the ascending distinct X values of all girders.
                                var commonLenghts = arrangement.LatticeGirders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).ToList();
                                // Subtracts the Height to offset the spacing row from the first
                                // line.
                                y = y - vp_dimensional_line.Height;
                                for (int index = 1; index < commonLenghts.Count; index++)
                                {
                                    var spacing_line = new vp_Dimensional_Line(ref vp_viewport);
                                    spacing_line.SetValue(commonLenghts[index - 1], y, commonLenghts[index], y, string.Empty);
                                    spacing_line.Text.Color = System.Drawing.Color.Red;
                                    spacing_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => spacing_line.LineColor));
                                    vp.Add(spacing_line);
                                }
                                #endregion
                                #endregion
                            }
                            else
                            {
                                #region INPUT
                                // The same half width is recomputed for this path.
                                var halfColumnWidthMM = columnWidthMM / 2d;
                                #endregion
                                #region ALGORITHM
                                var vp_dimensional_line = new vp_Dimensional_Line(ref vp_viewport);
                                #region FIRST STEP
                                // Girders past the negative face are tried first.
                                var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X < -halfColumnWidthMM);
                                if (girders.Count() > 0)
                                {
                                    // The largest X below -half is taken, for example -25 for a
                                    // girder at -250.
                                    var x = girders.OrderByDescending(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).First();
                                    // The line runs from the girder to the face, from -25 to -15.
                                    vp_dimensional_line.SetValue(x, y, -halfColumnWidthMM / 10, y, string.Empty);
                                    vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                    vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                    vp.Add(vp_dimensional_line);

                                }
                                else
                                {
                                    //Left is off
                                    girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X > halfColumnWidthMM);
                                    // Falls back to girders past the positive face.
                                    if (girders.Count() > 0)
                                    {
                                        var x = girders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).First();
                                        // The line runs from the face to the girder, for example
                                        // from 15 to 25.
                                        vp_dimensional_line.SetValue(halfColumnWidthMM / 10, y, x, y, string.Empty);
                                        vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                        vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                        bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                        vp.Add(vp_dimensional_line);

                                    }

                                }
                                #endregion
                                #region SECOND STEP
                                // Uses the ascending spacing row with the same -Height shift as
                                // the other up-edge path.
                                var commonLenghts = arrangement.LatticeGirders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).ToList();
                                y = y - vp_dimensional_line.Height;
                                for (int index = 1; index < commonLenghts.Count; index++)
                                {
                                    var spacing_line = new vp_Dimensional_Line(ref vp_viewport);
                                    spacing_line.SetValue(commonLenghts[index - 1], y, commonLenghts[index], y, string.Empty);
                                    spacing_line.Text.Color = System.Drawing.Color.Red;
                                    spacing_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => spacing_line.LineColor));
                                    vp.Add(spacing_line);
                                }
                                #endregion
                                #endregion
                            }

                        }
                        else
                        {
                            // The half width is shared by both IsEdgeLeft paths near the far Y
                            // edge.
                            var halfColumnWidthMM = columnWidthMM / 2d;
                            // The rows sit 15 units in from Bounds.Y + Height.
                            double y = vp.Bounds.Y + vp.Bounds.Height - 15;
                            // With IsEdgeLeft set, positive X is searched first; otherwise
                            // negative X is searched first.
                            if (position.Geometry.Column.IsEdgeLeft)
                            {
                                #region INPUT
                                #endregion
                                #region ALGORITHM
                                var vp_dimensional_line = new vp_Dimensional_Line(ref vp_viewport);
                                #region FIRST STEP
                                // Girders past the positive face are tried first.
                                var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X > halfColumnWidthMM);
                                if (girders.Count() > 0)
                                {
                                    var x = girders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).First();
                                    // The girder is written first, then the face, for example 25
                                    // to 15.
                                    vp_dimensional_line.SetValue(x, y, halfColumnWidthMM / 10, y, string.Empty);
                                    vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                    vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                    vp.Add(vp_dimensional_line);

                                }
                                else
                                {
                                    //Left is free
                                    girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X < -halfColumnWidthMM);
                                    if (girders.Count() > 0)
                                    {
                                        var x = girders.OrderByDescending(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).First();
                                        // The line runs from the face to the girder, for example
                                        // from -15 to -25.
                                        vp_dimensional_line.SetValue(-halfColumnWidthMM / 10, y, x, y, string.Empty);
                                        vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                        vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                        bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                        vp.Add(vp_dimensional_line);

                                    }

                                }
                                #endregion
                                #region SECOND STEP
                                // Sorted descending X, so the lines run from larger to smaller
                                // values.
                                var commonLenghts = arrangement.LatticeGirders.OrderByDescending(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).ToList();
                                // Adds the Height here, where the up-edge rows subtract it.
                                y = y + vp_dimensional_line.Height;
                                for (int index = 1; index < commonLenghts.Count; index++)
                                {
                                    var spacing_line = new vp_Dimensional_Line(ref vp_viewport);
                                    spacing_line.SetValue(commonLenghts[index - 1], y, commonLenghts[index], y, string.Empty);
                                    spacing_line.Text.Color = System.Drawing.Color.Red;
                                    spacing_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => spacing_line.LineColor));
                                    vp.Add(spacing_line);
                                }
                                #endregion
                                #endregion
                            }
                            else
                            {
                                #region INPUT
                                // Holds the same value as halfColumnWidthMM above, recomputed
                                // under this path's name.
                                var halfColumnLegthMM = columnWidthMM / 2;
                                #endregion
                                #region ALGORITHM
                                var vp_dimensional_line = new vp_Dimensional_Line(ref vp_viewport);
                                #region FIRST STEP
                                // Girders past the negative face are tried first.
                                var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X < -halfColumnLegthMM);
                                if (girders.Count() > 0)
                                {
                                    var x = girders.OrderByDescending(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).First();
                                    // The line runs from the face to the girder, for example from
                                    // -15 to -25.
                                    vp_dimensional_line.SetValue(-halfColumnLegthMM / 10, y, x, y, string.Empty);
                                    vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                    vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                    vp.Add(vp_dimensional_line);

                                }
                                else
                                {
                                    //Left is free
                                    girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X > halfColumnLegthMM);
                                    // Falls back to girders past the positive face.
                                    if (girders.Count() > 0)
                                    {
                                        var x = girders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).First();
                                        // The line runs from the girder to the face, for example
                                        // from 25 to 15.
                                        vp_dimensional_line.SetValue(x, y, halfColumnLegthMM / 10, y, string.Empty);
                                        vp_dimensional_line.Text.Color = System.Drawing.Color.Red;
                                        vp_dimensional_line.LineColor = colorController.DimensionLineColor;
                                        bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimensional_line.LineColor));
                                        vp.Add(vp_dimensional_line);

                                    }

                                }
                                #endregion
                                #region SECOND STEP
                                // Sorted descending X. Example: values of 50, 25 and -25 give
                                // lines from 50 to 25 and from 25 to -25.
                                var commonLenghts = arrangement.LatticeGirders.OrderByDescending(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10d).Distinct(this.doubleComparer).ToList();
                                // Adds the Height to place the spacing row beside the first line.
                                y = y + vp_dimensional_line.Height;
                                for (int index = 1; index < commonLenghts.Count; index++)
                                {
                                    var spacing_line = new vp_Dimensional_Line(ref vp_viewport);
                                    spacing_line.SetValue(commonLenghts[index - 1], y, commonLenghts[index], y, string.Empty);
                                    spacing_line.Text.Color = System.Drawing.Color.Red;
                                    spacing_line.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => spacing_line.LineColor));
                                    vp.Add(spacing_line);
                                }
                                #endregion
                                #endregion
                            }
                        }
                        #endregion
                        break;
                    }
            }
            #endregion
        }
        #endregion
    }
}
