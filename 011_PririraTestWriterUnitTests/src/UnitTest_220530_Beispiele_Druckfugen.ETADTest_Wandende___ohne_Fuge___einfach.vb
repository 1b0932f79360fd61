' Runs one end-to-end punching-shear calculation for the ETAD design code: a column at a slab edge
' with no joint, and records its results. The test fills an HDBPosition with geometry, material,
' load and lattice-girder settings given in cm, kN and MN/m². It hands the model to the view
' controller, starts the calculation, then reads back the CalculationEU static result and the
' bond-proof list stored on the model. Results come back in mm and N, so many expected values are
' inputs scaled by ten or divided by 1000. Every floating comparison uses an absolute tolerance of
' 0.0001, so the expected numbers act as regression snapshots of the whole pipeline.
Imports SellaVia.Measurement
Imports SellaVia.Common

Imports Pririra.Calculation.ETA
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Contracts
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Partial Public Class UnitTest_220530_Beispiele_Druckfugen

#Region "ETAD"

#Region "Wandende - ohne Fuge - einfach"

	<TestMethod()>
	Public Sub ETADTest_Wandende___ohne_Fuge___einfach()


		' Every setting below must be in place before the model is assigned to the view
		' controller, because the calculation reads it only when started.
		Dim ModelMitunterstuetzung As New ProFi.Project.HDBPosition

		With ModelMitunterstuetzung

			.Common.DesignCode = "ETAD"
			.Common.UnitCase = 9
			.Common.Product = CType(1, ProFi.Contracts.EProduct)

			.Pririra.DirectionOfFDB = CType(1, ProFi.Contracts.ELatticeGirderDirection)
			.Pririra.DirectionOfLoad = CType(0, ProFi.Contracts.EDirectionOfLoad) 'Auto
			.Pririra.JointParallelToFDB = False
			.Pririra.JointPerpendicularToFDB = False
			.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4.0 'd1
			.Pririra.VerificationOfShear = True
			.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9 'lan
			.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0 'lan1
			.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0
			.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0
			.Pririra.ArrangeFdbIIConstructively = False
			.Pririra.ArrangementStrategy = CType(1, ProFi.Contracts.EArrangementStrategy)
			.Pririra.ElementStaggering = False
			.Pririra.JointHorizontalAlignment = CType(0, ProFi.Contracts.EJointHorizontalAlignment)
			.Pririra.JointVerticalAlignment = CType(1, ProFi.Contracts.EJointVerticalAlignment)
			.Pririra.JointWidth.Value(Linear.cm) = 4.0
			.Pririra.SurfaceRoughness = CType(1, Pririra.Contracts.ESurfaceRoughness)
			.Pririra.UpperLoopOfDiagonalsInputOption = CType(0, Pririra.Contracts.UpperLoopOfDiagonalsInputOption)
			.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500.0 'Fyk
			.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500.0 'Fyk FDBII
			.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8.0
			.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12.0

			' The slab is 200 mm thick with 160 mm effective depth; kappa follows from d as 1 +
			' √(200/160) ≈ 2.12, which is capped to the asserted 2.0.
			.Geometry.Slab.h.Value(Linear.cm) = 20.0 'hs
			.Geometry.Slab.dm.Value(Linear.cm) = 16.0 'd

			' A 240 × 240 mm column gives the asserted u0 of 4 · 240 = 960 mm.
			.Geometry.Column.a.Value(Linear.cm) = 24.0
			.Geometry.Column.b.Value(Linear.cm) = 24.0
			.Geometry.Column.c.Value(Linear.cm) = 0.0
			.Geometry.Column.e.Value(Linear.cm) = 0.0
			.Geometry.Column.IsEdgeLeft = False
			.Geometry.Column.IsEdgeRight = False
			' Only the upper edge is flagged, which matches the asserted u1 of 3 · 240 + π · 2 ·
			' 160 = 1725.31 mm: three column sides plus a half circle at 2d.
			.Geometry.Column.IsEdgeUp = True
			.Geometry.Column.IsEdgeDown = False
			.Geometry.Column.IsAutoInfluence = True
			.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0
			.Geometry.Slab.LX(Linear.cm) = 600.0
			.Geometry.Slab.LY(Linear.cm) = 600.0
			.Geometry.Slab.SlabType = CType(1, ProFi.Contracts.EnumDictionary.SlabTyp)

			.Loads.StaticLoad.VEd.Value(Pointload.kN) = 150.0

			' A 35 % increase gives the asserted BetaFactor of 1.35, and 1.35 · 150 kN = 202.5 kN
			' is the design load used for As_Req further down.
			.Loads.StaticLoad.LoadIncreasePercent = 35.0

			.Geometry.Slab.ReinforcementInputOptionIndex = CType(0, ProFi.Project.EInputOptionsReinforcement)
			' DirectCast throws InvalidCastException unless the provider is a rhoSimple, so the
			' input option index is set to 0 first; Rho 1.0 is a percentage, entering the shear
			' formulas as 0.01.
			DirectCast(ModelMitunterstuetzung.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1.0

			.Geometry.Slab.Co.Value(Linear.cm) = 2.0
			.Geometry.Slab.Cu.Value(Linear.cm) = 2.0
			' The class name carries fck = 25 MN/m², used in the (100 · ρ · fck)^(1/3) = 25^(1/3)
			' ≈ 2.924 term of the shear resistances.
			.Geometry.Slab.Concrete = "C25/30"
			.Arrangement.AnchorChoice = "auto"

			.Arrangement.Combinations.IsSpecialArrangement = False
			.Arrangement.Combinations.ElementsArrangement = "auto"

			.Arrangement.Art = CType(0, ProFi.Contracts.EnumDictionary.HDBArt)
			With .Pririra.BondProof
				.DeductibleLoad.Value(Distributedload.kN_m2) = 6.75

				With .AssemblingLatticeGirderProperties
					.BottomChord.Value(Linear.mm) = 6.0
					.Diagonal.Value(Linear.mm) = 6.0
					.TopChord.Value(Linear.mm) = 10.0
					.Height.Value(Linear.mm) = 110.0
					.Type = CType(1, ProFi.Contracts.ELatticeGirderType)

				End With

				.AssemblingGirderDistance.Value(Linear.mm) = 500.0

				With .AdditionalLatticeGirderProperties
					.BottomChord.Value(Linear.mm) = 5.0
					.Diagonal.Value(Linear.mm) = 7.0
					.TopChord.Value(Linear.mm) = 5.0
					.Height.Value(Linear.mm) = 120.0
					.Type = ProFi.Contracts.ELatticeGirderType.EQ

				End With

			End With


			' The perimeter option is fetched by interface type from the calculation options, and
			' its inner option setting affects the perimeter types asserted later.
			.Loads.StaticLoad.CalcOptions.GetCalcOption(Of ProFi.Project.IPerimeterOption).InnerOptions = 2

		End With

		' The model must be set on the controller before Start, and the result is read through two
		' DirectCasts that throw unless the strategy is a MultipleCalculation whose static
		' calculation is a CalculationEU.
		ViewController.Model = ModelMitunterstuetzung
		Calculation.Start()
		Dim c As CalculationEU
		c = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, CalculationEU)

		With c
			' VEd is stored in N, hence the division by 1000 to compare with the 150 kN input.
			Assert.AreEqual(150.0, .VEd / 1000.0, 0.0001)
			Assert.AreEqual(1.35, .BetaFactor, 0.0001)
			Assert.AreEqual(200.0, .h, 0.0001)
			Assert.AreEqual(160.0, .d, 0.0001)
			Assert.AreEqual(240.0, .a, 0.0001)
			Assert.AreEqual(240.0, .b, 0.0001)
			Assert.AreEqual(0.0, .c, 0.0001)
			Assert.AreEqual(0.0, .e, 0.0001)
			Assert.AreEqual(20.0, .co, 0.0001)
			Assert.AreEqual(20.0, .cu, 0.0001)
			Assert.AreEqual("C25/30", .Concrete)
			Assert.AreEqual(1.0, .roh, 0.0001)
			Assert.AreEqual(960.0, .u0, 0.0001)
			Assert.AreEqual(1725.30964914873, .u1, 0.0001)
			Assert.AreEqual(2.0, .kappa, 0.0001)
			Assert.AreEqual(0.12, .CRdc, 0.0001)
			' 0.12 · 2.0 · 2.924 ≈ 0.7018 N/mm², i.e. CRdc · kappa · (100 · 0.01 · 25)^(1/3).
			Assert.AreEqual(.701764257171088, .vRdc1_m2, 0.0001)
			' vmin = 0.035 · 2^1.5 · √25 ≈ 0.4950 N/mm², and times d = 160 mm this gives 79.196
			' N/mm.
			Assert.AreEqual(79.1959594928933, .min_vRdc_m_crit, 0.0001)

			'ETAD

			Assert.AreEqual(150.0, .VEd / 1000.0, 0.0001)
			' The value equals 2.1 · vRdc1 · u1 · d = 2.1 · 0.7018 · 1725.31 · 160 ≈ 406 816 N.
			Assert.AreEqual(406.81557649319, .VRdmax / 1000.0, 0.0001)
			Assert.AreEqual(0.494974746830583, .vmin_m2, 0.0001)
			' 720 + π · 400 ≈ 1976.64 mm, i.e. the same three column sides with a half circle of
			' radius 400 mm (2.5 · d).
			Assert.AreEqual(1976.63706143592, .ua_req, 0.0001)
			Assert.AreEqual(160.0, .ls_req, 0.0001)
			Assert.AreEqual(160.0, .ls_prov, 0.0001)
			Assert.AreEqual(0.1, .CRdc_a, 0.0001)
			' Same shape as vRdc1 but with CRdc_a = 0.1: 0.1 · 2.0 · 2.924 ≈ 0.5848 N/mm².
			Assert.AreEqual(.584803547642573, .vRdc_a_m2, 0.0001)
			Assert.AreEqual(79.1959594928933, .min_vRdc_m_a, 0.0001)
			' 0.5848 · 1976.64 · 160 ≈ 184 951 N, the outer resistance over ua_req and d.
			Assert.AreEqual(184.951098548722, .VRdc_a / 1000.0, 0.0001)
			Assert.AreEqual(0.494974746830583, .vmin_a_m2, 0.0001)

			'Biegebemessung
			Assert.AreEqual(.268700576850888, .MinRhoMoments, 0.0001)
			Assert.AreEqual(.38, .MinRhoMomentsX, 0.0001)
			Assert.AreEqual(.19, .MinRhoMomentsY, 0.0001)



			Assert.AreEqual(1, .As_Req.Count)
			' 202 500 N / (500 / 1.15) N/mm² = 465.75 mm², the raised load over the design yield
			' strength from Fyk.
			Assert.AreEqual(465.75, .As_Req(0), 0.0001)
			Assert.AreEqual(1, .AsReq.Count)
			Assert.AreEqual(465.75, .AsReq(0), 0.0001)
			Assert.AreEqual(1, .AsReqUaDelta1cm.Count)
			Assert.AreEqual(465.75, .AsReqUaDelta1cm(0), 0.0001)

			'FDB-Anordnung
			Assert.AreEqual(7, .Arrangement.LatticeGirders.Count)

			Assert.AreEqual(1, .Arrangement.AsProv.Count)
			Assert.AreEqual(1463.83115428207, .Arrangement.AsProv(0), 0.0001)
			Assert.AreEqual(True, .Arrangement.IsAllowableDistanceMaintained)
			Assert.AreEqual(True, .Arrangement.IsSuccess)
			Assert.AreEqual(True, .Arrangement.IsSufficientReinforcement)
			Assert.AreEqual(160.0, .Arrangement.ls_prov.Value(Linear.mm), 0.0001)
			' Both limits follow from d = 160 mm: 1.1 · d = 176 mm for zone C and 1.5 · d = 240 mm
			' for zone D.
			Assert.AreEqual(176.0, .Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
			Assert.AreEqual(240.0, .Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
			Assert.AreEqual(CType(32, ProFi.Contracts.EnumDictionary.PerimeterType), .InnerPerimeterType)
			Assert.AreEqual(CType(32, ProFi.Contracts.EnumDictionary.PerimeterType), .OuterPerimeterType)
			' Six girders start at Y = 120 (half the column width) and are placed symmetrically at
			' X = ±176, ±240 and ±360, all pointing in −Y.
			Assert.AreEqual(-360.0, .Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
			Assert.AreEqual(120.0, .Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
			Assert.AreEqual(0.0, .Arrangement.LatticeGirders(0).Direction.X, 0.0001)
			Assert.AreEqual(-1.0, .Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
			Assert.AreEqual(160.0, .Arrangement.LatticeGirders(0).Height, 0.0001)
			Assert.AreEqual(False, .Arrangement.LatticeGirders(0).IsFrontOfColumn)
			Assert.AreEqual(False, .Arrangement.LatticeGirders(0).IsIncludingDiagonals)
			Assert.AreEqual(400.0, .Arrangement.LatticeGirders(0).Length, 0.0001)
			' The name suffix is the girder length in cm (400 mm → 40, 600 mm → 60), and 16
			' matches the 160 mm height.
			Assert.AreEqual("FDB 16 / 4 - 40", .Arrangement.LatticeGirders(0).Name)
			Assert.AreEqual(-240.0, .Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
			Assert.AreEqual(120.0, .Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
			Assert.AreEqual(0.0, .Arrangement.LatticeGirders(1).Direction.X, 0.0001)
			Assert.AreEqual(-1.0, .Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
			Assert.AreEqual(160.0, .Arrangement.LatticeGirders(1).Height, 0.0001)
			Assert.AreEqual(False, .Arrangement.LatticeGirders(1).IsFrontOfColumn)
			Assert.AreEqual(False, .Arrangement.LatticeGirders(1).IsIncludingDiagonals)
			Assert.AreEqual(600.0, .Arrangement.LatticeGirders(1).Length, 0.0001)
			Assert.AreEqual("FDB 16 / 4 - 60", .Arrangement.LatticeGirders(1).Name)
			Assert.AreEqual(-176.0, .Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
			Assert.AreEqual(120.0, .Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
			Assert.AreEqual(0.0, .Arrangement.LatticeGirders(2).Direction.X, 0.0001)
			Assert.AreEqual(-1.0, .Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
			Assert.AreEqual(160.0, .Arrangement.LatticeGirders(2).Height, 0.0001)
			Assert.AreEqual(False, .Arrangement.LatticeGirders(2).IsFrontOfColumn)
			Assert.AreEqual(False, .Arrangement.LatticeGirders(2).IsIncludingDiagonals)
			Assert.AreEqual(600.0, .Arrangement.LatticeGirders(2).Length, 0.0001)
			Assert.AreEqual("FDB 16 / 4 - 60", .Arrangement.LatticeGirders(2).Name)
			' The seventh girder starts on the opposite face at Y = −120 on the column axis; it is
			' the only one flagged as in front of the column and including diagonals.
			Assert.AreEqual(0.0, .Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
			Assert.AreEqual(-120.0, .Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
			Assert.AreEqual(0.0, .Arrangement.LatticeGirders(3).Direction.X, 0.0001)
			Assert.AreEqual(-1.0, .Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
			Assert.AreEqual(160.0, .Arrangement.LatticeGirders(3).Height, 0.0001)
			Assert.AreEqual(True, .Arrangement.LatticeGirders(3).IsFrontOfColumn)
			Assert.AreEqual(True, .Arrangement.LatticeGirders(3).IsIncludingDiagonals)
			Assert.AreEqual(400.0, .Arrangement.LatticeGirders(3).Length, 0.0001)
			Assert.AreEqual("FDB 16 / 4 - 40", .Arrangement.LatticeGirders(3).Name)
			Assert.AreEqual(176.0, .Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
			Assert.AreEqual(120.0, .Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
			Assert.AreEqual(0.0, .Arrangement.LatticeGirders(4).Direction.X, 0.0001)
			Assert.AreEqual(-1.0, .Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
			Assert.AreEqual(160.0, .Arrangement.LatticeGirders(4).Height, 0.0001)
			Assert.AreEqual(False, .Arrangement.LatticeGirders(4).IsFrontOfColumn)
			Assert.AreEqual(False, .Arrangement.LatticeGirders(4).IsIncludingDiagonals)
			Assert.AreEqual(600.0, .Arrangement.LatticeGirders(4).Length, 0.0001)
			Assert.AreEqual("FDB 16 / 4 - 60", .Arrangement.LatticeGirders(4).Name)
			Assert.AreEqual(240.0, .Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
			Assert.AreEqual(120.0, .Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
			Assert.AreEqual(0.0, .Arrangement.LatticeGirders(5).Direction.X, 0.0001)
			Assert.AreEqual(-1.0, .Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
			Assert.AreEqual(160.0, .Arrangement.LatticeGirders(5).Height, 0.0001)
			Assert.AreEqual(False, .Arrangement.LatticeGirders(5).IsFrontOfColumn)
			Assert.AreEqual(False, .Arrangement.LatticeGirders(5).IsIncludingDiagonals)
			Assert.AreEqual(600.0, .Arrangement.LatticeGirders(5).Length, 0.0001)
			Assert.AreEqual("FDB 16 / 4 - 60", .Arrangement.LatticeGirders(5).Name)
			Assert.AreEqual(360.0, .Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
			Assert.AreEqual(120.0, .Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
			Assert.AreEqual(0.0, .Arrangement.LatticeGirders(6).Direction.X, 0.0001)
			Assert.AreEqual(-1.0, .Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
			Assert.AreEqual(160.0, .Arrangement.LatticeGirders(6).Height, 0.0001)
			Assert.AreEqual(False, .Arrangement.LatticeGirders(6).IsFrontOfColumn)
			Assert.AreEqual(False, .Arrangement.LatticeGirders(6).IsIncludingDiagonals)
			Assert.AreEqual(400.0, .Arrangement.LatticeGirders(6).Length, 0.0001)
			Assert.AreEqual("FDB 16 / 4 - 40", .Arrangement.LatticeGirders(6).Name)


			' The bond-proof results come from the model's Results, cast to the multiple-results
			' contract, not from the CalculationEU object; each entry is one ring section, and
			' consecutive sections share boundaries.
			Dim bls = CType(ModelMitunterstuetzung.Results, Pririra.Contracts.IETAMultipleResults).BoundProofList
			Dim blsGB = bls(0)

			With blsGB
				Assert.AreEqual(240.0, blsGB.lu.Value(Linear.mm), 0.0001)
				Assert.AreEqual(120.0, blsGB.b.Value(Linear.mm), 0.0001)
				' u is the mean of uStart and uEnd, (1285.49 + 1662.48) / 2 = 1473.98 mm, and the
				' ring width b = 120 mm matches uEnd − uStart = π · 120.
				Assert.AreEqual(1473.98223686155, blsGB.u.Value(Linear.mm), 0.0001)
				' 720 + π · 180 ≈ 1285.49 mm, so the first section begins at a radius of 180 mm
				' around the three column sides.
				Assert.AreEqual(1285.48667764616, blsGB.uStart.Value(Linear.mm), 0.0001)
				Assert.AreEqual(1662.47779607694, blsGB.uEnd.Value(Linear.mm), 0.0001)
				' Au = u · b = 1473.98 · 120 ≈ 176 878 mm² = 0.1769 m².
				Assert.AreEqual(0.176877868423386, blsGB.Au.Value(Surface.m2), 0.0001)
				Assert.AreEqual(1.08526161907272, blsGB.veda.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.94384370118317, blsGB.ved.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.83417547366278, blsGB.vede.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(.408, blsGB.vRd_c.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(3.47710867169833, blsGB.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.265646599304348, blsGB.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.201547485837833, blsGB.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.0, blsGB.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.0, blsGB.req_Distance_ZT.Value(Linear.mm), 0.0001)
			End With

			blsGB = bls(1)

			With blsGB
				Assert.AreEqual(360.0, blsGB.lu.Value(Linear.mm), 0.0001)
				Assert.AreEqual(120.0, blsGB.b.Value(Linear.mm), 0.0001)
				Assert.AreEqual(1850.97335529233, blsGB.u.Value(Linear.mm), 0.0001)
				Assert.AreEqual(1662.47779607694, blsGB.uStart.Value(Linear.mm), 0.0001)
				Assert.AreEqual(2039.46891450771, blsGB.uEnd.Value(Linear.mm), 0.0001)
				Assert.AreEqual(0.222116802635079, blsGB.Au.Value(Surface.m2), 0.0001)
				' veda of this section equals vede of the previous one, since the sections chain
				' outward.
				Assert.AreEqual(0.83417547366278, blsGB.veda.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.74655716051433, blsGB.ved.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.674874948121015, blsGB.vede.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(.408, blsGB.vRd_c.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.0, blsGB.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.265646599304348, blsGB.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.201547485837833, blsGB.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
				' 0.7466 − 0.408 − 0.2656 ≈ 0.0729 N/mm²: the part of ved left after concrete and
				' MT resistance; when the result is positive, a ZT distance of 400 mm is required.
				Assert.AreEqual(0.0729105612099815, blsGB.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(400.0, blsGB.req_Distance_ZT.Value(Linear.mm), 0.0001)
			End With

			blsGB = bls(2)

			With blsGB
				Assert.AreEqual(421.14, blsGB.lu.Value(Linear.mm), 0.0001)
				' The last section is only 2.28 mm wide, so uEnd − uStart = π · 2.28 ≈ 7.16 mm and
				' Au stays near 0.0047 m².
				Assert.AreEqual(2.27999999999997, blsGB.b.Value(Linear.mm), 0.0001)
				Assert.AreEqual(2043.05033013281, blsGB.u.Value(Linear.mm), 0.0001)
				Assert.AreEqual(2039.46891450771, blsGB.uStart.Value(Linear.mm), 0.0001)
				Assert.AreEqual(2046.6317457579, blsGB.uEnd.Value(Linear.mm), 0.0001)
				Assert.AreEqual(0.00465815475270269, blsGB.Au.Value(Surface.m2), 0.0001)
				Assert.AreEqual(0.674874948121015, blsGB.veda.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.673638518720331, blsGB.ved.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.6724063230824, blsGB.vede.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(.408, blsGB.vRd_c.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.0, blsGB.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.265646599304348, blsGB.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.201547485837833, blsGB.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
				' Here ved − vRd_c − vRd_sy_MT is slightly below zero, so no ZT resistance or
				' distance is required.
				Assert.AreEqual(0.0, blsGB.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
				Assert.AreEqual(0.0, blsGB.req_Distance_ZT.Value(Linear.mm), 0.0001)
			End With

		End With

	End Sub

#End Region

#End Region

End Class
