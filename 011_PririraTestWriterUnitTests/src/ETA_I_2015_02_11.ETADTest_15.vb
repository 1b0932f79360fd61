' Builds a complete punching-shear model for a 40 × 20 cm column at a left slab edge under a 34 cm
' composite slab, runs the shared calculation on it, and pins every intermediate and final value
' to reference numbers. Inputs go through the HDBPosition document in centimetres, kN and percent,
' while the calculation reports lengths in mm and forces in N. The order is fixed: fill the
' document, assign it to ViewController.Model, call Calculation.Start, then read the static
' calculation and the bond-proof list in doc.Results.
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project
Imports SellaVia.Measurement

Partial Public Class ETA_I_2015_02_11

	''' <summary>
	''' Input is in cm; every length assertion below is in mm, e.g. h 34 cm becomes 340, co 2 cm
	''' becomes 20.
	''' </summary>
	<TestCategory("FDB II"), TestMethod>
	Public Sub ETADTest_15()

		'Column Solid 40 x 20
		'Slab - H 34 cm

		Dim doc As HDBPosition = New HDBPosition

		With doc
			.Common.DesignCode = "ETAD"
			.Common.UnitCase = 3
			.Common.Product = EProduct.Pririra

			'Lage & Richtung
			.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
			.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
			.Pririra.JointParallelToFDB = False
			.Pririra.JointPerpendicularToFDB = False

			' This 4 cm reappears as the "/ 4" in every girder name asserted below.
			.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4

			.Pririra.VerificationOfShear = True

			.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
			.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
			' The arranged girders come out at 400 and 600 mm, which lies inside this 40–80 cm
			' range and matches the "- 40" and "- 60" name suffixes.
			.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
			.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80

			' 
			' Geometry
			' 
			.Geometry.Slab.h.Value(Linear.cm) = 34
			' dm becomes d = 300 mm, which drives most derived values: kappa 1.81650 equals 1 +
			' sqrt(200/300), and ls_req is also 300.
			.Geometry.Slab.dm.Value(Linear.cm) = 30

			' a and b give u0 = 2 × (400 + 200) = 1200 mm, and half of b (100 mm) is the Y offset
			' of the two girders placed in front of the column.
			.Geometry.Column.a.Value(Linear.cm) = 40
			.Geometry.Column.b.Value(Linear.cm) = 20
			.Geometry.Column.c.Value(Linear.cm) = 0
			.Geometry.Column.e.Value(Linear.cm) = 20

			' Only the left edge is set and IsAutoInfluence is off, so the edge situation is taken
			' from these flags; the asserted u1 and ua_req both split as 2 × 400 + 200 = 1000 plus
			' a circular part, 600π and 750π respectively.
			.Geometry.Column.IsEdgeLeft = True
			.Geometry.Column.IsEdgeRight = False
			.Geometry.Column.IsEdgeUp = False
			.Geometry.Column.IsEdgeDown = False
			.Geometry.Column.IsAutoInfluence = False

			.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

			' 
			' HDBSystem
			' 
			.Geometry.Slab.LX(Linear.cm) = 12 * 100.0
			.Geometry.Slab.LY(Linear.cm) = 12 * 100.0


			.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

			' 
			' Loads
			' 
			.Loads.StaticLoad.VEd.Value(Pointload.kN) = 280
			' A 40 percent increase gives BetaFactor = 1 + 40/100 = 1.4, and the bond-proof
			' stresses below use 1.4 × 280 kN = 392 kN.
			.Loads.StaticLoad.LoadIncreasePercent = 40

			' The index is set before RhoProvider is read; CType throws InvalidCastException if
			' the provider is not a rhoSimple, so this order must hold.
			.Geometry.Slab.ReinforcementInputOptionIndex = 0
			Dim simpleRho As rhoSimple = CType(.Geometry.Slab.RhoProvider, rhoSimple)
			' Rho is in percent: vRdc1_m2 0.43044 matches 0.12 × 1.81650 × (0.385 × 20)^(1/3),
			' with 20 being the fck of the C20/25 set below.
			simpleRho.Rho = 0.385


			' 
			' Slab
			' 
			.Geometry.Slab.Co.Value(Linear.cm) = 2
			' With h 340, co 20 and cu 30, the free height is 340 − 20 − 30 = 290 mm, the Height
			' asserted for every girder and the "29" in their names.
			.Geometry.Slab.Cu.Value(Linear.cm) = 3
			.Geometry.Slab.Concrete = "C20/25"

			.Arrangement.AnchorChoice = "auto"
			.Arrangement.Combinations.IsSpecialArrangement = False
			.Arrangement.Combinations.ElementsArrangement = "auto"
			.Arrangement.Art = HDBArt.Undefiniert

			Dim bondProof = .Pririra.BondProof
			' A deductible load of zero means the full increased VEd enters the bond-proof
			' stresses asserted at the end.
			bondProof.DeductibleLoad.Value(Distributedload.kN_m2) = 0

			Dim assemblingLatticeGirderProperties = bondProof.AssemblingLatticeGirderProperties
			assemblingLatticeGirderProperties.BottomChord.Value(Linear.mm) = 5
			assemblingLatticeGirderProperties.Diagonal.Value(Linear.mm) = 5
			assemblingLatticeGirderProperties.TopChord.Value(Linear.mm) = 8
			assemblingLatticeGirderProperties.Height.Value(Linear.mm) = 90
			assemblingLatticeGirderProperties.Type = ELatticeGirderType.E
			bondProof.AssemblingGirderDistance.Value(Linear.mm) = 625

			Dim additionalLatticeGirderProperties = bondProof.AdditionalLatticeGirderProperties
			additionalLatticeGirderProperties.BottomChord.Value(Linear.mm) = 5
			additionalLatticeGirderProperties.Diagonal.Value(Linear.mm) = 5
			additionalLatticeGirderProperties.TopChord.Value(Linear.mm) = 8
			additionalLatticeGirderProperties.Height.Value(Linear.mm) = 90
			additionalLatticeGirderProperties.Type = ELatticeGirderType.E

			.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0

		End With

		' The calculation reads its input from ViewController.Model, so the document must be
		' assigned before Start is called.
		ViewController.Model = doc

		Calculation.Start()

		' The double cast assumes the strategy is a MultipleCalculation whose static part is a
		' CalculationEU; either CType throws if the runtime types differ.
		Dim _Calculation As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

		' VEd is held in N, hence the division by 1000 to compare against the 280 kN input.
		Assert.AreEqual(280, _Calculation.VEd / 1000.0, 0.0001)
		Assert.AreEqual(1.4, _Calculation.BetaFactor, 0.0001)
		Assert.AreEqual(340, _Calculation.h, 0.0001)
		Assert.AreEqual(300, _Calculation.d, 0.0001)
		Assert.AreEqual(400, _Calculation.a, 0.0001)
		Assert.AreEqual(200, _Calculation.b, 0.0001)
		Assert.AreEqual(0, _Calculation.c, 0.0001)
		Assert.AreEqual(200, _Calculation.e, 0.0001)
		Assert.AreEqual(20, _Calculation.co, 0.0001)
		Assert.AreEqual(30, _Calculation.cu, 0.0001)
		Assert.AreEqual("C20/25", _Calculation.Concrete)
		Assert.AreEqual(0.385, _Calculation.roh, 0.0001)
		Assert.AreEqual(1200, _Calculation.u0, 0.0001)
		' 2884.956 equals 1000 + 600π, i.e. 2 × a + b plus a circular part of radius 2d.
		Assert.AreEqual(2884.95559215388, _Calculation.u1, 0.0001)
		Assert.AreEqual(1.81649658092773, _Calculation.kappa, 0.0001)
		Assert.AreEqual(0.12, _Calculation.CRdc, 0.0001)
		Assert.AreEqual(0.430440115436678, _Calculation.vRdc1_m2, 0.0001)
		' Equals vmin_m2 × d = 0.383208 × 300, so the minimum stress governs here.
		Assert.AreEqual(114.962493261066, _Calculation.min_vRdc_m_crit, 0.0001)
		Assert.AreEqual(280, _Calculation.VEd / 1000, 0.0001)
		Assert.AreEqual(782.334389413334, _Calculation.VRdmax / 1000.0, 0.0001)
		' Matches 0.035 × kappa^1.5 × sqrt(20) = 0.035 × 2.44832 × 4.47214.
		Assert.AreEqual(0.38320831087022, _Calculation.vmin_m2, 0.0001)
		' 3356.194 equals 1000 + 750π; the difference from u1 is 150π.
		Assert.AreEqual(3356.19449019234, _Calculation.ua_req, 0.0001)
		Assert.AreEqual(300, _Calculation.ls_req, 0.0001)
		Assert.AreEqual(300, _Calculation.ls_prov, 0.0001)
		Assert.AreEqual(0.1, _Calculation.CRdc_a, 0.0001)
		' Matches 0.1 × 1.81650 × (0.385 × 20)^(1/3), the same form as vRdc1_m2 but with CRdc_a
		' 0.1 instead of 0.12.
		Assert.AreEqual(0.358700096197231, _Calculation.vRdc_a_m2, 0.0001)
		Assert.AreEqual(114.962493261066, _Calculation.min_vRdc_m_a, 0.0001)
		' Because vRdc_a_m2 0.35870 is below vmin_a_m2 0.38321, the minimum governs: 0.383208 ×
		' 300 × 3356.194 = 385836 N.
		Assert.AreEqual(385.836486461565, _Calculation.VRdc_a / 1000.0, 0.0001)
		Assert.AreEqual(0.38320831087022, _Calculation.vmin_a_m2, 0.0001)
		' The combined value is the geometric mean of the two directions: sqrt(0.1 × 0.2) =
		' 0.141421.
		Assert.AreEqual(0.14142135623731, _Calculation.MinRhoMoments, 0.0001)
		Assert.AreEqual(0.1, _Calculation.MinRhoMomentsX, 0.0001)
		Assert.AreEqual(0.2, _Calculation.MinRhoMomentsY, 0.0001)
		Assert.AreEqual(1, _Calculation.As_Req.Count)
		' As_Req, AsReq and AsReqUaDelta1cm each hold one entry of 901.6, one per perimeter that
		' was checked.
		Assert.AreEqual(901.6, _Calculation.As_Req(0), 0.0001)
		Assert.AreEqual(1, _Calculation.AsReq.Count)
		Assert.AreEqual(901.6, _Calculation.AsReq(0), 0.0001)
		Assert.AreEqual(1, _Calculation.AsReqUaDelta1cm.Count)
		Assert.AreEqual(901.6, _Calculation.AsReqUaDelta1cm(0), 0.0001)

		' Eight girders come out as four mirrored pairs: each pair shares X, has Y = ±20 or ±100
		' and Direction.Y = ±1.
		Assert.AreEqual(8, _Calculation.Arrangement.LatticeGirders.Count)
		Assert.AreEqual(1, _Calculation.Arrangement.AsProv.Count)
		' The provided 2210.73 exceeds the required 901.6, which agrees with
		' IsSufficientReinforcement being True below.
		Assert.AreEqual(2210.73349621037, _Calculation.Arrangement.AsProv(0), 0.0001)
		Assert.AreEqual(True, _Calculation.Arrangement.IsAllowableDistanceMaintained)
		Assert.AreEqual(True, _Calculation.Arrangement.IsSuccess)
		Assert.AreEqual(True, _Calculation.Arrangement.IsSufficientReinforcement)
		Assert.AreEqual(300, _Calculation.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
		' The zone limits 305 and 455 reappear as the BasePoint.X of girders 4/5 and 2/3.
		Assert.AreEqual(305, _Calculation.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
		Assert.AreEqual(455, _Calculation.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
		Assert.AreEqual(PerimeterType.RectangularFk, _Calculation.InnerPerimeterType)
		Assert.AreEqual(PerimeterType.RectangularFk, _Calculation.OuterPerimeterType)


		' The outermost pair sits at X = 535 and is the only one with the shorter 400 mm length.
		Assert.AreEqual(535, _Calculation.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
		Assert.AreEqual(20, _Calculation.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, _Calculation.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
		Assert.AreEqual(1, _Calculation.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
		Assert.AreEqual(290, _Calculation.Arrangement.LatticeGirders(0).Height, 0.0001)
		Assert.AreEqual(False, _Calculation.Arrangement.LatticeGirders(0).IsFrontOfColumn)
		Assert.AreEqual(False, _Calculation.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
		Assert.AreEqual(400, _Calculation.Arrangement.LatticeGirders(0).Length, 0.0001)
		Assert.AreEqual("FDB 29 / 4 - 40", _Calculation.Arrangement.LatticeGirders(0).Name)

		Assert.AreEqual(535, _Calculation.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
		Assert.AreEqual(-20, _Calculation.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, _Calculation.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
		Assert.AreEqual(-1, _Calculation.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
		Assert.AreEqual(290, _Calculation.Arrangement.LatticeGirders(1).Height, 0.0001)
		Assert.AreEqual(False, _Calculation.Arrangement.LatticeGirders(1).IsFrontOfColumn)
		Assert.AreEqual(False, _Calculation.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
		Assert.AreEqual(400, _Calculation.Arrangement.LatticeGirders(1).Length, 0.0001)
		Assert.AreEqual("FDB 29 / 4 - 40", _Calculation.Arrangement.LatticeGirders(1).Name)

		Assert.AreEqual(455, _Calculation.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
		Assert.AreEqual(20, _Calculation.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, _Calculation.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
		Assert.AreEqual(1, _Calculation.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
		Assert.AreEqual(290, _Calculation.Arrangement.LatticeGirders(2).Height, 0.0001)
		Assert.AreEqual(False, _Calculation.Arrangement.LatticeGirders(2).IsFrontOfColumn)
		Assert.AreEqual(False, _Calculation.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
		Assert.AreEqual(600, _Calculation.Arrangement.LatticeGirders(2).Length, 0.0001)
		Assert.AreEqual("FDB 29 / 4 - 60", _Calculation.Arrangement.LatticeGirders(2).Name)

		Assert.AreEqual(455, _Calculation.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
		Assert.AreEqual(-20, _Calculation.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, _Calculation.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
		Assert.AreEqual(-1, _Calculation.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
		Assert.AreEqual(290, _Calculation.Arrangement.LatticeGirders(3).Height, 0.0001)
		Assert.AreEqual(False, _Calculation.Arrangement.LatticeGirders(3).IsFrontOfColumn)
		Assert.AreEqual(False, _Calculation.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
		Assert.AreEqual(600, _Calculation.Arrangement.LatticeGirders(3).Length, 0.0001)
		Assert.AreEqual("FDB 29 / 4 - 60", _Calculation.Arrangement.LatticeGirders(3).Name)

		Assert.AreEqual(305, _Calculation.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
		Assert.AreEqual(20, _Calculation.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, _Calculation.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
		Assert.AreEqual(1, _Calculation.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
		Assert.AreEqual(290, _Calculation.Arrangement.LatticeGirders(4).Height, 0.0001)
		Assert.AreEqual(False, _Calculation.Arrangement.LatticeGirders(4).IsFrontOfColumn)
		Assert.AreEqual(False, _Calculation.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
		Assert.AreEqual(600, _Calculation.Arrangement.LatticeGirders(4).Length, 0.0001)
		Assert.AreEqual("FDB 29 / 4 - 60", _Calculation.Arrangement.LatticeGirders(4).Name)

		Assert.AreEqual(305, _Calculation.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
		Assert.AreEqual(-20, _Calculation.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, _Calculation.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
		Assert.AreEqual(-1, _Calculation.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
		Assert.AreEqual(290, _Calculation.Arrangement.LatticeGirders(5).Height, 0.0001)
		Assert.AreEqual(False, _Calculation.Arrangement.LatticeGirders(5).IsFrontOfColumn)
		Assert.AreEqual(False, _Calculation.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
		Assert.AreEqual(600, _Calculation.Arrangement.LatticeGirders(5).Length, 0.0001)
		Assert.AreEqual("FDB 29 / 4 - 60", _Calculation.Arrangement.LatticeGirders(5).Name)

		' The pair at X = 0 is the only one flagged as in front of the column and including
		' diagonals; its Y = ±100 is half of b = 200 mm.
		Assert.AreEqual(0, _Calculation.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
		Assert.AreEqual(100, _Calculation.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, _Calculation.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
		Assert.AreEqual(1, _Calculation.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
		Assert.AreEqual(290, _Calculation.Arrangement.LatticeGirders(6).Height, 0.0001)
		Assert.AreEqual(True, _Calculation.Arrangement.LatticeGirders(6).IsFrontOfColumn)
		Assert.AreEqual(True, _Calculation.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
		Assert.AreEqual(600, _Calculation.Arrangement.LatticeGirders(6).Length, 0.0001)
		Assert.AreEqual("FDB 29 / 4 - 60", _Calculation.Arrangement.LatticeGirders(6).Name)

		Assert.AreEqual(0, _Calculation.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
		Assert.AreEqual(-100, _Calculation.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
		Assert.AreEqual(0, _Calculation.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
		Assert.AreEqual(-1, _Calculation.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
		Assert.AreEqual(290, _Calculation.Arrangement.LatticeGirders(7).Height, 0.0001)
		Assert.AreEqual(True, _Calculation.Arrangement.LatticeGirders(7).IsFrontOfColumn)
		Assert.AreEqual(True, _Calculation.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
		Assert.AreEqual(600, _Calculation.Arrangement.LatticeGirders(7).Length, 0.0001)
		Assert.AreEqual("FDB 29 / 4 - 60", _Calculation.Arrangement.LatticeGirders(7).Name)

		' Bond-proof results come from doc.Results, not from the calculation object; the cast
		' throws if the results are not an IETAMultipleResults.
		Dim list As IList(Of IBondProofValues) = CType(doc.Results, IETAMultipleResults).BoundProofList
		Dim bondProofValues = list(0)

		' lu 450 equals 1.5 × d, and b 225 is half of lu.
		Assert.AreEqual(450, bondProofValues.lu.Value(Linear.mm), 0.0001)
		Assert.AreEqual(225, bondProofValues.b.Value(Linear.mm), 0.0001)
		' u is the mean of uStart and uEnd: (2060.288 + 2767.146) / 2 = 2413.717 mm.
		Assert.AreEqual(2413.71669411541, bondProofValues.u.Value(Linear.mm), 0.0001)
		Assert.AreEqual(2060.28752058656, bondProofValues.uStart.Value(Linear.mm), 0.0001)
		Assert.AreEqual(2767.14586764426, bondProofValues.uEnd.Value(Linear.mm), 0.0001)
		' Au is u × b: 2413.717 × 225 = 543086 mm², i.e. 0.543086 m².
		Assert.AreEqual(0.543086256175967, bondProofValues.Au.Value(Surface.m2), 0.0001)
		' The three stresses divide 392000 N by the perimeter times 270 mm (0.9 × 300): 392000 /
		' (2060.288 × 270) = 0.70468 for veda; ved and vede use u and uEnd the same way.
		Assert.AreEqual(0.704684097411082, bondProofValues.veda.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.60150052215798, bondProofValues.ved.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.524674853186489, bondProofValues.vede.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.34, bondProofValues.vRd_c.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(1.41530101350366, bondProofValues.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.138657924283936, bondProofValues.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0866612026774597, bondProofValues.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
		' Both required link values are zero, so this section needs no extra stirrups.
		Assert.AreEqual(0.0, bondProofValues.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0, bondProofValues.req_Distance_ZT.Value(Linear.mm), 0.0001)

		' The second section begins where the first ended: its uStart and veda equal the first
		' section's uEnd and vede.
		bondProofValues = list(1)

		Assert.AreEqual(647.18, bondProofValues.lu.Value(Linear.mm), 0.0001)
		Assert.AreEqual(169.36, bondProofValues.b.Value(Linear.mm), 0.0001)
		' Again the mean of its ends, (2767.146 + 3299.206) / 2, and Au below is 3033.176 × 169.36
		' mm².
		Assert.AreEqual(3033.17593355024, bondProofValues.u.Value(Linear.mm), 0.0001)
		Assert.AreEqual(2767.14586764426, bondProofValues.uStart.Value(Linear.mm), 0.0001)
		Assert.AreEqual(3299.20599945623, bondProofValues.uEnd.Value(Linear.mm), 0.0001)
		Assert.AreEqual(0.513698676106069, bondProofValues.Au.Value(Surface.m2), 0.0001)
		Assert.AreEqual(0.524674853186489, bondProofValues.veda.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.478657316178987, bondProofValues.ved.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.440060988035044, bondProofValues.vede.Value(Distributedload.N_mm2), 0.0001)

		Assert.AreEqual(0.34, bondProofValues.vRd_c.Value(Distributedload.N_mm2), 0.0001)
		' In this outer section vRd_sy_HDB is zero, while the MT and ZT_1m values stay the same as
		' in the first section.
		Assert.AreEqual(0.0, bondProofValues.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.138657924283936, bondProofValues.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0866612026774597, bondProofValues.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0, bondProofValues.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0, bondProofValues.req_Distance_ZT.Value(Linear.mm), 0.0001)

	End Sub


End Class
