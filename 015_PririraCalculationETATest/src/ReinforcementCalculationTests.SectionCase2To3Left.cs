/*
 * Three MSTest cases in category "FDB II" give ReinforcementCalculation one mirrored layout of 22
 * lattice girders and four circular ring widths. Each test then checks the four values AsProv
 * returns against fixed numbers within 0.0001. Each test first fills column, slab and girder
 * models and a strategy model with required areas, ring widths and a list grown in steps of 10.
 * After the assertions it writes one SVG per ring with SVGHelper.CreateSVG, using the sections and
 * As values the calculation kept for that ring. Geometry case 2 runs twice, with the edge at Top
 * and at Bottom, and case 3 runs once on the same layout turned by 90 with the edge Left; all
 * three expect the same four values.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using Microsoft.VisualStudio.TestTools.UnitTesting;

using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;

namespace Pririra.Calculation.ETA.Test
{
	public partial class ReinforcementCalculationTests
	{
		/// <summary>
		/// Geometry case 2 with the edge at Top and girders running horizontally; its four asserted
		/// values are the ones the other two tests repeat.
		/// </summary>
		[TestMethod, TestCategory("FDB II")]
		public void SectionTest_Case2Top()
		{
			// a, a1, b and b1 are all 250 here, with c at 0 and e at 300; the case 3 test below
			// uses c 500 and e 0 instead.
			var c = new ColumnGeometryModel();
			c.GeoCase = 2;
			c.a = 250;
			c.a1 = 250;
			c.b = 250;
			c.b1 = 250;
			c.c = 0;
			c.e = 300;
			c.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Top; // Position der FDB inkl. Rand beliebig!
			// d = 200 also fixes the bound of the loop below, since 0.75 * d = 150.
			var m = new SlabGeometryModel();
			m.h = 250;
			m.d = 200;
			m.co = 20;
			m.cu = 20;
			var g = new LatticeGirderModel();
			g.Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal;
			g.JointParallelToFDB = false;
			g.JointPerpendicularToFDB = false;
			g.DistanceBesideColumn = 40;
			g.DistanceToFaceOfColumn = 0;
			g.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression;
			// ls_req 560 equals the sum of the ring widths set further down, 225 + 150 + 150 + 35.
			var f = new LatticeGirderArrangementStrategyModel();
			f.Column = c;
			f.Slab = m;
			f.LatticeGirder = g;
			f.ls_req = 560.0;
			
			// The second and third areas, 632.5, are each half of the first, 1265, and the fourth
			// repeats the seed value of AsReqUaDelta1cm.
			var AsReq = new List<double>();
			AsReq.Add(1265.0);
			AsReq.Add(632.5);
			AsReq.Add(632.5);
			AsReq.Add(18.7838180859884);
			f.AsReq = AsReq;

			// The list starts with that seed, and the loop appends one value per step of v.
			f.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
			var s = 35.0;
			var v = 10.0;
			// Trace: the bound is 150, s goes 45, 55, … 145 and stops once s + 10 would reach 150,
			// so 11 values follow the seed and the list holds 12. Each value is AsReq[0] / 2
			// scaled by s / 150, for example 632.5 * 45 / 150 = 189.75 first and 632.5 * 145 / 150
			// ≈ 611.42 last. A start of s at or below zero would add nothing.
			while (s > 0.0 && s + v < (0.75 * m.d))
			{
				s += v;
				f.AsReqUaDelta1cm.Add((AsReq[0] / 2.0) * s / (0.75 * m.d));
			}

			// Four widths, matching the count of 4 that AsProv is asserted to return.
			var circularRingWidths = new List<double>();
			circularRingWidths.Add(225.0);
			circularRingWidths.Add(150.0);
			circularRingWidths.Add(150.0);
			circularRingWidths.Add(35.0);
			f.CircularRingWidths = circularRingWidths;

			// Create Layout for Lattice Girders 
			var latticeGirderArrangements = new List<ILatticeGirderArrangement>();
			var latticeGirderArrangement = new LatticeGirderArrangement();
			latticeGirderArrangements.Add(latticeGirderArrangement);
			var latticeGirders = new List<ILatticeGirder>();
			// The arrangement holds this same list object, so the girders added below are the ones
			// CreateSVG draws at the end.
			latticeGirderArrangement.LatticeGirders = latticeGirders;
			// 22 girders in 11 pairs. Each pair has one girder starting at x = +20 pointing +x and
			// its mirror at x = -20 pointing -x, with equal length and 210 as fourth argument. The
			// pairs at y = ±670.00001, ±565, ±415, ±265 and ±165 mirror about the x axis. Only the
			// pair at y = 0 starts at x = ±125 and passes true as last argument.
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 570.0 + 100.00001), new Vector2D(1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 570.0 + 100.00001), new Vector2D(-1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 565.0), new Vector2D(1, 0), 800.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 565.0), new Vector2D(-1, 0), 800.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 415.0), new Vector2D(1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 415.0), new Vector2D(-1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 265.0), new Vector2D(1, 0), 1000.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 265.0), new Vector2D(-1, 0), 1000.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 165.0), new Vector2D(1, 0), 600.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 165.0), new Vector2D(-1, 0), 600.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125, 0.0), new Vector2D(1, 0), 800.0, 210.0, true));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125, 0.0), new Vector2D(-1, 0), 800.0, 210.0, true));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -165.0), new Vector2D(1, 0), 600.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -165.0), new Vector2D(-1, 0), 600.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -265.0), new Vector2D(1, 0), 1000.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -265.0), new Vector2D(-1, 0), 1000.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -415.0), new Vector2D(1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -415.0), new Vector2D(-1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -565.0), new Vector2D(1, 0), 800.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -565.0), new Vector2D(-1, 0), 800.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -570.0 - 100.00001), new Vector2D(1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -570.0 - 100.00001), new Vector2D(-1, 0), 400.0, 210.0, false));

			// The calculation is built from the column, the ring widths and the girder list; m, g
			// and f are read again only for the drawing below.
			var r = new ReinforcementCalculation(c, circularRingWidths, latticeGirders);
			var AsProvs = r.AsProv();
			// AsProv must return exactly four entries, one per ring width; each is then compared
			// within 0.0001.
			Assert.AreEqual(4, AsProvs.Count);
			Assert.AreEqual(1965.75725691254, AsProvs[0], 0.0001);
			Assert.AreEqual(1713.18574734749, AsProvs[1], 0.0001);
			Assert.AreEqual(1586.89999256497, AsProvs[2], 0.0001);
			Assert.AreEqual(378.857264347569, AsProvs[3], 0.0001);
			// One SVG per ring, numbered from 1. SectionsForEachCircularRing and
			// AsValuesForEachCircularRing are indexed with the same i, so each must hold at least
			// as many entries as AsProvs.
			for (int i = 0; i < AsProvs.Count; ++i)
			{
				SVGHelper.CreateSVG(c, m, g, latticeGirderArrangement, f.ls_req, i + 1, r.SectionsForEachCircularRing[i], r.AsValuesForEachCircularRing[i]);
			}
		}

		/// <summary>
		/// Same input as SectionTest_Case2Top except PositionOfEdge is Bottom. Because the asserted
		/// values are identical, moving the edge from top to bottom must leave all four results
		/// unchanged for this layout.
		/// </summary>
		[TestMethod, TestCategory("FDB II")]
		public void SectionTest_Case2Bottom()
		{
			var c = new ColumnGeometryModel();
			c.GeoCase = 2;
			c.a = 250;
			c.a1 = 250;
			c.b = 250;
			c.b1 = 250;
			c.c = 0;
			c.e = 300;
			c.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom; // Position der FDB inkl. Rand beliebig!
			var m = new SlabGeometryModel();
			m.h = 250;
			m.d = 200;
			m.co = 20;
			m.cu = 20;
			var g = new LatticeGirderModel();
			g.Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal;
			g.JointParallelToFDB = false;
			g.JointPerpendicularToFDB = false;
			g.DistanceBesideColumn = 40;
			g.DistanceToFaceOfColumn = 0;
			g.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression;
			var f = new LatticeGirderArrangementStrategyModel();
			f.Column = c;
			f.Slab = m;
			f.LatticeGirder = g;
			f.ls_req = 560.0;

			var AsReq = new List<double>();
			AsReq.Add(1265.0);
			AsReq.Add(632.5);
			AsReq.Add(632.5);
			AsReq.Add(18.7838180859884);
			f.AsReq = AsReq;

			f.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
			var s = 35.0;
			var v = 10.0;
			// Same loop as in the Top test: the same bound of 150 and the same 12 entries.
			while (s > 0.0 && s + v < (0.75 * m.d))
			{
				s += v;
				f.AsReqUaDelta1cm.Add((AsReq[0] / 2.0) * s / (0.75 * m.d));
			}

			var circularRingWidths = new List<double>();
			circularRingWidths.Add(225.0);
			circularRingWidths.Add(150.0);
			circularRingWidths.Add(150.0);
			circularRingWidths.Add(35.0);
			f.CircularRingWidths = circularRingWidths;

			// Create Layout for Lattice Girders 
			var latticeGirderArrangements = new List<ILatticeGirderArrangement>();
			var latticeGirderArrangement = new LatticeGirderArrangement();
			latticeGirderArrangements.Add(latticeGirderArrangement);
			var latticeGirders = new List<ILatticeGirder>();
			latticeGirderArrangement.LatticeGirders = latticeGirders;
			// Girder list identical to the Top test, pair for pair.
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 570.0 + 100.00001), new Vector2D(1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 570.0 + 100.00001), new Vector2D(-1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 565.0), new Vector2D(1, 0), 800.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 565.0), new Vector2D(-1, 0), 800.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 415.0), new Vector2D(1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 415.0), new Vector2D(-1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 265.0), new Vector2D(1, 0), 1000.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 265.0), new Vector2D(-1, 0), 1000.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 165.0), new Vector2D(1, 0), 600.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 165.0), new Vector2D(-1, 0), 600.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125, 0.0), new Vector2D(1, 0), 800.0, 210.0, true));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125, 0.0), new Vector2D(-1, 0), 800.0, 210.0, true));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -165.0), new Vector2D(1, 0), 600.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -165.0), new Vector2D(-1, 0), 600.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -265.0), new Vector2D(1, 0), 1000.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -265.0), new Vector2D(-1, 0), 1000.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -415.0), new Vector2D(1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -415.0), new Vector2D(-1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -565.0), new Vector2D(1, 0), 800.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -565.0), new Vector2D(-1, 0), 800.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -570.0 - 100.00001), new Vector2D(1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -570.0 - 100.00001), new Vector2D(-1, 0), 400.0, 210.0, false));

			var r = new ReinforcementCalculation(c, circularRingWidths, latticeGirders);
			var AsProvs = r.AsProv();
			// Expectations identical to SectionTest_Case2Top.
			Assert.AreEqual(4, AsProvs.Count);
			Assert.AreEqual(1965.75725691254, AsProvs[0], 0.0001);
			Assert.AreEqual(1713.18574734749, AsProvs[1], 0.0001);
			Assert.AreEqual(1586.89999256497, AsProvs[2], 0.0001);
			Assert.AreEqual(378.857264347569, AsProvs[3], 0.0001);
			for (int i = 0; i < AsProvs.Count; ++i)
			{
				SVGHelper.CreateSVG(c, m, g, latticeGirderArrangement, f.ls_req, i + 1, r.SectionsForEachCircularRing[i], r.AsValuesForEachCircularRing[i]);
			}
		}

		/// <summary>
		/// Geometry case 3 with the edge Left, c 500 and e 0, and girder direction Vertical. The
		/// girder list from case 2 is turned by 90 before the calculation, and the expected four
		/// values are those of case 2.
		/// </summary>
		[TestMethod, TestCategory("FDB II")]
		public void SectionTest_Case3Left()
		{
			var c = new ColumnGeometryModel();
			c.GeoCase = 3;
			c.a = 250;
			c.a1 = 250;
			c.b = 250;
			c.b1 = 250;
			c.c = 500;
			c.e = 0;
			c.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Left;
			var m = new SlabGeometryModel();
			m.h = 250;
			m.d = 200;
			m.co = 20;
			m.cu = 20;
			var g = new LatticeGirderModel();
			// Vertical here, where both case 2 tests use Horizontal.
			g.Direction = ProFi.Contracts.ELatticeGirderDirection.Vertical;
			g.JointParallelToFDB = false;
			g.JointPerpendicularToFDB = false;
			g.DistanceBesideColumn = 40;
			g.DistanceToFaceOfColumn = 0;
			g.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression;
			var f = new LatticeGirderArrangementStrategyModel();
			f.Column = c;
			f.Slab = m;
			f.LatticeGirder = g;
			f.ls_req = 560.0;

			var AsReq = new List<double>();
			AsReq.Add(1265.0);
			AsReq.Add(632.5);
			AsReq.Add(632.5);
			AsReq.Add(18.7838180859884);
			f.AsReq = AsReq;

			f.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
			var s = 35.0;
			var v = 10.0;
			while (s > 0.0 && s + v < (0.75 * m.d))
			{
				s += v;
				f.AsReqUaDelta1cm.Add((AsReq[0] / 2.0) * s / (0.75 * m.d));
			}

			var circularRingWidths = new List<double>();
			circularRingWidths.Add(225.0);
			circularRingWidths.Add(150.0);
			circularRingWidths.Add(150.0);
			circularRingWidths.Add(35.0);
			f.CircularRingWidths = circularRingWidths;

			// Create Layout for Lattice Girders 
			var latticeGirderArrangements = new List<ILatticeGirderArrangement>();
			var latticeGirderArrangement = new LatticeGirderArrangement();
			latticeGirderArrangements.Add(latticeGirderArrangement);
			var latticeGirders = new List<ILatticeGirder>();
			latticeGirderArrangement.LatticeGirders = latticeGirders;
			// Built exactly as in case 2, running along x, and only turned afterwards.
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 570.0 + 100.00001), new Vector2D(1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 570.0 + 100.00001), new Vector2D(-1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 565.0), new Vector2D(1, 0), 800.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 565.0), new Vector2D(-1, 0), 800.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 415.0), new Vector2D(1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 415.0), new Vector2D(-1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 265.0), new Vector2D(1, 0), 1000.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 265.0), new Vector2D(-1, 0), 1000.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, 165.0), new Vector2D(1, 0), 600.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, 165.0), new Vector2D(-1, 0), 600.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125, 0.0), new Vector2D(1, 0), 800.0, 210.0, true));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125, 0.0), new Vector2D(-1, 0), 800.0, 210.0, true));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -165.0), new Vector2D(1, 0), 600.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -165.0), new Vector2D(-1, 0), 600.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -265.0), new Vector2D(1, 0), 1000.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -265.0), new Vector2D(-1, 0), 1000.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -415.0), new Vector2D(1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -415.0), new Vector2D(-1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -565.0), new Vector2D(1, 0), 800.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -565.0), new Vector2D(-1, 0), 800.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20.0, -570.0 - 100.00001), new Vector2D(1, 0), 400.0, 210.0, false));
			latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -570.0 - 100.00001), new Vector2D(-1, 0), 400.0, 210.0, false));

			// rotate FDB Layout bei 90°, damit Case 3 gerechnet wird
			Vector2D pc = new Vector2D();
			// Each girder is cast to LatticeGirderBase to reach RotateAt; an element not deriving
			// from it would throw InvalidCastException. The rotation by 90 about the
			// default-constructed pc acts on the same objects the arrangement holds, and it runs
			// before ReinforcementCalculation is built.
			foreach (var l in latticeGirders)
			{
				((LatticeGirderBase)l).RotateAt(90, pc);
			}

			// Receives the turned girder list, with the case 3 column.
			var r = new ReinforcementCalculation(c, circularRingWidths, latticeGirders);
			var AsProvs = r.AsProv();
			Assert.AreEqual(4, AsProvs.Count);
			// Same four numbers as both case 2 tests, so the turned layout under case 3 must give
			// results equal to the unturned one under case 2.
			Assert.AreEqual(1965.75725691254, AsProvs[0], 0.0001);
			Assert.AreEqual(1713.18574734749, AsProvs[1], 0.0001);
			Assert.AreEqual(1586.89999256497, AsProvs[2], 0.0001);
			Assert.AreEqual(378.857264347569, AsProvs[3], 0.0001);
			for (int i = 0; i < AsProvs.Count; ++i)
			{
				// The drawing gets g with Vertical direction and the arrangement whose girders
				// were turned above.
				SVGHelper.CreateSVG(c, m, g, latticeGirderArrangement, f.ls_req, i + 1, r.SectionsForEachCircularRing[i], r.AsValuesForEachCircularRing[i]);
			}
		}
	}
}
