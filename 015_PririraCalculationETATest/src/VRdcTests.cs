/*
 * Tests CalculationEU by setting concrete class, design code, geometry, load and reinforcement
 * ratio on a new instance, calling Start, and comparing the computed shear values and flags with
 * fixed numbers to within 0.0001. Each test builds its own instance, so tests share no state.
 * Within one test, inputs can be changed and Start called again on the same object to recompute.
 * The expected values differ between the "ETA" and "ETAD" design codes, with and without DIN4149,
 * and across depths h of 320, 700 and 1000.
 */
using Pririra.Contracts.Factories;
using Pririra.Contracts;
using Microsoft.VisualStudio.TestTools.UnitTesting;

namespace Pririra.Calculation.ETA.Test
{
	/// <summary>
	/// Every test carries TestCategory "FDB II", so the whole class can be selected or filtered as
	/// one group.
	/// </summary>
	[TestClass]
	public class VRdcTests
	{
		[TestMethod, TestCategory("FDB II")]
		public void TestMethod_Concrete()
		{
			// fck and fcd are read right after Concrete is set, without calling Start, so
			// CalculationEU has to derive them from the current DesignCode and Concrete alone.
			CalculationEU c = new CalculationEU();
			c.GeoCase = 1;
			c.DesignCode = "ETA";
			c.Concrete = "C25/30";
			Assert.AreEqual(25, c.fck);
			// 16.6667 is 25/1.5. For C60/75 the expected 39.2 is 60/1.5 times 0.98.
			Assert.AreEqual(16.6666666, c.fcd, 0.0001);
			c.Concrete = "C60/75";
			Assert.AreEqual(60, c.fck);
			Assert.AreEqual(39.2, c.fcd, 0.0001);

			// Concrete is assigned again after the switch to ETAD. The ETAD expectations are 0.85
			// times the ETA ones: 16.6667·0.85 = 14.1667 and 39.2·0.85 = 33.32.
			c.DesignCode = "ETAD";
			c.Concrete = "C25/30";
			Assert.AreEqual(25, c.fck);
			Assert.AreEqual(14.166666609999998, c.fcd, 0.0001);
			c.Concrete = "C60/75";
			Assert.AreEqual(60, c.fck);
			Assert.AreEqual(33.32, c.fcd, 0.0001);
		}


		[TestMethod, TestCategory("FDB II")]
		public void TestMethod_VRdc_ETA()
		{
			// The baseline case: several later tests repeat these inputs and change only one or
			// two of them. roh 0.8 stays below the max_roh of 2 asserted for ETA.
			var c = new CalculationEU();
			c.GeoCase = 1;
			c.DesignCode = "ETA";
			c.h = 320;
			c.d = 280;
			c.a = 500;
			c.b = 300;
			c.VEd = 1e6;
			c.Beta = 15;
			c.Concrete = "C25/30";
			c.roh = 0.8;

			c.Start();
			Assert.AreEqual("C25/30", c.Concrete);
			Assert.AreEqual(2, c.max_roh, 0.0001);
			// CRdc_ucrit and CRdc_a are equal here, so the perimeter and the a-section get the
			// same per-length resistance and the same minimum.
			Assert.AreEqual(0.12, c.CRdc_ucrit, 0.0001);
			Assert.AreEqual(122.81321445051796, c.min_vRdc_m_crit, 0.0001);
			Assert.AreEqual(168.2862456028364, c.vRdc_m_crit, 0.0001);
			Assert.AreEqual(0.12, c.CRdc_a, 0.0001);
			Assert.AreEqual(122.81321445051796, c.min_vRdc_m_a, 0.0001);
			Assert.AreEqual(168.2862456028364, c.vRdc_m_a, 0.0001);

			// 5118.58 equals 2·(500+300) + 2π·2·280, that is the sides of a and b plus a full
			// circle of radius 2d.
			Assert.AreEqual(5118.583772020569, c.ucrit, 0.0001);
			// VRdc equals vRdc_m_crit times ucrit: 168.286·5118.58 ≈ 861,387.
			Assert.AreEqual(861387.2457969462, c.VRdc, 0.0001);
			// VRdc_max is 2.1 times VRdc here: 861,387·2.1 ≈ 1,808,913.
			Assert.AreEqual(1.80891321617359E+06, c.VRdc_max, 0.0001);
			Assert.IsTrue(c.Is_As_necessary);

			// The flag flips between VEd 749e3 and 750e3, which are both below VRdc. The
			// expectations fit VEd scaled by 1 + Beta/100: 749e3·1.15 = 861,350 stays under VRdc,
			// and 750e3·1.15 = 862,500 exceeds it.
			c.VEd = 749E3;
			c.Start();
			Assert.IsFalse(c.Is_As_necessary);

			c.VEd = 750E3;
			c.Start();
			Assert.IsTrue(c.Is_As_necessary);


		}

