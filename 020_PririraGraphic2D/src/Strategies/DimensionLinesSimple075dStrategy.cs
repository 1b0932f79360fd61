/*
 * Draws centimetre dimension chains for lattice girders around a column into a part picture, for a
 * single orientation at a time. The public entry point chooses the Y-axis variant for horizontal
 * girders or the X-axis variant for vertical ones, then adds the distance-to-column dimensions.
 * Each variant first draws a row spanning the column from face to face through the girders in
 * front of it. A second row then runs outward from each face: girders that fall on a regular
 * spacing get dimension lines, and the others get short middle markers. Every line's colour is
 * bound one-way to the colour controller's dimension line colour through the shared binding list.
 */
using FentaVan.ViewGraphic;
using Pririra.Contracts;
using Pririra.Graphic2D.Properties;
using Hardcodet.Util.Dependencies;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using ProFi.Project;
using Pririra.Calculation.Contracts.Extensions;
using SellaVia.Measurement;
using ProFi.Contracts;

namespace Pririra.Graphic2D.Strategies
{
    /// <summary>
    /// Positions come from girder base points in millimetres and are divided by 10, so every value
    /// passed to SetValue or the mid-line setters is in centimetres.
    /// </summary>
    internal class DimensionLinesSimple075dStrategy : DimensionLinesStrategyBase
    {
        /// <summary>
        /// The first dimension row sits this many line heights inward from the anchor set 15 units
        /// inside the picture bounds.
        /// </summary>
        private double initialDistanceFactor = 2.5;

        #region CONSTRUCTOR

        public DimensionLinesSimple075dStrategy()
        {

        }

        #endregion

        /// <summary>
        /// A horizontal arrangement is dimensioned along Y and a vertical one along X; any other
        /// direction skips both variants. If anything throws, the exception is swallowed, and the
        /// lines and bindings already added to vp and bindingList stay there.
        /// </summary>
        public void AddDimensionLines(HDBPosition position, ILatticeGirderArrangement arrangement, vp_PartPicture vp, List<LambdaBinding> bindingList, IColorProxyController colorController)
        {
            try
            {
                switch (position.Pririra.DirectionOfFDB)
                {
                    case ELatticeGirderDirection.Horizontal:
                        AddDimensionLines_Column_ParallelA(position, arrangement, vp, bindingList, colorController);
                        break;
                    case ELatticeGirderDirection.Vertical:
                        AddDimensionLines_Column_ParallelB(position, arrangement, vp, bindingList, colorController);
                        break;
                }

                // This runs after the orientation row, and it also runs when the switch matched no
                // case.
                AddDimensionLines_DistanceToColumn(position, arrangement, vp, bindingList, colorController);
            }
            catch (Exception)
            { }
        }


