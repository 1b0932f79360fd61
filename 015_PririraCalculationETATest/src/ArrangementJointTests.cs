using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA.Strategies.Arrangement;
using Pririra.Contracts;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using System.Collections.Generic;
using System.Linq;

namespace Pririra.Calculation.ETA.Test
{
    /// <summary>
    /// Joint alignment in the arrangements: where a joint set to one side ends up, and blade
    /// columns with such a joint.
    /// </summary>
    [TestClass]
    public class ArrangementJointTests
    {
        private static List<ILatticeGirderArrangement> Arrange(ILatticeGirderArrangementStrategy strategy, int geoCase, EPositionOfEdge edge, bool isBladeColumn,
            ELatticeGirderDirection direction, bool jointParallel, EJointVerticalAlignment vertical, EJointHorizontalAlignment horizontal)
        {
            var model = new LatticeGirderArrangementStrategyModel
            {
                Column = new ColumnGeometryModel { GeoCase = geoCase, a = 250, a1 = isBladeColumn ? 200 : 250, b = 500, b1 = isBladeColumn ? 400 : 500, c = 400, PositionOfEdge = edge, IsBladeColumn = isBladeColumn },
                Slab = new SlabGeometryModel { h = 250, d = 200, d_crit = 200, co = 20, cu = 20 },
                LatticeGirder = new LatticeGirderModel { Direction = direction, JointParallelToFDB = jointParallel, JointPerpendicularToFDB = !jointParallel, JointWidth = 40, JointVerticalAlignment = vertical, JointHorizontalAlignment = horizontal, DistanceBesideColumn = 40, DirectionOfLoad = EDirectionOfLoad.Tension },
                ls_req = 560,
                sc = 250,
                AsReq = new List<double> { 1265, 632.5, 632.5, 18.78 },
                AsReqUaDelta1cm = new List<double> { 0 },
                CircularRingWidths = new List<double> { 225, 150, 150, 35 }
            };
            strategy.GetArrangement(model);
            return strategy.Arrangements;
        }

        /// <summary>
        /// Blade column with the perpendicular joint on the side where no back girders point away
        /// from it: the correction has nothing to lengthen, and the arrangements are still built.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void BladeColumnWithoutGirdersAwayFromJointIsArranged()
        {
            Assert.AreNotEqual(0, Arrange(new LatticeGirderArrangementStrategy(), 2, EPositionOfEdge.Top, true,
                ELatticeGirderDirection.Vertical, false, EJointVerticalAlignment.Bottom, EJointHorizontalAlignment.Center).Count);
            Assert.AreNotEqual(0, Arrange(new LatticeGirderArrangementCrosswiseStrategy(), 3, EPositionOfEdge.Left, true,
                ELatticeGirderDirection.Horizontal, false, EJointVerticalAlignment.Center, EJointHorizontalAlignment.Right).Count);
        }

        /// <summary>
        /// Simple 0.75d, case 3: a top joint lies at +Y as in the standard case 3, a bottom one at
        /// -Y, and a centered one stays on the axis. Column b1 = 500 and joint 40 put the top
        /// joint between Y = 210 and 250.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void Simple075dCase3JointSideFollowsAlignment()
        {
            foreach (var (alignment, y) in new[] { (EJointVerticalAlignment.Top, 250.0), (EJointVerticalAlignment.Center, 20.0), (EJointVerticalAlignment.Bottom, -210.0) })
            {
                var girders = Arrange(new LatticeGirderArrangementSimple075dStrategy(), 3, EPositionOfEdge.Left, false,
                    ELatticeGirderDirection.Vertical, false, alignment, EJointHorizontalAlignment.Center)[0].LatticeGirders;
                // The lowest back girder pointing to +Y starts at the joint's upper side.
                Assert.AreEqual(y, girders.Where(n => !n.IsFrontOfColumn && n.Direction.Y > 0).Min(n => n.BasePoint.Y), 0.001, alignment.ToString());
            }

            // A parallel joint on horizontal girders: the top one shortens the lower front girder,
            // as in the standard case 3.
            var front = Arrange(new LatticeGirderArrangementSimple075dStrategy(), 3, EPositionOfEdge.Left, false,
                ELatticeGirderDirection.Horizontal, true, EJointVerticalAlignment.Top, EJointHorizontalAlignment.Center)[0].LatticeGirders.Where(n => n.IsFrontOfColumn).ToList();
            Assert.AreEqual(400, front.Single(n => n.BasePoint.Y < 0).Length, 0.001);
            Assert.AreEqual(800, front.Single(n => n.BasePoint.Y > 0).Length, 0.001);
        }
    }
}
