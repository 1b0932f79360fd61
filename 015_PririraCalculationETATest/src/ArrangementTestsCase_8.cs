/*
 * Runs the lattice girder arrangement strategy for geometry case 8 across seven column and girder
 * setups and renders each returned arrangement with SVGHelper.CreateSVG. Every test follows the
 * same order. It builds column, slab and girder models and places them in one strategy model with
 * ls_req 560 and the four-entry AsReq and CircularRingWidths lists. It then calls GetArrangement,
 * walks strategy.Arrangements and passes each arrangement with a 1-based number to CreateSVG.
 * Unlike case 10, each setup sets c above zero and PositionOfEdge to two OR-combined
 * EPositionOfEdge flags. The slab values, ls_req and the reinforcement lists are identical in all
 * seven tests.
 */
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using Pririra.Contracts;
using Pririra.Calculation.Contracts;

namespace Pririra.Calculation.ETA.Test
{
    [TestClass]
    public class ArrangementTestsCase_8
    {
        [TestMethod, TestCategory("FDB II")]
        public void TestCreateArrangementCase8_No1()
        {
            // Arrange
            IColumnGeometryModel colGeoM = new ColumnGeometryModel();
            // No1 uses a/a1 350, b/b1 250, c 600 and e 400; 600 is the largest c among the seven
            // tests.
            colGeoM.GeoCase = 8;
            colGeoM.a = 350;
            colGeoM.a1 = 350;
            colGeoM.b = 250;
            colGeoM.b1 = 250;
            colGeoM.c = 600;
            colGeoM.e = 400;
            // The bitwise OR stores both Top and Right in one value; reading one edge back takes a
            // bitwise AND or HasFlag on that single flag.
            colGeoM.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right;

            ISlabGeometryModel slabGeoM = new SlabGeometryModel();
            slabGeoM.h = 250;
            slabGeoM.d = 200.0;
            slabGeoM.co = 20.0;
            slabGeoM.cu = 20.0;

            ILatticeGirderModel latticeGirderModel = new LatticeGirderModel();
            // Vertical girders with both joint flags false is the girder setup shared by No1
            // through No4.
            latticeGirderModel.Direction = ProFi.Contracts.ELatticeGirderDirection.Vertical;
            latticeGirderModel.JointParallelToFDB = false;
            latticeGirderModel.JointPerpendicularToFDB = false;
            // DistanceBesideColumn 40 and DistanceToFaceOfColumn 0 are the same in all seven
            // tests, so only the direction and the joint flags vary on the girder model.
            latticeGirderModel.DistanceBesideColumn = 40;
            latticeGirderModel.DistanceToFaceOfColumn = 0;
            latticeGirderModel.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression;

            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel();
            strategyModel.Column = colGeoM;
            strategyModel.Slab = slabGeoM;
            strategyModel.LatticeGirder = latticeGirderModel;
            strategyModel.ls_req = 560;
            // These are the same lists as in the case 10 tests: four AsReq values and four ring
            // widths, where the widths sum to 560, the value of ls_req.
            strategyModel.AsReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 };
            strategyModel.AsReqUaDelta1cm = new List<double> { 0 };                     // is only used for FDB III layout
            strategyModel.CircularRingWidths = new List<double> { 225, 150, 150, 35 };  // Comply with D2D, for r_ue_crack_safety

            // Act
            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();
            // Arrangements is enumerated only after this call, on the same strategy instance, so
            // the results belong to the inputs assembled above.
            strategy.GetArrangement(strategyModel);
            int cnt = 0;

            foreach (ILatticeGirderArrangement arrangement in strategy.Arrangements)
            {
                // Raising cnt before the SVG call numbers the arrangements from 1 in the order
                // that Arrangements yields them.
                cnt++;
                int cnt1 = 0;

                foreach (ILatticeGirder lattice in arrangement.LatticeGirders)
                {
                    cnt1++;
                }
                // strategyModel.ls_req is passed rather than a literal, so CreateSVG gets the
                // value the strategy was given even if the literal above is changed.
                SVGHelper.CreateSVG(colGeoM, slabGeoM, latticeGirderModel, arrangement, strategyModel.ls_req, cnt);
            }
        }