        /// <summary>
        /// Uses Y coordinates and places the rows at a fixed x near the left or right edge of the
        /// picture. The rows step away from the column as x changes: the face-to-face row comes
        /// first, and the outward rows share one x one line height nearer the edge.
        /// </summary>
        private void AddDimensionLines_Column_ParallelA(HDBPosition position, ILatticeGirderArrangement arrangement, vp_PartPicture vp, List<LambdaBinding> bindingList, IColorProxyController colorController)
        {
            var viewport = vp.Viewport;

            var a = position.Geometry.Column.a.get_Value(Linear.mm);
            // For UnitCase 5 to 7 the column dimension a is used for both sides, so the column is
            // treated as square.
            var b = (position.Common.UnitCase >= 5 && position.Common.UnitCase <= 7) ? position.Geometry.Column.a.get_Value(Linear.mm) : position.Geometry.Column.b.get_Value(Linear.mm);

            // This is half of the column's extent along Y, in millimetres. The faces therefore lie
            // at -a_2 and +a_2 around the column centre at Y = 0.
            var a_2 = b / 2;

            // When IsEdgeRight is set the rows are anchored near the left bounds edge, and
            // otherwise near the right bounds edge.
            var x = position.Geometry.Column.IsEdgeRight ? vp.Bounds.X + 15f : vp.Bounds.X + vp.Bounds.Width - 15f;

            var dl = new vp_Dimensional_Line(ref viewport);
            // Each girder in front of the column counts once, sorted ascending and in cm.
            // Near-equal Y values are merged by the base class's doubleComparer.
            var respectToList = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn)
                .OrderBy(m => m.BasePoint.Y)
                .Select(m => m.BasePoint.Y / 10)
                .Distinct(doubleComparer)
                .ToList();
            // With both faces added, the list always holds at least two entries, so the loop below
            // draws at least one line and dl ends up as the last line drawn.
            respectToList.Insert(0, -a_2 / 10);
            respectToList.Add(a_2 / 10);
            // Example: with a line height of 4, x moves 10 units toward the picture's interior.
            x += (float)(position.Geometry.Column.IsEdgeRight ? -initialDistanceFactor * dl.Height : initialDistanceFactor * dl.Height);
            for (var i = 1; i < respectToList.Count; i++)
            {
                // On a right edge the endpoints are passed in reverse order. The segment is the
                // same, but the line is oriented from the other side.
                var to = position.Geometry.Column.IsEdgeRight ? i : i - 1;
                var from = position.Geometry.Column.IsEdgeRight ? i - 1 : i;

                dl = new vp_Dimensional_Line(ref viewport)
                {
                    SpecialRoundingRule = RoundNearestCentimeter
                };
                dl.SetValue(x, respectToList[to], x, respectToList[from], string.Empty);
                dl.Text.Color = Color.Red;
                dl.LineColor = colorController.DimensionLineColor;
                // Each iteration gets its own copy because dl is reassigned later. A lambda that
                // captured dl directly would bind every line's colour to the last line created.
                var line = dl;
                bindingList.Add(
                    LambdaBinding.BindOneWay<Color>(() => colorController.DimensionLineColor, 
                        () => line.LineColor));
                vp.Add(dl);

                // Only the two outer segments, which start or end at a column face, get extended
                // help lines. The amount combines x with half of a in cm, since a / 20 equals (a /
                // 10) / 2.
                if (i == 1)
                {
                    if (position.Geometry.Column.IsEdgeRight)
                    {
                        dl.ExtendRightHelpLine((-x) - a / 20);
                    }
                    else
                    {
                        dl.ExtendLeftHelpLine((x) - a / 20);
                    }
                }
                if (i == respectToList.Count - 1)
                {
                    if (position.Geometry.Column.IsEdgeRight)
                    {
                        dl.ExtendLeftHelpLine((-x) - (a / 20));
                    }
                    else
                    {
                        dl.ExtendRightHelpLine((x) - (a / 20));
                    }
                }
            }

            // This moves one line height back toward the bounds edge, so the outward rows sit
            // outside the face-to-face row.
            x += position.Geometry.Column.IsEdgeRight ? dl.Height : -dl.Height;
            // This is the upper face position in cm, and it is also reused below for the lower
            // face.
            var returnValue = a_2 / 10;
            // Only the girders strictly beyond the upper face are included, ascending, so the
            // first entry is the nearest one.
            respectToList = arrangement.LatticeGirders.Where(n => n.BasePoint.Y > a_2).OrderBy(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10).Distinct(doubleComparer).ToList();
            // This is the default spacing when fewer than two girders lie beyond the face: twice
            // column e, already in cm.
            var distance075d = 2 * position.Geometry.Column.e.get_Value(Linear.cm);
            if (respectToList.Count > 1)
            {
                // Here the spacing becomes the distance from the face to the second girder beyond
                // it, not to the first.
                distance075d = respectToList[1] - returnValue;
            }
            if (respectToList.Count > 0)
            {
                respectToList.Insert(0, returnValue);
                var reset = respectToList.ToList();
                // This keeps the values whose offset from the face is a multiple of the spacing,
                // within 0.1 cm either way. Example: with the face at 20 and girders at 30, 40, 60
                // and 80, the spacing is 20, the offsets are 0, 10, 20, 40 and 60, and 30 is
                // dropped. The face itself is always kept.
                respectToList = respectToList.Where(n =>
                {
                    var km = (n - returnValue) % distance075d;
                    return km < 0.1 || Math.Abs(km - distance075d) < 0.1;
                }).ToList();

                // Kept consecutive values get dimension lines, so in the example these are 20 to
                // 40, 40 to 60 and 60 to 80.
                for (var i = 1; i < respectToList.Count; i++)
                {
                    var to = position.Geometry.Column.IsEdgeRight ? i : i - 1;
                    var from = position.Geometry.Column.IsEdgeRight ? i - 1 : i;

                    dl = new vp_Dimensional_Line(ref viewport)
                    {
                        SpecialRoundingRule = RoundNearestCentimeter
                    };
                    dl.SetValue(x, respectToList[to], x, respectToList[from], string.Empty);
                    dl.Text.Color = Color.Red;
                    dl.LineColor = colorController.DimensionLineColor;
                    var line = dl;
                    bindingList.Add(
                        LambdaBinding.BindOneWay<Color>(() => colorController.DimensionLineColor, 
                            () => line.LineColor));
                    vp.Add(dl);
                }

                // Whatever the spacing filter dropped, such as 30 in the example, is marked with a
                // mid line instead of being dimensioned.
                respectToList = reset.Except(respectToList, doubleComparer).ToList();
                for (var i = 0; i < respectToList.Count; i++)
                {
                    // The tick is half a line height long and sits on the interior side of x. It
                    // uses the Height of whichever line dl last held.
                    var x_s = position.Geometry.Column.IsEdgeRight ? x - dl.Height / 2 : x;
                    var x_e = position.Geometry.Column.IsEdgeRight ? x : x + dl.Height / 2;

                    dl = new vp_MidLine(ref viewport);
                    ((vp_MidLine)dl).SetMidTextParallelX(x_s, respectToList[i], x_e, respectToList[i], Resource.Middle);
                    dl.Text.Color = Color.Red;
                    dl.LineColor = colorController.DimensionLineColor;
                    var line = dl;
                    bindingList.Add(
                        LambdaBinding.BindOneWay<Color>(() => colorController.DimensionLineColor, 
                            () => line.LineColor));
                    vp.Add(dl);
                }
            }

