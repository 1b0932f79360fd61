/*
 * Draws dimension lines on a 2D part picture that measure how far lattice girders lie from a
 * column. The girders can run horizontally or vertically. AddDimensionLines_DistanceToColumn
 * counts the distinct signs of the girder directions and hands off to a one-direction or a
 * two-direction routine. Each routine creates a vp_Dimensional_Line on the picture's viewport,
 * colours its text red, and binds its line colour to the colour controller. The binding goes into
 * the caller's list and the line is added to the picture. Girder base points and column sizes are
 * in millimetres and are divided by 10 to become drawing coordinates.
 */
using FentaVan.ViewGraphic;
using Pririra.Contracts;
using Hardcodet.Util.Dependencies;
using ProFi.Contracts;
using ProFi.Project;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System;

namespace Pririra.Graphic2D.Strategies
{
    /// <summary>
    /// Its one protected entry point is AddDimensionLines_DistanceToColumn; the two private
    /// variants are reached only through it.
    /// </summary>
    internal class DimensionLinesStrategyBase
    {
        /// <summary>
        /// One comparer instance shared by every Distinct call in the one-direction routine, so row
        /// and column start positions that differ by rounding noise collapse into one dimension
        /// line.
        /// </summary>
        protected DoubleComparer doubleComparer = new DoubleComparer();
        public DimensionLinesStrategyBase() : base() { }

        /// <summary>
        /// Treats two doubles as equal when they are closer than 0.0001, for de-duplicating girder
        /// coordinates.
        /// </summary>
        protected class DoubleComparer : IEqualityComparer<double>
        {
            public bool Equals(double x, double y) => Math.Abs(x - y) < 0.0001;
            /// <summary>
            /// Hashes the value rounded to two decimals, as text, so near-equal coordinates such as
            /// 500.00001 and 500.00003 land in the same bucket.
            /// </summary>
            public int GetHashCode(double obj) => Math.Round(obj, 2).ToString().GetHashCode();
        }

        /// <summary>
        /// Math.Sign maps each girder's direction component to -1, 0 or 1, so directionCount is the
        /// number of distinct ways the girders point along the arrangement axis.
        /// </summary>
        protected void AddDimensionLines_DistanceToColumn(HDBPosition position, ILatticeGirderArrangement arrangement, vp_PartPicture vp, List<LambdaBinding> bindingList, IColorProxyController colorController)
        {
            // Stays 0 when DirectionOfFDB is neither Horizontal nor Vertical, which sends control
            // to the one-direction routine; that routine's switch then draws nothing for such a
            // value.
            int directionCount = 0;
            switch (position.Pririra.DirectionOfFDB)
            {
                case ELatticeGirderDirection.Horizontal:
                    directionCount = arrangement.LatticeGirders.Select(n => Math.Sign(n.Direction.X)).Distinct().Count();
                    break;
                case ELatticeGirderDirection.Vertical:
                    directionCount = arrangement.LatticeGirders.Select(n => Math.Sign(n.Direction.Y)).Distinct().Count();
                    break;
            }

            // Example: girders with direction X of 1, 1 and -1 give signs {1, -1}, a count of 2,
            // and the two-direction layout; all girders pointing +X give a count of 1.
            if (directionCount < 2)
                AddDimensionLines_DistanceToColumn_OneDirections(position, arrangement, vp, bindingList, colorController);
            else
                AddDimensionLines_DistanceToColumn_TwoDirections(position, arrangement, vp, bindingList, colorController);
        }

