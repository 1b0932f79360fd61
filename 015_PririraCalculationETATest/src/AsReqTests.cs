using Pririra.Contracts;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;
using System.Linq;

namespace Pririra.Calculation.ETA.Test
{
    /// <summary>
    /// Summary description for AsReqTests
    /// </summary>
    [TestClass]
    public class AsReqTests
    {
        #region Elementtyp 1: Continuous radii (circular or rectangular punching perimieter)
        #region Case1: Innen-Lastfläche rund, Typ 'standard'
        /// <summary>
        /// Expected values come from an external spreadsheet, so any change to the formulas has to
        /// be checked against that sheet, not only against these numbers.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")] //Diameter 250 Support 
        public void TestMethod_VRdc_ETA_Case1_No1()
        {
            //base is the critical_circular_shear_reinforcement.pptx for checks
            var c = new CalculationEU
            {
                GeoCase = 1,
                //Design Code
                DesignCode = "ETAD",
                // geometry concrete slab
                h = 250, //mm
                d = 200, //mm
                a = 250, //mm
                b = 250, //mm
                Beta = 10, //°
                // material continuous
                Concrete = "C20/25",
                roh = 0.5, //-
                //based input on one concrete support and varity of shear nominal(1-90%) and ultimate(>90%)
                VEd = 500000, //=V    //6658.20491689286 +'as'
            };

            c.Start();

            //from Excel sheet
            Assert.AreEqual(3513.27412287183, c.ucrit, 0.0001);
            // VRdc divided by ucrit times d gives the resistance per unit area of the critical
            // section; for example, 363317.74 / (3513.27 × 200) ≈ 0.517.
            Assert.AreEqual(0.5170643256076521, c.VRdc / (c.ucrit * c.d), 0.0001);
            Assert.AreEqual(363317.743003508, c.VRdc, 0.0001);
            Assert.AreEqual(1.08583508377607, c.VRdc_max / (c.ucrit * c.d), 0.0001);

            Assert.AreEqual(529.454660415649, c.ls_req, 0.0001);

            // Four rings are expected. The second and third rings get half of the first ring's
            // area, and the last ring takes a smaller remainder.
            Assert.AreEqual(4, c.AsReq.Count);
            Assert.AreEqual(1, c.eta, 0.0001);
            // The first ring is sized for this load and the following rings are checked against
            // it, so a change in the first ring's area shifts every later ring.
            Assert.AreEqual(1265, c.AsReq[0], 0.0001);
            Assert.AreEqual(632.5, c.AsReq[1], 0.0001);
            Assert.AreEqual(632.5, c.AsReq[2], 0.0001);
            Assert.AreEqual(18.7838180859884, c.AsReq[3], 0.0001);
        }

        [TestMethod]
        [TestCategory("FDB II")] //Diameter 250 Support at the beginning of section 2
        public void TestMethod_VRdc_ETA_Case1_No2()
        {
            //base is the critical_circular_shear_reinforcement.pptx for checks
            var c = new CalculationEU
            {
                GeoCase = 1,
                //Design Code
                DesignCode = "ETAD",
                // geometry concrete slab
                h = 250, //mm
                d = 200, //mm
                a = 250, //mm
                b = 250, //mm
                Beta = 10, //°
                // material continuous
                Concrete = "C20/25",
                roh = 0.5, //-
                //based input on one concrete support and varity of shear nominal(1-90%) and ultimate(>90%)
                VEd = 550000, //=V    //6658.20491689286  +'as'
            };

            // Only VEd changes from the previous test, so ucrit and VRdc must stay the same and
            // only ls_req and AsReq may move.
            c.Start();

            //from Excel sheet
            Assert.AreEqual(3513.27412287183, c.ucrit, 0.0001);
            Assert.AreEqual(0.5170643256076521, c.VRdc / (c.ucrit * c.d), 0.0001);
            Assert.AreEqual(363317.743003508, c.VRdc, 0.0001);
            Assert.AreEqual(1.08583508377607, c.VRdc_max / (c.ucrit * c.d), 0.0001);

            Assert.AreEqual(628.315305709839, c.ls_req, 0.0001);

            Assert.AreEqual(4, c.AsReq.Count);
            Assert.AreEqual(1, c.eta, 0.0001);
            Assert.AreEqual(1391.5, c.AsReq[0], 0.0001);
            // The middle rings are asserted relative to AsReq[0], so the half-area rule holds
            // whatever the load.
            Assert.AreEqual(c.AsReq[0] / 2, c.AsReq[1], 0.0001);
            Assert.AreEqual(c.AsReq[0] / 2, c.AsReq[2], 0.0001);

            Assert.AreEqual(479.210826317469, c.AsReq[3], 0.0001);
        }