            // Girders strictly below the lower face, ascending, so the one nearest the face is
            // last.
            respectToList = arrangement.LatticeGirders.Where(n => n.BasePoint.Y < -a_2).OrderBy(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10).Distinct(doubleComparer).ToList();
            distance075d = 2 * position.Geometry.Column.e.get_Value(Linear.cm);
            if (respectToList.Count > 1)
            {
                // The second-nearest girder below the face sets the spacing, mirroring the upper
                // side. Example: with the face at -20 and girders at -80, -60, -40 and -30, the
                // spacing is 40 - 20 = 20.
                distance075d = -(respectToList[respectToList.Count - 2]) - returnValue;
            }

            if (respectToList.Count > 0)
            {
                // The face goes at the end, where it is the largest value, so the list stays
                // ascending.
                respectToList.Add(-returnValue);
                var reset = respectToList.ToList();
                respectToList = respectToList.Where(n =>
                {
                    // Here n + returnValue is zero or negative, and C# % keeps the sign of the
                    // dividend, so the result is made positive before the comparison. In the
                    // example, -30 gives 10 and is dropped, while -80, -60, -40 and -20 are kept.
                    var km = Math.Abs((n + returnValue) % distance075d);
                    return km < 0.1 || Math.Abs(km - distance075d) < 0.1;
                }).ToList();

                for (var i = 1; i < respectToList.Count; i++)
                {
                    var to = position.Geometry.Column.IsEdgeRight ? i : i - 1;
                    var from = position.Geometry.Column.IsEdgeRight ? i - 1 : i;

                    dl = new vp_Dimensional_Line(ref viewport)
                    {
                        SpecialRoundingRule = RoundNearestCentimeter
                    };
                    dl.SetValue(x, respectToList[to], x, respectToList[from], string.Empty);
                    dl.Text.Color = Color.Red;
                    dl.LineColor = colorController.DimensionLineColor;
                    var line = dl;
                    bindingList.Add(
                        LambdaBinding.BindOneWay<Color>(() => colorController.DimensionLineColor, 
                            () => line.LineColor));
                    vp.Add(dl);
                }

                respectToList = reset.Except(respectToList, doubleComparer).ToList();
                for (var i = 0; i < respectToList.Count; i++)
                {
                    var x_s = position.Geometry.Column.IsEdgeRight ? x - dl.Height / 2 : x;
                    var x_e = position.Geometry.Column.IsEdgeRight ? x : x + dl.Height / 2;

                    dl = new vp_MidLine(ref viewport);
                    ((vp_MidLine)dl).SetMidTextParallelX(x_s, respectToList[i], x_e, respectToList[i], Resource.Middle);
                    dl.Text.Color = Color.Red;
                    dl.LineColor = colorController.DimensionLineColor;
                    var line = dl;
                    bindingList.Add(
                        LambdaBinding.BindOneWay<Color>(() => colorController.DimensionLineColor, 
                            () => line.LineColor));
                    vp.Add(dl);
                }
            }
        }

