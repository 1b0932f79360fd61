/*
 * Runs the lattice girder arrangement strategy on seven fixed sets of input and passes every
 * arrangement it produces to SVGHelper.CreateSVG. Each test builds its own column, slab and
 * lattice girder models and bundles them with fixed requirement lists in a strategy model. It then
 * calls GetArrangement, walks strategy.Arrangements and hands each result to CreateSVG with a
 * 1-based index. Between tests only the column values a, a1, b, b1 and e, the girder direction and
 * the perpendicular-joint flag change. The slab, the requirement lists and ls_req are the same
 * throughout. No assertion is made, so under MSTest a test fails only when one of these calls
 * throws.
 */
using System.Collections.Generic;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using Pririra.Contracts;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;



namespace Pririra.Calculation.ETA.Test
{
    /// <summary>
    /// Every test method creates its own models and its own strategy instance, so no model or
    /// strategy object is shared between the seven tests.
    /// </summary>
    [TestClass]
    public class ArrangementTestsCase_2
    {
        /// <summary>
        /// Baseline case for the class: a and a1 are 500, b and b1 are 250, e is 400, and the
        /// girder is horizontal with both joint flags false. The later tests are easiest to read as
        /// changes to these values.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase2_No1()
        {
            #region Stütze


            // GeoCase is 2 in every test, matching the class name. In every test a equals a1 and b
            // equals b1.
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 2;
            column.a = 500;
            column.a1 = 500;
            column.b = 250;
            column.b1 = 250;
            // c stays 0 in all seven tests. e is the value that No2 and No3 lower, to 200 and to
            // 0.
            column.c = 0;
            column.e = 400;
            column.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom;

            #endregion

            #region Deckenplatte

            // The slab values h=250, d=200, co=20 and cu=20 are identical in all seven tests, so
            // differences between the tests' results come only from the column and girder inputs.
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;
            #endregion

            #region FDB 1

            // The same lg1 object is stored in the strategy model and also passed directly to
            // CreateSVG below, so the strategy and the drawing call receive one shared girder
            // model.
            ILatticeGirderModel lg1 = new LatticeGirderModel();
            lg1.Direction = ELatticeGirderDirection.Horizontal;
            // JointParallelToFDB is false in every test. Only No6 sets JointPerpendicularToFDB to
            // true.
            lg1.JointParallelToFDB = false;
            lg1.JointPerpendicularToFDB = false;
            // The two distances, 40 beside the column and 0 to the column face, and the tension
            // load direction are the same in every test.
            lg1.DistanceBesideColumn = 40;
            lg1.DistanceToFaceOfColumn = 0;
            lg1.DirectionOfLoad = EDirectionOfLoad.Tension;

            #endregion

            #region Strategy Model

            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel();
            strategyModel.Column = column;
            strategyModel.Slab = slab;
            strategyModel.LatticeGirder = lg1;
            // ls_req is 560 in every test and is also passed to CreateSVG. The four
            // CircularRingWidths below add up to it: 225 + 150 + 150 + 35 = 560.
            strategyModel.ls_req = 560;

            // AsReq and CircularRingWidths both hold four entries. The second and third AsReq
            // values are each half of the first: 1265 / 2 = 632.5. AsReqUaDelta1cm holds a single
            // zero. All three lists have the same contents in every test.
            strategyModel.AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 };
            strategyModel.AsReqUaDelta1cm = new List<double>() { 0 };
            strategyModel.CircularRingWidths = new List<double> { 225, 150, 150, 35 };

            #endregion

            #region Algorithmus

            // GetArrangement is called for its effect on the strategy. The results are then read
            // from this same instance's Arrangements property, so both steps must use one object
            // and stay in this order.
            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();

            strategy.GetArrangement(strategyModel);

            #endregion
            #region Result

            // index is incremented before each CreateSVG call, so the first arrangement is passed
            // as 1, the second as 2, and so on. If Arrangements is empty, the loop body never
            // runs, nothing is drawn and the test still passes.
            int index = 0;