        [TestMethod]
        [TestCategory("FDB II")] //Diameter 250 Support at the beginning of section 6
        public void TestMethod_VRdc_ETA_Case1_No3()
        {
            //base is the critical_circular_shear_reinforcement.pptx for checks
            //d dependency is missing see file ETA-13_0890.docx
            var c = new CalculationEU
            {
                GeoCase = 1,
                //Design Code
                DesignCode = "ETAD",
                // geometry concrete slab
                h = 250, //mm
                d = 200, //mm
                a = 250, //mm
                b = 250, //mm
                Beta = 10, //°
                // material continuous
                Concrete = "C20/25",
                roh = 0.57, //-
                //based input on one concrete support and varity of shear nominal(1-90%) and ultimate(>90%)
                VEd = 690000, //=V    
            };

            // With roh at 0.57, VRdc rises above the value seen with roh 0.5, while ucrit stays
            // unchanged.
            c.Start();

            //from Excel sheet
            Assert.AreEqual(3513.27412287183, c.ucrit, 0.0001);
            Assert.AreEqual(0.540148107522512, c.VRdc / (c.ucrit * c.d), 0.0001);
            Assert.AreEqual(379537.673735407, c.VRdc, 0.0001);
            Assert.AreEqual(1.13431102579727, c.VRdc_max / (c.ucrit * c.d), 0.0001);

            Assert.AreEqual(882.683992385864, c.ls_req, 0.0001);

            // The higher load needs six rings.
            Assert.AreEqual(6, c.AsReq.Count);
            Assert.AreEqual(1, c.eta, 0.0001);
            Assert.AreEqual(1745.7, c.AsReq[0], 0.0001);
            Assert.AreEqual(c.AsReq[0] / 2, c.AsReq[1], 0.0001);
            Assert.AreEqual(c.AsReq[0] / 2, c.AsReq[2], 0.0001);
            Assert.AreEqual(c.AsReq[0] / 2, c.AsReq[3], 0.0001);
            Assert.AreEqual(c.AsReq[0] / 2, c.AsReq[4], 0.0001);
            Assert.AreEqual(335.663151693344, c.AsReq[5], 0.0001);

            // The first ring is 1.125 d wide, each later full ring is 0.75 d, and the last ring
            // holds the remainder. For example, 225 + 4 × 150 + 57.68 = 882.68, which is ls_req.
            Assert.AreEqual(1.125 * c.d, c.CircularRingWidths[0], 0.0001);
            Assert.AreEqual(0.75 * c.d, c.CircularRingWidths[1], 0.0001);
            Assert.AreEqual(0.75 * c.d, c.CircularRingWidths[2], 0.0001);
            Assert.AreEqual(0.75 * c.d, c.CircularRingWidths[3], 0.0001);
            Assert.AreEqual(0.75 * c.d, c.CircularRingWidths[4], 0.0001);
            Assert.AreEqual(57.6839923858643, c.CircularRingWidths[5], 0.0001);

            // The ring widths must add up to ls_req, which ties the ring layout to the required
            // length.
            Assert.AreEqual(c.CircularRingWidths.Sum(), c.ls_req, 0.0001);
        }
        #endregion
        #endregion
    }
}
