/*
 * Runs LatticeGirderArrangementStrategy on eight column setups that all set GeoCase to 4. Each
 * test builds a column, a slab and a lattice girder model and puts them into one strategy model,
 * together with the same ls_req, AsReq and ring width inputs. It then calls GetArrangement. Every
 * arrangement the strategy then holds in Arrangements is given a number and passed, with the
 * inputs, to SVGHelper.CreateSVG. No test asserts anything, so under MSTest each one passes unless
 * GetArrangement or CreateSVG throws. The tests differ only in the column values, PositionOfEdge,
 * the girder Direction and JointPerpendicularToFDB.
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
    /// The class has no fields; each test method creates all of its own objects.
    /// </summary>
    [TestClass]
    public class ArrangementTestsCase_4
    {
        /// <summary>
        /// Baseline setup for this class: a and a1 are 350, b and b1 are 250, c is 600, e is 400,
        /// the edge is Top and Left, and the girders are Horizontal. The later tests change one or
        /// more of these values.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase4_No1()
        {
            // Column
            IColumnGeometryModel column = new ColumnGeometryModel();
            // GeoCase 4 is set in all eight tests; only the values after it change.
            column.GeoCase = 4;
            // a is set equal to a1, and b equal to b1 on the next lines; every test in this class
            // keeps both pairs equal.
            column.a = 350.0;
            column.a1 = 350.0;
            column.b = 250.0;
            column.b1 = 250.0;
            // c is 600 here, larger than in any other test of this class, where it is 200 or 250.
            column.c = 600.0;
            column.e = 400.0;
            // Two EPositionOfEdge values are combined with bitwise OR; the tests below use
            // Top|Left, Bottom|Right and Top|Right.
            column.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Left;
            // The slab values (h 250, d 200, co 20, cu 20) are the same in every test of this
            // class.
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250.0;
            slab.d = 200.0;
            slab.co = 20.0; slab.cu = 20.0;
            ILatticeGirderModel FDB = new LatticeGirderModel();

            // Horizontal here; No6 and No8 switch to Vertical.
            FDB.Direction = ELatticeGirderDirection.Horizontal;
            // Both joint flags are false here; only No7 and No8 set JointPerpendicularToFDB to
            // true, and no test sets JointParallelToFDB.
            FDB.JointParallelToFDB = false;
            FDB.JointPerpendicularToFDB = false;

            // The distances 40 and 0 stay the same in every test of this class.
            FDB.DistanceBesideColumn = 40.0;
            FDB.DistanceToFaceOfColumn = 0.0;

            // Compression is the load direction in every test here.
            FDB.DirectionOfLoad = EDirectionOfLoad.Compression;
            // The strategy model takes the three input objects plus the required values set below.
            ILatticeGirderArrangementStrategyModel model = new LatticeGirderArrangementStrategyModel();

            // The same column, slab and FDB instances are passed again to CreateSVG together with
            // each arrangement.
            model.Column = column;
            model.Slab = slab;
            model.LatticeGirder = FDB;


            // ls_req is 560, which equals the sum of the four CircularRingWidths below: 225 + 150
            // + 150 + 35 = 560.
            model.ls_req = 560.0;
            // Four values; the second and third are each half of the first (632.5 + 632.5 = 1265).
            model.AsReq = new List<double> { 1265.0, 632.5, 632.5, 18.7838180859884 };
            // A single entry of 0.0, unlike the four-entry lists around it.
            model.AsReqUaDelta1cm = new List<double> { 0.0 };
            // Four widths, as many as there are AsReq entries.
            model.CircularRingWidths = new List<double> { 225.0, 150.0, 150.0, 35.0 };

            // A new strategy is created in each test and used for a single GetArrangement call.
            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();

            // The loop below reads the results from strategy.Arrangements after this call.
            strategy.GetArrangement(model);

            // nr is incremented before it is used, so the first arrangement is passed as 1 and the
            // second as 2.
            int nr = 0;

            // If Arrangements is empty, CreateSVG is never called and the test still passes.
            foreach (ILatticeGirderArrangement ar in strategy.Arrangements)
            {
                nr++;

                // i is reset for each arrangement; after the inner loop it equals the number of
                // lattice girders in ar.
                int i = 0;
                foreach (ILatticeGirder lg in ar.LatticeGirders)
                {
                    i++;
                }

                // Each call gets the three input objects, the current arrangement, ls_req of 560
                // and the arrangement's 1-based number.
                SVGHelper.CreateSVG(column, slab, FDB, ar, model.ls_req, nr);
            }
        }

        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase4_No2()
        {
            // Column
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 4;
            // Compared with No1, a and a1 rise to 500 and c and e drop to 200; everything else
            // matches No1.
            column.a = 500.0;
            column.a1 = 500.0;
            column.b = 250.0;
            column.b1 = 250.0;
            column.c = 200.0;
            column.e = 200.0;
            column.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Left;
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250.0;
            slab.d = 200.0;
            slab.co = 20.0; slab.cu = 20.0;
            ILatticeGirderModel FDB = new LatticeGirderModel();

            FDB.Direction = ELatticeGirderDirection.Horizontal;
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
        public void TestCreateArrangementCase4_No3()
        {
            // Column
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 4;
            column.a = 500.0;
            column.a1 = 500.0;
            column.b = 250.0;
            column.b1 = 250.0;
            column.c = 200.0;
            // e is 0 here, which is the only change from No2.
            column.e = 0.0;
            column.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Left;
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250.0;
            slab.d = 200.0;
            slab.co = 20.0; slab.cu = 20.0;
            ILatticeGirderModel FDB = new LatticeGirderModel();

            FDB.Direction = ELatticeGirderDirection.Horizontal;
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
        public void TestCreateArrangementCase4_No4()
        {
            // Column
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 4;
            column.a = 500.0;
            column.a1 = 500.0;
            column.b = 250.0;
            column.b1 = 250.0;
            column.c = 200.0;
            // e goes back to 400, with a 500 and c 200 as in No2.
            column.e = 400.0;
            // Bottom|Right is the corner opposite the Top|Left used in No1 to No3; otherwise this
            // setup matches No6 except for No6's Vertical direction.
            column.PositionOfEdge = EPositionOfEdge.Bottom | EPositionOfEdge.Right;
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250.0;
            slab.d = 200.0;
            slab.co = 20.0; slab.cu = 20.0;
            ILatticeGirderModel FDB = new LatticeGirderModel();

            FDB.Direction = ELatticeGirderDirection.Horizontal;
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
        public void TestCreateArrangementCase4_No5()
        {
            // Column
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 4;
            // b and b1 get 500 while a and a1 get 250, the reverse of the a 500 and b 250 setups;
            // c, e, edge and direction match No4 except that the edge is Top|Left.
            column.b = 500.0;
            column.b1 = 500.0;
            column.a = 250.0;
            column.a1 = 250.0;
            column.c = 200.0;
            column.e = 400.0;
            column.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Left;
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250.0;
            slab.d = 200.0;
            slab.co = 20.0; slab.cu = 20.0;
            ILatticeGirderModel FDB = new LatticeGirderModel();

            FDB.Direction = ELatticeGirderDirection.Horizontal;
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
        public void TestCreateArrangementCase4_No6()
        {
            // Column
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 4;
            column.a = 500.0;
            column.a1 = 500.0;
            column.b = 250.0;
            column.b1 = 250.0;
            column.c = 200.0;
            column.e = 400.0;
            column.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Left;
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250.0;
            slab.d = 200.0;
            slab.co = 20.0; slab.cu = 20.0;
            ILatticeGirderModel FDB = new LatticeGirderModel();

            // Vertical is the only change from a column and girder setup that otherwise matches
            // No4 at Top|Left.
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
        public void TestCreateArrangementCase4_No7()
        {
            // Column
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 4;
            // a and b are both 250 here, so the two sides are equal.
            column.a = 250.0;
            column.a1 = 250.0;
            column.b = 250.0;
            column.b1 = 250.0;
            column.c = 200.0;
            column.e = 400.0;
            column.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Left;
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250.0;
            slab.d = 200.0;
            slab.co = 20.0; slab.cu = 20.0;
            ILatticeGirderModel FDB = new LatticeGirderModel();

            FDB.Direction = ELatticeGirderDirection.Horizontal;
            FDB.JointParallelToFDB = false;
            // JointPerpendicularToFDB is true for the first time in this class, combined with
            // Horizontal girders.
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

                SVGHelper.CreateSVG(column, slab, FDB, ar, model.ls_req, nr);
            }
        }

        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase4_No8()
        {
            // Column
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 4;
            column.a = 500.0;
            column.a1 = 500.0;
            column.b = 250.0;
            column.b1 = 250.0;
            // c is 250 here instead of 200.
            column.c = 250.0;
            column.e = 400.0;
            // Top|Right is used only in this test.
            column.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right;
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250.0;
            slab.d = 200.0;
            slab.co = 20.0; slab.cu = 20.0;
            ILatticeGirderModel FDB = new LatticeGirderModel();

            // Vertical direction with JointPerpendicularToFDB true, combining No6's direction with
            // No7's joint flag.
            FDB.Direction = ELatticeGirderDirection.Vertical;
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

                // As in the other tests, nothing is checked after this call; the test passes
                // unless it throws.
                SVGHelper.CreateSVG(column, slab, FDB, ar, model.ls_req, nr);
            }
        }


    }
}
