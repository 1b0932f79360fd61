/*
 * Runs the lattice girder arrangement strategy for geometry case 10 with three input sets and
 * renders every arrangement it returns through SVGHelper.CreateSVG. Each test builds a column
 * model, a slab model and a lattice girder model, puts them into one strategy model together with
 * ls_req and the reinforcement lists, and calls GetArrangement. Only after that call does it read
 * Arrangements on the same strategy instance. The three tests differ only in girder direction and
 * in whether a/a1 or b/b1 hold 500. MSTest reports a test as failed if any of these calls throws.
 */
using System.Collections.Generic;
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using Microsoft.VisualStudio.TestTools.UnitTesting;

namespace Pririra.Calculation.ETA.Test
{
    [TestClass]
    public class ArrangementTestsCase_10
    {
        [TestMethod, TestCategory("FDB II")]
        public void TestCreateArrangementCase10_No1()
        {
            // Arrange
            IColumnGeometryModel colGeoM = new ColumnGeometryModel();
            // Case 10 sets c and e to 0 and PositionOfEdge to None, so no edge flag is set here,
            // unlike the combined edge flags in the case 8 tests.
            colGeoM.GeoCase               = 10;
            colGeoM.b                     = 250.0;
            colGeoM.b1                    = 250.0;
            colGeoM.a                     = 500.0;
            colGeoM.a1                    = 500.0;
            colGeoM.c                     = 0.0;
            colGeoM.e                     = 0.0;
            colGeoM.PositionOfEdge        = EPositionOfEdge.None;

            // The slab values h 250, d 200, co 20 and cu 20 are the same in every test of both
            // case files, so a differing result comes from the column or girder settings.
            ISlabGeometryModel slabGeoM = new SlabGeometryModel();
            slabGeoM.h                     = 250.0;
            slabGeoM.d                     = 200.0;
            slabGeoM.co                    = 20.0;
            slabGeoM.cu                    = 20.0;

            ILatticeGirderModel latticeGirderModel = new LatticeGirderModel();
            // Horizontal is the only input that separates this test from
            // TestCreateArrangementCase10_No2; the column geometry of both is identical.
            latticeGirderModel.Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal;
            latticeGirderModel.JointParallelToFDB = false;
            latticeGirderModel.JointPerpendicularToFDB = false;
            latticeGirderModel.DistanceBesideColumn = 40;
            latticeGirderModel.DistanceToFaceOfColumn = 0;
            latticeGirderModel.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression;


            // The strategy model holds the very instances built above in Column, Slab and
            // LatticeGirder, so changing one of those objects afterwards would also change what
            // the model carries.
            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel();
            strategyModel.Column = colGeoM;
            strategyModel.Slab = slabGeoM;
            strategyModel.LatticeGirder = latticeGirderModel;
            strategyModel.ls_req = 560;
            // AsReq and CircularRingWidths both have four entries, and the second and third AsReq
            // values are each half the first (632.5 x 2 = 1265).
            strategyModel.AsReq = new List<double> {1265,632.5,632.5, 18.7838180859884 };
            strategyModel.AsReqUaDelta1cm = new List<double> {0};                     // is only used for FDB III layout
            // The four ring widths add up to 225 + 150 + 150 + 35 = 560, the same value assigned
            // to ls_req above.
            strategyModel.CircularRingWidths = new List<double> { 225, 150, 150, 35 };  // Comply with D2D, for r_ue_crack_safety

            // Act
            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();
            // Arrangements is read only after this call on the same instance, so the loop below
            // depends on GetArrangement having run first with the model set above.
            strategy.GetArrangement(strategyModel);
            // cnt is raised before CreateSVG is called, so the first arrangement is passed as 1,
            // the second as 2, and so on.
            int cnt = 0;

            foreach (ILatticeGirderArrangement arrangement in strategy.Arrangements)
            {
                cnt++;
                int cnt1 = 0;

                foreach (ILatticeGirder lattice in arrangement.LatticeGirders)
                {
                    cnt1++;
                }
                // CreateSVG gets the same column, slab and girder objects that the strategy used,
                // the current arrangement, ls_req (560) and the running number.
                SVGHelper.CreateSVG(colGeoM, slabGeoM, latticeGirderModel, arrangement, strategyModel.ls_req, cnt);
            }
        }


