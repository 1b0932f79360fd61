using Pririra.Contracts;
using Microsoft.VisualStudio.TestTools.UnitTesting;

namespace Pririra.Calculation.ETA.Test
{
    /// <summary>
    /// Summary description for lsReqTests
    /// </summary>
    [TestClass]
    public class lsReqTests
    {
        #region KXXXXX_V_L_Rdc_CalculationMethod
        /// <summary>
        /// Each test reuses one calculation object and calls Start after every change, so every
        /// assertion depends on the inputs set before it, including those set for earlier
        /// assertions.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestMethod_VRdc_ETA_Case1()
        {
            //test only for d (no change in critical length)
            var cG1 = new CalculationEU();

            // --- geometry
            cG1.GeoCase = 1; //inner
            cG1.DesignCode = "ETA";
            cG1.h = 320; //mm
            cG1.d = 280; //mm
            cG1.a = 500; //mm
            cG1.b = 300;  //mm
            cG1.co = 25.0; //mm  ?
            cG1.cu = 25.0; //mm ?

            cG1.Beta = 15;  //°

            // --- Material/Design
            cG1.Concrete = "C25/30";

            //dependent on Support:
            cG1.roh = 0.8;
            cG1.VEd = 800000; //=V 
            cG1.Start();
            // At the lowest load the result equals d (280), so the assertion pins the lower bound
            // of ls_req rather than a load-dependent length.
            Assert.AreEqual(280, cG1.ls_req, 0.0001);

            // Raising VEd from 800000 to 1000000 with all else unchanged must lengthen ls_req, so
            // this assertion fixes the growth with load.
            cG1.VEd = 1000000; //=V
            cG1.Start();
            Assert.AreEqual(412.952208518982, cG1.ls_req, 0.0001);

            // Load raised again on the same object; the expected length grows from about 413 to
            // about 902.
            cG1.VEd = 1450000; //=V
            cG1.Start();
            Assert.AreEqual(902.372355461121, cG1.ls_req, 0.0001);
        }

        /// <summary>
        /// Same slab, load and roh as Case 1 but with an edge distance e, an edge position and a
        /// larger Beta, so the expected length differs from the inner case at equal load.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestMethod_VRdc_ETA_Case2()
        {
            //test only for d (no change in critical length)
            var cG2 = new CalculationEU();

            // --- geometry
            cG2.GeoCase = 2; //edge inner
            cG2.DesignCode = "ETA";
            cG2.h = 320; //mm
            cG2.d = 280; //mm
            cG2.a = 500; //mm
            cG2.b = 300;  //mm
            cG2.e = 400; //mm
            cG2.co = 25.0; //mm
            cG2.cu = 25.0; //mm
            cG2.PositionOfEdge = EPositionOfEdge.Top;
            cG2.Beta = 40;  //°

            // --- Material/Design
            cG2.Concrete = "C25/30";
            //dependent on Support:
            cG2.roh = 0.8;
            cG2.VEd = 800000; //=V 
            cG2.Start();
            Assert.AreEqual(639.71293926239, cG2.ls_req, 0.0001);

            // roh and VEd change together, so this result tests their combined effect and neither
            // change alone.
            cG2.roh = 0.92;
            cG2.VEd = 900000; //=V 
            cG2.Start();
            Assert.AreEqual(762.538714408875, cG2.ls_req, 0.0001);
        }
        /// <summary>
        /// Case 3 swaps a and b and sets c with the edge at the bottom, yet it expects the same
        /// lengths as Case 2; keep both pairs of values in step if one of the cases changes.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestMethod_VRdc_ETA_Case3()
        {
            //test only for d (no change in critical length)
            var cG3 = new CalculationEU();

            // --- geometry
            cG3.GeoCase = 3; //edge column
            cG3.DesignCode = "ETA";
            cG3.h = 320; //mm
            cG3.d = 280; //mm
            cG3.a = 300; //mm
            cG3.b = 500;  //mm
            cG3.c = 400; //mm
            cG3.co = 25.0; //mm
            cG3.cu = 25.0; //mm
            cG3.PositionOfEdge = EPositionOfEdge.Right;
            cG3.Beta = 40;  //°

            // --- Material/Design
            cG3.Concrete = "C25/30";
            //dependent on Support:
            cG3.roh = 0.8;
            cG3.VEd = 800000; //=V 
            cG3.Start();
            Assert.AreEqual(639.71293926239, cG3.ls_req, 0.0001);

            cG3.roh = 0.92;
            cG3.VEd = 900000; //=V 
            cG3.Start();
            Assert.AreEqual(762.538714408875, cG3.ls_req, 0.0001);
        }