		[TestMethod, TestCategory("FDB II")]
		public void TestMethod_VRdc_ETA_DIN4149()
		{
			var c = new CalculationEU();
			c.GeoCase = 1;
			c.DesignCode = "ETA";
			c.h = 320;
			c.d = 280;
			c.a = 500;
			c.b = 300;
			c.VEd = 1e6;
			c.Beta = 15;
			c.DIN4149 = true;
			c.Concrete = "C25/30";
			c.roh = 0.8;

			c.Start();
			Assert.AreEqual("C25/30", c.Concrete);
			Assert.AreEqual(2, c.max_roh, 0.0001);
			Assert.AreEqual(0.12, c.CRdc_ucrit, 0.0001);
			Assert.AreEqual(122.81321445051796, c.min_vRdc_m_crit, 0.0001);
			Assert.AreEqual(168.2862456028364, c.vRdc_m_crit, 0.0001);
			Assert.AreEqual(0.12, c.CRdc_a, 0.0001);
			Assert.AreEqual(122.81321445051796, c.min_vRdc_m_a, 0.0001);
			Assert.AreEqual(168.2862456028364, c.vRdc_m_a, 0.0001);

			Assert.AreEqual(5118.583772020569, c.ucrit, 0.0001);
			Assert.AreEqual(861387.2457969462, c.VRdc, 0.0001);
			// Only DIN4149 differs from the baseline. Every other expectation is unchanged, and
			// VRdc_max drops to 1.4 times VRdc: 861,387·1.4 ≈ 1,205,942.
			Assert.AreEqual(1.205942144115725E+06, c.VRdc_max, 0.0001);



		}

		[TestMethod, TestCategory("FDB II")]
		public void TestMethod_VRdc_ETA_h1000()
		{
			var c = new CalculationEU();
			c.GeoCase = 1;
			c.DesignCode = "ETA";
			c.h = 1000;
			c.d = 920;
			c.a = 500;
			c.b = 300;
			c.VEd = 1e6;
			c.Beta = 15;
			c.Concrete = "C25/30";
			c.roh = 0.8;

			c.Start();
			Assert.AreEqual("C25/30", c.Concrete);
			Assert.AreEqual(2, c.max_roh, 0.0001);
			// At h 1000, CRdc_ucrit falls to 0.1 while CRdc_a stays 0.12. The ratio
			// 439.394/366.162 = 1.2 = 0.12/0.1, so the per-length resistance scales with the CRdc
			// factor.
			Assert.AreEqual(0.1, c.CRdc_ucrit, 0.0001);
			Assert.AreEqual(204.17894062638453, c.min_vRdc_m_crit, 0.0001);
			Assert.AreEqual(366.16196476289156, c.vRdc_m_crit, 0.0001);
			Assert.AreEqual(0.12, c.CRdc_a, 0.0001);
			Assert.AreEqual(204.17894062638453, c.min_vRdc_m_a, 0.0001);
			Assert.AreEqual(439.39435771546994, c.vRdc_m_a, 0.0001);



		}

		[TestMethod, TestCategory("FDB II")]
		public void TestMethod_VRdc_ETA_h700()
		{
			var c = new CalculationEU();
			c.GeoCase = 1;
			c.DesignCode = "ETA";
			c.h = 700;
			c.d = 650;
			c.a = 500;
			c.b = 300;
			c.VEd = 1e6;
			c.Beta = 15;
			c.Concrete = "C25/30";
			c.roh = 0.8;

			c.Start();
			Assert.AreEqual("C25/30", c.Concrete);
			Assert.AreEqual(2, c.max_roh, 0.0001);
			// At h 700, CRdc_ucrit of 0.1015 lies between the 320 and 1000 values. The same
			// proportionality holds: 329.168/278.527 ≈ 1.1818 = 0.12/0.101538.
			Assert.AreEqual(0.101538461538461, c.CRdc_ucrit, 0.0001);
			Assert.AreEqual(204.756030739170, c.min_vRdc_m_crit, 0.0001);
			Assert.AreEqual(278.526969676383, c.vRdc_m_crit, 0.0001);
			Assert.AreEqual(0.12, c.CRdc_a, 0.0001);
			Assert.AreEqual(204.756030739170, c.min_vRdc_m_a, 0.0001);
			Assert.AreEqual(329.168236890270, c.vRdc_m_a, 0.0001);

		}


