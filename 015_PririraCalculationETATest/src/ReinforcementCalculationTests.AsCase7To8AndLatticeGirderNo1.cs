/*
 * Tests that ReinforcementCalculation.AsProv returns fixed provided-reinforcement values for one
 * lattice-girder layout, and that a single LatticeGirderFDBII lays out its AsValues as expected.
 * The two AsProv tests build identical inputs: four ring widths summing to 560 and 22 girders
 * placed in mirrored pairs. They differ only in GeoCase, e and c. Each calls AsProv on one
 * instance, then switches PositionOfEdge and calls it again, expecting the same four numbers every
 * time. The last test needs no ReinforcementCalculation and checks a single girder's point grid
 * and per-point values.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Pririra.Contracts;
using Pririra.Calculation.ETA;
using Pririra.Calculation.Contracts;
using System.Linq;
using SellaVia.Math;
using System.Collections.Generic;
using System;

namespace Pririra.Calculation.ETA.Test
{
	public partial class ReinforcementCalculationTests
	{
		#region LatticeGirder
		/// <summary>
		/// FDB II
		/// </summary>
		[TestMethod, TestCategory("FDB II")]
		public void TestMethod_As_Case7_No1()
		{
			// e is held in a local and only ever reaches the calculation through rc.e.
			double e = 300d;
			ReinforcementCalculation rc = new ReinforcementCalculation() { GeoCase = 7, a = 250d };
			// a1 and b1 copy a and b, so both pairs of dimensions are equal at 250.
			rc.a1 = rc.a;
			rc.b = 250d;
			rc.b1 = rc.b;
			rc.c = 500d;
			rc.e = e;
			// The edge position is cast from a raw integer; the test depends only on the numeric
			// value, not on a member name.
			rc.PositionOfEdge = (EPositionOfEdge)5;
			List<double> CircularRingWidths = new List<double> { 225, 150, 150, 35 };
			// Guards the input: 225 + 150 + 150 + 35 = 560. Editing the widths without keeping
			// this sum fails here, before AsProv runs.
			Assert.AreEqual(560d, CircularRingWidths.Sum(), 0.0001);
			rc.CircularRingWidths = CircularRingWidths;
			List<ILatticeGirder> latticeGirders = new List<ILatticeGirder>();
			// The list is handed to rc before it is filled. The expected results therefore rely on
			// AsProv reading the 22 girders added below.
			rc.LatticeGirders = latticeGirders;
			// Girders come in pairs at x = +20 and x = -20, with directions (1,0) and (-1,0).
			// Pairs sit at y = ±675, ±565, ±415, ±265, ±165 and 0. Each pair shares its length and
			// the 210 argument, so the layout is symmetric about both axes.
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, 675d), new Vector2D(1d, 0d), 400d, 210, false)); 
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, 675d), new Vector2D(-1d, 0d), 400d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, 565d), new Vector2D(1d, 0d), 800d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, 565d), new Vector2D(-1d, 0d), 800d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, 415d), new Vector2D(1d, 0d), 400d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, 415d), new Vector2D(-1d, 0d), 400d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, 265d), new Vector2D(1d, 0d), 1000d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, 265d), new Vector2D(-1d, 0d), 1000d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, 165d), new Vector2D(1d, 0d), 600d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, 165d), new Vector2D(-1d, 0d), 600d, 210, false));
			// The centre pair alone sits at x = ±125 and passes true as the last argument; every
			// other girder passes false.
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125d, 0), new Vector2D(1d, 0d), 800d, 210, true));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125d, 0), new Vector2D(-1d, 0d), 800d, 210, true));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, -165d), new Vector2D(1d, 0d), 600d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, -165d), new Vector2D(-1d, 0d), 600d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, -265d), new Vector2D(1d, 0d), 1000d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, -265d), new Vector2D(-1d, 0d), 1000d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, -415d), new Vector2D(1d, 0d), 400d, 210, false));
			// 400 is an int literal here but converts implicitly to the same double as 400d
			// elsewhere.
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, -415d), new Vector2D(-1d, 0d), 400, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, -565d), new Vector2D(1d, 0d), 800d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, -565d), new Vector2D(-1d, 0d), 800d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, -675d), new Vector2D(1d, 0d), 400d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, -675d), new Vector2D(-1d, 0d), 400d, 210, false));

			// Checking Count first makes a wrong-length result fail as an assertion rather than as
			// an index exception on the lines after it.
			IList<double> asProv = rc.AsProv();
			Assert.AreEqual(4, asProv.Count);
			// The expected values decrease from index 0 to 3: 1235.45 > 1109.16 > 856.59 > 378.86.
			// Each is matched to within 0.0001.
			Assert.AreEqual(1235.45013802132, asProv[0], 0.0001);
			Assert.AreEqual(1109.16438323879, asProv[1], 0.0001);
			Assert.AreEqual(856.592873673747, asProv[2], 0.0001);
			Assert.AreEqual(378.857264347569, asProv[3], 0.0001);

			// Only PositionOfEdge changes between calls on the same rc. Edge values 6, 10 and 9
			// must give exactly the results seen for 5.
			rc.PositionOfEdge = (EPositionOfEdge)6;
			asProv = rc.AsProv();
			Assert.AreEqual(4, asProv.Count);
			Assert.AreEqual(1235.45013802132, asProv[0], 0.0001);
			Assert.AreEqual(1109.16438323879, asProv[1], 0.0001);
			Assert.AreEqual(856.592873673747, asProv[2], 0.0001);
			Assert.AreEqual(378.857264347569, asProv[3], 0.0001);

			rc.PositionOfEdge = (EPositionOfEdge)10;
			asProv = rc.AsProv();
			Assert.AreEqual(4, asProv.Count);
			Assert.AreEqual(1235.45013802132, asProv[0], 0.0001);
			Assert.AreEqual(1109.16438323879, asProv[1], 0.0001);
			Assert.AreEqual(856.592873673747, asProv[2], 0.0001);
			Assert.AreEqual(378.857264347569, asProv[3], 0.0001);

			rc.PositionOfEdge = (EPositionOfEdge)9;
			asProv = rc.AsProv();
			Assert.AreEqual(4, asProv.Count);
			Assert.AreEqual(1235.45013802132, asProv[0], 0.0001);
			Assert.AreEqual(1109.16438323879, asProv[1], 0.0001);
			Assert.AreEqual(856.592873673747, asProv[2], 0.0001);
			Assert.AreEqual(378.857264347569, asProv[3], 0.0001);
		}

		/// <summary>
		/// FDB II
		/// </summary>
		[TestMethod, TestCategory("FDB II")]
		public void TestMethod_As_Case8_No1()
		{
			double e = 0d;
			// Same rings and girders as the case 7 test, but with GeoCase 8 and both e and c set
			// to zero.
			ReinforcementCalculation rc = new ReinforcementCalculation() { GeoCase = 8, a = 250d };
			rc.a1 = rc.a;
			rc.b = 250d;
			rc.b1 = rc.b;
			rc.c = 0d;
			rc.e = e;
			rc.PositionOfEdge = (EPositionOfEdge)5;
			List<double> CircularRingWidths = new List<double> { 225, 150, 150, 35 };
			Assert.AreEqual(560d, CircularRingWidths.Sum(), 0.0001);
			rc.CircularRingWidths = CircularRingWidths;
			List<ILatticeGirder> latticeGirders = new List<ILatticeGirder>();
			rc.LatticeGirders = latticeGirders;
			// This girder list is a verbatim copy of the case 7 layout, so any difference in
			// results comes from GeoCase, e and c alone.
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, 675d), new Vector2D(1d, 0d), 400d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, 675d), new Vector2D(-1d, 0d), 400d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, 565d), new Vector2D(1d, 0d), 800d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, 565d), new Vector2D(-1d, 0d), 800d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, 415d), new Vector2D(1d, 0d), 400d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, 415d), new Vector2D(-1d, 0d), 400d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, 265d), new Vector2D(1d, 0d), 1000d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, 265d), new Vector2D(-1d, 0d), 1000d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, 165d), new Vector2D(1d, 0d), 600d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, 165d), new Vector2D(-1d, 0d), 600d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125d, 0), new Vector2D(1d, 0d), 800d, 210, true));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125d, 0), new Vector2D(-1d, 0d), 800d, 210, true));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, -165d), new Vector2D(1d, 0d), 600d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, -165d), new Vector2D(-1d, 0d), 600d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, -265d), new Vector2D(1d, 0d), 1000d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, -265d), new Vector2D(-1d, 0d), 1000d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, -415d), new Vector2D(1d, 0d), 400d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, -415d), new Vector2D(-1d, 0d), 400, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, -565d), new Vector2D(1d, 0d), 800d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, -565d), new Vector2D(-1d, 0d), 800d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20d, -675d), new Vector2D(1d, 0d), 400d, 210, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20d, -675d), new Vector2D(-1d, 0d), 400d, 210, false));

			IList<double> asProv = rc.AsProv();
			Assert.AreEqual(4, asProv.Count);
			// The first expected value here, 1109.16438323879, equals the second value expected in
			// case 7. The order of the remaining values is not monotonic: 730.31 < 793.45.
			Assert.AreEqual(1109.16438323879, asProv[0], 0.0001);
			Assert.AreEqual(730.307118891224, asProv[1], 0.0001);
			Assert.AreEqual(793.449996282485, asProv[2], 0.0001);
			Assert.AreEqual(252.571509565046, asProv[3], 0.0001);

			// As in case 7, switching the edge position among 5, 6, 10 and 9 must leave all four
			// values unchanged.
			rc.PositionOfEdge = (EPositionOfEdge)6;
			asProv = rc.AsProv();
			Assert.AreEqual(4, asProv.Count);
			Assert.AreEqual(1109.16438323879, asProv[0], 0.0001);
			Assert.AreEqual(730.307118891224, asProv[1], 0.0001);
			Assert.AreEqual(793.449996282485, asProv[2], 0.0001);
			Assert.AreEqual(252.571509565046, asProv[3], 0.0001);

			rc.PositionOfEdge = (EPositionOfEdge)10;
			asProv = rc.AsProv();
			Assert.AreEqual(4, asProv.Count);
			Assert.AreEqual(1109.16438323879, asProv[0], 0.0001);
			Assert.AreEqual(730.307118891224, asProv[1], 0.0001);
			Assert.AreEqual(793.449996282485, asProv[2], 0.0001);
			Assert.AreEqual(252.571509565046, asProv[3], 0.0001);

			rc.PositionOfEdge = (EPositionOfEdge)9;
			asProv = rc.AsProv();
			Assert.AreEqual(4, asProv.Count);
			Assert.AreEqual(1109.16438323879, asProv[0], 0.0001);
			Assert.AreEqual(730.307118891224, asProv[1], 0.0001);
			Assert.AreEqual(793.449996282485, asProv[2], 0.0001);
			Assert.AreEqual(252.571509565046, asProv[3], 0.0001);
		}

		/// <summary>
		/// LatticeGirderFDBII
		/// </summary>
		[TestMethod, TestCategory("FDB II")]
		public void TestLatticeGirderFDBII_No1()
		{
			// A single girder at the origin pointing along +x, with length 800, 210 and false, the
			// same arguments as the y = ±565 girders above.
			LatticeGirderFDBII latticeGirderFDBII = new LatticeGirderFDBII(new Vector2D(), new Vector2D(1d, 0d), 800d, 210, false);
			// Eight entries make four stations along the girder, two points each.
			Assert.AreEqual(8, latticeGirderFDBII.AsValues.Count);
			// Each entry is cast to Vector2D to read its coordinates and also carries a Value.
			Assert.AreEqual(0d, ((Vector2D)latticeGirderFDBII.AsValues[0]).X);
			Assert.AreEqual(-15d, ((Vector2D)latticeGirderFDBII.AsValues[0]).Y);
			// Every entry carries the same value, so the girder's eight entries total 8 × 63.14288
			// = 505.14304.
			Assert.AreEqual(63.14288, latticeGirderFDBII.AsValues[0].Value, 0.0001);
			// Within a station, the y = -15 point comes before the y = +15 point. The two points
			// sit 15 either side of the girder's axis.
			Assert.AreEqual(0d, ((Vector2D)latticeGirderFDBII.AsValues[1]).X);
			Assert.AreEqual(15d, ((Vector2D)latticeGirderFDBII.AsValues[1]).Y);
			Assert.AreEqual(63.14288, latticeGirderFDBII.AsValues[1].Value, 0.0001);
			// Stations step 200 along the direction vector: x = 0, 200, 400, 600.
			Assert.AreEqual(200d, ((Vector2D)latticeGirderFDBII.AsValues[2]).X);
			Assert.AreEqual(-15d, ((Vector2D)latticeGirderFDBII.AsValues[2]).Y);
			Assert.AreEqual(63.14288, latticeGirderFDBII.AsValues[2].Value, 0.0001);
			Assert.AreEqual(200d, ((Vector2D)latticeGirderFDBII.AsValues[3]).X);
			Assert.AreEqual(15d, ((Vector2D)latticeGirderFDBII.AsValues[3]).Y);
			Assert.AreEqual(63.14288, latticeGirderFDBII.AsValues[3].Value, 0.0001);
			Assert.AreEqual(400d, ((Vector2D)latticeGirderFDBII.AsValues[4]).X);
			Assert.AreEqual(-15d, ((Vector2D)latticeGirderFDBII.AsValues[4]).Y);
			Assert.AreEqual(63.14288, latticeGirderFDBII.AsValues[4].Value, 0.0001);
			Assert.AreEqual(400d, ((Vector2D)latticeGirderFDBII.AsValues[5]).X);
			Assert.AreEqual(15d, ((Vector2D)latticeGirderFDBII.AsValues[5]).Y);
			Assert.AreEqual(63.14288, latticeGirderFDBII.AsValues[5].Value, 0.0001);
			// The last station is at 600, not at the length of 800, so no point is expected at the
			// girder's far end.
			Assert.AreEqual(600d, ((Vector2D)latticeGirderFDBII.AsValues[6]).X);
			Assert.AreEqual(-15d, ((Vector2D)latticeGirderFDBII.AsValues[6]).Y);
			Assert.AreEqual(63.14288, latticeGirderFDBII.AsValues[6].Value, 0.0001);
			Assert.AreEqual(600d, ((Vector2D)latticeGirderFDBII.AsValues[7]).X);
			Assert.AreEqual(15d, ((Vector2D)latticeGirderFDBII.AsValues[7]).Y);
			Assert.AreEqual(63.14288, latticeGirderFDBII.AsValues[7].Value, 0.0001);
		}

		#endregion

	}
}