        [TestMethod, TestCategory("FDB II")]
        public void TestCreateArrangementCase8_No2()
        {
            // Arrange
            IColumnGeometryModel colGeoM = new ColumnGeometryModel();
            colGeoM.GeoCase = 8;
            colGeoM.a = 350;
            colGeoM.a1 = 350;
            // No2 narrows b/b1 to 200 and sets c and e to 200 each, and it keeps the Top|Right
            // edges of No1.
            colGeoM.b = 200;
            colGeoM.b1 = 200;
            colGeoM.c = 200;
            colGeoM.e = 200;
            // The edge flags are the same as in No1, so the two tests differ only in the b, b1, c
            // and e values.
            colGeoM.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right;

            ISlabGeometryModel slabGeoM = new SlabGeometryModel();
            slabGeoM.h = 250;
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
            // Each test creates its own strategy and models, so no instance state from one test
            // carries into another.
            strategy.GetArrangement(strategyModel);
            int cnt = 0;

            foreach (ILatticeGirderArrangement arrangement in strategy.Arrangements)
            {
                // cnt is a local of this method, so numbering starts again at 1 in every test.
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
        public void TestCreateArrangementCase8_No3()
        {
            // Arrange
            IColumnGeometryModel colGeoM = new ColumnGeometryModel();
            colGeoM.GeoCase = 8;
            colGeoM.a = 350;
            colGeoM.a1 = 350;
            colGeoM.b = 250;
            colGeoM.b1 = 250;
            // No3 is the only test with e 0; c is 50.
            colGeoM.c = 50;
            colGeoM.e = 0;
            // The edges switch from Top to Bottom while Right is kept, which gives Bottom|Right.
            colGeoM.PositionOfEdge = EPositionOfEdge.Bottom | EPositionOfEdge.Right;

            ISlabGeometryModel slabGeoM = new SlabGeometryModel();
            slabGeoM.h = 250;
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
            // GetArrangement runs before the loop, so Arrangements reflects the Bottom|Right input
            // set above.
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
                // CreateSVG is called once per arrangement, so the number of calls equals the
                // number of arrangements returned.
                SVGHelper.CreateSVG(colGeoM, slabGeoM, latticeGirderModel, arrangement, strategyModel.ls_req, cnt);
            }
        }


        [TestMethod, TestCategory("FDB II")]
        public void TestCreateArrangementCase8_No4()
        {
            // Arrange
            IColumnGeometryModel colGeoM = new ColumnGeometryModel();
            colGeoM.GeoCase = 8;
            // No4 raises a/a1 to 500 with b/b1 250, c 200 and e 400 at Bottom|Right; No5 reuses
            // exactly these column sizes.
            colGeoM.a = 500;
            colGeoM.a1 = 500;
            colGeoM.b = 250;
            colGeoM.b1 = 250;
            colGeoM.c = 200;
            colGeoM.e = 400;
            colGeoM.PositionOfEdge = EPositionOfEdge.Bottom | EPositionOfEdge.Right;

            ISlabGeometryModel slabGeoM = new SlabGeometryModel();
            slabGeoM.h = 250;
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
            // The strategy reads this model's Column instance, so the 500 a/a1 values are the ones
            // in effect for this call.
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
                // The girder model passed here is the same instance the strategy used, so its
                // Vertical direction is the one in effect in both calls.
                SVGHelper.CreateSVG(colGeoM, slabGeoM, latticeGirderModel, arrangement, strategyModel.ls_req, cnt);
            }
        }