            foreach (ILatticeGirderArrangement lga in strategy.Arrangements)
            {
                index++;
                int anzahl = 0;
                foreach (ILatticeGirder lg in lga.LatticeGirders) { anzahl++; }
                // CreateSVG receives the original column, slab and girder models alongside the
                // arrangement, plus ls_req and the running index.
                SVGHelper.CreateSVG(column, slab, lg1, lga, strategyModel.ls_req, index);
            }
            #endregion
        }
        /// <summary>
        /// Same inputs as No1 except that e drops from 400 to 200.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase2_No2()
        {
            #region Stütze


            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 2;
            column.a = 500;
            column.a1 = 500;
            column.b = 250;
            column.b1 = 250;
            column.c = 0;
            column.e = 200;
            column.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom;

            #endregion

            #region Deckenplatte

            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;
            #endregion

            #region FDB 1

            ILatticeGirderModel lg1 = new LatticeGirderModel();
            lg1.Direction = ELatticeGirderDirection.Horizontal;
            lg1.JointParallelToFDB = false;
            lg1.JointPerpendicularToFDB = false;
            lg1.DistanceBesideColumn = 40;
            lg1.DistanceToFaceOfColumn = 0;
            lg1.DirectionOfLoad = EDirectionOfLoad.Tension;

            #endregion

            #region Strategy Model

            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel();
            strategyModel.Column = column;
            strategyModel.Slab = slab;
            strategyModel.LatticeGirder = lg1;
            strategyModel.ls_req = 560;

            strategyModel.AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 };
            strategyModel.AsReqUaDelta1cm = new List<double>() { 0 };
            strategyModel.CircularRingWidths = new List<double> { 225, 150, 150, 35 };

            #endregion

            #region Algorithmus

            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();

            // strategy.Arrangements is read only after this call has returned.
            strategy.GetArrangement(strategyModel);

            #endregion
            #region Result

            int index = 0;

