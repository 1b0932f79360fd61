/*
 * Runs the lattice girder arrangement strategy on six fixed inputs, all with GeoCase 3 and test
 * category FDB II, and passes every arrangement it produces to SVGHelper.CreateSVG. Each test
 * builds a column model, a slab model and a lattice girder model, wraps them with the requirement
 * lists in a strategy model, calls GetArrangement and then walks the Arrangements property of that
 * same strategy instance. The column, slab and lattice models go both into the strategy model and
 * straight to CreateSVG, so the drawing is given the same objects the calculation received. With
 * no Assert calls, MSTest reports each test as passed unless a constructor, GetArrangement or
 * CreateSVG throws. Between tests only c, e, PositionOfEdge, Direction and JointPerpendicularToFDB
 * change; slab and requirement inputs are identical throughout.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System.Collections.Generic;

namespace Pririra.Calculation.ETA.Test
{
    /// <summary>
    /// MSTest creates a new instance of this class for each test method, and the class holds no
    /// fields, so the six tests share no state and can run in any order.
    /// </summary>
    [TestClass]
    public class ArrangementTestsCase_3
    {
        /// <summary>
        /// Reference case for the others: c = 400, e = 0, edge on the left, horizontal girders and
        /// no joint in either direction.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase3_No1()
        {
            // a equals a1 (250) and b equals b1 (500) here and in every other test of this class;
            // only c, e and PositionOfEdge vary in the column model.
            IColumnGeometryModel column = new ColumnGeometryModel() {
                GeoCase = 3,
                a = 250,
                a1 = 250,
                b = 500,
                b1 = 500,
                c = 400,
                e = 0,
                PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Left
            };

            // The same slab instance is placed in strategyModel.Slab and passed again to CreateSVG
            // below, so both receive h 250, d 200 and co, cu of 20.
            ISlabGeometryModel slabModel = new SlabGeometryModel() {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };

            // Tension load with DistanceBesideColumn 40 and DistanceToFaceOfColumn 0 is kept in
            // all six tests; only No5 and No6 switch Direction, and only No6 sets a joint.
            ILatticeGirderModel latticeModel = new LatticeGirderModel() {
                Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Tension
            };

            // AsReq and CircularRingWidths both hold four entries, and the ring widths add up to
            // ls_req: 225 + 150 + 150 + 35 = 560. The second and third AsReq entries are each half
            // of the first (2 × 632.5 = 1265), and AsReqUaDelta1cm holds a single zero.
            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel() {
                Column = column,
                Slab = slabModel,
                LatticeGirder = latticeModel,
                ls_req = 560,
                AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884},
                AsReqUaDelta1cm = new List<double>() { 0 },
                CircularRingWidths = new List<double>() { 225, 150, 150, 35 }
            };
            // Each test creates its own strategy, so Arrangements below only holds what this
            // test's GetArrangement call produced.
            LatticeGirderArrangementStrategy latticeArrangement = new LatticeGirderArrangementStrategy();
            // The results are read back through Arrangements on this same instance rather than
            // from the call itself, so this call has to come before the loop.
            latticeArrangement.GetArrangement(strategyModel);
            // nr numbers the arrangements from 1 in enumeration order and is the number handed to
            // CreateSVG; the third arrangement, for example, is drawn with nr = 3.
            int nr = 0;
            foreach (ILatticeGirderArrangement arrangement in latticeArrangement.Arrangements)
            {
                nr++;
                // Reset for each arrangement, so after the inner loop it equals the count of that
                // arrangement's LatticeGirders, e.g. 4 for an arrangement holding four girders.
                int nr2 = 0;
                foreach (ILatticeGirder lattice in arrangement.LatticeGirders)
                {
                    nr2++;
                }
                // Called once per arrangement after its girders have been enumerated; ls_req is
                // taken from the strategy model so the drawing gets the same 560 the calculation
                // used.
                SVGHelper.CreateSVG(column, slabModel, latticeModel, arrangement, strategyModel.ls_req, nr);
            }
        }
        /// <summary>
        /// Same inputs as No1 except c, lowered from 400 to 200, with e still 0 and the edge still
        /// on the left.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase3_No2()
        {
            IColumnGeometryModel column = new ColumnGeometryModel()
            {
                GeoCase = 3,
                a = 250,
                a1 = 250,
                b = 500,
                b1 = 500,
                c = 200,
                e = 0,
                PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Left
            };

            ISlabGeometryModel slabModel = new SlabGeometryModel()
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };

            ILatticeGirderModel latticeModel = new LatticeGirderModel()
            {
                Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Tension
            };

            // Requirement lists and ls_req are unchanged from No1, so any difference in the
            // arrangements follows from the smaller c alone.
            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel()
            {
                Column = column,
                Slab = slabModel,
                LatticeGirder = latticeModel,
                ls_req = 560,
                AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double>() { 0 },
                CircularRingWidths = new List<double>() { 225, 150, 150, 35 }
            };
            LatticeGirderArrangementStrategy latticeArrangement = new LatticeGirderArrangementStrategy();
            latticeArrangement.GetArrangement(strategyModel);
            int nr = 0;
            foreach (ILatticeGirderArrangement arrangement in latticeArrangement.Arrangements)
            {
                nr++;
                int nr2 = 0;
                foreach (ILatticeGirder lattice in arrangement.LatticeGirders)
                {
                    nr2++;
                }
                // nr starts again at 1 in this test, so its arrangements are numbered 1, 2, 3 and
                // so on just like those of No1.
                SVGHelper.CreateSVG(column, slabModel, latticeModel, arrangement, strategyModel.ls_req, nr);
            }
        }
        /// <summary>
        /// Continues the series of No1 and No2 by taking c down to 0, keeping e = 0 and the left
        /// edge.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase3_No3()
        {
            IColumnGeometryModel column = new ColumnGeometryModel()
            {
                GeoCase = 3,
                a = 250,
                a1 = 250,
                b = 500,
                b1 = 500,
                c = 0,
                e = 0,
                PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Left
            };

            ISlabGeometryModel slabModel = new SlabGeometryModel()
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };

            ILatticeGirderModel latticeModel = new LatticeGirderModel()
            {
                Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Tension
            };

            // As in the other tests, the four AsReq values pair with the four ring widths by
            // position.
            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel()
            {
                Column = column,
                Slab = slabModel,
                LatticeGirder = latticeModel,
                ls_req = 560,
                AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double>() { 0 },
                CircularRingWidths = new List<double>() { 225, 150, 150, 35 }
            };
            LatticeGirderArrangementStrategy latticeArrangement = new LatticeGirderArrangementStrategy();
            latticeArrangement.GetArrangement(strategyModel);
            int nr = 0;
            foreach (ILatticeGirderArrangement arrangement in latticeArrangement.Arrangements)
            {
                nr++;
                int nr2 = 0;
                foreach (ILatticeGirder lattice in arrangement.LatticeGirders)
                {
                    nr2++;
                }
                SVGHelper.CreateSVG(column, slabModel, latticeModel, arrangement, strategyModel.ls_req, nr);
            }
        }
        /// <summary>
        /// Against No3 only e and the edge side change: c stays 0, e becomes 400 and PositionOfEdge
        /// is Right, the only test with a non-zero e or a right edge.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase3_No4()
        {
            IColumnGeometryModel column = new ColumnGeometryModel()
            {
                GeoCase = 3,
                a = 250,
                a1 = 250,
                b = 500,
                b1 = 500,
                c = 0,
                e = 400,
                PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Right
            };

            ISlabGeometryModel slabModel = new SlabGeometryModel()
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };

            ILatticeGirderModel latticeModel = new LatticeGirderModel()
            {
                Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Tension
            };

            // The strategy inputs match No3, so the comparison with No3 isolates the effect of e =
            // 400 and the right-hand edge.
            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel()
            {
                Column = column,
                Slab = slabModel,
                LatticeGirder = latticeModel,
                ls_req = 560,
                AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double>() { 0 },
                CircularRingWidths = new List<double>() { 225, 150, 150, 35 }
            };
            LatticeGirderArrangementStrategy latticeArrangement = new LatticeGirderArrangementStrategy();
            latticeArrangement.GetArrangement(strategyModel);
            int nr = 0;
            foreach (ILatticeGirderArrangement arrangement in latticeArrangement.Arrangements)
            {
                nr++;
                int nr2 = 0;
                foreach (ILatticeGirder lattice in arrangement.LatticeGirders)
                {
                    nr2++;
                }
                SVGHelper.CreateSVG(column, slabModel, latticeModel, arrangement, strategyModel.ls_req, nr);
            }
        }
        /// <summary>
        /// Same column, slab and requirement inputs as No1; only the girder Direction differs.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase3_No5()
        {
            IColumnGeometryModel column = new ColumnGeometryModel()
            {
                GeoCase = 3,
                a = 250,
                a1 = 250,
                b = 500,
                b1 = 500,
                c = 400,
                e = 0,
                PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Left
            };

            ISlabGeometryModel slabModel = new SlabGeometryModel()
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };

            // Vertical instead of Horizontal is the single change against No1, with both joint
            // flags still false.
            ILatticeGirderModel latticeModel = new LatticeGirderModel()
            {
                Direction = ProFi.Contracts.ELatticeGirderDirection.Vertical,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Tension
            };

            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel()
            {
                Column = column,
                Slab = slabModel,
                LatticeGirder = latticeModel,
                ls_req = 560,
                AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884},
                AsReqUaDelta1cm = new List<double>() { 0 },
                CircularRingWidths = new List<double>() { 225, 150, 150, 35 }
            };
            LatticeGirderArrangementStrategy latticeArrangement = new LatticeGirderArrangementStrategy();
            latticeArrangement.GetArrangement(strategyModel);
            int nr = 0;
            foreach (ILatticeGirderArrangement arrangement in latticeArrangement.Arrangements)
            {
                nr++;
                int nr2 = 0;
                foreach (ILatticeGirder lattice in arrangement.LatticeGirders)
                {
                    nr2++;
                }
                SVGHelper.CreateSVG(column, slabModel, latticeModel, arrangement, strategyModel.ls_req, nr);
            }
        }
        /// <summary>
        /// Same values as No5 except that JointPerpendicularToFDB is true; the column initialiser
        /// lists b and b1 before a and a1, which leaves the values unchanged.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase3_No6()
        {
            IColumnGeometryModel column = new ColumnGeometryModel()
            {
                GeoCase = 3,
                b = 500,
                b1 = 500,
                a = 250,
                a1 = 250,
                c = 400,
                e = 0,
                PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Left
            };

            ISlabGeometryModel slabModel = new SlabGeometryModel()
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };

            // JointPerpendicularToFDB is true while JointParallelToFDB stays false, making this
            // the only test with a joint set.
            ILatticeGirderModel latticeModel = new LatticeGirderModel()
            {
                Direction = ProFi.Contracts.ELatticeGirderDirection.Vertical,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = true,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Tension
            };

            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel()
            {
                Column = column,
                Slab = slabModel,
                LatticeGirder = latticeModel,
                ls_req = 560,
                AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double>() { 0 },
                CircularRingWidths = new List<double>() { 225, 150, 150, 35 }
            };
            LatticeGirderArrangementStrategy latticeArrangement = new LatticeGirderArrangementStrategy();
            latticeArrangement.GetArrangement(strategyModel);
            int nr = 0;
            foreach (ILatticeGirderArrangement arrangement in latticeArrangement.Arrangements)
            {
                nr++;
                int nr2 = 0;
                foreach (ILatticeGirder lattice in arrangement.LatticeGirders)
                {
                    nr2++;
                }
                // As in the earlier tests, one CreateSVG call is made per arrangement, numbered
                // from 1 within this test.
                SVGHelper.CreateSVG(column, slabModel, latticeModel, arrangement, strategyModel.ls_req, nr);
            }
        }

    }
}
