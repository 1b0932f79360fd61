/*
 * Unit tests for ReinforcementCalculation, covering the deduction sections it builds around a
 * column and the provided reinforcement it computes for each circular ring. The two corner tests
 * set up a GeoCase 4 column and call the private CreateDeductionsCase4 through PrivateObject. They
 * check five sections: a band beyond the top or bottom face, three corner sectors and a band
 * beyond the right face, all placed from a, b, c and e. The dispatcher test reuses one instance
 * across many calls, so each result depends on the fields left by earlier assignments. The last
 * test builds an interior column with a lattice girder layout, checks the four AsProv values and
 * writes one SVG per ring.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Pririra.Contracts;
using Pririra.Calculation.Contracts;
using SellaVia.Math;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA.Test
{
    public partial class ReinforcementCalculationTests
    {
        /// <summary>
        /// Top and right edges: with a = 500, b = 300, c = 100 and e = 200, the column faces sit at
        /// x = ±250 and y = ±150, and every expected coordinate below is built from these half
        /// sizes.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void CreateDeductionsCase4Test_RightTop()
        {
            var cal = new ReinforcementCalculation();
            // a1 and b1 are set equal to a and b, so the geometry is a plain rectangle of 500 by
            // 300.
            cal.GeoCase = 4; cal.a = 500; cal.a1 = cal.a;
            cal.b = 300; cal.b1 = cal.b; cal.c = 100; cal.e = 200;
            // The widths sum to 1400, so every sector below is expected to have an outer radius r2
            // of 2800 and an inner radius r1 of 0.
            cal.CircularRingWidths = new List<double> { 300, 200, 200, 200, 200, 200, 100 };

            // PrivateObject wraps this same instance, so the PositionOfEdge set on cal afterwards
            // is still seen by the invoked private method.
            var accesor = new Microsoft.VisualStudio.TestTools.UnitTesting.PrivateObject(cal);
            cal.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right;
            var sections = accesor.Invoke("CreateDeductionsCase4") as List<ICircularRingSection>;
            // The order is fixed: rectangle, sector, rectangle, sector, sector. The indices used
            // below rely on that order.
            Assert.AreEqual(5, sections.Count);

            // The band beyond the top face spans the full width, from (-250, 150) to (250, 350),
            // so its depth is e = 200.
            var rectSection = sections[0] as RectangleSection;
            Assert.AreEqual(-cal.a / 2, rectSection.p1.X, 0.0001);
            Assert.AreEqual(cal.b / 2, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(cal.a / 2, rectSection.p2.X, 0.0001);
            Assert.AreEqual(cal.b / 2 + cal.e, rectSection.p2.Y, 0.0001);

            // Sector at the top left corner (-250, 150): v1E lies at (-1, +1) from M, which is 135
            // degrees, and v2E lies at (0, +1), which is 90 degrees.
            var segSection = sections[1] as CircularSection;
            Assert.AreEqual(-cal.a / 2, segSection.M.X);
            Assert.AreEqual(cal.b / 2, segSection.M.Y);
            Assert.AreEqual(-cal.a / 2 - 1, segSection.v1E.X);
            Assert.AreEqual(cal.b / 2 + 1, segSection.v1E.Y);
            // Angle is taken on the difference vector from M and compared in degrees with no
            // tolerance, unlike the rectangle checks, so it must come out exact.
            Assert.AreEqual(135, (segSection.v1E - segSection.M).Angle);
            Assert.AreEqual(-cal.a / 2, segSection.v2E.X);
            Assert.AreEqual(cal.b / 2 + 1, segSection.v2E.Y);
            Assert.AreEqual(0, segSection.r1);
            Assert.AreEqual(cal.CircularRingWidths.Sum() * 2, segSection.r2);

            // The band beyond the right face runs from (250, -150) to (350, 150), so its depth is
            // c = 100 and its height is the full b.
            rectSection = sections[2] as RectangleSection;
            Assert.AreEqual(cal.a / 2, rectSection.p1.X, 0.0001);
            Assert.AreEqual(-cal.b / 2, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(cal.a / 2 + cal.c, rectSection.p2.X, 0.0001);
            Assert.AreEqual(cal.b / 2, rectSection.p2.Y, 0.0001);

            // Sector at the bottom right corner (250, -150): v1E points to 315 degrees, (1, -1),
            // and v2E points to 0 degrees, (1, 0).
            segSection = sections[3] as CircularSection;
            Assert.AreEqual(cal.a / 2, segSection.M.X);
            Assert.AreEqual(-cal.b / 2, segSection.M.Y);
            Assert.AreEqual(cal.a / 2 + 1, segSection.v1E.X);
            Assert.AreEqual(-cal.b / 2 - 1, segSection.v1E.Y);
            Assert.AreEqual(315, (segSection.v1E - segSection.M).Angle);
            Assert.AreEqual(cal.a / 2 + 1, segSection.v2E.X);
            Assert.AreEqual(-cal.b / 2, segSection.v2E.Y);
            Assert.AreEqual(0, segSection.r1);
            Assert.AreEqual(cal.CircularRingWidths.Sum() * 2, segSection.r2);

            // Sector at the top right corner (250, 150), where both bands meet: it runs from 0
            // degrees to 90 degrees, (0, +1).
            segSection = sections[4] as CircularSection;
            Assert.AreEqual(cal.a / 2, segSection.M.X);
            Assert.AreEqual(cal.b / 2, segSection.M.Y);
            Assert.AreEqual(cal.a / 2 + 1, segSection.v1E.X);
            Assert.AreEqual(cal.b / 2, segSection.v1E.Y);
            Assert.AreEqual(0, (segSection.v1E - segSection.M).Angle);
            Assert.AreEqual(cal.a / 2, segSection.v2E.X);
            Assert.AreEqual(cal.b / 2 + 1, segSection.v2E.Y);
            Assert.AreEqual(0, segSection.r1);
            Assert.AreEqual(cal.CircularRingWidths.Sum() * 2, segSection.r2);
        }

        /// <summary>
        /// Bottom and right edges: the same dimensions as above, mirrored in y, so the top band and
        /// its corners move to the bottom.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void CreateDeductionsCase4Test_RightBottom()
        {
            var cal = new ReinforcementCalculation();
            cal.GeoCase = 4; cal.a = 500; cal.a1 = cal.a;
            cal.b = 300; cal.b1 = cal.b; cal.c = 100; cal.e = 200;
            cal.CircularRingWidths = new List<double> { 300, 200, 200, 200, 200, 200, 100 };

            var accesor = new Microsoft.VisualStudio.TestTools.UnitTesting.PrivateObject(cal);
            cal.PositionOfEdge = EPositionOfEdge.Bottom | EPositionOfEdge.Right;
            var sections = accesor.Invoke("CreateDeductionsCase4") as List<ICircularRingSection>;
            Assert.AreEqual(5, sections.Count);

            // The band beyond the bottom face runs from (-250, -350) to (250, -150), again with
            // depth e.
            var rectSection = sections[0] as RectangleSection;
            Assert.AreEqual(-cal.a / 2, rectSection.p1.X, 0.0001);
            Assert.AreEqual(-cal.b / 2 - cal.e, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(cal.a / 2, rectSection.p2.X, 0.0001);
            Assert.AreEqual(-cal.b / 2, rectSection.p2.Y, 0.0001);

            // Sector at the bottom left corner (-250, -150): v1E lies at (-1, -1), which is 225
            // degrees, and v2E points straight down.
            var segSection = sections[1] as CircularSection;
            Assert.AreEqual(-cal.a / 2, segSection.M.X);
            Assert.AreEqual(-cal.b / 2, segSection.M.Y);
            Assert.AreEqual(-cal.a / 2 - 1, segSection.v1E.X);
            Assert.AreEqual(-cal.b / 2 - 1, segSection.v1E.Y);
            Assert.AreEqual(225, (segSection.v1E - segSection.M).Angle);
            Assert.AreEqual(-cal.a / 2, segSection.v2E.X);
            Assert.AreEqual(-cal.b / 2 - 1, segSection.v2E.Y);
            Assert.AreEqual(0, segSection.r1);
            Assert.AreEqual(cal.CircularRingWidths.Sum() * 2, segSection.r2);

            // The right face band is the same as in the top right case, because it depends only on
            // c and b.
            rectSection = sections[2] as RectangleSection;
            Assert.AreEqual(cal.a / 2, rectSection.p1.X, 0.0001);
            Assert.AreEqual(-cal.b / 2, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(cal.a / 2 + cal.c, rectSection.p2.X, 0.0001);
            Assert.AreEqual(cal.b / 2, rectSection.p2.Y, 0.0001);

            // The free corner is now the top right (250, 150), with v1E at 45 degrees and v2E at 0
            // degrees.
            segSection = sections[3] as CircularSection;
            Assert.AreEqual(cal.a / 2, segSection.M.X);
            Assert.AreEqual(cal.b / 2, segSection.M.Y);
            Assert.AreEqual(cal.a / 2 + 1, segSection.v1E.X);
            Assert.AreEqual(cal.b / 2 + 1, segSection.v1E.Y);
            Assert.AreEqual(45, (segSection.v1E - segSection.M).Angle);
            Assert.AreEqual(cal.a / 2 + 1, segSection.v2E.X);
            Assert.AreEqual(cal.b / 2, segSection.v2E.Y);
            Assert.AreEqual(0, segSection.r1);
            Assert.AreEqual(cal.CircularRingWidths.Sum() * 2, segSection.r2);

            // The inner corner (250, -150) runs from 0 degrees to 270 degrees, the mirror of the 0
            // to 90 degree sector in the top case.
            segSection = sections[4] as CircularSection;
            Assert.AreEqual(cal.a / 2, segSection.M.X);
            Assert.AreEqual(-cal.b / 2, segSection.M.Y);
            Assert.AreEqual(cal.a / 2 + 1, segSection.v1E.X);
            Assert.AreEqual(-cal.b / 2, segSection.v1E.Y);
            Assert.AreEqual(0, (segSection.v1E - segSection.M).Angle);
            Assert.AreEqual(cal.a / 2, segSection.v2E.X);
            Assert.AreEqual(-cal.b / 2 - 1, segSection.v2E.Y);
            Assert.AreEqual(270, (segSection.v2E - segSection.M).Angle);
            Assert.AreEqual(0, segSection.r1);
            Assert.AreEqual(cal.CircularRingWidths.Sum() * 2, segSection.r2);
        }

        /// <summary>
        /// Checks the section count that CreateDeductions returns for each GeoCase and edge
        /// position. Fields persist between calls, so each block resets the values that an earlier
        /// block changed.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void CreateDeductionsTest()
        {
            var cal = new ReinforcementCalculation();
            cal.GeoCase = 2; cal.a = 500; cal.a1 = cal.a;
            cal.b = 300; cal.b1 = cal.b; cal.c = 100; cal.e = 200;
            cal.CircularRingWidths = new List<double> { 300, 200, 200, 200, 200, 200, 100 };

            var accesor = new Microsoft.VisualStudio.TestTools.UnitTesting.PrivateObject(cal);
            cal.PositionOfEdge = EPositionOfEdge.Top;
            // GeoCase 2 with e = 200 is expected to give three sections for a top or a bottom
            // edge.
            var result = accesor.Invoke("CreateDeductions") as List<ICircularRingSection>;
            Assert.AreEqual(3, result.Count);

            cal.PositionOfEdge = EPositionOfEdge.Bottom;
            result = accesor.Invoke("CreateDeductions") as List<ICircularRingSection>;
            Assert.AreEqual(3, result.Count);

            // With e = 0 and GeoCase 2, the result is null instead of an empty list.
            cal.e = 0;
            cal.PositionOfEdge = EPositionOfEdge.Bottom;
            result = accesor.Invoke("CreateDeductions") as List<ICircularRingSection>;
            Assert.IsNull(result);

            // e is restored to 200 before the GeoCase 3 checks, so that only the left and right
            // positions vary here.
            cal.e = 200; cal.GeoCase = 3;
            cal.PositionOfEdge = EPositionOfEdge.Left;
            result = accesor.Invoke("CreateDeductions") as List<ICircularRingSection>;
            Assert.AreEqual(3, result.Count);

            cal.PositionOfEdge = EPositionOfEdge.Right;
            result = accesor.Invoke("CreateDeductions") as List<ICircularRingSection>;
            Assert.AreEqual(3, result.Count);

            // GeoCase 3 with c = 0 and a bottom edge is expected to return null.
            cal.c = 0;
            cal.PositionOfEdge = EPositionOfEdge.Bottom;
            result = accesor.Invoke("CreateDeductions") as List<ICircularRingSection>;
            Assert.IsNull(result);

            // c is restored to 100. Each of the four corner combinations must then give the five
            // sections traced in the tests above.
            cal.c = 100; cal.GeoCase = 4;
            cal.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Left;
            result = accesor.Invoke("CreateDeductions") as List<ICircularRingSection>;
            Assert.AreEqual(5, result.Count);

            cal.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right;
            result = accesor.Invoke("CreateDeductions") as List<ICircularRingSection>;
            Assert.AreEqual(5, result.Count);

            cal.PositionOfEdge = EPositionOfEdge.Bottom | EPositionOfEdge.Left;
            result = accesor.Invoke("CreateDeductions") as List<ICircularRingSection>;
            Assert.AreEqual(5, result.Count);

            cal.PositionOfEdge = EPositionOfEdge.Bottom | EPositionOfEdge.Right;
            result = accesor.Invoke("CreateDeductions") as List<ICircularRingSection>;
            Assert.AreEqual(5, result.Count);

            // The last position, bottom and right, is still set. With both c and e zero, the
            // result is expected to be null.
            cal.c = 0; cal.e = 0;
            result = accesor.Invoke("CreateDeductions") as List<ICircularRingSection>;
            Assert.IsNull(result);

        }

        /// <summary>
        /// Interior column of 250 by 250 (GeoCase 1, no edge, c = e = 0) in a slab with h = 250 and
        /// d = 200. The provided reinforcement for each ring is checked against fixed values.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case1()
        {
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 1; column.a = 250; column.a1 = 250; column.b = 250; column.b1 = 250; column.c = 0; column.e = 0;
            column.PositionOfEdge = EPositionOfEdge.None;
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250; slab.d = 200; slab.co = 20; slab.cu = 20;
            ILatticeGirderModel latticeGirder = new LatticeGirderModel();
            latticeGirder.Direction = ELatticeGirderDirection.Horizontal;
            latticeGirder.JointParallelToFDB = false; latticeGirder.JointPerpendicularToFDB = false;
            latticeGirder.DistanceBesideColumn = 40;
            latticeGirder.DistanceToFaceOfColumn = 0;
            latticeGirder.DirectionOfLoad = EDirectionOfLoad.Tension;

            ILatticeGirderArrangementStrategyModel planing = new LatticeGirderArrangementStrategyModel();
            planing.Column = column;
            planing.Slab = slab;
            planing.LatticeGirder = latticeGirder;
            planing.ls_req = 560;
            // The required areas list holds four entries, one for each of the four ring widths
            // below.
            planing.AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 };
            planing.AsReqUaDelta1cm = new List<double> { 18.7838180859884 };
            //calculate concrete steel layers AsReqUaDelta1cm from 35 mm distance in 10mm steps to max = 0.75 * d
            double delta = 35;
            // With d = 200 the limit is 0.75 * d = 150. delta steps 45, 55, …, 145, so 11 values
            // are added after the initial entry, 12 in total.
            while (delta > 0 && delta + 10 < 0.75 * slab.d)
            {
                delta = delta + 10;
                // Each value is AsReq[0] / 2 scaled by delta / 150. For delta = 45 this gives 1265
                // / 2 * 45 / 150 = 189.75.
                planing.AsReqUaDelta1cm.Add(planing.AsReq[0] / 2 * delta / (0.75 * slab.d));
            }
            // The ring widths sum to 225 + 150 + 150 + 35 = 560, the same as ls_req.
            planing.CircularRingWidths = new List<double> { 225, 150, 150, 35 };
            var latticeGirderArrangements = new List<ILatticeGirderArrangement>();
            var latticeGirderArrangement = new LatticeGirderArrangement();
            latticeGirderArrangements.Add(latticeGirderArrangement);
            var latticeGirders = new List<ILatticeGirder>();
            latticeGirderArrangement.LatticeGirders = latticeGirders;
            // The girders come in mirrored pairs at x = ±20, pointing away from the column along
            // ±x. The pairs sit at matching +y and -y offsets, so the layout is symmetric about
            // both axes.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210, false));
            // Only these two girders start at x = ±125, the column face for a = 250, on the y = 0
            // axis. They are the only ones constructed with the last argument true.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210, false));
            // The calculation is given only the column, the ring widths and the girder list. The
            // slab and the planning model are used only for the SVG output below.
            var calc = new ReinforcementCalculation(column, planing.CircularRingWidths, latticeGirders);
            var res = calc.AsProv();
            // AsProv is expected to return one value for each of the four rings. Because of the
            // mirrored layout, rings two and three have equal values.
            Assert.AreEqual(4, res.Count);
            Assert.AreEqual(2723.47178560768, res[0], 0.0001);
            Assert.AreEqual(2218.32876647759, res[1], 0.0001);
            Assert.AreEqual(2218.32876647759, res[2], 0.0001);
            Assert.AreEqual(757.714528695138, res[3], 0.0001);

            // One SVG is written for each ring, numbered from 1. This relies on the per-ring
            // section and value lists having at least as many entries as res.
            for (int k = 0; k < res.Count; k++)
            {
                SVGHelper.CreateSVG(column, slab, latticeGirder, latticeGirderArrangement, planing.ls_req, k + 1, calc.SectionsForEachCircularRing[k], calc.AsValuesForEachCircularRing[k]);
            }
        }
    }
}