        /// <summary>
        /// Draws at most one dimension per side of the column. It measures from the column face to
        /// the nearest girder base point on that side, and it repeats the sign check so a direct
        /// call with one-way girders draws nothing.
        /// </summary>
        private void AddDimensionLines_DistanceToColumn_TwoDirections(HDBPosition position, ILatticeGirderArrangement arrangement, vp_PartPicture vp, List<LambdaBinding> bindingList, IColorProxyController colorController)
        {
            // The viewport is copied into a local because vp_Dimensional_Line takes it by ref, and
            // a property cannot be passed by ref.
            var viewport = vp.Viewport;
            var width = position.Geometry.Column.a.get_Value(SellaVia.Measurement.Linear.mm);
            // For UnitCase 7 or 8 the height is also read from column size a, so both extents come
            // from the same value.
            var height = position.Common.UnitCase == 7 || position.Common.UnitCase == 8 ? position.Geometry.Column.a.get_Value(SellaVia.Measurement.Linear.mm) : position.Geometry.Column.b.get_Value(SellaVia.Measurement.Linear.mm);
            switch (position.Pririra.DirectionOfFDB)
            {
                case ELatticeGirderDirection.Horizontal:
                    if (arrangement.LatticeGirders.Select(n => Math.Sign(n.Direction.X)).Distinct().Count() < 2)
                        return;
                    // Girders whose base X lies within 0.001 of zero belong to neither side and
                    // get no dimension.
                    var girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X > 0.001);
                    if (girders.Count() > 0)
                    {
                        // The smallest positive X is the girder base closest to the column on the
                        // right. Example: a width of 400 and bases at X = 600 and 900 give
                        // dimensionPosX = 60 against a face at 400 / 20 = 20.
                        var dimensionPosX = girders.Min(n => n.BasePoint.X) / 10;
                        var vp_dimLine = new vp_Dimensional_Line(ref viewport);
                        // The line is placed at the highest girder's Y. When that is not above
                        // zero, the lowest Y (the last of the descending order) is used instead,
                        // and the endpoint order is reversed.
                        var dimValueY = girders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10).First();
                        if (dimValueY > 0)
                        {

                            // Continuing the example with a top girder at Y = 250: the line runs
                            // from (20, 25) to (60, 25), i.e. 40 drawing units or 400 mm.
                            vp_dimLine.SetValue(width / 20, dimValueY, dimensionPosX, dimValueY);
                        }
                        else
                        {
                            dimValueY = girders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10).Last();
                            vp_dimLine.SetValue(dimensionPosX, dimValueY, width / 20, dimValueY);
                        }
                        // Only the text colour is fixed; the line colour starts at the
                        // controller's value.
                        vp_dimLine.Text.Color = Color.Red;
                        vp_dimLine.LineColor = colorController.DimensionLineColor;
                        // The one-way binding carries later changes of DimensionLineColor onto
                        // this line. It is kept in the caller's list and not discarded.
                        bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimLine.LineColor));
                        vp.Add(vp_dimLine);
                    }
                    // Mirror of the right side: the left face is at -width / 20, and the largest
                    // negative X is the girder base nearest to it.
                    girders = arrangement.LatticeGirders.Where(n => n.BasePoint.X < -0.001);
                    if (girders.Count() > 0)
                    {
                        var dimensionPosX = girders.Max(n => n.BasePoint.X) / 10;
                        var vp_dimLine = new vp_Dimensional_Line(ref viewport);
                        var dimValueY = girders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10).First();
                        if (dimValueY > 0)
                        {
                            vp_dimLine.SetValue(dimensionPosX, dimValueY, -width / 20, dimValueY);
                        }
                        else
                        {
                            dimValueY = girders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10).Last();
                            vp_dimLine.SetValue(-width / 20, dimValueY, dimensionPosX, dimValueY);
                        }
                        vp_dimLine.Text.Color = Color.Red;
                        vp_dimLine.LineColor = colorController.DimensionLineColor;
                        bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimLine.LineColor));
                        vp.Add(vp_dimLine);
                    }
                    break;
                case ELatticeGirderDirection.Vertical:
                    if (arrangement.LatticeGirders.Select(n => Math.Sign(n.Direction.Y)).Distinct().Count() < 2)
                        return;
                    // Vertical layout works like the horizontal one with axes swapped. The
                    // column's top face is at height / 20 and girders above Y = 0.001 are measured
                    // first.
                    var yGirders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y > 0.001);
                    if (yGirders.Count() > 0)
                    {
                        var dimensionPosY = yGirders.Min(n => n.BasePoint.Y) / 10;
                        var vp_dimLine = new vp_Dimensional_Line(ref viewport);
                        // The leftmost girder X picks the side: a negative X puts the line there,
                        // otherwise the rightmost X (the last of the ascending order) is used and
                        // the endpoints are reversed.
                        var dimValueX = yGirders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10).First();
                        if (dimValueX < 0)
                            vp_dimLine.SetValue(dimValueX, height / 20, dimValueX, dimensionPosY);
                        else
                        {
                            dimValueX = yGirders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10).Last();
                            vp_dimLine.SetValue(dimValueX, dimensionPosY, dimValueX, height / 20.01);
                        }
                        vp_dimLine.Text.Color = Color.Red;
                        vp_dimLine.LineColor = colorController.DimensionLineColor;
                        bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimLine.LineColor));
                        vp.Add(vp_dimLine);
                    }
                    // Girders below Y = -0.001 are measured from the bottom face at -height / 20
                    // to the largest negative Y.
                    yGirders = arrangement.LatticeGirders.Where(n => n.BasePoint.Y < -0.001);
                    if (yGirders.Count() > 0)
                    {
                        var dimensionPosY = yGirders.Max(n => n.BasePoint.Y) / 10;
                        var vp_dimLine = new vp_Dimensional_Line(ref viewport);
                        var dimValueX = yGirders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10).First();
                        if (dimValueX < 0)
                            vp_dimLine.SetValue(dimValueX, dimensionPosY, dimValueX, -height / 20.01);
                        else
                        {
                            dimValueX = yGirders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10).Last();
                            vp_dimLine.SetValue(dimValueX, -height / 20, dimValueX, dimensionPosY);
                        }
                        vp_dimLine.Text.Color = Color.Red;
                        vp_dimLine.LineColor = colorController.DimensionLineColor;
                        bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimLine.LineColor));
                        vp.Add(vp_dimLine);
                    }
                    break;
            }
        }

        /// <summary>
        /// Draws one dimension line per distinct row start (or column start), from the column face
        /// to that start. The lines are stacked outward by each line's Height so they do not
        /// overlap. It reads LatticeGirders[0], so the arrangement needs at least one girder.
        /// </summary>
        private void AddDimensionLines_DistanceToColumn_OneDirections(HDBPosition position, ILatticeGirderArrangement arrangement, vp_PartPicture vp, List<LambdaBinding> bindingList, IColorProxyController colorController)
        {
            var viewport = vp.Viewport;
            var width = position.Geometry.Column.a.get_Value(SellaVia.Measurement.Linear.mm);
            var height = position.Common.UnitCase == 7 || position.Common.UnitCase == 8 ? position.Geometry.Column.a.get_Value(SellaVia.Measurement.Linear.mm) : position.Geometry.Column.b.get_Value(SellaVia.Measurement.Linear.mm);
            switch (position.Pririra.DirectionOfFDB)
            {
                case ELatticeGirderDirection.Horizontal:
                    // The first girder's direction stands for all of them here, since the caller
                    // only comes here when the girders share one sign.
                    if (arrangement.LatticeGirders[0].Direction.X > 0.0001)
                    {
                        // For every girder, all girders in the same row (Y within 0.001) are
                        // gathered and the smallest X among them is kept. The row starts are
                        // de-duplicated with the tolerant comparer and sorted from largest to
                        // smallest.
                        var xLocations = arrangement.LatticeGirders.Select(n => arrangement.LatticeGirders.Where(m => Math.Abs(n.BasePoint.Y - m.BasePoint.Y) < 0.001).Min(k => k.BasePoint.X)).Distinct(doubleComparer).OrderByDescending(j => j);
                        if (xLocations.Count() > 0)
                        {
                            // The stack begins at the highest girder row if it is above zero,
                            // otherwise at the lowest row, and grows away from the girders from
                            // there.
                            var dimensionPosY = arrangement.LatticeGirders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10).First();
                            if (dimensionPosY <= 0)
                                dimensionPosY = arrangement.LatticeGirders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10).Last();

                            // The lambda captures dimensionPosY and changes it, so each line drawn
                            // moves the next one further out.
                            xLocations.ToList().ForEach(n =>
                            {
                                // A row that starts exactly at the right column face (width / 2 in
                                // mm) would give a zero-length dimension and is skipped.
                                if (Math.Abs((width / 2) - n) > 0.001)
                                {
                                    var vp_dimLine = new vp_Dimensional_Line(ref viewport);
                                    if (dimensionPosY > 0)
                                    {

                                        // Example: width 400, rows starting at X = 800 and 500,
                                        // stack at Y = 30. The first line spans 20 to 80 at Y =
                                        // 30, the next spans 20 to 50 one line Height higher, so
                                        // longer lines sit nearer the girders.
                                        vp_dimLine.SetValue(width / 20, dimensionPosY, n / 10, dimensionPosY);
                                        // Height is read after SetValue, so the offset uses the
                                        // height of the line just placed.
                                        dimensionPosY += vp_dimLine.Height;
                                    }
                                    else
                                    {
                                        vp_dimLine.SetValue(n / 10, dimensionPosY, width / 20, dimensionPosY);
                                        dimensionPosY -= vp_dimLine.Height;
                                    }
                                    vp_dimLine.Text.Color = Color.Red;
                                    vp_dimLine.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimLine.LineColor));
                                    vp.Add(vp_dimLine);
                                }
                            });
                        }

                    }
                    else
                    {
                        // Girders pointing toward negative X are measured from each row's largest
                        // X, sorted ascending, so the most negative start comes first. The lines
                        // run to the left face at -width / 20.
                        var xLocations = arrangement.LatticeGirders.Select(n => arrangement.LatticeGirders.Where(m => Math.Abs(n.BasePoint.Y - m.BasePoint.Y) < 0.001).Max(k => k.BasePoint.X)).Distinct(doubleComparer).OrderBy(j => j);
                        if (xLocations.Count() > 0)
                        {
                            var dimensionPosY = arrangement.LatticeGirders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10).First();
                            if (dimensionPosY <= 0)
                                dimensionPosY = arrangement.LatticeGirders.OrderByDescending(m => m.BasePoint.Y).Select(m => m.BasePoint.Y / 10).Last();

                            xLocations.ToList().ForEach(n =>
                            {
                                // A row starting exactly at the left face (-width / 2) is skipped,
                                // as on the right side.
                                if (Math.Abs(-(width / 2) - n) > 0.001)
                                {
                                    var vp_dimLine = new vp_Dimensional_Line(ref viewport);
                                    if (dimensionPosY > 0)
                                    {
                                        vp_dimLine.SetValue(n / 10, dimensionPosY, -width / 20, dimensionPosY);
                                        dimensionPosY += vp_dimLine.Height;
                                    }
                                    else
                                    {
                                        vp_dimLine.SetValue(-width / 20, dimensionPosY, n / 10, dimensionPosY);
                                        dimensionPosY -= vp_dimLine.Height;
                                    }
                                    vp_dimLine.Text.Color = Color.Red;
                                    vp_dimLine.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimLine.LineColor));
                                    vp.Add(vp_dimLine);
                                }
                            });
                        }
                    }
                    break;
                case ELatticeGirderDirection.Vertical:
                    // Vertical girders use the same scheme with each column of girders (same X
                    // within 0.001) instead of each row.
                    if (arrangement.LatticeGirders[0].Direction.Y > 0.0001)
                    {
                        // Keeps each girder column's lowest Y as its start, de-duplicated and
                        // sorted from highest to lowest.
                        var yLocations = arrangement.LatticeGirders.Select(n => arrangement.LatticeGirders.Where(m => Math.Abs(n.BasePoint.X - m.BasePoint.X) < 0.001).Min(k => k.BasePoint.Y)).Distinct(doubleComparer).OrderByDescending(j => j);
                        if (yLocations.Count() > 0)
                        {
                            // Starts the stack at the leftmost girder X. If that lies right of the
                            // scaled left face -width / 20, the rightmost X is used instead.
                            double dimensionPosX = arrangement.LatticeGirders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10).First();
                            if (dimensionPosX > -width / 20)
                                dimensionPosX = arrangement.LatticeGirders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10).Last();

                            yLocations.ToList().ForEach(n =>
                            {
                                if (Math.Abs((height / 2) - n) > 0.001)
                                {
                                    var vp_dimLine = new vp_Dimensional_Line(ref viewport);
                                    // Left of the face the stack grows leftward, otherwise
                                    // rightward; each line spans from the top face height / 20 to
                                    // the start n / 10.
                                    if (dimensionPosX <= -width / 20)
                                    {

                                        vp_dimLine.SetValue(dimensionPosX, height / 20, dimensionPosX, n / 10);
                                        dimensionPosX -= vp_dimLine.Height;
                                    }
                                    else
                                    {
                                        vp_dimLine.SetValue(dimensionPosX, n / 10, dimensionPosX, height / 20);
                                        dimensionPosX += vp_dimLine.Height;
                                    }
                                    vp_dimLine.Text.Color = Color.Red;
                                    vp_dimLine.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimLine.LineColor));
                                    vp.Add(vp_dimLine);
                                }
                            });
                        }

                    }
                    else
                    {
                        // Girders pointing toward negative Y keep each column's highest Y, sorted
                        // ascending. The lines run down to the bottom face at -height / 20.
                        var yLocations = arrangement.LatticeGirders.Select(n => arrangement.LatticeGirders.Where(m => Math.Abs(n.BasePoint.X - m.BasePoint.X) < 0.001).Max(k => k.BasePoint.Y)).Distinct(doubleComparer).OrderBy(j => j);
                        if (yLocations.Count() > 0)
                        {
                            double dimensionPosX = arrangement.LatticeGirders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10).First();
                            if (dimensionPosX > -width / 20)
                                dimensionPosX = arrangement.LatticeGirders.OrderBy(m => m.BasePoint.X).Select(m => m.BasePoint.X / 10).Last();

                            yLocations.ToList().ForEach(n =>
                            {
                                // A column starting exactly at the bottom face (-height / 2 in mm)
                                // would give a zero-length dimension and is skipped.
                                if (Math.Abs(-(height / 2) - n) > 0.001)
                                {
                                    var vp_dimLine = new vp_Dimensional_Line(ref viewport);
                                    if (dimensionPosX <= -width / 20)
                                    {
                                        vp_dimLine.SetValue(dimensionPosX, n / 10, dimensionPosX, -height / 20);
                                        dimensionPosX -= vp_dimLine.Height;
                                    }
                                    else
                                    {
                                        vp_dimLine.SetValue(dimensionPosX, -height / 20, dimensionPosX, n / 10);
                                        dimensionPosX += vp_dimLine.Height;
                                    }
                                    vp_dimLine.Text.Color = Color.Red;
                                    vp_dimLine.LineColor = colorController.DimensionLineColor;
                                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.DimensionLineColor, () => vp_dimLine.LineColor));
                                    vp.Add(vp_dimLine);
                                }
                            });
                        }
                    }
                    break;
            }
        }
    }
}