		[TestMethod, TestCategory("FDB II")]
		public void TestMethod_VRdc_ETAD()
		{
			var c = new CalculationEU();
			c.GeoCase = 1;
			c.DesignCode = "ETAD";
			c.h = 320;
			c.d = 280;
			c.a = 500;
			c.b = 300;
			c.VEd = 1e6;
			c.Beta = 15;
			c.Concrete = "C25/30";
			c.roh = 0.8;

			c.Start();
			Assert.AreEqual("C25/30", c.Concrete);
			// ETAD lowers max_roh to 1.63 and CRdc_a to 0.1, while CRdc_ucrit stays 0.12. That
			// gives vRdc_m_a = 168.286·0.1/0.12 ≈ 140.24.
			Assert.AreEqual(1.63, c.max_roh, 0.0001);
			Assert.AreEqual(0.12, c.CRdc_ucrit, 0.0001);
			Assert.AreEqual(122.81321445051796, c.min_vRdc_m_crit, 0.0001);
			Assert.AreEqual(168.2862456028364, c.vRdc_m_crit, 0.0001);
			Assert.AreEqual(0.1, c.CRdc_a, 0.0001);
			Assert.AreEqual(122.81321445051796, c.min_vRdc_m_a, 0.0001);
			Assert.AreEqual(140.2385380023636, c.vRdc_m_a, 0.0001);
		}

		[TestMethod, TestCategory("FDB II")]
		public void TestMethod_VRdc_ETAD_h1000()
		{
			var c = new CalculationEU();
			c.GeoCase = 1;
			c.DesignCode = "ETAD";
			c.h = 1000;
			c.d = 920;
			c.a = 500;
			c.b = 300;
			c.VEd = 1e6;
			c.Beta = 15;
			c.Concrete = "C25/30";
			c.roh = 0.8;

			c.Start();
			Assert.AreEqual("C25/30", c.Concrete);
			Assert.AreEqual(1.63, c.max_roh, 0.0001);
			// Both factors are 0.1 here, so both sections give the same per-length resistance.
			Assert.AreEqual(0.1, c.CRdc_ucrit, 0.0001);
			Assert.AreEqual(204.178940626384, c.min_vRdc_m_crit, 0.0001);
			Assert.AreEqual(366.161964762892, c.vRdc_m_crit, 0.0001);
			Assert.AreEqual(0.1, c.CRdc_a, 0.0001);
			Assert.AreEqual(204.178940626384, c.min_vRdc_m_a, 0.0001);
			Assert.AreEqual(366.161964762892, c.vRdc_m_a, 0.0001);
		}

		[TestMethod, TestCategory("FDB II")]
		public void TestMethod_VRdc_ETAD_h700()
		{
			var c = new CalculationEU();
			// This test uses GeoCase 2, unlike the GeoCase 1 ETA h700 test. CRdc_ucrit is then
			// 0.12 and vRdc_m_crit matches the ETA h700 vRdc_m_a of 329.168, while CRdc_a of 0.1
			// gives 329.168·0.1/0.12 ≈ 274.31.
			c.GeoCase = 2;
			c.DesignCode = "ETAD";
			c.h = 700;
			c.d = 650;
			c.a = 500;
			c.b = 300;
			c.VEd = 1e6;
			c.Beta = 15;
			c.Concrete = "C25/30";
			c.roh = 0.8;

			c.Start();
			Assert.AreEqual("C25/30", c.Concrete);
			Assert.AreEqual(1.63, c.max_roh, 0.0001);
			Assert.AreEqual(0.12, c.CRdc_ucrit, 0.0001);
			Assert.AreEqual(204.756030739170, c.min_vRdc_m_crit, 0.0001);
			Assert.AreEqual(329.168236890270, c.vRdc_m_crit, 0.0001);
			Assert.AreEqual(0.1, c.CRdc_a, 0.0001);
			Assert.AreEqual(204.756030739170, c.min_vRdc_m_a, 0.0001);
			Assert.AreEqual(274.306864075225, c.vRdc_m_a, 0.0001);
		}

		[TestMethod, TestCategory("FDB II")]
		public void TestMethod_VRdc_ETA_Error10()
		{
			var c = new CalculationEU();
			c.GeoCase = 1;
			c.DesignCode = "ETA";
			c.h = 320;
			c.d = 280;
			c.a = 500;
			c.b = 300;
			c.co = 25;
			c.cu = 25;
			c.VEd = 1600e3;
			c.Beta = 15;
			c.Concrete = "C25/30";
			c.roh = 0.8;

			c.Start();
			// Start reports this case through ErrorCode rather than by throwing, since the test
			// reads the code after the call returns.
			Assert.AreEqual(10, c.ErrorCode);
		}


	}
}
