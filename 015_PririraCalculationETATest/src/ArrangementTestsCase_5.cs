/*
 * Runs the lattice girder arrangement strategy on one fixed geometry and draws every arrangement
 * it returns with SVGHelper.CreateSVG. The geometry is GeoCase 5 with e = 0 and no edge position.
 * The test builds column, slab and girder models, wraps them in a single strategy model, calls
 * GetArrangement, then walks strategy.Arrangements. It holds no assertions, so it fails only if
 * one of these calls throws.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using System.Collections.Generic;
using Pririra.Calculation.Contracts;
using Pririra.Contracts;

namespace Pririra.Calculation.ETA.Test
{
    [TestClass]
    public class ArrangementTestsCase_5
    {
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase5()
        {
            IColumnGeometryModel column = new ColumnGeometryModel()
            {
                GeoCase = 5,
                a = 250,
                a1 = 250,
                b = 250,
                b1 = 250,
                c = 0,
                e = 0,
                PositionOfEdge = EPositionOfEdge.None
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

            // The same column, slab and girder objects go both into this model and into CreateSVG,
            // so each drawing uses exactly the inputs the strategy saw.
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

            // Arrangements is read only after GetArrangement has run on this instance. nr counts
            // from 1, so the first arrangement is drawn with nr = 1.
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
