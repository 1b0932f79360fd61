/*
 * Draws lattice girder arrangements into a vp_PartPicture. AddArrangement is the entry point: for
 * each girder it draws a line along the girder's length, then a repeating truss pattern in
 * 200-unit steps, and finally dimension lines through the strategy that matches the arrangement's
 * ArrangementStrategy. Every coordinate is computed at full size and divided by 10 just before
 * drawing. Lines in the controller's girder color get a one-way LambdaBinding appended to the
 * caller's bindingList, so later color changes reach the lines for as long as the caller keeps
 * that list.
 */
using FentaVan.ViewGraphic;

using Pririra.Contracts;
using Pririra.Graphic2D.Strategies;

using SellaVia.Math;

using ProFi.Contracts;
using ProFi.Project;

using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

using Hardcodet.Util.Dependencies;

namespace Pririra.Graphic2D.Factories
{
    public abstract class PlanFactory
    {
        /// <summary>
        /// Multiplier applied to the width of every line drawn by this class; at 1 it leaves the
        /// vp_Line default width unchanged.
        /// </summary>
        private static float lineWithFactor = 1f;

        /// <summary>
        /// Each strategy is created once and shared by every call through AddDimensionLines.
        /// </summary>
        static DimensionLinesStandardStrategy dimensionLinesStandardStrategy = new DimensionLinesStandardStrategy();
        static DimensionLinesSimple075dStrategy dimensionLinesSimple075dStrategy = new DimensionLinesSimple075dStrategy();

        public static void AddArrangement(
            HDBPosition position,
            ILatticeGirderArrangement arrangement,
            vp_PartPicture vp,
            List<LambdaBinding> bindingList,
            IColorProxyController colorController)
        {
            // With no girders nothing is drawn, not even dimension lines.
            if (arrangement == null || arrangement.LatticeGirders == null || arrangement.LatticeGirders.Count == 0) {
                return;
            }

            foreach (var latticeGirder in arrangement.LatticeGirders)
            {
                // end = BasePoint + unit direction * Length, divided by 10 only after the sum so
                // it matches the BasePoint / 10 used in SetValue; e.g. base (0,0), direction
                // (3,4), length 1000 gives (600,800), then (60,80).
                var end = new Vector2D(latticeGirder.Direction);
                end.Normalize();
                end *= latticeGirder.Length;
                end = latticeGirder.BasePoint + end;
                end /= 10;

                // this part is the area of an arrangement, which lays on the latticeGirder
                var arrangementLine = new vp_Line();
                vp.Add(arrangementLine);
                arrangementLine.LineColor = colorController.LatticeGirdersFDBIIColor;
                // Keeps this line's color following the controller after drawing.
                bindingList.Add(LambdaBinding.BindOneWay(() => colorController.LatticeGirdersFDBIIColor, () => arrangementLine.LineColor));
                arrangementLine.LineWidth = arrangementLine.LineWidth * lineWithFactor;
                arrangementLine.SetValue(latticeGirder.BasePoint.X / 10, latticeGirder.BasePoint.Y / 10, end.X, end.Y);

                AddLatticGirder(latticeGirder, vp, bindingList, colorController);
            }

            AddDimensionLines(position, arrangement, vp, bindingList, colorController);
        }

        static void AddLatticGirder(ILatticeGirder latticeGirder, vp_PartPicture vp, List<LambdaBinding> bindingList, IColorProxyController colorController)
        {
            // Math.Round uses banker's rounding, so lengths give counts like 1000/200 = 5 segments
            // and 500/200 = 2.5 → 2, not 3.
            var arrangementCount = (int)Math.Round(latticeGirder.Length / 200);
            var count = (int)Math.Round(latticeGirder.MinGriderLength / 200);
            Vector2D start = new Vector2D(latticeGirder.BasePoint);
            // traverse and traverseInv lie 30 units to either side of the base point along the
            // direction's Normal and form the first cross member; the offsets are added before the
            // common /10 scaling.
            Vector2D traverse = latticeGirder.Direction.Normal;
            traverse *= 30;
            Vector2D traverseInv = new Vector2D(traverse * -1);
            Vector2D direction = new Vector2D(latticeGirder.Direction);
            direction.Normalize();
            direction *= 200;

            traverse = traverse + start;
            traverseInv = traverseInv + start;

            start /= 10;
            traverse /= 10;
            traverseInv /= 10;
            direction /= 10;

            // Draws max(count, arrangementCount) segments, so a girder shorter than
            // MinGriderLength is still drawn out to the minimum length; e.g. Length 1000 (5) and
            // MinGriderLength 1400 (7) give 7 segments, with segments 5 and 6 being extra.
            for (int i = 0; i < Math.Max(count, arrangementCount); i++) {

                var line = new vp_Line();
                vp.Add(line);


                // Segments past the girder's own length are gray and dashed and get no binding, so
                // controller color changes do not affect them.
                if (i >= arrangementCount) {
                    line.LineColor = System.Drawing.Color.Gray;
                    line.LineDashPattern = new float[] { 5, 5 };
                }
                else {
                    line.LineColor = colorController.LatticeGirdersFDBIIColor;
                    // A fresh local is needed because the lambda captures the variable and `line`
                    // is reassigned for the next lines; binding `line` itself would retarget to
                    // the last line drawn.
                    var boundLine = line;
                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.LatticeGirdersFDBIIColor, () => boundLine.LineColor));
                }

