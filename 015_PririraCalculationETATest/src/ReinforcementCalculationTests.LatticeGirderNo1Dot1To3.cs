/*
 * Unit tests for the FDB II lattice girder. Each test builds a girder from a start point, a
 * direction, the numbers 800 and 210, and a flag, then checks the exact point list in AsValues.
 * Each station along the direction yields two entries placed 15 to either side across it, with the
 * negative side listed first. With the flag false, stations are every 200, giving four pairs; with
 * it true, they are every 100, giving eight pairs whose values alternate. Tests with a nonzero
 * start expect every coordinate shifted by that start, so translation is checked apart from
 * direction.
 */
using System;
using System.Linq;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using SellaVia.Math;

using Microsoft.VisualStudio.TestTools.UnitTesting;

namespace Pririra.Calculation.ETA.Test
{
	public partial class ReinforcementCalculationTests
	{
		/// <summary>
		/// Direction (+1, 0) with start (100, 200): stations run along X and the side offsets land
		/// on Y, so point 0 is expected at (100, 185) and point 7 at (700, 215).
		/// </summary>
		[TestMethod]
		[TestCategory("FDB II")]
		public void TestLatticeGirderFDBII_No1Dot1()
		{
			// Act
			double offsetX = 100.0;
			double offsetY = 200.0;

			// The arguments 800, 210 and false are the same in all three eight-point tests, so
			// only the start point and direction differ among them.
			LatticeGirderFDBII actual = new LatticeGirderFDBII(new Vector2D(offsetX, offsetY), new Vector2D (+1, 0), 800, 210, false);
			
			// Assert
			Assert.AreEqual(8, actual.AsValues.Count);

			// Coordinates are compared with exact double equality and no delta, so the girder must
			// produce these sums exactly, not merely close to them.
			Assert.AreEqual(offsetX, actual.AsValues[0].X);
			Assert.AreEqual(-15 + offsetY, actual.AsValues[0].Y);
			// The value is compared within 0.0001 because it is a computed quantity; in the
			// eight-point layout every entry expects this same value.
			Assert.AreEqual(63.14288, actual.AsValues[0].Value, 0.0001);

			Assert.AreEqual(offsetX, actual.AsValues[1].X);
			Assert.AreEqual(15 + offsetY, actual.AsValues[1].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[1].Value, 0.0001);
			
			// Stations advance by 200 per pair, so pair k sits at 200·k along the direction; here
			// k = 1 gives X = 300.
			Assert.AreEqual(200 + offsetX, actual.AsValues[2].X);
			Assert.AreEqual(-15 + offsetY, actual.AsValues[2].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[2].Value, 0.0001);
			
			Assert.AreEqual(200 + offsetX, actual.AsValues[3].X);
			Assert.AreEqual(15 + offsetY, actual.AsValues[3].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[3].Value, 0.0001);
			
			Assert.AreEqual(400 + offsetX, actual.AsValues[4].X);
			Assert.AreEqual(-15 + offsetY, actual.AsValues[4].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[4].Value, 0.0001);
			
			Assert.AreEqual(400 + offsetX, actual.AsValues[5].X);
			Assert.AreEqual(15 + offsetY, actual.AsValues[5].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[5].Value, 0.0001);
			
			Assert.AreEqual(600 + offsetX, actual.AsValues[6].X);
			Assert.AreEqual(-15 + offsetY, actual.AsValues[6].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[6].Value, 0.0001);
			
			// The last station is at 600, not 800: stations 0, 200, 400 and 600 give four pairs,
			// and no station at 800 itself is expected.
			Assert.AreEqual(600 + offsetX, actual.AsValues[7].X);
			Assert.AreEqual(15 + offsetY, actual.AsValues[7].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[7].Value, 0.0001);
		}