        [TestMethod, TestCategory("FDB II")]
        public void TestCreateArrangementCase10_No2()
        {
            // Arrange
            IColumnGeometryModel colGeoM = new ColumnGeometryModel();
            colGeoM.GeoCase = 10;
            colGeoM.b = 250.0;
            colGeoM.b1 = 250.0;
            colGeoM.a = 500.0;
            colGeoM.a1 = 500.0;
            colGeoM.c = 0.0;
            colGeoM.e = 0.0;
            colGeoM.PositionOfEdge = EPositionOfEdge.None;

            ISlabGeometryModel slabGeoM = new SlabGeometryModel();
            slabGeoM.h = 250.0;
            slabGeoM.d = 200.0;
            slabGeoM.co = 20.0;
            slabGeoM.cu = 20.0;

            ILatticeGirderModel latticeGirderModel = new LatticeGirderModel();
            // Vertical is the only change from No1; every other input matches.
            latticeGirderModel.Direction = ProFi.Contracts.ELatticeGirderDirection.Vertical;
            latticeGirderModel.JointParallelToFDB = false;
            latticeGirderModel.JointPerpendicularToFDB = false;
            latticeGirderModel.DistanceBesideColumn = 40;
            latticeGirderModel.DistanceToFaceOfColumn = 0;
            latticeGirderModel.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression;


            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel();
            strategyModel.Column = colGeoM;
            strategyModel.Slab = slabGeoM;
            strategyModel.LatticeGirder = latticeGirderModel;
            strategyModel.ls_req = 560;
            strategyModel.AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 };
            strategyModel.AsReqUaDelta1cm = new List<double> { 0 };                     // is only used for FDB III layout
            strategyModel.CircularRingWidths = new List<double> { 225, 150, 150, 35 };  // Comply with D2D, for r_ue_crack_safety

            // Act
            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();
            strategy.GetArrangement(strategyModel);
            int cnt = 0;

            foreach (ILatticeGirderArrangement arrangement in strategy.Arrangements)
            {
                cnt++;
                int cnt1 = 0;

                foreach (ILatticeGirder lattice in arrangement.LatticeGirders)
                {
                    cnt1++;
                }
                SVGHelper.CreateSVG(colGeoM, slabGeoM, latticeGirderModel, arrangement, strategyModel.ls_req, cnt);
            }
        }

        [TestMethod, TestCategory("FDB II")]
        public void TestCreateArrangementCase10_No3()
        {
            // Arrange
            IColumnGeometryModel colGeoM = new ColumnGeometryModel();
            colGeoM.GeoCase = 10;
            // Here a/a1 and b/b1 swap the values of No1 and No2 (a 250 and b 500 instead of a 500
            // and b 250), while the girder stays Vertical as in No2.
            colGeoM.a = 250.0;
            colGeoM.a1 = 250.0;
            colGeoM.b = 500.0;
            colGeoM.b1 = 500.0;
            colGeoM.c = 0.0;
            colGeoM.e = 0.0;
            colGeoM.PositionOfEdge = EPositionOfEdge.None;

            ISlabGeometryModel slabGeoM = new SlabGeometryModel();
            slabGeoM.h = 250.0;
            slabGeoM.d = 200.0;
            slabGeoM.co = 20.0;
            slabGeoM.cu = 20.0;

            ILatticeGirderModel latticeGirderModel = new LatticeGirderModel();
            latticeGirderModel.Direction = ProFi.Contracts.ELatticeGirderDirection.Vertical;
            latticeGirderModel.JointParallelToFDB = false;
            latticeGirderModel.JointPerpendicularToFDB = false;
            latticeGirderModel.DistanceBesideColumn = 40;
            latticeGirderModel.DistanceToFaceOfColumn = 0;
            latticeGirderModel.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression;


            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel();
            strategyModel.Column = colGeoM;
            strategyModel.Slab = slabGeoM;
            strategyModel.LatticeGirder = latticeGirderModel;
            strategyModel.ls_req = 560;
            strategyModel.AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 };
            strategyModel.AsReqUaDelta1cm = new List<double> { 0 };                     // is only used for FDB III layout
            strategyModel.CircularRingWidths = new List<double> { 225, 150, 150, 35 };  // Comply with D2D, for r_ue_crack_safety

            // Act
            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();
            strategy.GetArrangement(strategyModel);
            int cnt = 0;

            foreach (ILatticeGirderArrangement arrangement in strategy.Arrangements)
            {
                cnt++;
                int cnt1 = 0;

                foreach (ILatticeGirder lattice in arrangement.LatticeGirders)
                {
                    cnt1++;
                }
                // If GetArrangement leaves Arrangements empty, the loop body never runs and
                // CreateSVG is not called for this test.
                SVGHelper.CreateSVG(colGeoM, slabGeoM, latticeGirderModel, arrangement, strategyModel.ls_req, cnt);
            }
        }
    }
}