                line.LineWidth = line.LineWidth * lineWithFactor;
                line.SetValue(traverse.X, traverse.Y, traverseInv.X, traverseInv.Y);

                // The first cross member is emphasized: four times the width, plus a parallel copy
                // shifted by the Normal of the cross member's own direction.
                if (i == 0) {
                    line.LineWidth = line.LineWidth * 4;

                    var offset = (traverseInv - traverse).Normal;

                    var traverse1 = traverse + offset;
                    var traverseInv1 = traverseInv + offset;

                    var line1 = new vp_Line();
                    vp.Add(line1);
                    // The copy takes the color, width and dash pattern that `line` has at this
                    // point, including the gray dash for an extra first segment.
                    line1.LineColor = line.LineColor;
                    line1.LineWidth = line.LineWidth;
                    line1.LineDashPattern = line.LineDashPattern;
                    line1.SetValue(traverse1.X, traverse1.Y, traverseInv1.X, traverseInv1.Y);
                }

                // Far ends of the two side chords, one segment further along the girder.
                var first = traverse + direction;
                var second = traverseInv + direction;

                line = new vp_Line();
                vp.Add(line);

                if (i >= arrangementCount) {
                    line.LineColor = System.Drawing.Color.Gray;
                    line.LineDashPattern = new float[] { 5, 5 };
                }
                else {
                    line.LineColor = colorController.LatticeGirdersFDBIIColor;
                    var boundLine = line;
                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.LatticeGirdersFDBIIColor, () => boundLine.LineColor));
                }

                line.LineWidth = line.LineWidth * lineWithFactor;
                line.SetValue(traverse.X, traverse.Y, first.X, first.Y);

                line = new vp_Line();
                vp.Add(line);

                if (i >= arrangementCount) {
                    line.LineColor = System.Drawing.Color.Gray;
                    line.LineDashPattern = new float[] { 5, 5 };
                }
                else {
                    line.LineColor = colorController.LatticeGirdersFDBIIColor;
                    var boundLine = line;
                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.LatticeGirdersFDBIIColor, () => boundLine.LineColor));
                }

                line.LineWidth = line.LineWidth * lineWithFactor;
                line.SetValue(traverseInv.X, traverseInv.Y, second.X, second.Y);

                line = new vp_Line();
                vp.Add(line);

                if (i >= arrangementCount) {
                    line.LineColor = System.Drawing.Color.Gray;
                    line.LineDashPattern = new float[] { 5, 5 };
                }
                else {
                    line.LineColor = colorController.LatticeGirdersFDBIIColor;
                    var boundLine = line;
                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.LatticeGirdersFDBIIColor, () => boundLine.LineColor));
                }

                line.LineWidth = line.LineWidth * lineWithFactor;
                // These two lines run from the centerline point to both far chord ends and form
                // the V of the truss.
                line.SetValue(start.X, start.Y, first.X, first.Y);

                line = new vp_Line();
                vp.Add(line);

                if (i >= arrangementCount) {
                    line.LineColor = System.Drawing.Color.Gray;
                    line.LineDashPattern = new float[] { 5, 5 };
                }
                else {
                    line.LineColor = colorController.LatticeGirdersFDBIIColor;
                    var boundLine = line;
                    bindingList.Add(LambdaBinding.BindOneWay(() => colorController.LatticeGirdersFDBIIColor, () => boundLine.LineColor));
                }

                line.LineWidth = line.LineWidth * lineWithFactor;
                line.SetValue(start.X, start.Y, second.X, second.Y);

                // Moves all three points on by one segment, which is 20 after scaling, so the next
                // iteration starts where this one ended.
                start = start + direction;
                traverse = traverse + direction;
                traverseInv = traverseInv + direction;
            }
        }

        static void AddDimensionLines(HDBPosition position, ILatticeGirderArrangement arrangement, vp_PartPicture vp, List<LambdaBinding> bindingList, IColorProxyController colorController)
        {
            // Reset is called before the dispatch, whichever strategy applies.
            vp.Reset();

            switch (arrangement.ArrangementStrategy)
            {
                case EArrangementStrategy.Standard:

                    dimensionLinesStandardStrategy.AddDimensionLines(position, arrangement, vp, bindingList, colorController);

                    break;
                case EArrangementStrategy.Simple075d:

                    dimensionLinesSimple075dStrategy.AddDimensionLines(position, arrangement, vp, bindingList, colorController);

                    break;
                // Any other strategy value draws no dimension lines.
                default:
                    break;
            }
        }
    }
}