        /// <summary>
        /// The second load is lower than the first, so this test also confirms that ls_req shrinks
        /// when VEd falls on a reused object.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestMethod_VRdc_ETA_Case4()
        {
            //test only for d (no change in critical length)
            var cG4 = new CalculationEU();

            // --- geometry
            cG4.GeoCase = 4; //corner column
            cG4.DesignCode = "ETA";
            cG4.h = 320; //mm
            cG4.d = 280; //mm
            cG4.a = 500; //mm
            cG4.b = 300;  //mm
            cG4.c = 500; //mm
            cG4.e = 400; //mm
            cG4.co = 25.0; //mm
            cG4.cu = 25.0; //mm
            cG4.PositionOfEdge = EPositionOfEdge.Bottom | EPositionOfEdge.Right;
            cG4.Beta = 50;  //°

            // --- Material/Design
            cG4.Concrete = "C25/30";

            //dependent on Support:
            cG4.roh = 0.9;
            cG4.VEd = 550000; //=V 
            cG4.Start();
            Assert.AreEqual(698.320622444153, cG4.ls_req, 0.0001);

            cG4.VEd = 450000; //=V 
            cG4.Start();
            Assert.AreEqual(350.478281974793, cG4.ls_req, 0.0001);
        }

        /// <summary>
        /// The inputs match Case 1 except GeoCase, so the small gap between the expected lengths
        /// comes only from the geometry case.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestMethod_VRdc_ETA_Case5()
        {
            //test only for d (no change in critical length)
            var cG5 = new CalculationEU();

            // --- geometry
            cG5.GeoCase = 5; //inner X Ausschnitt
            cG5.DesignCode = "ETA";
            cG5.h = 320; //mm
            cG5.d = 280; //mm
            cG5.a = 500; //mm
            cG5.b = 300;  //mm
            cG5.co = 25.0; //mm  ?
            cG5.cu = 25.0; //mm ?

            // Beta is 15 here, the same as Case 1, to keep the comparison with Case 1 limited to
            // GeoCase.
            cG5.Beta = 15;  //°

            // --- Material/Design
            cG5.Concrete = "C25/30";
            //dependent on Support:
            cG5.roh = 0.8;
            cG5.VEd = 800000; //=V 
            cG5.Start();
            Assert.AreEqual(280, cG5.ls_req, 0.0001);

            cG5.VEd = 1000000; //=V 
            cG5.Start();
            Assert.AreEqual(417.600111961365, cG5.ls_req, 0.0001);

            cG5.VEd = 1450000; //=V
            cG5.Start();
            Assert.AreEqual(907.020258903504, cG5.ls_req, 0.0001);
        }
        /// <summary>
        /// The inputs match Case 2 but the design code is "ETAD", which gives longer expected
        /// lengths at the same loads.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestMethod_VRdc_ETAD_Case6()
        {
            //test only for d (no change in critical length)
            var cG6 = new CalculationEU();

            // --- geometry
            cG6.GeoCase = 6; //edge inner
            cG6.DesignCode = "ETAD";
            cG6.h = 320; //mm
            cG6.d = 280; //mm
            cG6.a = 500; //mm
            cG6.b = 300;  //mm
            cG6.e = 400; //mm
            cG6.co = 25.0; //mm
            cG6.cu = 25.0; //mm
            cG6.PositionOfEdge = EPositionOfEdge.Right;
            cG6.Beta = 40;  //°

            // --- Material/Design
            cG6.Concrete = "C25/30";
            //dependent on Support:
            cG6.roh = 0.8;
            cG6.VEd = 800000; //=V 
            cG6.Start();
            Assert.AreEqual(913.599181175232, cG6.ls_req, 0.0001);

            cG6.VEd = 900000; //=V 
            cG6.Start();
            Assert.AreEqual(1163.27438831329, cG6.ls_req, 0.0001);
        }
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestMethod_VRdc_ETAD_Case7()
        {
            //test only for d (no change in critical length)
            var cG7 = new CalculationEU();

            // --- geometry
            cG7.GeoCase = 7; //corner column
            cG7.DesignCode = "ETAD";
            cG7.h = 320; //mm
            cG7.d = 280; //mm
            cG7.a = 500; //mm
            cG7.b = 300;  //mm
            cG7.c = 500; //mm
            cG7.e = 400; //mm
            cG7.co = 25.0; //mm
            cG7.cu = 25.0; //mm
            // No PositionOfEdge is set here, unlike Case 4, so the object keeps its default edge
            // position.
            cG7.Beta = 50;  //°

            // --- Material/Design
            cG7.Concrete = "C25/30";

            //dependent on Support:
            cG7.roh = 0.9;
            cG7.VEd = 550000; //=V 
            cG7.Start();
            Assert.AreEqual(1079.42166805267, cG7.ls_req, 0.0001);

            cG7.VEd = 450000; //=V 
            cG7.Start();
            Assert.AreEqual(599.296126365662, cG7.ls_req, 0.0001);
        }
        /// <summary>
        /// The variable names cG9 and cG8 are swapped against the GeoCase values in this test and
        /// the next; the asserted values follow GeoCase.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestMethod_VRdc_ETAD_Case8()
        {
            //test only for d (no change in critical length)
            var cG9 = new CalculationEU();

            // --- geometry
            cG9.GeoCase = 8; //wall middle
            cG9.DesignCode = "ETAD";
            cG9.h = 320; //mm
            cG9.d = 280; //mm
            cG9.a = 420; //mm
            cG9.b = 300;  //mm
            cG9.c = 500; //mm
            cG9.e = 400; //mm
            cG9.co = 25.0; //mm
            cG9.cu = 25.0; //mm
            cG9.Beta = 20;  //°

            // --- Material/Design
            cG9.Concrete = "C25/30";

            //dependent on Support:
            cG9.roh = 0.9;
            cG9.VEd = 450000; //=V 
            cG9.Start();
            Assert.AreEqual(1205.80306529999, cG9.ls_req, 0.0001);

            // roh changes here and stays at 0.95 for the following assertion at VEd 500000.
            cG9.roh = 0.95;
            cG9.VEd = 400000; //=V 
            cG9.Start();
            Assert.AreEqual(931.438574790955, cG9.ls_req, 0.0001);

            cG9.VEd = 500000; //=V 
            cG9.Start();
            Assert.AreEqual(1402.98808574677, cG9.ls_req, 0.0001);
        }
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestMethod_VRdc_ETAD_Case9()
        {
            //test only for d (no change in critical length)
            var cG8 = new CalculationEU();

            // --- geometry
            cG8.GeoCase = 9; //wall edge
            cG8.DesignCode = "ETAD";
            cG8.h = 320; //mm
            cG8.d = 280; //mm
            cG8.a = 420; //mm
            cG8.b = 300;  //mm
            cG8.e = 400; //mm
            cG8.co = 25.0; //mm
            cG8.cu = 25.0; //mm
            cG8.PositionOfEdge = EPositionOfEdge.Top;
            cG8.Beta = 35;  //°

            // --- Material/Design
            cG8.Concrete = "C25/30";
            //dependent on Support:
            cG8.roh = 0.8;
            // At this load the result equals d (280), the lower bound, while the higher load that
            // follows lengthens it.
            cG8.VEd = 400000; //=V 
            cG8.Start();
            Assert.AreEqual(280, cG8.ls_req, 0.0001);

            cG8.VEd = 600000; //=V 
            cG8.Start();
            Assert.AreEqual(753.375086784363, cG8.ls_req, 0.0001);
        }
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestMethod_VRdc_ETAD_Case10()
        {
            //test only for d (no change in critical length)
            var cG10 = new CalculationEU();

            // --- geometry
            cG10.GeoCase = 10; //wall edge
            cG10.DesignCode = "ETAD";
            cG10.h = 320; //mm
            cG10.d = 280; //mm
            cG10.a = 500; //mm
            cG10.b = 300;  //mm
            cG10.co = 25.0; //mm  ?
            cG10.cu = 25.0; //mm ?

            // Beta is 10, the smallest value in this file.
            cG10.Beta = 10;  //°

            // --- Material/Design
            cG10.Concrete = "C25/30";
            //dependent on Support:
            cG10.roh = 0.8;
            cG10.VEd = 800000; //=V 
            cG10.Start();
            Assert.AreEqual(365.039029121399, cG10.ls_req, 0.0001);

            cG10.VEd = 1000000; //=V
            cG10.Start();
            Assert.AreEqual(614.714236259461, cG10.ls_req, 0.0001);
            // a is changed before this run and stays changed, so the last assertion depends on
            // both the larger support and the higher load.
            cG10.a = 1000; //different condition to reach max and Beta relation
            cG10.VEd = 1500000; //=V
            cG10.Start();
            Assert.AreEqual(1207.07138538361, cG10.ls_req, 0.0001);
        }
        #endregion
    }
}
