/*
 * Builds column, slab and lattice-girder geometry models, wraps them with per-ring reinforcement
 * inputs in a LatticeGirderArrangementStrategyModel, and runs
 * LatticeGirderArrangementStrategy.GetArrangement on it. Results are not taken from a return
 * value: after the call, each test reads the strategy's Arrangements list. One test compares the
 * provided reinforcement AsProv of the first six arrangements against fixed expected values. The
 * other tests vary column size, girder direction, joint flags and slab thickness, and assert
 * nothing. Every test hands arrangements to SVGHelper.CreateSVG, so a run also produces drawings.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System.Collections.Generic;

namespace Pririra.Calculation.ETA.Test
{
    /// <summary>
    /// MSTest finds this class through [TestClass] and runs each [TestMethod] separately. Each test
    /// builds its own models and its own strategy instance, so no state carries over from one test
    /// to the next.
    /// </summary>
    [TestClass()]
    public class ArrangementTestsCase_1
    {
        #region AutomatedTests

        /// <summary>
        /// The only test with assertions. Its inputs match TestCreateArrangementCase1_No1 except
        /// that d_crit is set and AsReqUaDelta1cm holds a nonzero value equal to the last AsReq
        /// entry. Changing either of these changes the inputs behind every expected number below.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestMethodAsValues()
        {
            // Every test here uses GeoCase 1 with a equal to a1 and b equal to b1, zero c and e,
            // and PositionOfEdge None. Only the side lengths change between tests.
            var columnModel = new ColumnGeometryModel
            {
                GeoCase = 1,
                a = 250,
                a1 = 250,
                b = 250,
                b1 = 250,
                c = 0,
                e = 0,
                PositionOfEdge = Pririra.Contracts.EPositionOfEdge.None
            };
            // d_crit is set in this test only; the other tests leave it at its default.
            var slabModel = new SlabGeometryModel
            {
                h = 250,
                d = 200,
                d_crit = 200,
                co = 20,
                cu = 20
            };
            // Horizontal girders with no joints, placed 40 beside the column and 0 from its face,
            // under compression. TestCreateArrangementCase1_No1 uses the same settings.
            var latticeGirderModel = new LatticeGirderModel
            {
                Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression
            };
            // The ring widths add up to ls_req: 225 + 150 + 150 + 35 = 560. AsReq has one entry
            // per ring in the same order, and its first entry is twice the second (1265 = 2 ×
            // 632.5). The assertions expect four AsProv entries, one for each of these four rings.
            var model = new LatticeGirderArrangementStrategyModel
            {
                Column = columnModel,
                Slab = slabModel,
                LatticeGirder = latticeGirderModel,
                ls_req = 560,
                AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double> { 18.7838180859884 },
                CircularRingWidths = new List<double> { 225, 150, 150, 35 }
            };
            // GetArrangement's return value is ignored and results are read from Arrangements
            // afterwards. The call must therefore come before any access to that list.
            var arrangementManager = new LatticeGirderArrangementStrategy();
            arrangementManager.GetArrangement(model);

            // k is never changed, so only the first arrangement is drawn. It is drawn once per
            // ring: i runs over its AsProv entries, and i + 1 is the 1-based ring number passed to
            // the drawing.
            for (int k = 0, i = 0; i < arrangementManager.Arrangements[k].AsProv.Count; i++)
            {
                // The as-cast assumes the first arrangement is a LatticeGirderArrangement. Any
                // other type yields null, and reading ReinforcementCalculation from it throws.
                var reinfCalculation = (arrangementManager.Arrangements[k] as LatticeGirderArrangement)
                    .ReinforcementCalculation;
                // This eight-argument overload also gets the sections and As values of ring i.
                // Both per-ring lists therefore need at least as many entries as AsProv, or the
                // indexing throws.
                SVGHelper.CreateSVG(
                columnModel,
                slabModel,
                latticeGirderModel,
                arrangementManager.Arrangements[k],
                model.ls_req,
                i + 1,
                reinfCalculation.SectionsForEachCircularRing[i],
                reinfCalculation.AsValuesForEachCircularRing[i]);
            }



            // result 1 Arrangement 1
            Assert.AreEqual(4, arrangementManager.Arrangements[0].AsProv.Count);

            // Each expected value is compared with an absolute tolerance of 0.0001. The first
            // three rings of this arrangement fall by the same step: 2723.4718 − 2218.3288 =
            // 505.1430, and 2218.3288 − 1713.1857 = 505.1430.
            Assert.AreEqual(2723.47178560768, arrangementManager.Arrangements[0].AsProv[0], 0.0001);

            Assert.AreEqual(2218.32876647759, arrangementManager.Arrangements[0].AsProv[1], 0.0001);

            Assert.AreEqual(1713.18574734749, arrangementManager.Arrangements[0].AsProv[2], 0.0001);

            // The last ring expects 1010.28603826018 here and in arrangements 2 and 6.
            // Arrangements 3 to 5 expect exactly half of it, 505.143019130092.
            Assert.AreEqual(1010.28603826018, arrangementManager.Arrangements[0].AsProv[3], 0.0001);



            // result 1 Arrangement 2
            Assert.AreEqual(4, arrangementManager.Arrangements[1].AsProv.Count);

            Assert.AreEqual(3426.37149469499, arrangementManager.Arrangements[1].AsProv[0], 0.0001);

            // Rings 1 and 2 differ by twice the step seen in arrangement 1: 3426.3715 − 2416.0855
            // = 1010.2860.
            Assert.AreEqual(2416.0854564348, arrangementManager.Arrangements[1].AsProv[1], 0.0001);

            Assert.AreEqual(2163.51394686976, arrangementManager.Arrangements[1].AsProv[2], 0.0001);

            Assert.AreEqual(1010.28603826018, arrangementManager.Arrangements[1].AsProv[3], 0.0001);

            // result 1 Arrangement 3
            Assert.AreEqual(4, arrangementManager.Arrangements[2].AsProv.Count);

            Assert.AreEqual(4129.2712037823, arrangementManager.Arrangements[2].AsProv[0], 0.0001);

            Assert.AreEqual(2613.84214639202, arrangementManager.Arrangements[2].AsProv[1], 0.0001);

            // 2470.90027604263 also appears as ring 2 of arrangement 4 and ring 3 of arrangement
            // 6. Because the same figure is expected in several places, a shift in it affects
            // several assertions at once.
            Assert.AreEqual(2470.90027604263, arrangementManager.Arrangements[2].AsProv[2], 0.0001);

            Assert.AreEqual(505.143019130092, arrangementManager.Arrangements[2].AsProv[3], 0.0001);


            // result 1 Arrangement 4
            Assert.AreEqual(4, arrangementManager.Arrangements[3].AsProv.Count);

            Assert.AreEqual(2976.04329517273, arrangementManager.Arrangements[3].AsProv[0], 0.0001);

            Assert.AreEqual(2470.90027604263, arrangementManager.Arrangements[3].AsProv[1], 0.0001);

            // Rings 1 and 3 of arrangement 4 expect the same value, 2976.04329517273, on either
            // side of a smaller middle ring.
            Assert.AreEqual(2976.04329517273, arrangementManager.Arrangements[3].AsProv[2], 0.0001);

            Assert.AreEqual(505.143019130092, arrangementManager.Arrangements[3].AsProv[3], 0.0001);

            // result 1 Arrangement 5
            Assert.AreEqual(4, arrangementManager.Arrangements[4].AsProv.Count);

            Assert.AreEqual(3678.94300426004, arrangementManager.Arrangements[4].AsProv[0], 0.0001);

            Assert.AreEqual(2668.65696599985, arrangementManager.Arrangements[4].AsProv[1], 0.0001);

            // This equals the value arrangement 2 expects for its first ring, 3426.37149469499.
            Assert.AreEqual(3426.37149469499, arrangementManager.Arrangements[4].AsProv[2], 0.0001);

            Assert.AreEqual(505.143019130092, arrangementManager.Arrangements[4].AsProv[3], 0.0001);

            // result 1 Arrangement 6
            Assert.AreEqual(4, arrangementManager.Arrangements[5].AsProv.Count);

            Assert.AreEqual(4381.84271334735, arrangementManager.Arrangements[5].AsProv[0], 0.0001);

            Assert.AreEqual(2866.41365595707, arrangementManager.Arrangements[5].AsProv[1], 0.0001);

            Assert.AreEqual(2470.90027604263, arrangementManager.Arrangements[5].AsProv[2], 0.0001);

            Assert.AreEqual(1010.28603826018, arrangementManager.Arrangements[5].AsProv[3], 0.0001);
        }

        /// <summary>
        /// Runs the strategy on a square 250 × 250 column with horizontal girders and
        /// AsReqUaDelta1cm set to {0}. Nothing is asserted, so the test passes unless
        /// GetArrangement or CreateSVG throws.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase1_No1()
        {
            //a = 250, b = 250, ca = 250 cb = 250  
            var columnModel = new ColumnGeometryModel
            {
                GeoCase = 1,
                a = 250,
                a1 = 250,
                b = 250,
                b1 = 250,
                c = 0,
                e = 0,
                PositionOfEdge = Pririra.Contracts.EPositionOfEdge.None
            };
            // d_crit is left unset here, unlike in TestMethodAsValues.
            var slabModel = new SlabGeometryModel
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };
            var latticeGirderModel = new LatticeGirderModel
            {
                Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression
            };
            var model = new LatticeGirderArrangementStrategyModel
            {
                Column = columnModel,
                Slab = slabModel,
                LatticeGirder = latticeGirderModel,
                ls_req = 560,
                AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double> { 0 },
                CircularRingWidths = new List<double> { 225, 150, 150, 35 }
            };
            var arrangementManager = new LatticeGirderArrangementStrategy();
            arrangementManager.GetArrangement(model);

            // cnt numbers the arrangements from 1 in enumeration order and tells the drawings
            // apart. It goes to the six-argument CreateSVG overload, which takes no per-ring
            // sections or As values.
            int cnt = 0;
            foreach (var arrangement in arrangementManager.Arrangements)
            {
                cnt++;
                var count = 0;
                foreach (var latticeGirder in arrangement.LatticeGirders)
                {
                    count++;
                }
                SVGHelper.CreateSVG(
                    columnModel,
                    slabModel,
                    latticeGirderModel,
                    arrangement,
                    model.ls_req,
                    cnt);
            }
        }

        /// <summary>
        /// A 500 × 250 column with vertical girders. The slab, girder offsets, ls_req and ring
        /// inputs match TestCreateArrangementCase1_No1, so only the column shape and girder
        /// direction differ.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase1_No2()
        {
            // Here a = 500 is set after b, but object initializer order does not matter because
            // each property is simply assigned.
            var columnModel = new ColumnGeometryModel
            {
                GeoCase = 1,
                b = 250,
                b1 = 250,
                a = 500,
                a1 = 500,
                c = 0,
                e = 0,
                PositionOfEdge = Pririra.Contracts.EPositionOfEdge.None
            };
            var slabModel = new SlabGeometryModel
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };
            var latticeGirderModel = new LatticeGirderModel
            {
                Direction = ProFi.Contracts.ELatticeGirderDirection.Vertical,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression
            };
            var model = new LatticeGirderArrangementStrategyModel
            {
                Column = columnModel,
                Slab = slabModel,
                LatticeGirder = latticeGirderModel,
                ls_req = 560,
                AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double> { 0 },
                CircularRingWidths = new List<double> { 225, 150, 150, 35 }
            };
            var arrangementManager = new LatticeGirderArrangementStrategy();
            arrangementManager.GetArrangement(model);

            int cnt = 0;
            foreach (var arrangement in arrangementManager.Arrangements)
            {
                cnt++;
                var count = 0;
                foreach (var latticeGirder in arrangement.LatticeGirders)
                {
                    count++;
                }
                SVGHelper.CreateSVG(
                    columnModel,
                    slabModel,
                    latticeGirderModel,
                    arrangement,
                    model.ls_req,
                    cnt);
            }
        }

        /// <summary>
        /// Swaps the column sides of TestCreateArrangementCase1_No2 (a = 250, b = 500) and keeps
        /// vertical girders, so that both orientations of the rectangle are covered.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase1_No3()
        {
            var columnModel = new ColumnGeometryModel
            {
                GeoCase = 1,
                a = 250,
                a1 = 250,
                b = 500,
                b1 = 500,
                c = 0,
                e = 0,
                PositionOfEdge = Pririra.Contracts.EPositionOfEdge.None
            };
            var slabModel = new SlabGeometryModel
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };
            var latticeGirderModel = new LatticeGirderModel
            {
                Direction = ProFi.Contracts.ELatticeGirderDirection.Vertical,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression
            };
            var model = new LatticeGirderArrangementStrategyModel
            {
                Column = columnModel,
                Slab = slabModel,
                LatticeGirder = latticeGirderModel,
                ls_req = 560,
                AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double> { 0 },
                CircularRingWidths = new List<double> { 225, 150, 150, 35 }
            };
            var arrangementManager = new LatticeGirderArrangementStrategy();
            arrangementManager.GetArrangement(model);

            int cnt = 0;
            foreach (var arrangement in arrangementManager.Arrangements)
            {
                cnt++;
                var count = 0;
                foreach (var latticeGirder in arrangement.LatticeGirders)
                {
                    count++;
                }
                SVGHelper.CreateSVG(
                    columnModel,
                    slabModel,
                    latticeGirderModel,
                    arrangement,
                    model.ls_req,
                    cnt);
            }
        }

        /// <summary>
        /// The same 500 × 250 column as TestCreateArrangementCase1_No2, but with horizontal girders
        /// and both joint flags set.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase1_No4()
        {
            //a = 500, b = 250, ca = 500 cb = 250  
            var columnModel = new ColumnGeometryModel
            {
                GeoCase = 1,
                a = 500,
                a1 = 500,
                b = 250,
                b1 = 250,
                c = 0,
                e = 0,
                PositionOfEdge = Pririra.Contracts.EPositionOfEdge.None
            };
            var slabModel = new SlabGeometryModel
            {
                h = 250,
                d = 200,
                co = 20,
                cu = 20
            };
            // JointParallelToFDB and JointPerpendicularToFDB are both true only in this test. It
            // is the one case here that exercises arrangement generation with joints.
            var latticeGirderModel = new LatticeGirderModel
            {
                Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal,
                JointParallelToFDB = true,
                JointPerpendicularToFDB = true,
                DistanceBesideColumn = 40,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression
            };
            var model = new LatticeGirderArrangementStrategyModel
            {
                Column = columnModel,
                Slab = slabModel,
                LatticeGirder = latticeGirderModel,
                ls_req = 560,
                AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 },
                AsReqUaDelta1cm = new List<double> { 0 },
                CircularRingWidths = new List<double> { 225, 150, 150, 35 }
            };
            var arrangementManager = new LatticeGirderArrangementStrategy();
            arrangementManager.GetArrangement(model);

            int cnt = 0;
            foreach (var arrangement in arrangementManager.Arrangements)
            {
                cnt++;
                var count = 0;
                foreach (var latticeGirder in arrangement.LatticeGirders)
                {
                    count++;
                }
                SVGHelper.CreateSVG(
                    columnModel,
                    slabModel,
                    latticeGirderModel,
                    arrangement,
                    model.ls_req,
                    cnt);
            }
        }

        /// <summary>
        /// A 500 × 300 column on a thicker slab (h = 320, d = 280, covers of 25), with only two
        /// rings instead of four.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase1_No5()
        {
            //a = 500, b = 300, ca = 500 cb = 300
            var columnModel = new ColumnGeometryModel
            {
                GeoCase = 1,
                a = 500,
                a1 = 500,
                b = 300,
                b1 = 300,
                c = 0,
                e = 0,
                PositionOfEdge = Pririra.Contracts.EPositionOfEdge.None
            };
            var slabModel = new SlabGeometryModel
            {
                h = 320,
                d = 280,
                co = 25,
                cu = 25
            };
            // DistanceBesideColumn is 39 here, against 40 in every other test.
            var latticeGirderModel = new LatticeGirderModel
            {
                Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal,
                JointParallelToFDB = false,
                JointPerpendicularToFDB = false,
                DistanceBesideColumn = 39,
                DistanceToFaceOfColumn = 0,
                DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression
            };
            // The two ring widths again add up to ls_req: 315 + 169.2418909072876 =
            // 484.2418909072876. AsReq holds one entry per ring, and the first entry is twice the
            // 1265 used for the first ring elsewhere.
            var model = new LatticeGirderArrangementStrategyModel
            {
                Column = columnModel,
                Slab = slabModel,
                LatticeGirder = latticeGirderModel,
                ls_req = 484.2418909072876,
                AsReq = new List<double> { 2530, 1019.4809142748514 },
                AsReqUaDelta1cm = new List<double> { 0 },
                CircularRingWidths = new List<double> { 315, 169.2418909072876 }
            };
            var arrangementManager = new LatticeGirderArrangementStrategy();
            arrangementManager.GetArrangement(model);

            int cnt = 0;
            // Each arrangement is drawn with its 1-based position cnt. As in the other untested
            // cases, the test only checks that generating and drawing complete without an
            // exception.
            foreach (var arrangement in arrangementManager.Arrangements)
            {
                cnt++;
                SVGHelper.CreateSVG(
                    columnModel,
                    slabModel,
                    latticeGirderModel,
                    arrangement,
                    model.ls_req,
                    cnt);
            }
        }

        private void AsValueHelper(List<ILatticeGirderArrangement> arrangements)
        {
            for (int j = 0; j < arrangements.Count; j++)
            {
                for (int i = 0; i < arrangements[j].AsProv.Count; i++)
                {
                }
            }
        }
        #endregion
    }
}