            foreach (ILatticeGirderArrangement lga in strategy.Arrangements)
            {
                // The index restarts at 1 in every test method because each method declares its
                // own counter.
                index++;
                int anzahl = 0;
                foreach (ILatticeGirder lg in lga.LatticeGirders) { anzahl++; }
                SVGHelper.CreateSVG(column, slab, lg1, lga, strategyModel.ls_req, index);
            }
            #endregion
        }
        /// <summary>
        /// Same inputs as No1 with e set to 0, the smallest e used in this class.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase2_No3()
        {
            #region Stütze


            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 2;
            column.a = 500;
            column.a1 = 500;
            column.b = 250;
            column.b1 = 250;
            column.c = 0;
            column.e = 0;
            column.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom;

            #endregion

            #region Deckenplatte

            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;
            #endregion

            #region FDB 1

            ILatticeGirderModel lg1 = new LatticeGirderModel();
            lg1.Direction = ELatticeGirderDirection.Horizontal;
            lg1.JointParallelToFDB = false;
            lg1.JointPerpendicularToFDB = false;
            lg1.DistanceBesideColumn = 40;
            lg1.DistanceToFaceOfColumn = 0;
            lg1.DirectionOfLoad = EDirectionOfLoad.Tension;

            #endregion

            #region Strategy Model

            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel();
            strategyModel.Column = column;
            strategyModel.Slab = slab;
            strategyModel.LatticeGirder = lg1;
            strategyModel.ls_req = 560;

            strategyModel.AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 };
            strategyModel.AsReqUaDelta1cm = new List<double>() { 0 };
            strategyModel.CircularRingWidths = new List<double> { 225, 150, 150, 35 };

            #endregion

            #region Algorithmus

            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();

            // With e at 0, the only column value that differs from No1, any change in the
            // arrangements relative to No1 traces back to e.
            strategy.GetArrangement(strategyModel);

            #endregion
            #region Result

            int index = 0;

            foreach (ILatticeGirderArrangement lga in strategy.Arrangements)
            {
                index++;
                int anzahl = 0;
                foreach (ILatticeGirder lg in lga.LatticeGirders) { anzahl++; }
                SVGHelper.CreateSVG(column, slab, lg1, lga, strategyModel.ls_req, index);
            }
            #endregion
        }
        /// <summary>
        /// Inputs match No1 field for field: a=a1=500, b=b1=250, c=0, e=400, and a horizontal
        /// girder with no joints.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase2_No4()
        {
            #region Stütze


            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 2;
            column.a = 500;
            column.a1 = 500;
            column.b = 250;
            column.b1 = 250;
            column.c = 0;
            column.e = 400;
            column.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom;

            #endregion

            #region Deckenplatte

            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;
            #endregion

            #region FDB 1

            ILatticeGirderModel lg1 = new LatticeGirderModel();
            lg1.Direction = ELatticeGirderDirection.Horizontal;
            lg1.JointParallelToFDB = false;
            lg1.JointPerpendicularToFDB = false;
            lg1.DistanceBesideColumn = 40;
            lg1.DistanceToFaceOfColumn = 0;
            lg1.DirectionOfLoad = EDirectionOfLoad.Tension;

            #endregion

            #region Strategy Model

            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel();
            strategyModel.Column = column;
            strategyModel.Slab = slab;
            strategyModel.LatticeGirder = lg1;
            strategyModel.ls_req = 560;

            strategyModel.AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 };
            strategyModel.AsReqUaDelta1cm = new List<double>() { 0 };
            strategyModel.CircularRingWidths = new List<double> { 225, 150, 150, 35 };

            #endregion

            #region Algorithmus

            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();

            // Because the inputs equal No1's, this call gets the same values as the No1 call,
            // though in separate model objects.
            strategy.GetArrangement(strategyModel);

            #endregion
            #region Result

            int index = 0;

            foreach (ILatticeGirderArrangement lga in strategy.Arrangements)
            {
                index++;
                int anzahl = 0;
                foreach (ILatticeGirder lg in lga.LatticeGirders) { anzahl++; }
                SVGHelper.CreateSVG(column, slab, lg1, lga, strategyModel.ls_req, index);
            }
            #endregion
        }
        /// <summary>
        /// Swaps the column sides used in No1: b and b1 become 500, while a and a1 become 250. e,
        /// the slab and the girder stay as in No1.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase2_No5()
        {
            #region Stütze


            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 2;
            // Here b is assigned before a, unlike the other tests. The values that end up in the
            // model are the same as a swap of No1's a and b.
            column.b = 500;
            column.b1 = 500;
            column.a = 250;
            column.a1 = 250;
            column.c = 0;
            column.e = 400;
            column.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom;

            #endregion

            #region Deckenplatte

            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;
            #endregion

            #region FDB 1

            ILatticeGirderModel lg1 = new LatticeGirderModel();
            lg1.Direction = ELatticeGirderDirection.Horizontal;
            lg1.JointParallelToFDB = false;
            lg1.JointPerpendicularToFDB = false;
            lg1.DistanceBesideColumn = 40;
            lg1.DistanceToFaceOfColumn = 0;
            lg1.DirectionOfLoad = EDirectionOfLoad.Tension;

            #endregion

            #region Strategy Model

            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel();
            strategyModel.Column = column;
            strategyModel.Slab = slab;
            strategyModel.LatticeGirder = lg1;
            strategyModel.ls_req = 560;

            strategyModel.AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 };
            strategyModel.AsReqUaDelta1cm = new List<double>() { 0 };
            strategyModel.CircularRingWidths = new List<double> { 225, 150, 150, 35 };

            #endregion

            #region Algorithmus

            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();

            strategy.GetArrangement(strategyModel);

            #endregion
            #region Result

            int index = 0;

            foreach (ILatticeGirderArrangement lga in strategy.Arrangements)
            {
                index++;
                int anzahl = 0;
                foreach (ILatticeGirder lg in lga.LatticeGirders) { anzahl++; }
                SVGHelper.CreateSVG(column, slab, lg1, lga, strategyModel.ls_req, index);
            }
            #endregion
        }
        /// <summary>
        /// The column matches No1, but the girder is vertical and JointPerpendicularToFDB is true.
        /// This is the only test in the class with a joint flag set.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase2_No6()
        {
            #region Stütze


            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 2;
            column.a = 500;
            column.a1 = 500;
            column.b = 250;
            column.b1 = 250;
            column.c = 0;
            column.e = 400;
            column.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom;

            #endregion

            #region Deckenplatte

            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;
            #endregion

            #region FDB 1

            ILatticeGirderModel lg1 = new LatticeGirderModel();
            // This is one of two tests with a vertical girder. No7 is the other, and it leaves
            // both joint flags false.
            lg1.Direction = ELatticeGirderDirection.Vertical;
            lg1.JointParallelToFDB = false;
            lg1.JointPerpendicularToFDB = true;
            lg1.DistanceBesideColumn = 40;
            lg1.DistanceToFaceOfColumn = 0;
            lg1.DirectionOfLoad = EDirectionOfLoad.Tension;


            #endregion

            #region Strategy Model

            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel();
            strategyModel.Column = column;
            strategyModel.Slab = slab;
            strategyModel.LatticeGirder = lg1;
            strategyModel.ls_req = 560;

            strategyModel.AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 };
            strategyModel.AsReqUaDelta1cm = new List<double>() { 0 };
            strategyModel.CircularRingWidths = new List<double> { 225, 150, 150, 35 };

            #endregion

            #region Algorithmus

            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();

            // Apart from this girder's direction and joint flag, every input equals No1, so
            // comparing the two outputs isolates those two settings.
            strategy.GetArrangement(strategyModel);

            #endregion
            #region Result

            int index = 0;

            foreach (ILatticeGirderArrangement lga in strategy.Arrangements)
            {
                index++;
                int anzahl = 0;
                foreach (ILatticeGirder lg in lga.LatticeGirders) { anzahl++; }
                SVGHelper.CreateSVG(column, slab, lg1, lga, strategyModel.ls_req, index);
            }
            #endregion
        }
        /// <summary>
        /// Square column with all four sides at 250 and e at 400, combined with a vertical girder
        /// that has no joints.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestCreateArrangementCase2_No7()
        {
            #region Stütze


            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 2;
            column.a = 250;
            column.a1 = 250;
            column.b = 250;
            column.b1 = 250;
            column.c = 0;
            column.e = 400;
            column.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom;

            #endregion

            #region Deckenplatte

            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;
            #endregion

            #region FDB 1

            ILatticeGirderModel lg1 = new LatticeGirderModel();
            // Unlike No6, this vertical girder has no perpendicular joint, so No6 and No7 differ
            // in both the column sides and the joint flag.
            lg1.Direction = ELatticeGirderDirection.Vertical;
            lg1.JointParallelToFDB = false;
            lg1.JointPerpendicularToFDB = false;
            lg1.DistanceBesideColumn = 40;
            lg1.DistanceToFaceOfColumn = 0;
            lg1.DirectionOfLoad = EDirectionOfLoad.Tension;
            #endregion

            #region Strategy Model

            ILatticeGirderArrangementStrategyModel strategyModel = new LatticeGirderArrangementStrategyModel();
            strategyModel.Column = column;
            strategyModel.Slab = slab;
            strategyModel.LatticeGirder = lg1;
            strategyModel.ls_req = 560;

            strategyModel.AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 };
            strategyModel.AsReqUaDelta1cm = new List<double>() { 0 };
            strategyModel.CircularRingWidths = new List<double> { 225, 150, 150, 35 };

            #endregion

            #region Algorithmus

            LatticeGirderArrangementStrategy strategy = new LatticeGirderArrangementStrategy();

            // The strategy runs on the smallest column in this class: a and b are both 250, half
            // of the 500 side used elsewhere.
            strategy.GetArrangement(strategyModel);

            #endregion
            #region Result

            int index = 0;

            // Each arrangement the strategy returns for the square column is passed to CreateSVG
            // in turn. How many there are is taken as given; no count is compared.
            foreach (ILatticeGirderArrangement lga in strategy.Arrangements)
            {
                index++;
                int anzahl = 0;
                foreach (ILatticeGirder lg in lga.LatticeGirders) { anzahl++; }
                SVGHelper.CreateSVG(column, slab, lg1, lga, strategyModel.ls_req, index);
            }
            #endregion
        }




    }
}