		/// <summary>
		/// Direction (0, -1) from the origin: stations run toward negative Y (0, -200, -400, -600),
		/// and the side offsets move to X, still with -15 listed before +15 in each pair.
		/// </summary>
		[TestMethod]
		[TestCategory("FDB II")]
		public void TestLatticeGirderFDBII_No2()
		{
			// Act
			LatticeGirderFDBII actual = new LatticeGirderFDBII(new Vector2D(), new Vector2D (0, -1), 800, 210, false);
			
			// Assert
			Assert.AreEqual(8, actual.AsValues.Count);

			// Y must be exactly 0 here, with no rounding residue left by turning the direction.
			Assert.AreEqual(-15, actual.AsValues[0].X);
			Assert.AreEqual(0, actual.AsValues[0].Y);
			Assert.AreEqual(63.14288, actual.AsValues[0].Value, 0.0001);

			Assert.AreEqual(15, actual.AsValues[1].X);
			Assert.AreEqual(0, actual.AsValues[1].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[1].Value, 0.0001);
			
			Assert.AreEqual(-15, actual.AsValues[2].X);
			Assert.AreEqual(-200, actual.AsValues[2].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[2].Value, 0.0001);
			
			Assert.AreEqual(15, actual.AsValues[3].X);
			Assert.AreEqual(-200, actual.AsValues[3].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[3].Value, 0.0001);
			
			Assert.AreEqual(-15, actual.AsValues[4].X);
			Assert.AreEqual(-400, actual.AsValues[4].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[4].Value, 0.0001);
			
			Assert.AreEqual(15, actual.AsValues[5].X);
			Assert.AreEqual(-400, actual.AsValues[5].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[5].Value, 0.0001);
			
			Assert.AreEqual(-15, actual.AsValues[6].X);
			Assert.AreEqual(-600, actual.AsValues[6].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[6].Value, 0.0001);
			
			// The final pair sits at Y = -600, three steps of 200 below the start.
			Assert.AreEqual(15, actual.AsValues[7].X);
			Assert.AreEqual(-600, actual.AsValues[7].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[7].Value, 0.0001);
		}

		/// <summary>
		/// This uses the same downward direction as the previous test but starts at (100, 200), so
		/// each point is the No. 2 point shifted by the start; for example, point 2 moves from
		/// (-15, -200) to (85, 0).
		/// </summary>
		[TestMethod]
		[TestCategory("FDB II")]
		public void TestLatticeGirderFDBII_No2Dot1()
		{
			// Act
			double offsetX = 100.0;
			double offsetY = 200.0;

			LatticeGirderFDBII actual = new LatticeGirderFDBII(new Vector2D(offsetX, offsetY), new Vector2D (0, -1), 800, 210, false);
			
			// Assert
			Assert.AreEqual(8, actual.AsValues.Count);

			Assert.AreEqual(-15 + offsetX, actual.AsValues[0].X);
			Assert.AreEqual(0 + offsetY, actual.AsValues[0].Y);
			Assert.AreEqual(63.14288, actual.AsValues[0].Value, 0.0001);

			Assert.AreEqual(15 + offsetX, actual.AsValues[1].X);
			Assert.AreEqual(0 + offsetY, actual.AsValues[1].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[1].Value, 0.0001);
			
			Assert.AreEqual(-15 + offsetX, actual.AsValues[2].X);
			Assert.AreEqual(-200 + offsetY, actual.AsValues[2].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[2].Value, 0.0001);
			
			Assert.AreEqual(15 + offsetX, actual.AsValues[3].X);
			Assert.AreEqual(-200 + offsetY, actual.AsValues[3].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[3].Value, 0.0001);
			
			Assert.AreEqual(-15 + offsetX, actual.AsValues[4].X);
			Assert.AreEqual(-400 + offsetY, actual.AsValues[4].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[4].Value, 0.0001);
			
			Assert.AreEqual(15 + offsetX, actual.AsValues[5].X);
			Assert.AreEqual(-400 + offsetY, actual.AsValues[5].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[5].Value, 0.0001);
			
			Assert.AreEqual(-15 + offsetX, actual.AsValues[6].X);
			Assert.AreEqual(-600 + offsetY, actual.AsValues[6].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[6].Value, 0.0001);
			
			// Point 7 is at X = 15 + 100 = 115 and Y = -600 + 200 = -400.
			Assert.AreEqual(15 + offsetX, actual.AsValues[7].X);
			Assert.AreEqual(-600 + offsetY, actual.AsValues[7].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[7].Value, 0.0001);
		}
		#region No.3

