' Runs one fixed regression case of the ETAD shear and bond calculation for a Pririra slab whose
' joint lies perpendicular to the FDB girders and is aligned left. The test fills a fresh
' HDBPosition with settings, geometry, loads and lattice-girder data, hands it to
' ViewController.Model and calls Calculation.Start. It then casts the calculation strategy down to
' a CalculationEU and asserts the derived resistances, the reinforcement series and all 29 placed
' lattice girders. Finally it reads the bond proof rows back from model.Results and checks them
' strip by strip. Every input must be set before Start runs, and every result is read after it
' returns.
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports Pririra.Calculation
Imports Pririra.Contracts
Imports Pririra.Calculation.ETA
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.TestWriter.Contracts
Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB

	'2. Anschlussplatten Bauart 2-2b, S. 63-66

#Region "⁠2-2b, S.63, Fall 9: Schubnachweis HDB 22 / 5-60lb, Fugenanzahl/Bewehrungsgrad gering, HDB senkrecht zu FDB, Fuge links"

#Region "#1_lu=lsAlle HDBs beidseitig angeschlossen"

	''' <summary>
	''' The expected numbers below all depend on the inputs set here, so changing any single setting
	''' usually shifts many assertions at once, including the girder coordinates.
	''' </summary>
	<TestMethod>
	Public Sub ETADTest_Fuge_links_Case9()
		' A new model instance, so only the properties assigned below differ from whatever
		' HDBPosition starts with.
		Dim model As HDBPosition = New HDBPosition
		' The CalculationEU cast after Start throws InvalidCastException if a different design
		' code leads to another calculation type.
		model.Common.DesignCode = "ETAD"
		model.Common.UnitCase = 9
		model.Common.Product = EProduct.Pririra
		' Horizontal here goes with every placed girder asserted below having Direction (±1, 0),
		' so all girders run along x.
		model.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
		model.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
		' Only the perpendicular joint is switched on; setting both flags would describe a
		' different case than the one the expected values belong to.
		model.Pririra.JointParallelToFDB = False
		model.Pririra.JointPerpendicularToFDB = True
		' This 5 cm value goes together with the Manual input option set further down for the same
		' property.
		model.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
		model.Pririra.VerificationOfShear = True
		' Given in cm like the other lengths; the calculation reports lengths in mm, so 3.9 cm
		' becomes 39 mm wherever it appears.
		model.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
		' With zero distance, the column girders (indices 21 to 28) start exactly at x = ±600 mm,
		' which is half of the 1200 mm asserted for a.
		model.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
		' Together with the 80 cm maximum on the next line, this bounds the placed girders: every
		' one is 400, 600 or 800 mm long, and its name ends in -40, -60 or -80 to match.
		model.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
		model.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
		model.Pririra.ArrangeFdbIIConstructively = False
		model.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
		model.Pririra.ElementStaggering = False
		' Left alignment shows up as a 40 mm gap in each full field row between x = -600 and x =
		' -560, equal to the 4 cm JointWidth. Girders right of the gap start at -560 and run in
		' +x, and those left of it start at -600 and run in -x.
		model.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Left
		model.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
		' Entered in cm; 4 cm is the 40 mm gap seen in the girder coordinates.
		model.Pririra.JointWidth.Value(Linear.cm) = 4
		model.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
		model.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
		' 500 MN/m² equals 500 N/mm², the unit most stresses in the assertions use.
		model.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
		model.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
		' Bar diameters are entered in mm, unlike the cm used for the lengths above.
		model.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
		model.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

		'Abmessungen aus REC23, S.23, Tabellen C.3

		model.Geometry.Slab.h.Value(Linear.cm) = 30
		' 21.3 cm reappears as calc.d = 213 mm, the value that drives kappa and the per-length
		' minimum resistance below.
		model.Geometry.Slab.dm.Value(Linear.cm) = 21.3

		' The cm values for a, b, c and e come back multiplied by 10 as mm in calc.a, calc.b,
		' calc.c and calc.e.
		model.Geometry.Column.a.Value(Linear.cm) = 120
		model.Geometry.Column.b.Value(Linear.cm) = 31.9
		model.Geometry.Column.c.Value(Linear.cm) = 0
		model.Geometry.Column.e.Value(Linear.cm) = 0
		' IsEdgeUp is the only edge flag set. In the asserted arrangement, every field-girder row
		' lies at negative y, and only the column rows appear on both sides.
		model.Geometry.Column.IsEdgeLeft = False
		model.Geometry.Column.IsEdgeRight = False
		model.Geometry.Column.IsEdgeUp = True
		model.Geometry.Column.IsEdgeDown = False
		model.Geometry.Column.IsAutoInfluence = True
		model.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
		' LX and LY are set through a unit-indexed property rather than a .Value accessor, but the
		' unit still has to be named.
		model.Geometry.Slab.LX(Linear.cm) = 600
		model.Geometry.Slab.LY(Linear.cm) = 600
		model.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite  'BK
		' 650 kN comes back from calc.VEd as 650000, so the calculation holds this force in N; the
		' assertions divide by 1000.
		model.Loads.StaticLoad.VEd.Value(Pointload.kN) = 650
		' A 50 percent increase gives BetaFactor = 1 + 50/100 = 1.5, as asserted after the run.
		model.Loads.StaticLoad.LoadIncreasePercent = 50

		' The ratio input option is chosen before the next line casts RhoProvider. CType throws
		' InvalidCastException if the provider is not a rhoSimple.
		model.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
		' The 1.47 acts as a percentage. In the resistance check, 100·0.0147·30 = 44.1 is the term
		' whose cube root (3.533) enters vRdc1_m2.
		CType(model.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.47

		' 5.5 cm and 2.5 cm come back as 55 mm and 25 mm in calc.co and calc.cu.
		model.Geometry.Slab.co.Value(Linear.cm) = 5.5
		model.Geometry.Slab.cu.Value(Linear.cm) = 2.5

		' The 30 in "C30/37" is the fck used in the worked vmin and vRdc values below, and the
		' string itself is asserted unchanged.
		model.Geometry.Slab.Concrete = "C30/37"

		' The anchor choice and the element arrangement are left on "auto". The 29 girders and
		' their coordinates asserted below are therefore produced by the arrangement logic, not
		' entered here.
		model.Arrangement.AnchorChoice = "auto"
		model.Arrangement.Combinations.IsSpecialArrangement = False
		model.Arrangement.Combinations.ElementsArrangement = "auto"
		model.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

		' The bond-proof settings on this object feed the strip-by-strip bond proof rows checked
		' at the end.
		Dim BondProof As IBondProofPririra = model.Pririra.BondProof

		' Given directly in kN/m², so the bond proof uses this figure as an input instead of
		' deriving it during the run.
		BondProof.DeductibleLoad.Value(Distributedload.kN_m2) = 10.125 ' Calculated

		' Chord and diagonal sizes and the height are all in mm; type E marks this as the
		' assembling girder, separate from the EQ girder below.
		Dim AssemblingLatticeGirderProperties = BondProof.AssemblingLatticeGirderProperties
		AssemblingLatticeGirderProperties.BottomChord.Value(Linear.mm) = 6
		AssemblingLatticeGirderProperties.Diagonal.Value(Linear.mm) = 6
		AssemblingLatticeGirderProperties.TopChord.Value(Linear.mm) = 10
		AssemblingLatticeGirderProperties.Height.Value(Linear.mm) = 110
		AssemblingLatticeGirderProperties.Type = ELatticeGirderType.E

		' Spacing of the assembling girders in mm.
		BondProof.AssemblingGirderDistance.Value(Linear.mm) = 500

		' The additional girder gets its own sizes and type EQ; both property sets live on the
		' same BondProof object.
		Dim AdditionalLatticeGirderProperties = BondProof.AdditionalLatticeGirderProperties
		AdditionalLatticeGirderProperties.BottomChord.Value(Linear.mm) = 5
		AdditionalLatticeGirderProperties.Diagonal.Value(Linear.mm) = 7
		AdditionalLatticeGirderProperties.TopChord.Value(Linear.mm) = 5
		AdditionalLatticeGirderProperties.Height.Value(Linear.mm) = 120
		AdditionalLatticeGirderProperties.Type = ELatticeGirderType.EQ

		'Schnittgröße fest auf 2
		model.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2

		' Calculation.Start takes no model argument, so the model has to be assigned here first
		' for the run to see it.
		ViewController.Model = model

		' The assertions follow directly, so all outputs must be in place once Start returns.
		Calculation.Start()
		' Both CTypes throw InvalidCastException if the strategy is not a MultipleCalculation or
		' its StaticCalculation is not a CalculationEU.
		Dim calc As Pririra.Calculation.ETA.CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

		Assert.AreEqual(650.0R, calc.VEd / 1000, 0.0001) 'Auflast
		' 1.5 comes from the 50 percent LoadIncreasePercent set above.
		Assert.AreEqual(1.5R, calc.BetaFactor, 0.0001)   'Frist
		' The assertions from here to co and cu only check the cm-to-mm conversion of the geometry
		' inputs: each expected value is ten times what was set.
		Assert.AreEqual(300.0R, calc.h, 0.0001)          'Höhe Platte
		Assert.AreEqual(213.0R, calc.d, 0.0001)          'Statische Höhe
		Assert.AreEqual(1200.0R, calc.a, 0.0001)
		Assert.AreEqual(319.0R, calc.b, 0.0001)
		Assert.AreEqual(0.0R, calc.c, 0.0001)
		Assert.AreEqual(0.0R, calc.e, 0.0001)
		Assert.AreEqual(55.0R, calc.co, 0.0001)
		Assert.AreEqual(25.0R, calc.cu, 0.0001)
		Assert.AreEqual("C30/37", calc.Concrete)
		' Rho passes through unchanged as 1.47, without conversion.
		Assert.AreEqual(1.47R, calc.roh, 0.0001)
		Assert.AreEqual(1916R, calc.u0, 0.0001)
		Assert.AreEqual(2615.31847042925, calc.u1, 0.0001)
		' kappa = 1 + sqrt(200 / d) with d = 213 mm: sqrt(0.93897) = 0.96900, so kappa = 1.96900.
		Assert.AreEqual(1.96900316622302, calc.kappa, 0.0001)
		Assert.AreEqual(0.12R, calc.CRdc, 0.0001)
		' 0.12 · 1.96900 · (100 · 0.0147 · 30)^(1/3) = 0.12 · 1.969 · 3.533 ≈ 0.83478 N/mm², using
		' CRdc, kappa and rho from above.
		Assert.AreEqual(0.834783501249607, calc.vRdc1_m2, 0.0001)
		' Equals vmin_m2 times d: 0.529661 · 213 ≈ 112.818, a resistance per mm of perimeter.
		Assert.AreEqual(112.81787023501, calc.min_vRdc_m_crit, 0.0001)
		Assert.AreEqual(650.0R, calc.VEd / 1000, 0.0001)
		' Matches 2.1 · vRdc1_m2 · u1 · d = 2.1 · 0.834784 · 2615.318 · 213 ≈ 976556 N, reported
		' here in kN.
		Assert.AreEqual(976.556412616469, calc.VRdmax / 1000, 0.0001)
		' 0.035 · kappa^1.5 · sqrt(30) = 0.035 · 2.7630 · 5.4772 ≈ 0.52966 N/mm².
		Assert.AreEqual(0.529661362605679, calc.vmin_m2, 0.0001)
		' ua_req is the perimeter length that VRdc_a is built on, as traced below.
		Assert.AreEqual(4888.18553181976, calc.ua_req, 0.0001)
		' Required and provided lengths are equal in this case. The same 829.98 mm is asserted
		' again through calc.Arrangement.
		Assert.AreEqual(829.976512670517, calc.ls_req, 0.0001)
		Assert.AreEqual(829.976512670517, calc.ls_prov, 0.0001)
		' 0.1 replaces the 0.12 of CRdc, so vRdc_a_m2 is vRdc1_m2 · 0.1/0.12 = 0.834784 · 0.8333 ≈
		' 0.69565.
		Assert.AreEqual(0.1, calc.CRdc_a, 0.0001)
		Assert.AreEqual(0.695652917708006, calc.vRdc_a_m2, 0.0001)
		' The same value as min_vRdc_m_crit, because both come from vmin_m2 times the same d.
		Assert.AreEqual(112.81787023501, calc.min_vRdc_m_a, 0.0001)
		' vRdc_a_m2 · ua_req · d = 0.695653 · 4888.186 · 213 ≈ 724302 N, asserted in kN.
		Assert.AreEqual(724.30256511652, calc.VRdc_a / 1000, 0.0001)
		Assert.AreEqual(0.529661362605679, calc.vmin_a_m2, 0.0001)
		' The combined value is the geometric mean of the two directions: sqrt(0.92 · 0.46) =
		' sqrt(0.4232) ≈ 0.65054.
		Assert.AreEqual(0.650538238691624, calc.MinRhoMoments, 0.0001)
		Assert.AreEqual(0.92, calc.MinRhoMomentsX, 0.0001)
		Assert.AreEqual(0.46, calc.MinRhoMomentsY, 0.0001)
		' Five required areas. The first (2242.5) is exactly twice the next three (1121.25), and
		' the last matches AsReqUaDelta1cm(0).
		Assert.AreEqual(5, calc.As_Req.Count)
		Assert.AreEqual(2242.5R, calc.As_Req(0), 0.0001)
		Assert.AreEqual(1121.25R, calc.As_Req(1), 0.0001)
		Assert.AreEqual(1121.25R, calc.As_Req(2), 0.0001)
		Assert.AreEqual(1121.25R, calc.As_Req(3), 0.0001)
		Assert.AreEqual(779.797002077103, calc.As_Req(4), 0.0001)
		' AsReq is checked with the same five values as As_Req, so the two lists must stay in
		' step.
		Assert.AreEqual(5, calc.AsReq.Count)
		Assert.AreEqual(2242.5R, calc.AsReq(0), 0.0001)
		Assert.AreEqual(1121.25R, calc.AsReq(1), 0.0001)
		Assert.AreEqual(1121.25R, calc.AsReq(2), 0.0001)
		Assert.AreEqual(1121.25R, calc.AsReq(3), 0.0001)
		Assert.AreEqual(779.797002077103, calc.AsReq(4), 0.0001)
		' An arithmetic series: each entry adds about 70.188 to the previous one (779.797,
		' 849.985, 920.173, …), starting from As_Req(4).
		Assert.AreEqual(5, calc.AsReqUaDelta1cm.Count)
		Assert.AreEqual(779.797002077103, calc.AsReqUaDelta1cm(0), 0.0001)
		Assert.AreEqual(849.984795504333, calc.AsReqUaDelta1cm(1), 0.0001)
		Assert.AreEqual(920.172588931563, calc.AsReqUaDelta1cm(2), 0.0001)
		Assert.AreEqual(990.360382358793, calc.AsReqUaDelta1cm(3), 0.0001)
		Assert.AreEqual(1060.54817578602, calc.AsReqUaDelta1cm(4), 0.0001)
		' 29 = 21 field girders (indices 0 to 20) plus 8 column girders (indices 21 to 28). The
		' per-index checks below depend on this order.
		Assert.AreEqual(29, calc.Arrangement.LatticeGirders.Count)
		' Each provided area is at least the required area at the same index (for example 2800.49
		' ≥ 2242.5 and 1515.43 ≥ 779.80), which goes with IsSufficientReinforcement being True.
		Assert.AreEqual(5, calc.Arrangement.AsProv.Count)
		Assert.AreEqual(2800.48698595487, calc.Arrangement.AsProv(0), 0.0001)
		Assert.AreEqual(1285.0579285646, calc.Arrangement.AsProv(1), 0.0001)
		Assert.AreEqual(2358.48684421604, calc.Arrangement.AsProv(2), 0.0001)
		Assert.AreEqual(2358.48684421604, calc.Arrangement.AsProv(3), 0.0001)
		Assert.AreEqual(1515.42905739027, calc.Arrangement.AsProv(4), 0.0001)
		Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
		Assert.AreEqual(True, calc.Arrangement.IsSuccess)
		Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
		' Read through the arrangement in mm; it must equal calc.ls_prov above.
		Assert.AreEqual(829.976512670517, calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
		' 155.667 mm is exactly the y spacing of the column rows (-77.833 to +77.833) and the step
		' from the field row at -233.5 to -77.833.
		Assert.AreEqual(155.666666666667, calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
		' 319.5 mm is twice the 159.75 mm spacing of the inner field rows, and also the lu of the
		' first bond proof row.
		Assert.AreEqual(319.5, calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
		' Inner and outer perimeter types come out the same in this case.
		Assert.AreEqual(PerimeterType.RundstuetzeInnenlage, calc.InnerPerimeterType)
		Assert.AreEqual(PerimeterType.RundstuetzeInnenlage, calc.OuterPerimeterType)

		'Feldschale

		Assert.AreEqual(-560.0R, calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
		' Field rows share y values -974.48, -819.25, -659.5, -499.75, -340 and -233.5. The inner
		' rows are 159.75 mm apart, the first gap is 155.23 mm and the last is 106.5 mm.
		Assert.AreEqual(-974.476512670517, calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(0).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
		Assert.AreEqual(800.0R, calc.Arrangement.LatticeGirders(0).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(0).Name)

		' Starts at 240 = -560 + 800, the end of girder 0, so the two butt without a gap. The
		' trailing digits fall well inside the 0.0001 tolerance.
		Assert.AreEqual(240.000000000026, calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
		Assert.AreEqual(-974.476512670517, calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
		Assert.AreEqual(1R, calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(1).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
		Assert.AreEqual(600.0R, calc.Arrangement.LatticeGirders(1).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(1).Name)

		' Base -600 with direction -1 and length 400 mm, so this girder covers x from -600 to
		' -1000, left of the 40 mm joint gap.
		Assert.AreEqual(-599.999999999987, calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
		Assert.AreEqual(-974.476512670517, calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
		Assert.AreEqual(-1R, calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(2).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
		Assert.AreEqual(400.0R, calc.Arrangement.LatticeGirders(2).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 40", calc.Arrangement.LatticeGirders(2).Name)

		' The second row holds only girders 3 and 4, covering -560 to 240 and 240 to 1040, with
		' nothing left of the joint.
		Assert.AreEqual(-560.0R, calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
		Assert.AreEqual(-819.25R, calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(3).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
		Assert.AreEqual(800.0R, calc.Arrangement.LatticeGirders(3).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(3).Name)

		Assert.AreEqual(240.000000000026, calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
		Assert.AreEqual(-819.25R, calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
		Assert.AreEqual(1R, calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(4).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
		Assert.AreEqual(800.0R, calc.Arrangement.LatticeGirders(4).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(4).Name)

		' The third row has five girders: 5 (-560→240), 6 (240→1040), 7 (1040→1640), and on the
		' left 8 (-600→-1200) and 9 (-1200→-1600).
		Assert.AreEqual(-560.0R, calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
		Assert.AreEqual(-659.5R, calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(5).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
		Assert.AreEqual(800.0R, calc.Arrangement.LatticeGirders(5).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(5).Name)

		Assert.AreEqual(240.000000000052, calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
		Assert.AreEqual(-659.5R, calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
		Assert.AreEqual(1R, calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(6).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
		Assert.AreEqual(800.0R, calc.Arrangement.LatticeGirders(6).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(6).Name)

		Assert.AreEqual(1040.0R, calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
		Assert.AreEqual(-659.5R, calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(7).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
		Assert.AreEqual(600.0R, calc.Arrangement.LatticeGirders(7).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(7).Name)

		Assert.AreEqual(-599.999999999987, calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
		Assert.AreEqual(-659.5R, calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
		Assert.AreEqual(-1R, calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
		' 220.00000000002 and the matching length below differ from 220 and 600 only by float
		' noise, well inside the tolerance.
		Assert.AreEqual(220.00000000002, calc.Arrangement.LatticeGirders(8).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
		Assert.AreEqual(600.00000000002, calc.Arrangement.LatticeGirders(8).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(8).Name)

		Assert.AreEqual(-1200.0R, calc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
		Assert.AreEqual(-659.5R, calc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
		Assert.AreEqual(-1.0R, calc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(9).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
		Assert.AreEqual(400.0R, calc.Arrangement.LatticeGirders(9).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 40", calc.Arrangement.LatticeGirders(9).Name)

		' Like the second row, this row holds only two girders, both right of the joint.
		Assert.AreEqual(-560.0R, calc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
		Assert.AreEqual(-499.75R, calc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(10).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
		Assert.AreEqual(800.0R, calc.Arrangement.LatticeGirders(10).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(10).Name)

		Assert.AreEqual(240.000000000052, calc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
		Assert.AreEqual(-499.75R, calc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(11).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
		Assert.AreEqual(800.0R, calc.Arrangement.LatticeGirders(11).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(11).Name)

		' The fifth row reaches furthest: 12, 13 and 14 run from -560 to 1840, and 15 and 16 run
		' from -600 to -1800.
		Assert.AreEqual(-560.0R, calc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
		Assert.AreEqual(-340.0R, calc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(12).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
		Assert.AreEqual(800.0R, calc.Arrangement.LatticeGirders(12).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(12).Name)

		Assert.AreEqual(240.000000000052, calc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
		Assert.AreEqual(-340.0R, calc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(13).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
		Assert.AreEqual(800.0R, calc.Arrangement.LatticeGirders(13).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(13).Name)

		Assert.AreEqual(1040, calc.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
		Assert.AreEqual(-340.0R, calc.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
		Assert.AreEqual(220, calc.Arrangement.LatticeGirders(14).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
		Assert.AreEqual(800.0R, calc.Arrangement.LatticeGirders(14).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(14).Name)

		Assert.AreEqual(-600.0R, calc.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
		Assert.AreEqual(-340.0R, calc.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
		Assert.AreEqual(-1.0R, calc.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(15).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
		Assert.AreEqual(800.0R, calc.Arrangement.LatticeGirders(15).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(15).Name)

		Assert.AreEqual(-1400.0R, calc.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
		Assert.AreEqual(-340.0R, calc.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
		Assert.AreEqual(-1.0R, calc.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(16).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(16).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
		Assert.AreEqual(400.0R, calc.Arrangement.LatticeGirders(16).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 40", calc.Arrangement.LatticeGirders(16).Name)

		' The last field row has four girders: 17, 18 and 19 span -560 to 1440, and 20 spans -600
		' to -1400.
		Assert.AreEqual(-560.0R, calc.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
		Assert.AreEqual(-233.5R, calc.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
		Assert.AreEqual(220.00000000002, calc.Arrangement.LatticeGirders(17).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(17).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
		Assert.AreEqual(800.00000000002, calc.Arrangement.LatticeGirders(17).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(17).Name)

		Assert.AreEqual(240.000000000052, calc.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
		Assert.AreEqual(-233.5R, calc.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
		Assert.AreEqual(220, calc.Arrangement.LatticeGirders(18).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(18).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
		Assert.AreEqual(800.0R, calc.Arrangement.LatticeGirders(18).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(18).Name)

		Assert.AreEqual(1040.00000000005, calc.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
		Assert.AreEqual(-233.5R, calc.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
		Assert.AreEqual(220, calc.Arrangement.LatticeGirders(19).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(19).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
		Assert.AreEqual(400.0R, calc.Arrangement.LatticeGirders(19).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 40", calc.Arrangement.LatticeGirders(19).Name)

		Assert.AreEqual(-600.0R, calc.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
		Assert.AreEqual(-233.5R, calc.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
		Assert.AreEqual(-1.0R, calc.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
		Assert.AreEqual(220.00000000002, calc.Arrangement.LatticeGirders(20).Height, 0.0001)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(20).IsFrontOfColumn)
		Assert.AreEqual(False, calc.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
		Assert.AreEqual(800.00000000002, calc.Arrangement.LatticeGirders(20).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(20).Name)

		'Stützenschalen
		Assert.AreEqual(600.0R, calc.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
		' The column girders differ from the field girders: IsFrontOfColumn and
		' IsIncludingDiagonals are both True. They sit at y = ±77.833, within the ±159.5 mm half
		' of the 319 mm asserted for b.
		Assert.AreEqual(-77.8333333333333, calc.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(21).Height, 0.0001)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(21).IsFrontOfColumn)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
		Assert.AreEqual(600.0R, calc.Arrangement.LatticeGirders(21).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(21).Name)

		' Continues girder 21: 600 + 600 = 1200, ending at 1600.
		Assert.AreEqual(1200.0R, calc.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
		Assert.AreEqual(-77.8333333333333, calc.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(22).Height, 0.0001)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(22).IsFrontOfColumn)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
		Assert.AreEqual(400.0R, calc.Arrangement.LatticeGirders(22).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 40", calc.Arrangement.LatticeGirders(22).Name)

		' Mirrors girders 21 and 22 on the negative x side, running in -x from -600.
		Assert.AreEqual(-600.0R, calc.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
		Assert.AreEqual(-77.8333333333333, calc.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)

		Assert.AreEqual(-1.0R, calc.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(23).Height, 0.0001)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(23).IsFrontOfColumn)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
		Assert.AreEqual(600.00000000002, calc.Arrangement.LatticeGirders(23).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(23).Name)

		Assert.AreEqual(-1199.99999999999, calc.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
		Assert.AreEqual(-77.8333333333333, calc.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
		Assert.AreEqual(-1.0R, calc.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(24).Height, 0.0001)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(24).IsFrontOfColumn)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
		Assert.AreEqual(400.0R, calc.Arrangement.LatticeGirders(24).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 40", calc.Arrangement.LatticeGirders(24).Name)

		' The second column row at +77.833 is the only place with positive y, and it mirrors the
		' row at -77.833.
		Assert.AreEqual(599.999999999987, calc.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
		Assert.AreEqual(77.8333333333333, calc.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(25).Height, 0.0001)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(25).IsFrontOfColumn)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
		Assert.AreEqual(600.0R, calc.Arrangement.LatticeGirders(25).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(25).Name)

		Assert.AreEqual(1200.0R, calc.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
		Assert.AreEqual(77.8333333333333, calc.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
		Assert.AreEqual(1.0R, calc.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(26).Height, 0.0001)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(26).IsFrontOfColumn)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
		Assert.AreEqual(400.0R, calc.Arrangement.LatticeGirders(26).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 40", calc.Arrangement.LatticeGirders(26).Name)

		Assert.AreEqual(-599.999999999987, calc.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
		Assert.AreEqual(77.8333333333333, calc.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
		Assert.AreEqual(-1.0R, calc.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(27).Height, 0.0001)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(27).IsFrontOfColumn)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
		Assert.AreEqual(600.00000000002, calc.Arrangement.LatticeGirders(27).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(27).Name)

		' The last girder in the list, ending at x = -1600 on the positive column row.
		Assert.AreEqual(-1200.0R, calc.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
		Assert.AreEqual(77.8333333333333, calc.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
		Assert.AreEqual(-1.0R, calc.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
		Assert.AreEqual(0.0R, calc.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
		Assert.AreEqual(220.0R, calc.Arrangement.LatticeGirders(28).Height, 0.0001)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(28).IsFrontOfColumn)
		Assert.AreEqual(True, calc.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
		Assert.AreEqual(400.0R, calc.Arrangement.LatticeGirders(28).Length, 0.0001)
		Assert.AreEqual("FDB 22 / 5 - 40", calc.Arrangement.LatticeGirders(28).Name)

		' Each cast throws InvalidCastException if the results object lacks the interface. Entries
		' 0 to 9 of the list are checked below, one strip each.
		Dim bp = CType(CType(model.Results, IETAMultipleResults), IBondProofResults).BoundProofList
		'	    | Projekt: Beispiele nach REC23 Pririra                                                                                                                                  | Seite 1
		'		| HDB 22 / 5-60lb, Fugenanzahl/Bewehrungsgrad gering, HDB senkrecht zu FDB, Fuge links, Normaler Deckenaufbau                                                             |
		'		| Berechnungsergebnisse - Maßgebende Biegebemessung für den Verbund-/Schubverbindernachweis                                                                                |

		'		 ----------------------------------------------------------------------------------------------------------------------------------------------------------------------    
		'		 HDB  : 22 / 5-60lb    | Es    :      650.00 kN | arrwahl:      sympan | HDBArt:          verb | AnschO:     Anker | Fugenr.     links |   a :     1200
		'		      :              | MEd    :       -2.37 kNm/m | HDB    db 0,1    3,0    5,3   1,9    7,2    7,2    0,    0,   10 /   0   10    | AR:         nein | HDB1-z:          0 | HDBr :       -60 | Ste: C30/37 |    b :      319
		'		 ------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
		'			   lu     b      u   uStar    uEnd    As      Au  vedaN/mm2  ved vedeN/mm2  vRdc vRdcsys HDB       MT      ZT req_vRdcsy req_DistZT
		'			    mm     mm     mm     mm     mm   mm²       m² N/mm²_ N/mm²_ N/mm²_ N/mm²_ N/mm²_ N/mm²₂ N/mm²₃ N/mm²₄ N/mm²_ N/mm²_      mm
		'		 ------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
		'				0    160   2281   2030   2532   1050     0,364   2,928   2,604   2,339    0,45     2,14    0,27    0,20    0,20   0,000      0,00
		'				0    160   2783   2532   3034   1293     0,445   2,339   2,123   1,943    0,45     2,68    0,27    0,20    0,20   0,000      0,00
		'				0    160   3786   3535   4037   1727     0,605   1,943   1,790   1,658    0,45     2,27    0,27    0,20    0,20   0,000      0,00
		'				0    160   4789   4539   5041   1646     0,765   1,658   1,543   1,443    0,45     0,66    0,27    0,20    0,20   0,000      0,00
		'				0    160   5792   5543   6045   1569     0,925   1,443   1,353   1,273    0,45     1,18    0,27    0,20    0,20   0,000      0,00
		'				0    160   6295   6047   6544   424,5     0,11   1,273   1,242   1,216    0,45     0,20    0,27    0,20    0,20   0,099      0,60
		'		 ------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
		'			  ∑HDB  : 2 - Punktförmig angeschlossen          | qPririraGirderDeck   3,250 +  3,488 +  2,880 +  2,880 +  3,030 +  1,735 kN/m²| MT:           38 - Beidseitig mit Mattengitterträger angeschlossen

		'				Checked

		With bp(0)
			' The first strip. Its lu of 319.5 mm equals MaxDistanceZoneD, and the strip width b
			' of 159.75 mm is also the step by which lu grows in each following row.
			Assert.AreEqual(319.5R, .lu.Value(Linear.mm), 0.0001)
			Assert.AreEqual(319.5R / 2, .b.Value(Linear.mm), 0.0001)
			' u is the mean of uStart and uEnd: (2029.804 + 2531.674) / 2 = 2280.739.
			Assert.AreEqual(2280.73885282194R, .u.Value(Linear.mm), 0.0001)
			Assert.AreEqual(2029.80413961645R, .uStart.Value(Linear.mm), 0.0001)
			' uEnd − uStart = 501.869 = π · 159.75. Each strip of width b widens the perimeter by
			' π·b, and the same holds for the narrow last strip.
			Assert.AreEqual(2531.67356602742R, .uEnd.Value(Linear.mm), 0.0001)
			' Au = u · b = 2280.739 · 159.75 ≈ 364348 mm², asserted as 0.364348 m².
			Assert.AreEqual(0.364348031738305R, .Au.Value(Surface.m2), 0.0001)
			Assert.AreEqual(2.92852039750448R, .veda.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(2.60162591975985R, .ved.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(2.3390419907548R, .vede.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.453333333333333R, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(2.14240518272179, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.265646599304348R, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.201547485837833R, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
			' req_vRd_sy_ZT matches max(0, ved − vRd_c − vRd_sy_HDB − vRd_sy_MT). Here 2.6016 −
			' 0.4533 − 2.1424 − 0.2656 is negative, so 0.
			Assert.AreEqual(0.0R, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.0R, .req_Distance_ZT.Value(Linear.mm), 0.0001)
		End With

		With bp(1)
			' uStart equals the uEnd of bp(0), so the strips join without overlap, and lu grows by
			' 159.75 to 479.25.
			Assert.AreEqual(479.25R, .lu.Value(Linear.mm), 0.0001)
			Assert.AreEqual(319.5R / 2, .b.Value(Linear.mm), 0.0001)
			Assert.AreEqual(2782.60827923291R, .u.Value(Linear.mm), 0.0001)
			Assert.AreEqual(2531.67356602742R, .uStart.Value(Linear.mm), 0.0001)
			Assert.AreEqual(3033.54299243839R, .uEnd.Value(Linear.mm), 0.0001)
			Assert.AreEqual(0.444521672607457R, .Au.Value(Surface.m2), 0.0001)
			' veda repeats bp(0)'s vede (2.33904), so the stress at the inner edge of this strip
			' continues the outer edge of the previous one.
			Assert.AreEqual(2.3390419907548R, .veda.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(2.12337009713282R, .ved.Value(Distributedload.N_mm2), 0.0001) 'auf dem Rand der Kreisfläche (u0)
			Assert.AreEqual(1.94296854648268R, .vede.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.453333333333333R, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(2.67911610746106R, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.265646599304348R, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.201547485837833R, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.0R, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.0R, .req_Distance_ZT.Value(Linear.mm), 0.0001)
		End With

		With bp(2)
			' lu is again 159.75 larger, at 639, and u again rises by π·159.75.
			Assert.AreEqual(639.0R, .lu.Value(Linear.mm), 0.0001)
			Assert.AreEqual(319.5R / 2, .b.Value(Linear.mm), 0.0001)
			Assert.AreEqual(3284.47770564388R, .u.Value(Linear.mm), 0.0001)
			Assert.AreEqual(3033.54299243839R, .uStart.Value(Linear.mm), 0.0001)
			Assert.AreEqual(3535.41241884936R, .uEnd.Value(Linear.mm), 0.0001)
			Assert.AreEqual(0.524695313476609R, .Au.Value(Surface.m2), 0.0001)
			Assert.AreEqual(1.94296854648268R, .veda.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(1.78975335633457R, .ved.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(1.65793566748273R, .vede.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.453333333333333R, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(2.26974616050437R, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.265646599304348R, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.201547485837833R, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.0R, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.0R, .req_Distance_ZT.Value(Linear.mm), 0.0001)
		End With

		With bp(3)
			Assert.AreEqual(798.75R, .lu.Value(Linear.mm), 0.0001)
			Assert.AreEqual(319.5R / 2, .b.Value(Linear.mm), 0.0001)
			Assert.AreEqual(3786.34713205485R, .u.Value(Linear.mm), 0.0001)
			Assert.AreEqual(3535.41241884936R, .uStart.Value(Linear.mm), 0.0001)
			Assert.AreEqual(4037.28184526033R, .uEnd.Value(Linear.mm), 0.0001)
			Assert.AreEqual(0.604868954345762R, .Au.Value(Surface.m2), 0.0001)
			Assert.AreEqual(1.65793566748273R, .veda.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(1.54326121401031R, .ved.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(1.44253341488713R, .vede.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.453333333333333R, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(1.76371274234632R, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.265646599304348R, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.201547485837833R, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.0R, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.0R, .req_Distance_ZT.Value(Linear.mm), 0.0001)
		End With

		With bp(4)
			Assert.AreEqual(958.5R, .lu.Value(Linear.mm), 0.0001)
			Assert.AreEqual(319.5R / 2, .b.Value(Linear.mm), 0.0001)
			Assert.AreEqual(4288.21655846582R, .u.Value(Linear.mm), 0.0001)
			Assert.AreEqual(4037.28184526033R, .uStart.Value(Linear.mm), 0.0001)
			Assert.AreEqual(4539.1512716713R, .uEnd.Value(Linear.mm), 0.0001)
			Assert.AreEqual(0.685042595214914R, .Au.Value(Surface.m2), 0.0001)
			' With vRd_sy_HDB at 0.65634, the same formula gives 1.15070 − 0.45333 − 0.65634 −
			' 0.26565 = −0.22462, so no ZT demand.
			Assert.AreEqual(1.22656727504748R, .veda.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(1.15069659520872R, .ved.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(1.08298130423787R, .vede.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.453333333333333R, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.656340017493307R, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.265646599304348R, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.201547485837833R, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.0R, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.0R, .req_Distance_ZT.Value(Linear.mm), 0.0001)
		End With

		With bp(5)
			Assert.AreEqual(1118.25R, .lu.Value(Linear.mm), 0.0001)
			Assert.AreEqual(319.5R / 2, .b.Value(Linear.mm), 0.0001)
			Assert.AreEqual(4790.08598487679R, .u.Value(Linear.mm), 0.0001)
			Assert.AreEqual(4539.1512716713R, .uStart.Value(Linear.mm), 0.0001)
			Assert.AreEqual(5041.02069808227R, .uEnd.Value(Linear.mm), 0.0001)
			Assert.AreEqual(0.765216236084066R, .Au.Value(Surface.m2), 0.0001)
			Assert.AreEqual(1.08298130423787R, .veda.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(1.02213971105061R, .ved.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.96714532747007R, .vede.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.453333333333333R, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
			' vRd_sy_HDB falls to 0.2038 here, which is too small to cover the remaining demand.
			Assert.AreEqual(0.203833461368722R, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.265646599304348R, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.201547485837833R, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
			' 1.02214 − 0.45333 − 0.20383 − 0.26565 = 0.09933, the first strip with a positive ZT
			' demand.
			Assert.AreEqual(0.0993263170442079R, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
			' Wherever the required ZT resistance is positive, the required distance is asserted
			' as 600 mm; where it is zero, the distance is 0.
			Assert.AreEqual(600.0R, .req_Distance_ZT.Value(Linear.mm), 0.0001)
		End With

		With bp(6)
			Assert.AreEqual(1278.0R, .lu.Value(Linear.mm), 0.0001)
			Assert.AreEqual(319.5R / 2, .b.Value(Linear.mm), 0.0001)
			Assert.AreEqual(5291.95541128776R, .u.Value(Linear.mm), 0.0001)
			Assert.AreEqual(5041.02069808227R, .uStart.Value(Linear.mm), 0.0001)
			Assert.AreEqual(5542.89012449324R, .uEnd.Value(Linear.mm), 0.0001)
			Assert.AreEqual(0.84538987695322R, .Au.Value(Surface.m2), 0.0001)
			Assert.AreEqual(0.96714532747007R, .veda.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.91716636198346R, .ved.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.871521648733582R, .vede.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.453333333333333R, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
			' From this strip on vRd_sy_HDB is 0, so the demand reduces to ved − vRd_c − vRd_sy_MT
			' = 0.91717 − 0.45333 − 0.26565 = 0.19819.
			Assert.AreEqual(0.0R, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.265646599304348R, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.201547485837833R, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.198186429345778R, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(600.0R, .req_Distance_ZT.Value(Linear.mm), 0.0001)
		End With

		With bp(7)
			Assert.AreEqual(1437.75R, .lu.Value(Linear.mm), 0.0001)
			Assert.AreEqual(319.5R / 2, .b.Value(Linear.mm), 0.0001)
			Assert.AreEqual(5793.82483769872R, .u.Value(Linear.mm), 0.0001)
			Assert.AreEqual(5542.89012449324R, .uStart.Value(Linear.mm), 0.0001)
			Assert.AreEqual(6044.75955090421R, .uEnd.Value(Linear.mm), 0.0001)
			Assert.AreEqual(0.925563517822371R, .Au.Value(Surface.m2), 0.0001)
			Assert.AreEqual(0.871521648733582R, .veda.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.829648028992418R, .ved.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.791075857147048R, .vede.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.453333333333333R, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.0R, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.265646599304348R, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.201547485837833R, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
			' 0.82965 − 0.45333 − 0.26565 = 0.11067.
			Assert.AreEqual(0.110668096354736R, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(600.0R, .req_Distance_ZT.Value(Linear.mm), 0.0001)
		End With

		With bp(8)
			Assert.AreEqual(1597.5R, .lu.Value(Linear.mm), 0.0001)
			Assert.AreEqual(319.5R / 2, .b.Value(Linear.mm), 0.0001)
			Assert.AreEqual(6295.69426410969R, .u.Value(Linear.mm), 0.0001)
			Assert.AreEqual(6044.75955090421R, .uStart.Value(Linear.mm), 0.0001)
			Assert.AreEqual(6546.62897731518R, .uEnd.Value(Linear.mm), 0.0001)
			Assert.AreEqual(1.00573715869152R, .Au.Value(Surface.m2), 0.0001)
			Assert.AreEqual(0.791075857147048R, .veda.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.755410364401782R, .ved.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.722317308497483R, .vede.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.453333333333333R, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.0R, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.265646599304348R, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.201547485837833R, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
			' 0.75541 − 0.45333 − 0.26565 = 0.03643, the smallest positive demand.
			Assert.AreEqual(0.0364304317640997R, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(600.0R, .req_Distance_ZT.Value(Linear.mm), 0.0001)
		End With

		With bp(9)
			' The last strip is narrower: b = 16.79 mm. Its u step is π · 16.79 = 52.75 (6546.629
			' to 6599.376), and Au = 6573.003 · 16.79 ≈ 0.11036 m².
			Assert.AreEqual(1685.77R, .lu.Value(Linear.mm), 0.0001)
			Assert.AreEqual(16.79R, .b.Value(Linear.mm), 0.0001)
			Assert.AreEqual(6573.00264764207R, .u.Value(Linear.mm), 0.0001)
			Assert.AreEqual(6546.62897731518R, .uStart.Value(Linear.mm), 0.0001)
			Assert.AreEqual(6599.37631796895R, .uEnd.Value(Linear.mm), 0.0001)
			Assert.AreEqual(0.11036071445391R, .Au.Value(Surface.m2), 0.0001)
			Assert.AreEqual(0.722317308497483R, .veda.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.718976557212972R, .ved.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.715660735817046R, .vede.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.453333333333333R, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.0R, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.265646599304348R, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.201547485837833R, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
			' 0.718977 − 0.453333 − 0.265647 ≈ −0.0000034 is just below zero, so the value is
			' clamped to 0 and the distance is 0.
			Assert.AreEqual(0.0R, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
			Assert.AreEqual(0.0R, .req_Distance_ZT.Value(Linear.mm), 0.0001)
		End With

	End Sub

#End Region

#End Region

End Class
