/*
 * Exercises the lattice girder arrangement strategy on GeoCase 6 through six tests that share one
 * body and differ only in a few inputs, and draws every arrangement returned with
 * SVGHelper.CreateSVG. Each test builds its own column, slab, girder and strategy models, calls
 * GetArrangement, then hands each item of strategy.Arrangements to CreateSVG. Across the tests e
 * takes 400, 200 and 0, and PositionOfEdge is Top or Bottom. The girder Direction is Horizontal or
 * Vertical, with JointPerpendicularToFDB on or off. With no assertions, a test fails only when
 * GetArrangement or CreateSVG throws.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using System.Collections.Generic;

namespace Pririra.Calculation.ETA.Test
{
    [TestClass]
    public class ArrangementTestsCase_6
    {

        /// <summary>
        /// This is the baseline of the class: e = 400, edge at Top, Horizontal girders with both
        /// joint flags false. No2 to No6 each change one or two of these values.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase6_No1()
        {
            // a, a1, b and b1 are all 250 and c is 0 in every test here. Only e and PositionOfEdge
            // vary among the column models.
            IColumnGeometryModel column = new ColumnGeometryModel()
            {
                GeoCase = 6,
                a = 250,
                a1 = 250,
                b = 250,
                b1 = 250,
                c = 0,
                e = 400,
                PositionOfEdge = EPositionOfEdge.Top
            };

            // h, d, co and cu keep these same values in all six tests.
            var slab = new SlabGeometryModel()
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };

            // Horizontal girders with both joint flags false are the setup shared by No1 to No4.
            var latticeGirder = new LatticeGirderModel()
            {
                Direction = ELatticeGirderDirection.Horizontal,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = EDirectionOfLoad.Compression
            };

            // AsReq and CircularRingWidths hold four entries each, and AsReqUaDelta1cm holds a
            // single zero. These lists and ls_req = 560 are identical across the class.
            ILatticeGirderArrangementStrategyModel arrangementStrategyModel = new LatticeGirderArrangementStrategyModel()
            {
                Column = column,
                Slab = slab,
                LatticeGirder = latticeGirder,
                ls_req = 560,
                AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double> { 0.0 },
                CircularRingWidths = new List<double> { 225, 150, 150, 35 }
            };

            var strategy = new LatticeGirderArrangementStrategy();
            // Results are read from strategy.Arrangements afterwards rather than from a return
            // value, so the loop below depends on this call having run on the same instance.
            strategy.GetArrangement(arrangementStrategyModel);

            int nr = 0;

            // nr runs across the whole enumeration and is never reset, so each arrangement gets
            // its own number in the CreateSVG call.
            foreach (var arrangement in strategy.Arrangements)
            {
                nr++;
                int num = 0;

                foreach (var lg in arrangement.LatticeGirders)
                {
                    num++;
                }

                // nr is the 1-based position of the arrangement, so three arrangements give calls
                // with nr = 1, 2 and 3. ls_req is taken from the strategy model, so the drawing
                // and the strategy share the value 560.
                SVGHelper.CreateSVG(column, slab, latticeGirder, arrangement, arrangementStrategyModel.ls_req, nr);

            }
        }

        /// <summary>
        /// Same as No1 except that e is 200 instead of 400.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase6_No2()
        {
            IColumnGeometryModel column = new ColumnGeometryModel()
            {
                GeoCase = 6,
                a = 250,
                a1 = 250,
                b = 250,
                b1 = 250,
                c = 0,
                e = 200,
                PositionOfEdge = EPositionOfEdge.Top
            };

            var slab = new SlabGeometryModel()
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };

            var latticeGirder = new LatticeGirderModel()
            {
                Direction = ELatticeGirderDirection.Horizontal,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = EDirectionOfLoad.Compression
            };

            // ls_req and the three lists match No1, so any change in the arrangements comes from e
            // alone.
            ILatticeGirderArrangementStrategyModel arrangementStrategyModel = new LatticeGirderArrangementStrategyModel()
            {
                Column = column,
                Slab = slab,
                LatticeGirder = latticeGirder,
                ls_req = 560,
                AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double> { 0.0 },
                CircularRingWidths = new List<double> { 225, 150, 150, 35 }
            };

            var strategy = new LatticeGirderArrangementStrategy();
            strategy.GetArrangement(arrangementStrategyModel);

            int nr = 0;

            foreach (var arrangement in strategy.Arrangements)
            {
                nr++;
                int num = 0;

                foreach (var lg in arrangement.LatticeGirders)
                {
                    num++;
                }

                SVGHelper.CreateSVG(column, slab, latticeGirder, arrangement, arrangementStrategyModel.ls_req, nr);

            }
        }

        /// <summary>
        /// Like No1 but with e = 0 while PositionOfEdge stays Top. Case 5 also uses e = 0, but with
        /// GeoCase 5 and no edge position.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase6_No3()
        {
            IColumnGeometryModel column = new ColumnGeometryModel()
            {
                GeoCase = 6,
                a = 250,
                a1 = 250,
                b = 250,
                b1 = 250,
                c = 0,
                e = 0,
                PositionOfEdge = EPositionOfEdge.Top
            };

            var slab = new SlabGeometryModel()
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };

            var latticeGirder = new LatticeGirderModel()
            {
                Direction = ELatticeGirderDirection.Horizontal,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = EDirectionOfLoad.Compression
            };

            // Strategy inputs other than the column match No1 and No2, so the three tests differ
            // only in e: 400, 200 and 0.
            ILatticeGirderArrangementStrategyModel arrangementStrategyModel = new LatticeGirderArrangementStrategyModel()
            {
                Column = column,
                Slab = slab,
                LatticeGirder = latticeGirder,
                ls_req = 560,
                AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double> { 0.0 },
                CircularRingWidths = new List<double> { 225, 150, 150, 35 }
            };

            var strategy = new LatticeGirderArrangementStrategy();
            strategy.GetArrangement(arrangementStrategyModel);

            int nr = 0;

            foreach (var arrangement in strategy.Arrangements)
            {
                nr++;
                int num = 0;

                foreach (var lg in arrangement.LatticeGirders)
                {
                    num++;
                }

                SVGHelper.CreateSVG(column, slab, latticeGirder, arrangement, arrangementStrategyModel.ls_req, nr);

            }
        }

        /// <summary>
        /// Only PositionOfEdge differs from No1: Bottom instead of Top, with e still 400.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase6_No4()
        {
            IColumnGeometryModel column = new ColumnGeometryModel()
            {
                GeoCase = 6,
                a = 250,
                a1 = 250,
                b = 250,
                b1 = 250,
                c = 0,
                e = 400,
                PositionOfEdge = EPositionOfEdge.Bottom
            };

            var slab = new SlabGeometryModel()
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };

            var latticeGirder = new LatticeGirderModel()
            {
                Direction = ELatticeGirderDirection.Horizontal,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = EDirectionOfLoad.Compression
            };

            ILatticeGirderArrangementStrategyModel arrangementStrategyModel = new LatticeGirderArrangementStrategyModel()
            {
                Column = column,
                Slab = slab,
                LatticeGirder = latticeGirder,
                ls_req = 560,
                AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double> { 0.0 },
                CircularRingWidths = new List<double> { 225, 150, 150, 35 }
            };

            var strategy = new LatticeGirderArrangementStrategy();
            strategy.GetArrangement(arrangementStrategyModel);

            int nr = 0;

            foreach (var arrangement in strategy.Arrangements)
            {
                nr++;
                int num = 0;

                foreach (var lg in arrangement.LatticeGirders)
                {
                    num++;
                }

                SVGHelper.CreateSVG(column, slab, latticeGirder, arrangement, arrangementStrategyModel.ls_req, nr);

            }
        }

        /// <summary>
        /// Switches the girders to Vertical and sets JointPerpendicularToFDB to true. The column,
        /// slab and strategy lists match No1.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase6_No5()
        {
            IColumnGeometryModel column = new ColumnGeometryModel()
            {
                GeoCase = 6,
                a = 250,
                a1 = 250,
                b = 250,
                b1 = 250,
                c = 0,
                e = 400,
                PositionOfEdge = EPositionOfEdge.Top
            };

            var slab = new SlabGeometryModel()
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };

            // This is the only test in the class that sets JointPerpendicularToFDB to true, which
            // is what separates it from No6.
            var latticeGirder = new LatticeGirderModel()
            {
                Direction = ELatticeGirderDirection.Vertical,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = true,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = EDirectionOfLoad.Compression
            };

            ILatticeGirderArrangementStrategyModel arrangementStrategyModel = new LatticeGirderArrangementStrategyModel()
            {
                Column = column,
                Slab = slab,
                LatticeGirder = latticeGirder,
                ls_req = 560,
                AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double> { 0.0 },
                CircularRingWidths = new List<double> { 225, 150, 150, 35 }
            };

            var strategy = new LatticeGirderArrangementStrategy();
            strategy.GetArrangement(arrangementStrategyModel);

            int nr = 0;

            foreach (var arrangement in strategy.Arrangements)
            {
                nr++;
                int num = 0;

                foreach (var lg in arrangement.LatticeGirders)
                {
                    num++;
                }

                SVGHelper.CreateSVG(column, slab, latticeGirder, arrangement, arrangementStrategyModel.ls_req, nr);

            }
        }

        /// <summary>
        /// Vertical girders with both joint flags false. Compared with No5, only the perpendicular
        /// joint flag changes; compared with No1, only the direction changes.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase6_No6()
        {
            IColumnGeometryModel column = new ColumnGeometryModel()
            {
                GeoCase = 6,
                a = 250,
                a1 = 250,
                b = 250,
                b1 = 250,
                c = 0,
                e = 400,
                PositionOfEdge = EPositionOfEdge.Top
            };

            var slab = new SlabGeometryModel()
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };

            // Direction is Vertical as in No5, but JointPerpendicularToFDB is false.
            var latticeGirder = new LatticeGirderModel()
            {
                Direction = ELatticeGirderDirection.Vertical,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = EDirectionOfLoad.Compression
            };

            ILatticeGirderArrangementStrategyModel arrangementStrategyModel = new LatticeGirderArrangementStrategyModel()
            {
                Column = column,
                Slab = slab,
                LatticeGirder = latticeGirder,
                ls_req = 560,
                AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double> { 0.0 },
                CircularRingWidths = new List<double> { 225, 150, 150, 35 }
            };

            var strategy = new LatticeGirderArrangementStrategy();
            strategy.GetArrangement(arrangementStrategyModel);

            int nr = 0;

            // CreateSVG is called once per arrangement. If the strategy returns none, nothing is
            // drawn and the test still passes.
            foreach (var arrangement in strategy.Arrangements)
            {
                nr++;
                int num = 0;

                foreach (var lg in arrangement.LatticeGirders)
                {
                    num++;
                }

                SVGHelper.CreateSVG(column, slab, latticeGirder, arrangement, arrangementStrategyModel.ls_req, nr);

            }
        }
    }
}