		/// <summary>
		/// The flag true doubles the count to 16 entries: stations fall every 100 from 0 to 700
		/// instead of every 200.
		/// </summary>
		[TestMethod]
		[TestCategory("FDB II")]
		public void TestLatticeGirderFDBII_No3()
		{
			// Act
			LatticeGirderFDBII actual = new LatticeGirderFDBII(new Vector2D(), new Vector2D (1, 0), 800, 210, true);
			
			// Assert
			Assert.AreEqual(16, actual.AsValues.Count);

			Assert.AreEqual(0, actual.AsValues[0].X);
			Assert.AreEqual(-15, actual.AsValues[0].Y);
			// Stations at even multiples of 100 (0, 200, 400, 600) keep the value seen in the
			// flag-false tests.
			Assert.AreEqual(63.14288, actual.AsValues[0].Value, 0.0001);

			Assert.AreEqual(0, actual.AsValues[1].X);
			Assert.AreEqual(15, actual.AsValues[1].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[1].Value, 0.0001);
			
			Assert.AreEqual(100, actual.AsValues[2].X);
			Assert.AreEqual(-15, actual.AsValues[2].Y);			
			// Stations at odd multiples of 100 carry the second, smaller value, so the two values
			// alternate station by station.
			Assert.AreEqual(49.43917, actual.AsValues[2].Value, 0.0001);
			
			Assert.AreEqual(100, actual.AsValues[3].X);
			Assert.AreEqual(15, actual.AsValues[3].Y);			
			Assert.AreEqual(49.43917, actual.AsValues[3].Value, 0.0001);
			
			Assert.AreEqual(200, actual.AsValues[4].X);
			Assert.AreEqual(-15, actual.AsValues[4].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[4].Value, 0.0001);
			
			Assert.AreEqual(200, actual.AsValues[5].X);
			Assert.AreEqual(15, actual.AsValues[5].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[5].Value, 0.0001);
			
			Assert.AreEqual(300, actual.AsValues[6].X);
			Assert.AreEqual(-15, actual.AsValues[6].Y);			
			Assert.AreEqual(49.43917, actual.AsValues[6].Value, 0.0001);
			
			Assert.AreEqual(300, actual.AsValues[7].X);
			Assert.AreEqual(15, actual.AsValues[7].Y);			
			Assert.AreEqual(49.43917, actual.AsValues[7].Value, 0.0001);
			
			Assert.AreEqual(400, actual.AsValues[8].X);
			Assert.AreEqual(-15, actual.AsValues[8].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[8].Value, 0.0001);
			
			Assert.AreEqual(400, actual.AsValues[9].X);
			Assert.AreEqual(15, actual.AsValues[9].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[9].Value, 0.0001);
			
			Assert.AreEqual(500, actual.AsValues[10].X);
			Assert.AreEqual(-15, actual.AsValues[10].Y);			
			Assert.AreEqual(49.43917, actual.AsValues[10].Value, 0.0001);
			
			Assert.AreEqual(500, actual.AsValues[11].X);
			Assert.AreEqual(15, actual.AsValues[11].Y);			
			Assert.AreEqual(49.43917, actual.AsValues[11].Value, 0.0001);
			
			Assert.AreEqual(600, actual.AsValues[12].X);
			Assert.AreEqual(-15, actual.AsValues[12].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[12].Value, 0.0001);
			
			Assert.AreEqual(600, actual.AsValues[13].X);
			Assert.AreEqual(15, actual.AsValues[13].Y);			
			Assert.AreEqual(63.14288, actual.AsValues[13].Value, 0.0001);
			
			// Station 700 is the eighth and last at step 100, and as an odd multiple of 100 it
			// expects the smaller value.
			Assert.AreEqual(700, actual.AsValues[14].X);
			Assert.AreEqual(-15, actual.AsValues[14].Y);			
			Assert.AreEqual(49.43917, actual.AsValues[14].Value, 0.0001);
			
			Assert.AreEqual(700, actual.AsValues[15].X);
			Assert.AreEqual(15, actual.AsValues[15].Y);			
			Assert.AreEqual(49.43917, actual.AsValues[15].Value, 0.0001);
		}
		#endregion
	}
}
