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
    }
}