        /// <summary>
        /// This mirrors the Y variant with X coordinates. Rows are placed at a fixed y near the top
        /// or bottom of the picture, and the default spacing comes from column c.
        /// </summary>
        private void AddDimensionLines_Column_ParallelB(HDBPosition position, ILatticeGirderArrangement arrangement, vp_PartPicture vp, List<LambdaBinding> bindingList, IColorProxyController colorController)
        {
            var viewport = vp.Viewport;

            var a = position.Geometry.Column.a.get_Value(Linear.mm);
            var b = (position.Common.UnitCase >= 5 && position.Common.UnitCase <= 7) ? position.Geometry.Column.a.get_Value(Linear.mm) : position.Geometry.Column.b.get_Value(Linear.mm);

            // Unlike the Y variant, the half extent here comes from a, and b is used only for the
            // help-line extensions.
            var b_2 = a / 2;

            // With IsEdgeDown set, the rows are anchored near the bottom bounds edge, and
            // otherwise near the top.
            var y = position.Geometry.Column.IsEdgeDown ? (vp.Bounds.Y + vp.Bounds.Height - 15f) : (vp.Bounds.Y + 15f);

            var dl = new vp_Dimensional_Line(ref viewport);
            var respectToList = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn)
                .OrderBy(m => m.BasePoint.X)
                .Select(m => m.BasePoint.X / 10)
                .Distinct(doubleComparer)
                .ToList();
            respectToList.Insert(0, -b_2 / 10);
            respectToList.Add(b_2 / 10);
            // This moves the first row 2.5 line heights toward the interior, which is upward when
            // anchored at the bottom and downward when anchored at the top.
            y += (float)(position.Geometry.Column.IsEdgeDown ? initialDistanceFactor * dl.Height : -initialDistanceFactor * dl.Height);
            for (var i = 1; i < respectToList.Count; i++)
            {
                var to = position.Geometry.Column.IsEdgeDown ? i : i - 1;
                var from = position.Geometry.Column.IsEdgeDown ? i - 1 : i;
                dl = new vp_Dimensional_Line(ref viewport)
                {
                    SpecialRoundingRule = RoundNearestCentimeter
                };
                dl.SetValue(respectToList[to], y, respectToList[from], y, string.Empty);
                dl.Text.Color = Color.Red;
                dl.LineColor = colorController.DimensionLineColor;
                var line = dl;
                bindingList.Add(
                    LambdaBinding.BindOneWay<Color>(() => colorController.DimensionLineColor, 
                        () => line.LineColor));
                vp.Add(dl);

                // The help lines of the two outer segments are extended by an amount combining y
                // with half of b in cm.
                if (i == 1)
                {
                    if (position.Geometry.Column.IsEdgeDown)
                    {
                        dl.ExtendRightHelpLine((-b / 20) + y);
                    }
                    else
                    {
                        dl.ExtendLeftHelpLine((-b / 20) - y);
                    }
                }
                if (i == respectToList.Count - 1)
                {
                    if (position.Geometry.Column.IsEdgeDown)
                    {
                        dl.ExtendLeftHelpLine((-b / 20) + y);
                    }
                    else
                    {
                        dl.ExtendRightHelpLine((-b / 20) - y);
                    }
                }
            }

            // The outward rows sit one line height closer to the anchored edge than the
            // face-to-face row.
            y += position.Geometry.Column.IsEdgeDown ? -dl.Height : dl.Height;
            var returnValue = b_2 / 10;

