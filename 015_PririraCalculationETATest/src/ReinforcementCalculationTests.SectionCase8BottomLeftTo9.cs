/*
 * Three MSTest cases feed fixed column, slab and lattice girder inputs into
 * ReinforcementCalculation and check the four values its AsProv returns, each to within 1E-4.
 * Every test builds the same slab, the same ring widths and the same 22 LatticeGirderFDBII
 * objects, and changes only GeoCase and PositionOfEdge. A strategy model is filled in too, but the
 * calculation is built from the column, the ring widths and the girder list alone. The strategy
 * model only supplies ls_req to the drawing step. After the asserts, SVGHelper.CreateSVG runs once
 * per ring, using the per-ring sections and values the calculation exposes.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Pririra.Contracts;
using ProFi.Contracts;
using Pririra.Calculation.Contracts;
using SellaVia.Math;

namespace Pririra.Calculation.ETA.Test
{
    public partial class ReinforcementCalculationTests
    {
        /// <summary>
        /// Edge case 8 with the Bottom and Left flags set together. All four expected AsProv values
        /// are lower than those of the two case 9 tests, which share one set of expectations.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void SectionTest_Case8BottomLeft()
        {
            // Here a, a1, b and b1 all equal 250 and c and e are zero, so only GeoCase and
            // PositionOfEdge set this column apart from the columns in the other two tests.
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 8;
            column.a = 250;
            column.a1 = 250;
            column.b = 250;
            column.b1 = 250;
            column.c = 0;
            column.e = 0;
            // Bottom and Left are merged into one PositionOfEdge value with a bitwise OR; the case
            // 9 tests set a single member instead.
            column.PositionOfEdge = EPositionOfEdge.Bottom | EPositionOfEdge.Left;

            // These slab values are shared by all three tests. Only slab.d is read again in this
            // method, by the loop below, where 0.75 * 200 gives the bound 150.
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            // This girder model reaches the strategy model and SVGHelper.CreateSVG, but the
            // calculation itself never receives it.
            ILatticeGirderModel latticeGirder_Model = new LatticeGirderModel();
            latticeGirder_Model.Direction = ELatticeGirderDirection.Horizontal;
            latticeGirder_Model.JointParallelToFDB = false;
            latticeGirder_Model.JointPerpendicularToFDB = false;
            latticeGirder_Model.DistanceBesideColumn = 40;
            latticeGirder_Model.DistanceToFaceOfColumn = 0;
            latticeGirder_Model.DirectionOfLoad = EDirectionOfLoad.Compression;

            ILatticeGirderArrangementStrategyModel latticeGirder_ModelStrategy = new LatticeGirderArrangementStrategyModel();

            latticeGirder_ModelStrategy.Column = column;
            latticeGirder_ModelStrategy.Slab = slab;
            latticeGirder_ModelStrategy.LatticeGirder = latticeGirder_Model;
            // ls_req is read back only as an argument to the drawing call at the end of the test.
            latticeGirder_ModelStrategy.ls_req = 560;

            // There are four values, the same count as the ring widths. Entries 1 and 2 are each
            // half of entry 0 (1265 / 2 = 632.5), and entry 3 is reused as the first element of
            // AsReqUaDelta1cm.
            List<double> AsReq = new List<double>() { 1265.0, 632.50, 632.50, 18.7838180859884 };

            latticeGirder_ModelStrategy.AsReq = AsReq;
            latticeGirder_ModelStrategy.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
            // Starting at 35, d1 grows by 10 while d1 + 10 stays below 150. It therefore takes the
            // values 45 through 145 and appends 11 entries of 632.5 * d1 / 150. The first is 632.5
            // * 45 / 150 = 189.75 and the last is 632.5 * 145 / 150 ≈ 611.42, so the list ends
            // with 12 entries. The d1 > 0 check never stops the loop here, because d1 only grows
            // from 35.
            double d1 = 35;
            while (d1 > 0 && d1 + 10 < 0.75 * slab.d)
            {
                d1 += 10;
                latticeGirder_ModelStrategy.AsReqUaDelta1cm.Add(AsReq[0] / 2 * d1 / (0.75 * slab.d));
            }
            // The calculation receives this same list, and the count assert below expects one
            // AsProv value for each of its four widths.
            List<double> CircularRingWidths = new List<double>() { 225, 150, 150, 35 };

            latticeGirder_ModelStrategy.CircularRingWidths = CircularRingWidths;

            #region Vorkleben
            // Vorkleben
            List<ILatticeGirderArrangement> TestLatticeGirderArrangements = new List<ILatticeGirderArrangement>();

            LatticeGirderArrangement LAMG1 = new LatticeGirderArrangement();
            TestLatticeGirderArrangements.Add(LAMG1);

            List<ILatticeGirder> LAMGs1 = new List<ILatticeGirder>();
            // The list is attached to the arrangement before any girder is added. The drawing step
            // reads the girders through TestLatticeGirderArrangements[0], while the calculation
            // receives LAMGs1 directly.
            LAMG1.LatticeGirders = LAMGs1;

            // The girders come in pairs at the same y: one at x = +20 with the vector (1, 0), the
            // other at x = -20 with (-1, 0), both with the same third argument. Every girder
            // passes 210 as the fourth argument and, except the two at y = 0, false as the last.
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(1, 0), 800, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(1, 0), 1000, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(1, 0), 600, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210, false));

            // querende Pririraträger
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));

            // weitere Pririraträger
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(1, 0), 600, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(1, 0), 1000, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(1, 0), 800, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210, false));
            #endregion

            // Slab, strategy model and AsReq values do not reach this constructor; only the
            // column, the ring widths and the girder list do.
            ReinforcementCalculation RC = new ReinforcementCalculation(column, CircularRingWidths, LAMGs1);
            IList<double> AsProv_ = RC.AsProv();

            // Assert.AreEqual with a delta passes when the actual value lies within 1E-4 of the
            // expected one, so floating point drift below that does not fail the test.
            Assert.AreEqual(4, AsProv_.Count);
            Assert.AreEqual(1109.16438323879, AsProv_[0], 1E-4);
            Assert.AreEqual(730.307118891224, AsProv_[1], 1E-4);
            Assert.AreEqual(793.449996282485, AsProv_[2], 1E-4);
            Assert.AreEqual(252.571509565046, AsProv_[3], 1E-4);

            // There is one drawing per ring, and j + 1 numbers the rings from 1.
            // SectionsForEachCircularRing and AsValuesForEachCircularRing are indexed with j, so
            // each must hold at least as many entries as AsProv_.
            for (int j = 0; j < AsProv_.Count; j++)
            {
                SVGHelper.CreateSVG(column, slab, latticeGirder_Model, TestLatticeGirderArrangements[0], latticeGirder_ModelStrategy.ls_req, j + 1, RC.SectionsForEachCircularRing[j], RC.AsValuesForEachCircularRing[j]);
            }
        }

        /// <summary>
        /// Edge case 9 with only the Top flag. Every other input matches the case 8 test, yet each
        /// expected AsProv value is higher, for example 1713.19 against 1109.16 for the first ring.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void SectionTest_Case9Top()
        {
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 9;
            column.a = 250;
            column.a1 = 250;
            column.b = 250;
            column.b1 = 250;
            column.c = 0;
            column.e = 0;
            // A single flag, unlike the combined Bottom | Left value in the case 8 test.
            column.PositionOfEdge = EPositionOfEdge.Top;

            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            ILatticeGirderModel latticeGirder_Model = new LatticeGirderModel();
            latticeGirder_Model.Direction = ELatticeGirderDirection.Horizontal;
            latticeGirder_Model.JointParallelToFDB = false;
            latticeGirder_Model.JointPerpendicularToFDB = false;
            latticeGirder_Model.DistanceBesideColumn = 40;
            latticeGirder_Model.DistanceToFaceOfColumn = 0;
            latticeGirder_Model.DirectionOfLoad = EDirectionOfLoad.Compression;

            ILatticeGirderArrangementStrategyModel latticeGirder_ModelStrategy = new LatticeGirderArrangementStrategyModel();

            latticeGirder_ModelStrategy.Column = column;
            latticeGirder_ModelStrategy.Slab = slab;
            latticeGirder_ModelStrategy.LatticeGirder = latticeGirder_Model;
            latticeGirder_ModelStrategy.ls_req = 560;

            List<double> AsReq = new List<double>() { 1265.0, 632.50, 632.50, 18.7838180859884 };

            latticeGirder_ModelStrategy.AsReq = AsReq;
            latticeGirder_ModelStrategy.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
            // This produces the same 12-entry list as in the case 8 test: 18.78, then 189.75
            // rising in steps of about 42.17 up to about 611.42.
            double d1 = 35;
            while (d1 > 0 && d1 + 10 < 0.75 * slab.d)
            {
                d1 += 10;
                latticeGirder_ModelStrategy.AsReqUaDelta1cm.Add(AsReq[0] / 2 * d1 / (0.75 * slab.d));
            }
            List<double> CircularRingWidths = new List<double>() { 225, 150, 150, 35 };

            latticeGirder_ModelStrategy.CircularRingWidths = CircularRingWidths;

            #region Vorkleben
            // Vorkleben
            List<ILatticeGirderArrangement> TestLatticeGirderArrangements = new List<ILatticeGirderArrangement>();

            LatticeGirderArrangement LAMG1 = new LatticeGirderArrangement();
            TestLatticeGirderArrangements.Add(LAMG1);

            List<ILatticeGirder> LAMGs1 = new List<ILatticeGirder>();
            LAMG1.LatticeGirders = LAMGs1;

            // The girder set is identical to the one in the case 8 test, so any difference in the
            // results comes from GeoCase and PositionOfEdge alone.
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(1, 0), 800, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(1, 0), 1000, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(1, 0), 600, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210, false));

            // querende Pririraträger
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));

            // weitere Pririraträger
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(1, 0), 600, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(1, 0), 1000, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(1, 0), 800, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210, false));
            #endregion

            // The constructor gets the same ring widths and girders as before; only the column
            // differs.
            ReinforcementCalculation RC = new ReinforcementCalculation(column, CircularRingWidths, LAMGs1);
            IList<double> AsProv_ = RC.AsProv();

            // These four expectations are repeated unchanged in the case 9 Bottom test.
            Assert.AreEqual(4, AsProv_.Count);
            Assert.AreEqual(1713.18574734749, AsProv_[0], 1E-4);
            Assert.AreEqual(1208.0427282174, AsProv_[1], 1E-4);
            Assert.AreEqual(1334.32848299992, AsProv_[2], 1E-4);
            Assert.AreEqual(378.857264347569, AsProv_[3], 1E-4);

            for (int j = 0; j < AsProv_.Count; j++)
            {
                // Each call draws one ring from the sections and values the calculation exposes
                // for index j.
                SVGHelper.CreateSVG(column, slab, latticeGirder_Model, TestLatticeGirderArrangements[0], latticeGirder_ModelStrategy.ls_req, j + 1, RC.SectionsForEachCircularRing[j], RC.AsValuesForEachCircularRing[j]);
            }
        }

        /// <summary>
        /// Same inputs as the Top test except PositionOfEdge. The four expected values are
        /// identical to the Top test's, so the asserts treat Top and Bottom alike for this
        /// symmetric girder layout.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void SectionTest_Case9Bottom()
        {
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 9;
            column.a = 250;
            column.a1 = 250;
            column.b = 250;
            column.b1 = 250;
            column.c = 0;
            column.e = 0;
            // This is the only line that differs from the Top test's setup.
            column.PositionOfEdge = EPositionOfEdge.Bottom;

            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            ILatticeGirderModel latticeGirder_Model = new LatticeGirderModel();
            latticeGirder_Model.Direction = ELatticeGirderDirection.Horizontal;
            latticeGirder_Model.JointParallelToFDB = false;
            latticeGirder_Model.JointPerpendicularToFDB = false;
            latticeGirder_Model.DistanceBesideColumn = 40;
            latticeGirder_Model.DistanceToFaceOfColumn = 0;
            latticeGirder_Model.DirectionOfLoad = EDirectionOfLoad.Compression;

            ILatticeGirderArrangementStrategyModel latticeGirder_ModelStrategy = new LatticeGirderArrangementStrategyModel();

            latticeGirder_ModelStrategy.Column = column;
            latticeGirder_ModelStrategy.Slab = slab;
            latticeGirder_ModelStrategy.LatticeGirder = latticeGirder_Model;
            latticeGirder_ModelStrategy.ls_req = 560;

            List<double> AsReq = new List<double>() { 1265.0, 632.50, 632.50, 18.7838180859884 };

            latticeGirder_ModelStrategy.AsReq = AsReq;
            latticeGirder_ModelStrategy.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
            // As in the other tests, this appends 11 entries to the single seed value, ending at
            // about 611.42.
            double d1 = 35;
            while (d1 > 0 && d1 + 10 < 0.75 * slab.d)
            {
                d1 += 10;
                latticeGirder_ModelStrategy.AsReqUaDelta1cm.Add(AsReq[0] / 2 * d1 / (0.75 * slab.d));
            }
            List<double> CircularRingWidths = new List<double>() { 225, 150, 150, 35 };

            latticeGirder_ModelStrategy.CircularRingWidths = CircularRingWidths;

            #region Vorkleben
            // Vorkleben
            List<ILatticeGirderArrangement> TestLatticeGirderArrangements = new List<ILatticeGirderArrangement>();

            LatticeGirderArrangement LAMG1 = new LatticeGirderArrangement();
            TestLatticeGirderArrangements.Add(LAMG1);

            List<ILatticeGirder> LAMGs1 = new List<ILatticeGirder>();
            LAMG1.LatticeGirders = LAMGs1;

            // These are the same 22 girders again, mirrored about both axes.
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(1, 0), 800, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(1, 0), 1000, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(1, 0), 600, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210, false));

            // querende Pririraträger
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));

            // weitere Pririraträger
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(1, 0), 600, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(1, 0), 1000, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(1, 0), 800, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(1, 0), 400, 210, false));
            LAMGs1.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210, false));
            #endregion

            // The calculation receives the Bottom column with the same ring widths and girders.
            ReinforcementCalculation RC = new ReinforcementCalculation(column, CircularRingWidths, LAMGs1);
            IList<double> AsProv_ = RC.AsProv();

            // The expected values match the Top test to the last digit, so the tolerance of 1E-4
            // applies to the same numbers.
            Assert.AreEqual(4, AsProv_.Count);
            Assert.AreEqual(1713.18574734749, AsProv_[0], 1E-4);
            Assert.AreEqual(1208.0427282174, AsProv_[1], 1E-4);
            Assert.AreEqual(1334.32848299992, AsProv_[2], 1E-4);
            Assert.AreEqual(378.857264347569, AsProv_[3], 1E-4);

            // Index j runs over the four rings, so the drawing step again needs four entries in
            // both per-ring collections.
            for (int j = 0; j < AsProv_.Count; j++)
            {
                SVGHelper.CreateSVG(column, slab, latticeGirder_Model, TestLatticeGirderArrangements[0], latticeGirder_ModelStrategy.ls_req, j + 1, RC.SectionsForEachCircularRing[j], RC.AsValuesForEachCircularRing[j]);
            }
        }
    }
}
