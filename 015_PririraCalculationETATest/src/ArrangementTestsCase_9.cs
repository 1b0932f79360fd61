/*
 * Runs LatticeGirderArrangementStrategy on four columns with GeoCase 9, where c and e are both 0.
 * The tests reuse the slab values, girder distances, load direction, ls_req, AsReq and ring widths
 * of the GeoCase 4 tests. Each test fills a strategy model and calls GetArrangement. It then
 * numbers every arrangement in Arrangements from 1 and passes it, with the inputs, to
 * SVGHelper.CreateSVG. Without assertions, a test passes under MSTest as long as neither call
 * throws. The four cases vary PositionOfEdge, which of a and b is 500, and the girder Direction
 * together with JointPerpendicularToFDB.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Measurement;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using System.Collections.Generic;

namespace Pririra.Calculation.ETA.Test
{
    /// <summary>
    /// The class has no fields; each test creates its own column, slab, girder and strategy
    /// objects.
    /// </summary>
    [TestClass]
    public class ArrangementTestsCase_9
    {
        /// <summary>
        /// Baseline for this class: a and a1 are 500, b and b1 are 250, the edge is Top only, and
        /// the girders are Vertical with both joint flags false.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase9_No1()
        {
            /// Column
            IColumnGeometryModel column = new ColumnGeometryModel();
            // GeoCase 9 is set in all four tests.
            column.GeoCase = 9;
            column.a = 500.0;
            column.a1 = 500.0;
            column.b = 250.0;
            column.b1 = 250.0;
            // c and e are 0 in every test of this class, whereas in the GeoCase 4 tests c is at
            // least 200.
            column.c = 0.0;
            column.e = 0.0;
            // A single edge value is used, with no OR combination as in the GeoCase 4 tests.
            column.PositionOfEdge = EPositionOfEdge.Top;
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250.0;
            slab.d = 200.0;
            slab.co = 20.0; slab.cu = 20.0;
            ILatticeGirderModel FDB = new LatticeGirderModel();

            // Vertical in the first three tests; No4 switches to Horizontal.
            FDB.Direction = ELatticeGirderDirection.Vertical;
            FDB.JointParallelToFDB = false;
            FDB.JointPerpendicularToFDB = false;
            FDB.DistanceBesideColumn = 40.0;
            FDB.DistanceToFaceOfColumn = 0.0;

            FDB.DirectionOfLoad = EDirectionOfLoad.Compression;
            ILatticeGirderArrangementStrategyModel model = new LatticeGirderArrangementStrategyModel();

            model.Column = column;
            model.Slab = slab;
            model.LatticeGirder = FDB;


            // The same inputs as in the GeoCase 4 tests; the four ring widths again sum to 560,
            // which equals ls_req.
            model.ls_req = 560.0;
            model.AsReq = new List<double> { 1265.0, 632.5, 632.5, 18.7838180859884 };
            model.AsReqUaDelta1cm = new List<double> { 0.0 };
            model.CircularRingWidths = new List<double> { 225.0, 150.0, 150.0, 35.0 };

            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();

            // The results are read from strategy.Arrangements after this call.
            strategy.GetArrangement(model);

            // nr counts 1, 2, and so on, in the order that Arrangements returns the arrangements.
            int nr = 0;

            foreach (ILatticeGirderArrangement ar in strategy.Arrangements)
            {
                nr++;

                // i ends the inner loop equal to the number of girders in the current arrangement.
                int i = 0;
                foreach (ILatticeGirder lg in ar.LatticeGirders)
                {
                    i++;
                }

                // Each arrangement is passed with the shared inputs and its 1-based number.
                SVGHelper.CreateSVG(column, slab, FDB, ar, model.ls_req, nr);
            }
        }

        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase9_No2()
        {
            /// Column
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 9;
            column.a = 500.0;
            column.a1 = 500.0;
            column.b = 250.0;
            column.b1 = 250.0;
            column.c = 0.0;
            column.e = 0.0;
            // Bottom instead of Top is the only change from No1.
            column.PositionOfEdge = EPositionOfEdge.Bottom;
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250.0;
            slab.d = 200.0;
            slab.co = 20.0; slab.cu = 20.0;
            ILatticeGirderModel FDB = new LatticeGirderModel();

            FDB.Direction = ELatticeGirderDirection.Vertical;
            FDB.JointParallelToFDB = false;
            FDB.JointPerpendicularToFDB = false;
            FDB.DistanceBesideColumn = 40.0;
            FDB.DistanceToFaceOfColumn = 0.0;

            FDB.DirectionOfLoad = EDirectionOfLoad.Compression;
            ILatticeGirderArrangementStrategyModel model = new LatticeGirderArrangementStrategyModel();

            model.Column = column;
            model.Slab = slab;
            model.LatticeGirder = FDB;


            model.ls_req = 560.0;
            model.AsReq = new List<double> { 1265.0, 632.5, 632.5, 18.7838180859884 };
            model.AsReqUaDelta1cm = new List<double> { 0.0 };
            model.CircularRingWidths = new List<double> { 225.0, 150.0, 150.0, 35.0 };

            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();

            strategy.GetArrangement(model);

            int nr = 0;

            foreach (ILatticeGirderArrangement ar in strategy.Arrangements)
            {
                nr++;

                int i = 0;
                foreach (ILatticeGirder lg in ar.LatticeGirders)
                {
                    i++;
                }

                SVGHelper.CreateSVG(column, slab, FDB, ar, model.ls_req, nr);
            }
        }

        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase9_No3()
        {
            /// Column
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 9;
            // The a and b values are swapped relative to No1: b and b1 are 500, a and a1 are 250,
            // with the edge still at Top.
            column.b = 500.0;
            column.b1 = 500.0;
            column.a = 250.0;
            column.a1 = 250.0;
            column.c = 0.0;
            column.e = 0.0;
            column.PositionOfEdge = EPositionOfEdge.Top;
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250.0;
            slab.d = 200.0;
            slab.co = 20.0; slab.cu = 20.0;
            ILatticeGirderModel FDB = new LatticeGirderModel();

            FDB.Direction = ELatticeGirderDirection.Vertical;
            FDB.JointParallelToFDB = false;
            FDB.JointPerpendicularToFDB = false;
            FDB.DistanceBesideColumn = 40.0;
            FDB.DistanceToFaceOfColumn = 0.0;

            FDB.DirectionOfLoad = EDirectionOfLoad.Compression;
            ILatticeGirderArrangementStrategyModel model = new LatticeGirderArrangementStrategyModel();

            model.Column = column;
            model.Slab = slab;
            model.LatticeGirder = FDB;


            model.ls_req = 560.0;
            model.AsReq = new List<double> { 1265.0, 632.5, 632.5, 18.7838180859884 };
            model.AsReqUaDelta1cm = new List<double> { 0.0 };
            model.CircularRingWidths = new List<double> { 225.0, 150.0, 150.0, 35.0 };

            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();

            strategy.GetArrangement(model);

            int nr = 0;

            foreach (ILatticeGirderArrangement ar in strategy.Arrangements)
            {
                nr++;

                int i = 0;
                foreach (ILatticeGirder lg in ar.LatticeGirders)
                {
                    i++;
                }

                SVGHelper.CreateSVG(column, slab, FDB, ar, model.ls_req, nr);
            }
        }

        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase9_No4()
        {
            /// Column
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 9;
            column.a = 500.0;
            column.a1 = 500.0;
            column.b = 250.0;
            column.b1 = 250.0;
            column.c = 0.0;
            column.e = 0.0;
            column.PositionOfEdge = EPositionOfEdge.Top;
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250.0;
            slab.d = 200.0;
            slab.co = 20.0; slab.cu = 20.0;
            ILatticeGirderModel FDB = new LatticeGirderModel();

            // Horizontal girders with JointPerpendicularToFDB true; this is the only test in this
            // class that sets a joint flag.
            FDB.Direction = ELatticeGirderDirection.Horizontal;
            FDB.JointParallelToFDB = false;
            FDB.JointPerpendicularToFDB = true;
            FDB.DistanceBesideColumn = 40.0;
            FDB.DistanceToFaceOfColumn = 0.0;

            FDB.DirectionOfLoad = EDirectionOfLoad.Compression;
            ILatticeGirderArrangementStrategyModel model = new LatticeGirderArrangementStrategyModel();

            model.Column = column;
            model.Slab = slab;
            model.LatticeGirder = FDB;


            model.ls_req = 560.0;
            model.AsReq = new List<double> { 1265.0, 632.5, 632.5, 18.7838180859884 };
            model.AsReqUaDelta1cm = new List<double> { 0.0 };
            model.CircularRingWidths = new List<double> { 225.0, 150.0, 150.0, 35.0 };

            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();

            strategy.GetArrangement(model);

            int nr = 0;

            foreach (ILatticeGirderArrangement ar in strategy.Arrangements)
            {
                nr++;

                int i = 0;
                foreach (ILatticeGirder lg in ar.LatticeGirders)
                {
                    i++;
                }

                // As in the other tests, an empty Arrangements produces no CreateSVG call, and
                // nothing is asserted.
                SVGHelper.CreateSVG(column, slab, FDB, ar, model.ls_req, nr);
            }
        }
    }
}
