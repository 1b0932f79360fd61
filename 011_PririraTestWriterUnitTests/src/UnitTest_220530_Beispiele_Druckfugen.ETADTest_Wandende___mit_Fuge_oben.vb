' Sets up one shear design case for a column at the upper slab edge, with compression load and a
' joint, runs the calculation, and pins its intermediate and final values. The test fills an
' HDBPosition with geometry in cm, loads in kN and design settings, hands it to the view
' controller as its model, and starts the class's Calculation. It then casts the strategy down to
' the EU static calculation and reads its fields, which report lengths in mm and forces in N.
' Last, it reads the bond proof rows from the project's results, so every read depends on Start
' having run on this model.
Option Strict On
Option Explicit On
Option Infer On

Imports Microsoft.VisualStudio.TestTools.UnitTesting

Imports ProFi.Contracts
Imports ProFi.Project

Imports Pririra.Calculation.ETA
Imports Pririra.Contracts

Imports SellaVia.Common
Imports SellaVia.Measurement

Partial Public Class UnitTest_220530_Beispiele_Druckfugen


	''' <summary>
	''' One scenario with fixed inputs. The asserted numbers are tied to these inputs, so changing
	''' any setting below will usually shift several expected values at once.
	''' </summary>
	<TestMethod()>
	Public Sub ETADTest_Wandende___mit_Fuge_oben()


		Dim HDB As New ProFi.Project.HDBPosition

		HDB.Common.DesignCode = "ETAD"
		' UnitCase is set to 9, and the test does not assert it back.
		HDB.Common.UnitCase = 9
		HDB.Common.Product = EProduct.Pririra

		'-----------Pririra------------
		HDB.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
		' Only the compression direction is covered here. Loads in the other direction would
		' follow a different path and need their own expected values.
		HDB.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
		HDB.Pririra.JointParallelToFDB = False
		HDB.Pririra.JointPerpendicularToFDB = True
		' The 4 cm entered here appears as the middle number in the girder names asserted later,
		' for example "FDB 16 / 4 - 40". It is honoured because the input option below is set to
		' Manual.
		HDB.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
		HDB.Pririra.VerificationOfShear = True
		HDB.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
		HDB.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
		' Min 40 cm and max 80 cm bound the girder lengths. Every arranged girder comes out at 40
		' or 60 cm, inside this range.
		HDB.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
		HDB.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
		HDB.Pririra.ArrangeFdbIIConstructively = False
		HDB.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
		HDB.Pririra.ElementStaggering = False
		HDB.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
		' Top vertical alignment of the joint is what the method name's "Fuge oben" refers to.
		HDB.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
		HDB.Pririra.JointWidth.Value(Linear.cm) = 4

		HDB.Pririra.SurfaceRoughness = ESurfaceRoughness.rough '"unchecked"
		HDB.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
		HDB.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
		HDB.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
		HDB.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
		HDB.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

		'-----------Geometriedaten der Decke------------
		HDB.Geometry.Slab.h.Value(Linear.cm) = 20
		' dm 16 cm becomes d = 160 mm in the results. The girder height (160 mm) and ls_req (160
		' mm) are asserted with the same value.
		HDB.Geometry.Slab.dm.Value(Linear.cm) = 16
		HDB.Geometry.Column.a.Value(Linear.cm) = 24
		HDB.Geometry.Column.b.Value(Linear.cm) = 24
		HDB.Geometry.Column.c.Value(Linear.cm) = 0
		HDB.Geometry.Column.e.Value(Linear.cm) = 0

		HDB.Geometry.Column.isEdgeLeft = False
		HDB.Geometry.Column.isEdgeRight = False
		' isEdgeUp alone marks the column as an edge column. The asserted u1 is 1725.31 = 240 +
		' 2·240 + π·320, that is, three column sides plus a half circle at 2·d.
		HDB.Geometry.Column.isEdgeUp = True
		HDB.Geometry.Column.isEdgeDown = False
		HDB.Geometry.Column.IsAutoInfluence = True
		HDB.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0


		' Slab spans of 600 cm by 600 cm in both directions. None of the assertions reads them
		' back directly.
		HDB.Geometry.Slab.LX(Linear.cm) = 600
		HDB.Geometry.Slab.LY(Linear.cm) = 600

		HDB.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite '"Beton-330"

		HDB.Loads.StaticLoad.VEd.Value(Pointload.kN) = 150

		' A 35 percent increase is asserted back as BetaFactor 1.35.
		HDB.Loads.StaticLoad.LoadIncreasePercent = 35 'Amplific 1,35


		HDB.Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Ratio
		' The cast throws InvalidCastException if RhoProvider is not a rhoSimple. Rho = 1 comes
		' back as roh 1.
		CType(HDB.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1

		HDB.Geometry.Slab.Co.Value(Linear.cm) = 2
		HDB.Geometry.Slab.Cu.Value(Linear.cm) = 2

		' Although the comment says it has no influence, the asserted values match fck = 25. For
		' example, vmin_m2 0.49497 = 0.035 · 2^1.5 · √25.
		HDB.Geometry.Slab.Concrete = "C25/30"    '; Kein Einfluss in der Berechnung

		HDB.Arrangement.AnchorChoice = "auto"
		HDB.Arrangement.Combinations.IsSpecialArrangement = False
		HDB.Arrangement.Combinations.ElementsArrangement = "auto"
		HDB.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

		' These BondProof inputs feed the BoundProofList rows checked at the end of the test.
		With HDB.Pririra.BondProof
			.DeductibleLoad.Value(Distributedload.kN_m2) = 6.75


			' Inside this nested With, a leading dot refers to AssemblingLatticeGirderProperties
			' and no longer to BondProof.
			With .AssemblingLatticeGirderProperties 'Montagegitter
				.BottomChord.Value(Linear.mm) = 6
				.Diagonal.Value(Linear.mm) = 6
				.TopChord.Value(Linear.mm) = 10
				.Height.Value(Linear.mm) = 110
				.Type = ELatticeGirderType.E
			End With

			' After End With, the dot refers to BondProof again, so this distance is set on
			' BondProof and not on the girder properties.
			.AssemblingGirderDistance.Value(Linear.mm) = 500 'Abstand Montagegitter

			With .AdditionalLatticeGirderProperties  '2. Gitterträger in einer Zwischenschicht
				.BottomChord.Value(Linear.mm) = 5
				.Diagonal.Value(Linear.mm) = 7
				.TopChord.Value(Linear.mm) = 5
				.Height.Value(Linear.mm) = 120
				.Type = ELatticeGirderType.EQ
			End With
		End With

		' GetCalcOption is asked for the IPerimeterOption, and its InnerOptions is set to 2. This
		' is done before the run so that the setting is in place when Start executes.
		HDB.Loads.StaticLoad.CalcOptions.GetCalcOption(Of ProFi.Project.IPerimeterOption).InnerOptions = 2

		' The model must be assigned before Start, otherwise the run would not see this HDB. Both
		' casts to SellaVia interfaces throw if the types do not implement them.
		CType(ViewController, SellaVia.Common.IController).Model = CType(HDB, SellaVia.Common.IModel)
		Me.Calculation.Start()
		' The double cast assumes that the strategy is a MultipleCalculation whose
		' StaticCalculation is a CalculationEU. Any other type raises InvalidCastException before
		' any assertion runs.
		Dim ToContinueetaEU = CType(CType(Me.Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)


		' VEd is stored in N, so dividing by 1000 gives back the 150 kN input.
		Assert.AreEqual(150, ToContinueetaEU.VEd / 1000, 0.0001)

		'Benötigte Bewehrung Fund.Fuge
		Assert.AreEqual(1.35, ToContinueetaEU.BetaFactor, 0.0001)
		' The cm inputs come back in mm: h 200, d 160, a and b 240, co and cu 20.
		Assert.AreEqual(200, ToContinueetaEU.h, 0.0001)

		Assert.AreEqual(160, ToContinueetaEU.d, 0.0001)
		Assert.AreEqual(240, ToContinueetaEU.a, 0.0001)
		Assert.AreEqual(240, ToContinueetaEU.b, 0.0001)
		Assert.AreEqual(0, ToContinueetaEU.c, 0.0001)
		Assert.AreEqual(0, ToContinueetaEU.e, 0.0001)
		Assert.AreEqual(20, ToContinueetaEU.co, 0.0001)
		Assert.AreEqual(20, ToContinueetaEU.cu, 0.0001)
		Assert.AreEqual("C25/30", ToContinueetaEU.Concrete)

		Assert.AreEqual(1, ToContinueetaEU.roh, 0.0001)
		' u0 960 = 4 · 240, the full perimeter of the 240 mm square column.
		Assert.AreEqual(960, ToContinueetaEU.u0, 0.0001)
		Assert.AreEqual(1725.30964914873, ToContinueetaEU.u1, 0.0001)
		' kappa is 2, which is the cap of 1 + √(200/160) ≈ 2.12.
		Assert.AreEqual(2, ToContinueetaEU.kappa, 0.0001)
		Assert.AreEqual(0.12, ToContinueetaEU.CRdc, 0.0001)
		' 0.7018 ≈ CRdc · kappa · (roh · 25)^(1/3) = 0.12 · 2 · 25^(1/3).
		Assert.AreEqual(0.701764257171088, ToContinueetaEU.vRdc1_m2, 0.0001)
		' 79.196 = vmin_m2 · d = 0.49497 · 160.
		Assert.AreEqual(79.1959594928933, ToContinueetaEU.min_vRdc_m_crit, 0.0001)

		Assert.AreEqual(150, ToContinueetaEU.VEd / 1000, 0.0001)
		Assert.AreEqual(406.81557649319, ToContinueetaEU.VRdmax / 1000, 0.0001)
		Assert.AreEqual(0.494974746830583, ToContinueetaEU.vmin_m2, 0.0001)
		' 1976.64 = 720 + π · 400. This is the same edge-column shape as u1, with the arc radius
		' grown from 320 to 400.
		Assert.AreEqual(1976.63706143592, ToContinueetaEU.ua_req, 0.0001)
		Assert.AreEqual(160, ToContinueetaEU.ls_req, 0.0001)
		Assert.AreEqual(160, ToContinueetaEU.ls_prov, 0.0001)

		Assert.AreEqual(0.1, ToContinueetaEU.CRdc_a, 0.0001)
		' 0.5848 = 0.1 · 2 · 25^(1/3), the same product as vRdc1_m2 with CRdc_a in place of CRdc.
		Assert.AreEqual(0.584803547642573, ToContinueetaEU.vRdc_a_m2, 0.0001)
		Assert.AreEqual(79.1959594928933, ToContinueetaEU.min_vRdc_m_a, 0.0001)

		' 184.95 kN = vRdc_a_m2 · ua_req · d = 0.5848 · 1976.64 · 160 N.
		Assert.AreEqual(184.951098548722, ToContinueetaEU.VRdc_a / 1000, 0.0001)
		Assert.AreEqual(0.494974746830583, ToContinueetaEU.vmin_a_m2, 0.0001)

		Assert.AreEqual(0.268700576850888, ToContinueetaEU.MinRhoMoments, 0.0001)
		Assert.AreEqual(0.38, ToContinueetaEU.MinRhoMomentsX, 0.0001)
		Assert.AreEqual(0.19, ToContinueetaEU.MinRhoMomentsY, 0.0001)


		'Bewehrung
		Assert.AreEqual(1, ToContinueetaEU.As_Req.Count)
		' 465.75 mm² = 1.35 · 150000 · 1.15 / 500, so the amplified load divided by fyk/1.15. The
		' two differently named lists must agree.
		Assert.AreEqual(465.75, ToContinueetaEU.As_Req(0), 0.0001)
		Assert.AreEqual(1, ToContinueetaEU.AsReq.Count)
		Assert.AreEqual(465.75, ToContinueetaEU.AsReq(0), 0.0001)


		Assert.AreEqual(1, ToContinueetaEU.AsReqUaDelta1cm.Count)
		Assert.AreEqual(465.75, ToContinueetaEU.AsReqUaDelta1cm(0), 0.0001)


		' Seven girders are placed. Their X positions are symmetric about the column axis: ±336,
		' ±256, ±176 and 0.
		Assert.AreEqual(7, ToContinueetaEU.Arrangement.LatticeGirders.Count)
		Assert.AreEqual(1, ToContinueetaEU.Arrangement.AsProv.Count)
		' The provided area of 1214.04 mm² exceeds the required 465.75 mm², consistent with
		' IsSufficientReinforcement being True.
		Assert.AreEqual(1214.03795254601, ToContinueetaEU.Arrangement.AsProv(0), 0.0001)
		Assert.AreEqual(True, ToContinueetaEU.Arrangement.IsAllowableDistanceMaintained)

		Assert.AreEqual(True, ToContinueetaEU.Arrangement.IsSuccess)
		Assert.AreEqual(True, ToContinueetaEU.Arrangement.IsSufficientReinforcement)

		Assert.AreEqual(160, ToContinueetaEU.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
		' The zone limits equal 1.1 · d (176) and 1.6 · d (256). They match the X offsets of the
		' inner girders.
		Assert.AreEqual(176, ToContinueetaEU.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
		Assert.AreEqual(256, ToContinueetaEU.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
		Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeInnenlage, ToContinueetaEU.InnerPerimeterType)
		Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeInnenlage, ToContinueetaEU.OuterPerimeterType)


		' Every girder points in −Y. The side girders start at Y = 80, while the front girder at
		' index 3 starts at Y = −120, the lower column face (half of a = 240).
		Assert.AreEqual(-336, ToContinueetaEU.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
		Assert.AreEqual(80, ToContinueetaEU.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, ToContinueetaEU.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
		Assert.AreEqual(-1, ToContinueetaEU.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
		Assert.AreEqual(160, ToContinueetaEU.Arrangement.LatticeGirders(0).Height, 0.0001)
		Assert.AreEqual(False, ToContinueetaEU.Arrangement.LatticeGirders(0).IsFrontOfColumn)
		Assert.AreEqual(False, ToContinueetaEU.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
		Assert.AreEqual(400, ToContinueetaEU.Arrangement.LatticeGirders(0).Length, 0.0001)
		' The numbers in the name match the height of 16 cm, the 4 cm loop input and the girder
		' length in cm (400 mm → 40).
		Assert.AreEqual("FDB 16 / 4 - 40", ToContinueetaEU.Arrangement.LatticeGirders(0).Name)

		' The spacing between neighbouring girders on this side is 80 mm (−336, −256, −176).
		Assert.AreEqual(-256, ToContinueetaEU.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
		Assert.AreEqual(80, ToContinueetaEU.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, ToContinueetaEU.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
		Assert.AreEqual(-1, ToContinueetaEU.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
		Assert.AreEqual(160, ToContinueetaEU.Arrangement.LatticeGirders(1).Height, 0.0001)
		Assert.AreEqual(False, ToContinueetaEU.Arrangement.LatticeGirders(1).IsFrontOfColumn)
		Assert.AreEqual(False, ToContinueetaEU.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
		Assert.AreEqual(600, ToContinueetaEU.Arrangement.LatticeGirders(1).Length, 0.0001)
		Assert.AreEqual("FDB 16 / 4 - 60", ToContinueetaEU.Arrangement.LatticeGirders(1).Name)

		Assert.AreEqual(-176, ToContinueetaEU.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
		Assert.AreEqual(80, ToContinueetaEU.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, ToContinueetaEU.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
		Assert.AreEqual(-1, ToContinueetaEU.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
		Assert.AreEqual(160, ToContinueetaEU.Arrangement.LatticeGirders(2).Height, 0.0001)
		Assert.AreEqual(False, ToContinueetaEU.Arrangement.LatticeGirders(2).IsFrontOfColumn)
		Assert.AreEqual(False, ToContinueetaEU.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
		Assert.AreEqual(600, ToContinueetaEU.Arrangement.LatticeGirders(2).Length, 0.0001)
		Assert.AreEqual("FDB 16 / 4 - 60", ToContinueetaEU.Arrangement.LatticeGirders(2).Name)

		Assert.AreEqual(0, ToContinueetaEU.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
		Assert.AreEqual(-120, ToContinueetaEU.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, ToContinueetaEU.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
		Assert.AreEqual(-1, ToContinueetaEU.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
		Assert.AreEqual(160, ToContinueetaEU.Arrangement.LatticeGirders(3).Height, 0.0001)
		' Index 3 is the only girder in front of the column. It is also the only one that includes
		' diagonals, and it sits on the axis at X = 0.
		Assert.AreEqual(True, ToContinueetaEU.Arrangement.LatticeGirders(3).IsFrontOfColumn)
		Assert.AreEqual(True, ToContinueetaEU.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
		Assert.AreEqual(400, ToContinueetaEU.Arrangement.LatticeGirders(3).Length, 0.0001)

		Assert.AreEqual("FDB 16 / 4 - 40", ToContinueetaEU.Arrangement.LatticeGirders(3).Name)

		Assert.AreEqual(176, ToContinueetaEU.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
		Assert.AreEqual(80, ToContinueetaEU.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, ToContinueetaEU.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
		Assert.AreEqual(-1, ToContinueetaEU.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
		Assert.AreEqual(160, ToContinueetaEU.Arrangement.LatticeGirders(4).Height, 0.0001)
		Assert.AreEqual(False, ToContinueetaEU.Arrangement.LatticeGirders(4).IsFrontOfColumn)
		Assert.AreEqual(False, ToContinueetaEU.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
		Assert.AreEqual(600, ToContinueetaEU.Arrangement.LatticeGirders(4).Length, 0.0001)
		Assert.AreEqual("FDB 16 / 4 - 60", ToContinueetaEU.Arrangement.LatticeGirders(4).Name)

		Assert.AreEqual(256, ToContinueetaEU.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
		Assert.AreEqual(80, ToContinueetaEU.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, ToContinueetaEU.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
		Assert.AreEqual(-1, ToContinueetaEU.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
		Assert.AreEqual(160, ToContinueetaEU.Arrangement.LatticeGirders(5).Height, 0.0001)
		Assert.AreEqual(False, ToContinueetaEU.Arrangement.LatticeGirders(5).IsFrontOfColumn)
		Assert.AreEqual(False, ToContinueetaEU.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
		Assert.AreEqual(600, ToContinueetaEU.Arrangement.LatticeGirders(5).Length, 0.0001)
		Assert.AreEqual("FDB 16 / 4 - 60", ToContinueetaEU.Arrangement.LatticeGirders(5).Name)

		Assert.AreEqual(336, ToContinueetaEU.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
		Assert.AreEqual(80, ToContinueetaEU.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, ToContinueetaEU.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
		Assert.AreEqual(-1, ToContinueetaEU.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
		Assert.AreEqual(160, ToContinueetaEU.Arrangement.LatticeGirders(6).Height, 0.0001)
		Assert.AreEqual(False, ToContinueetaEU.Arrangement.LatticeGirders(6).IsFrontOfColumn)
		Assert.AreEqual(False, ToContinueetaEU.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
		Assert.AreEqual(400, ToContinueetaEU.Arrangement.LatticeGirders(6).Length, 0.0001)
		Assert.AreEqual("FDB 16 / 4 - 40", ToContinueetaEU.Arrangement.LatticeGirders(6).Name)

		'"BoundProofList"
		Dim proofval = CType(HDB.Results, IETAMultipleResults).BoundProofList
		Dim proof = proofval(0)
		Assert.AreEqual(240, proof.lu.Value(Linear.mm), 0.0001)
		Assert.AreEqual(120, proof.b.Value(Linear.mm), 0.0001)
		' u is the midpoint of its range: (1285.49 + 1662.48) / 2 = 1473.98. Each uStart/uEnd
		' equals 720 + π · r, with r stepping from 180 to 300 by b = 120.
		Assert.AreEqual(1473.98223686155, proof.u.Value(Linear.mm), 0.0001)
		Assert.AreEqual(1285.48667764616, proof.uStart.Value(Linear.mm), 0.0001)
		Assert.AreEqual(1662.47779607694, proof.uEnd.Value(Linear.mm), 0.0001)
		' Au = u · b = 1473.98 · 120 mm² ≈ 0.17688 m².
		Assert.AreEqual(0.176877868423386, proof.Au.Value(Surface.m2), 0.0001)
		Assert.AreEqual(1.08526161907272, proof.veda.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.94384370118317, proof.ved.Value(Distributedload.N_mm2), 0.0001)
		' Rows are chained: this row's vede equals the next row's veda, and uEnd equals the next
		' row's uStart.
		Assert.AreEqual(0.83417547366278, proof.vede.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.408, proof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(3.43558052471675, proof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.265646599304348, proof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.201547485837833, proof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
		' The required ZT values are asserted zero in all three rows.
		Assert.AreEqual(0.00, proof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.00, proof.req_Distance_ZT.Value(Linear.mm), 0.0001)

		proof = proofval(1)
		Assert.AreEqual(360, proof.lu.Value(Linear.mm), 0.0001)
		Assert.AreEqual(120, proof.b.Value(Linear.mm), 0.0001)
		Assert.AreEqual(1850.97335529233, proof.u.Value(Linear.mm), 0.0001)
		Assert.AreEqual(1662.47779607694, proof.uStart.Value(Linear.mm), 0.0001)
		' 2039.47 = 720 + π · 420, the radius again grown by b = 120.
		Assert.AreEqual(2039.46891450771, proof.uEnd.Value(Linear.mm), 0.0001)
		Assert.AreEqual(0.222116802635079, proof.Au.Value(Surface.m2), 0.0001)
		Assert.AreEqual(0.83417547366278, proof.veda.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.74655716051433, proof.ved.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.674874948121015, proof.vede.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.408, proof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.591726097571782, proof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.265646599304348, proof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.201547485837833, proof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.00, proof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.00, proof.req_Distance_ZT.Value(Linear.mm), 0.0001)

		proof = proofval(2)
		' The last row is a thin strip with b = 2.28 mm. Its radius goes from 420 to 422.28, and
		' Au is 2043.05 · 2.28 mm² ≈ 0.004658 m².
		Assert.AreEqual(421.14, proof.lu.Value(Linear.mm), 0.0001)
		Assert.AreEqual(2.27999999999997, proof.b.Value(Linear.mm), 0.0001)
		Assert.AreEqual(2043.05033013281, proof.u.Value(Linear.mm), 0.0001)
		Assert.AreEqual(2039.46891450771, proof.uStart.Value(Linear.mm), 0.0001)
		Assert.AreEqual(2046.6317457579, proof.uEnd.Value(Linear.mm), 0.0001)
		Assert.AreEqual(0.00465815475270269, proof.Au.Value(Surface.m2), 0.0001)
		Assert.AreEqual(0.674874948121015, proof.veda.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.673638518720331, proof.ved.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.6724063230824, proof.vede.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.408, proof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
		' vRd_sy_HDB falls to zero in this last row, while vRd_c, vRd_sy_MT and vRd_sy_ZT_1m keep
		' the same values as in the two rows before.
		Assert.AreEqual(0.00, proof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.265646599304348, proof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.201547485837833, proof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.00, proof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.00, proof.req_Distance_ZT.Value(Linear.mm), 0.0001)


	End Sub


End Class