        [TestMethod, TestCategory("FDB II")]
        public void TestCreateArrangementCase8_No5()
        {
            // Arrange
            IColumnGeometryModel colGeoM = new ColumnGeometryModel();
            colGeoM.GeoCase = 8;
            colGeoM.a = 500;
            colGeoM.a1 = 500;
            colGeoM.b = 250;
            colGeoM.b1 = 250;
            colGeoM.c = 200;
            colGeoM.e = 400;
            // Compared with No4, only the edges (Top|Right instead of Bottom|Right) and the girder
            // direction (Horizontal) change.
            colGeoM.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right;

            ISlabGeometryModel slabGeoM = new SlabGeometryModel();
            slabGeoM.h = 250;
            slabGeoM.d = 200.0;
            slabGeoM.co = 20.0;
            slabGeoM.cu = 20.0;

            ILatticeGirderModel latticeGirderModel = new LatticeGirderModel();
            // Horizontal appears only in No5 and No7 of this file; the other five tests use
            // Vertical.
            latticeGirderModel.Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal;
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
                // If Arrangements yields nothing for this setup, the loop body is skipped and no
                // SVG call happens.
                SVGHelper.CreateSVG(colGeoM, slabGeoM, latticeGirderModel, arrangement, strategyModel.ls_req, cnt);
            }
        }


        [TestMethod, TestCategory("FDB II")]
        public void TestCreateArrangementCase8_No6()
        {
            // Arrange
            IColumnGeometryModel colGeoM = new ColumnGeometryModel();
            colGeoM.GeoCase = 8;
            // No6 uses equal a and b values of 250 with c 200 and e 400 at Top|Right.
            colGeoM.a = 250;
            colGeoM.a1 = 250;
            colGeoM.b = 250;
            colGeoM.b1 = 250;
            colGeoM.c = 200;
            colGeoM.e = 400;
            colGeoM.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right;

            ISlabGeometryModel slabGeoM = new SlabGeometryModel();
            slabGeoM.h = 250;
            slabGeoM.d = 200.0;
            slabGeoM.co = 20.0;
            slabGeoM.cu = 20.0;

            ILatticeGirderModel latticeGirderModel = new LatticeGirderModel();
            latticeGirderModel.Direction = ProFi.Contracts.ELatticeGirderDirection.Vertical;
            latticeGirderModel.JointParallelToFDB = false;
            // JointPerpendicularToFDB is true only in No6 and No7, while JointParallelToFDB stays
            // false in all seven tests.
            latticeGirderModel.JointPerpendicularToFDB = true;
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
                // The arrangement number restarts at 1 here, and CreateSVG receives it along with
                // ls_req 560.
                SVGHelper.CreateSVG(colGeoM, slabGeoM, latticeGirderModel, arrangement, strategyModel.ls_req, cnt);
            }
        }


        [TestMethod, TestCategory("FDB II")]
        public void TestCreateArrangementCase8_No7()
        {
            // Arrange
            IColumnGeometryModel colGeoM = new ColumnGeometryModel();
            // No7 is the only setup whose flags include Left. It uses a/a1 500, b/b1 250, c 250
            // and e 400.
            colGeoM.GeoCase = 8;
            colGeoM.a = 500;
            colGeoM.a1 = 500;
            colGeoM.b = 250;
            colGeoM.b1 = 250;
            colGeoM.c = 250;
            colGeoM.e = 400;
            // Bottom|Left combines two flags that no other test in this file uses together.
            colGeoM.PositionOfEdge = EPositionOfEdge.Bottom | EPositionOfEdge.Left;

            ISlabGeometryModel slabGeoM = new SlabGeometryModel();
            slabGeoM.h = 250;
            slabGeoM.d = 200.0;
            slabGeoM.co = 20.0;
            slabGeoM.cu = 20.0;

            ILatticeGirderModel latticeGirderModel = new LatticeGirderModel();
            // Horizontal together with JointPerpendicularToFDB true combines the girder direction
            // of No5 with the joint setting of No6.
            latticeGirderModel.Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal;
            latticeGirderModel.JointParallelToFDB = false;
            latticeGirderModel.JointPerpendicularToFDB = true;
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
            // GetArrangement must run before the loop, because the loop reads
            // strategy.Arrangements on this same instance.
            strategy.GetArrangement(strategyModel);
            int cnt = 0;

            foreach (ILatticeGirderArrangement arrangement in strategy.Arrangements)
            {
                cnt++;
                // The inner loop steps through every lattice girder of the current arrangement
                // before the SVG call for that arrangement.
                int cnt1 = 0;

                foreach (ILatticeGirder lattice in arrangement.LatticeGirders)
                {
                    cnt1++;
                }
                // This is the last call per arrangement, and it receives the running number raised
                // at the top of the loop.
                SVGHelper.CreateSVG(colGeoM, slabGeoM, latticeGirderModel, arrangement, strategyModel.ls_req, cnt);
            }
        }
    }
}