            respectToList = arrangement.LatticeGirders.Where(n => n.BasePoint.X > b_2).OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10).Distinct(doubleComparer).ToList();

            // Without a second girder beyond the face, the spacing defaults to twice column c in
            // cm.
            var distance075d = 2 * position.Geometry.Column.c.get_Value(Linear.cm);
            if (respectToList.Count > 1)
            {
                distance075d = respectToList[1] - returnValue;
            }
            if (respectToList.Count > 0)
            {
                respectToList.Insert(0, returnValue);
                var reset = respectToList.ToList();
                respectToList = respectToList.Where(n =>
                {
                    // This is the same tolerance test as in the Y variant. Offsets are
                    // non-negative here because every kept girder X is greater than b_2.
                    var km = (n - returnValue) % distance075d;
                    return km < 0.1 || Math.Abs(km - distance075d) < 0.1;
                }).ToList();

                for (var i = 1; i < respectToList.Count; i++)
                {
                    var to = position.Geometry.Column.IsEdgeDown ? i : i - 1;
                    var from = position.Geometry.Column.IsEdgeDown ? i - 1 : i;

                    dl = new vp_Dimensional_Line(ref viewport)
                    {
                        SpecialRoundingRule = RoundNearestCentimeter
                    };
                    dl.SetValue(respectToList[to], y, respectToList[from], y, string.Empty);
                    dl.Text.Color = Color.Red;
                    dl.LineColor = colorController.DimensionLineColor;
                    var line = dl;
                    bindingList.Add(
                        LambdaBinding.BindOneWay<Color>(() =>  colorController.DimensionLineColor, 
                            () => line.LineColor));
                    vp.Add(dl);
                }
                // Girders off the spacing get vertical mid-line ticks at their X position instead
                // of dimension lines.
                respectToList = reset.Except(respectToList, doubleComparer).ToList();
                for (var i = 0; i < respectToList.Count; i++)
                {
                    // Despite the names, these are y values: a half-height tick on the interior
                    // side of the row.
                    var x_s = position.Geometry.Column.IsEdgeDown ? y : y - dl.Height / 2;
                    var x_e = position.Geometry.Column.IsEdgeDown ? y + dl.Height / 2 : y;
                    dl = new vp_MidLine(ref viewport);
                    ((vp_MidLine)dl).SetMidTextParallelY(respectToList[i], x_s, respectToList[i], x_e, Resource.Middle);
                    dl.Text.Color = Color.Red;
                    dl.LineColor = colorController.DimensionLineColor;
                    var line = dl;
                    bindingList.Add(
                        LambdaBinding.BindOneWay<Color>(() => colorController.DimensionLineColor, 
                            () => line.LineColor));
                    vp.Add(dl);
                }
            }

            respectToList = arrangement.LatticeGirders.Where(n => n.BasePoint.X < -b_2).OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10).Distinct(doubleComparer).ToList();
            distance075d = 2 * position.Geometry.Column.c.get_Value(Linear.cm);
            if (respectToList.Count > 1)
            {
                // As in the Y variant, the second-nearest girder left of the face sets the spacing
                // measured from the face at -returnValue.
                distance075d = -(respectToList[respectToList.Count - 2]) - returnValue;
            }
            if (respectToList.Count > 0)
            {
                respectToList.Add(-returnValue);
                var reset = respectToList.ToList();
                respectToList = respectToList.Where(n =>
                {
                    // The dividend is zero or negative, so the absolute value puts km into the
                    // range 0 up to the spacing before the 0.1 cm tolerance test.
                    var km = Math.Abs((n + returnValue) % distance075d);
                    return km < 0.1 || Math.Abs(km - distance075d) < 0.1;
                }).ToList();

                for (var i = 1; i < respectToList.Count; i++)
                {
                    var to = position.Geometry.Column.IsEdgeDown ? i : i - 1;
                    var from = position.Geometry.Column.IsEdgeDown ? i - 1 : i;
                    dl = new vp_Dimensional_Line(ref viewport)
                    {
                        SpecialRoundingRule = RoundNearestCentimeter
                    };
                    dl.SetValue(respectToList[to], y, respectToList[from], y, string.Empty);
                    dl.Text.Color = Color.Red;
                    dl.LineColor = colorController.DimensionLineColor;
                    var line = dl;
                    bindingList.Add(
                        LambdaBinding.BindOneWay<Color>(() => colorController.DimensionLineColor, 
                            () => line.LineColor));
                    vp.Add(dl);
                }

                respectToList = reset.Except(respectToList, doubleComparer).ToList();
                for (var i = 0; i < respectToList.Count; i++)
                {
                    var x_s = position.Geometry.Column.IsEdgeDown ? y : y - dl.Height / 2;
                    var x_e = position.Geometry.Column.IsEdgeDown ? y + dl.Height / 2 : y;

                    dl = new vp_MidLine(ref viewport);
                    ((vp_MidLine)dl).SetMidTextParallelY(respectToList[i], x_s, respectToList[i], x_e, Resource.Middle);
                    dl.Text.Color = Color.Red;
                    dl.LineColor = colorController.DimensionLineColor;
                    var line = dl;
                    bindingList.Add(
                        LambdaBinding.BindOneWay<Color>(() => colorController.DimensionLineColor, 
                            () => line.LineColor));
                    vp.Add(dl);
                }
            }
        }

        /// <summary>
        /// This is assigned as SpecialRoundingRule on every dimension line here. Math.Round with
        /// zero digits rounds midpoints to even, so 12.5 gives 12 and 13.5 gives 14.
        /// </summary>
        private double RoundNearestCentimeter(double value)
        {
            return Math.Round(value, 0);
        }
    }
}
