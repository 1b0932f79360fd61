' Runs one end-to-end punching-shear calculation and checks its results. The test fills a single
' position object with design code, reinforcement, slab and column geometry, load and
' lattice-girder inputs, each given with an explicit unit. It then assigns that object to the
' controller as its model, starts the calculation, and reads the static EU calculation out of the
' calculation strategy. The assertions cover the inputs converted to mm and N, the perimeter and
' shear values, the required and provided reinforcement, four lattice girders, and four bond-proof
' rows read back from the position's Results.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Imports SellaVia.Math

Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project

Imports Pririra.Contracts


Imports SellaVia.Common
Imports SellaVia.Measurement
Imports Pririra.Calculation.ETA
Imports System.Windows.Forms

Partial Public Class ETA_I_2015_02_11
	


#Region "ZT-Results"

	''' <summary>
	''' Every Assert.AreEqual with three numeric arguments passes when the actual value lies within
	''' 0.0001 of the expected one, in whatever unit that value is read. So a length read in mm must
	''' match to 0.0001 mm, and a stress read in N/mm² to 0.0001 N/mm².
	''' </summary>
	<TestMethod>
	Public Sub ETADTest_7()
		' hdb is the only object the inputs are written into, and after the run its Results also
		' supply the bond-proof rows checked at the end.
		Dim hdb As New HDBPosition

		'initialize Position

		hdb.Common.DesignCode = "ETAD"
		hdb.Common.UnitCase = 7
		hdb.Common.Product = EProduct.Pririra

		hdb.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
		hdb.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension
		hdb.Pririra.JointParallelToFDB = False
		hdb.Pririra.JointPerpendicularToFDB = False
		hdb.Pririra.UpperLoopOfDiagonals.Value(SellaVia.Measurement.Linear.cm) = 4.0
		hdb.Pririra.VerificationOfShear = True


		hdb.Pririra.DistanceBesideColumn.Value(SellaVia.Measurement.Linear.cm) = 3.9
		hdb.Pririra.DistanceToFaceOfColumn.Value(SellaVia.Measurement.Linear.cm) = 0.0

		' The 40 cm and 80 cm limits reappear as the only girder lengths asserted, 400 and 800 mm,
		' and as the trailing 40 or 80 in the girder names.
		hdb.Pririra.MinLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 40.0
		hdb.Pririra.MaxLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 80.0

		hdb.Pririra.ArrangeFdbIIConstructively = False
		hdb.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
		hdb.Pririra.ElementStaggering = False

		hdb.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
		hdb.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
		hdb.Pririra.JointWidth.Value(SellaVia.Measurement.Linear.cm) = 4.0
		hdb.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
		hdb.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Default
		hdb.Pririra.YieldStrengthFyk.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500.0
		hdb.Pririra.YieldStrengthFykFDBII.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500.0
		hdb.Pririra.DiameterTransverseReinforcement.Value(SellaVia.Measurement.Linear.mm) = 8.0
		hdb.Pririra.DiameterLongitudinalReinforcement.Value(SellaVia.Measurement.Linear.mm) = 12.0

		'initialize GM
		hdb.Geometry.Slab.h.Value(SellaVia.Measurement.Linear.cm) = 24.0
		' h 24 cm and dm 19 cm come back as h 240 and d 190, so the calculation works in mm. The
		' asserted girder height of 180 mm equals 240 − co 40 − cu 20.
		hdb.Geometry.Slab.dm.Value(SellaVia.Measurement.Linear.cm) = 19.0
		hdb.Geometry.Column.a.Value(SellaVia.Measurement.Linear.cm) = 30.0
		hdb.Geometry.Column.b.Value(SellaVia.Measurement.Linear.cm) = 160.0
		hdb.Geometry.Column.c.Value(SellaVia.Measurement.Linear.cm) = 10.0
		hdb.Geometry.Column.e.Value(SellaVia.Measurement.Linear.cm) = 5.0
		hdb.Geometry.Column.IsEdgeLeft = False
		' With the right and upper edges flagged, the arrangement puts girders 1–3 at negative X
		' and points girder 0 toward negative Y.
		hdb.Geometry.Column.IsEdgeRight = True
		hdb.Geometry.Column.IsEdgeUp = True
		hdb.Geometry.Column.IsEdgeDown = False
		hdb.Geometry.Column.IsAutoInfluence = False
		hdb.Geometry.Column.PenetrationDepth.Value(SellaVia.Measurement.Linear.cm) = 0.0
		hdb.Geometry.Slab.LX(SellaVia.Measurement.Linear.cm) = 600.2
		hdb.Geometry.Slab.LY(SellaVia.Measurement.Linear.cm) = 600.0
		hdb.Geometry.Slab.SlabType = SlabTyp.Composite
		' VEd is read back as 170 after dividing by 1000, so the calculation stores it in N. The
		' 50 percent increase does not scale VEd. It shows up as BetaFactor 1.5 = 1 + 50/100.
		hdb.Loads.StaticLoad.VEd.Value(SellaVia.Measurement.Pointload.kN) = 170.0
		hdb.Loads.StaticLoad.LoadIncreasePercent = 50.0

		hdb.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
		' DirectCast throws InvalidCastException unless RhoProvider is a rhoSimple at this point.
		' The 1.215 is asserted back unchanged as roh.
		DirectCast(hdb.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.215
		hdb.Geometry.Slab.Co.Value(SellaVia.Measurement.Linear.cm) = 4.0
		hdb.Geometry.Slab.Cu.Value(SellaVia.Measurement.Linear.cm) = 2.0

		hdb.Geometry.Slab.Concrete = "C50/60"
		hdb.Arrangement.AnchorChoice = "auto"
		hdb.Arrangement.Combinations.IsSpecialArrangement = False
		hdb.Arrangement.Combinations.ElementsArrangement = "auto"
		hdb.Arrangement.Art = HDBArt.Undefiniert

		Dim bpf = hdb.Pririra.BondProof
		bpf.DeductibleLoad.Value(SellaVia.Measurement.Distributedload.kN_m2) = 0

		Dim latLG1 = bpf.AssemblingLatticeGirderProperties
		latLG1.BottomChord.Value(SellaVia.Measurement.Linear.mm) = 5.0
		latLG1.Diagonal.Value(SellaVia.Measurement.Linear.mm) = 5.0
		latLG1.TopChord.Value(SellaVia.Measurement.Linear.mm) = 8.0
		latLG1.Height.Value(SellaVia.Measurement.Linear.mm) = 90.0
		latLG1.Type = ELatticeGirderType.E
		bpf.AssemblingGirderDistance.Value(SellaVia.Measurement.Linear.mm) = 625.0

		' The additional girder properties are set to the same chords, height and type as the
		' assembling girder above.
		Dim latLG2 = bpf.AdditionalLatticeGirderProperties
		latLG2.BottomChord.Value(SellaVia.Measurement.Linear.mm) = 5.0
		latLG2.Diagonal.Value(SellaVia.Measurement.Linear.mm) = 5.0
		latLG2.TopChord.Value(SellaVia.Measurement.Linear.mm) = 8.0
		latLG2.Height.Value(SellaVia.Measurement.Linear.mm) = 90.0
		latLG2.Type = ELatticeGirderType.E

		' Selecting InputLoadIncreaseFactor makes the inner perimeter use the load increase
		' entered above, which is where the asserted BetaFactor of 1.5 comes from.
		hdb.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor

		' DirectCast throws InvalidCastException if the controller does not implement IController.
		' The model is assigned before Start so the run uses this position.
		Dim cntrl = DirectCast(ViewController, IController)
		cntrl.Model = hdb
		Dim calc = Me.Calculation
		' The assertions that follow read results immediately, so they rely on Start having
		' finished the calculation when it returns.
		calc.Start()

		' Both casts double as checks of the strategy types. The test fails with
		' InvalidCastException unless the strategy is a MultipleCalculation whose
		' StaticCalculation is a CalculationEU.
		Dim calculation = DirectCast(DirectCast(calc.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

		Assert.AreEqual(170.0, calculation.VEd / 1000.0, 0.0001)
		Assert.AreEqual(1.5, calculation.BetaFactor, 0.0001)

		' Each geometry input given in cm is expected here multiplied by 10, for example c 10 cm
		' becoming 100 and e 5 cm becoming 50.
		Assert.AreEqual(240.0, calculation.h, 0.0001)
		Assert.AreEqual(190.0, calculation.d, 0.0001)
		Assert.AreEqual(300.0, calculation.a, 0.0001)
		Assert.AreEqual(1600.0, calculation.b, 0.0001)
		Assert.AreEqual(100.0, calculation.c, 0.0001)
		Assert.AreEqual(50.0, calculation.e, 0.0001)
		Assert.AreEqual(40.0, calculation.co, 0.0001)
		Assert.AreEqual(20.0, calculation.cu, 0.0001)
		Assert.AreEqual("C50/60", calculation.Concrete)
		Assert.AreEqual(1.215, calculation.roh, 0.0001)

		Assert.AreEqual(942.477796076938, calculation.u0, 0.0001)
		Assert.AreEqual(1282.5220532013, calculation.u1, 0.0001)     ' 1282.5220532013
		Assert.AreEqual(2.0, calculation.kappa, 0.0001)
		Assert.AreEqual(0.12, calculation.CRdc, 0.0001)
		Assert.AreEqual(0.943466901915203, calculation.vRdc1_m2, 0.0001)
		Assert.AreEqual(133.0, calculation.min_vRdc_m_crit, 0.0001)
		Assert.AreEqual(170.0, calculation.VEd / 1000.0, 0.0001)
		Assert.AreEqual(344.854875828949, calculation.VRdmax / 1000.0, 0.0001)
		Assert.AreEqual(0.7, calculation.vmin_m2, 0.0001)
		Assert.AreEqual(1431.74770424681, calculation.ua_req, 0.0001)
		Assert.AreEqual(190.0, calculation.ls_req, 0.0001)
		Assert.AreEqual(190.0, calculation.ls_prov, 0.0001)

		' Neu (ETA-Z 2018-04-10): U1a an gegen U1 geprüft
		Assert.AreEqual(0.1, calculation.CRdc_a, 0.0001)
		' vRdc_a_m2 / vRdc1_m2 = 0.786222 / 0.943467 ≈ 0.8333, the same ratio as CRdc_a / CRdc =
		' 0.1 / 0.12.
		Assert.AreEqual(0.786222418262669, calculation.vRdc_a_m2, 0.0001)
		Assert.AreEqual(133.0, calculation.min_vRdc_m_a, 0.0001)
		' The expected values agree with VRdc_a = vRdc_a_m2 · ua_req · d: 0.786222 · 1431.748 ·
		' 190 ≈ 213878 N, which is 213.878 after dividing by 1000.
		Assert.AreEqual(213.877707051241, calculation.VRdc_a / 1000.0, 0.0001)
		Assert.AreEqual(0.7, calculation.vmin_a_m2, 0.0001)

		Assert.AreEqual(0.61, calculation.MinRhoMoments, 0.0001)
		Assert.AreEqual(0.61, calculation.MinRhoMomentsX, 0.0001)
		Assert.AreEqual(0.61, calculation.MinRhoMomentsY, 0.0001)
		Assert.AreEqual(1, calculation.As_Req.Count)
		' Both the As_Req and AsReq lists hold exactly one entry with the same 586.5, so a change
		' that adds entries breaks the count checks first.
		Assert.AreEqual(586.5, calculation.As_Req(0), 0.0001)

		Assert.AreEqual(1, calculation.AsReq.Count)
		Assert.AreEqual(586.5, calculation.AsReq(0), 0.0001)
		Assert.AreEqual(1, calculation.AsReqUaDelta1cm.Count)
		Assert.AreEqual(586.5, calculation.AsReqUaDelta1cm(0), 0.0001)    ' must be 3 , but the order of the lines is swapped

		Assert.AreEqual(4, calculation.Arrangement.LatticeGirders.Count)
		Assert.AreEqual(1, calculation.Arrangement.AsProv.Count)
		' The provided 879.67 exceeds the required 586.5, which agrees with
		' IsSufficientReinforcement being True below.
		Assert.AreEqual(879.673916215882, calculation.Arrangement.AsProv(0), 0.0001)
		Assert.AreEqual(True, calculation.Arrangement.IsAllowableDistanceMaintained)
		Assert.AreEqual(True, calculation.Arrangement.IsSuccess)
		Assert.AreEqual(True, calculation.Arrangement.IsSufficientReinforcement)
		Assert.AreEqual(190.0, calculation.Arrangement.ls_prov.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		' The zone limits 216 and 311 equal the distances from the origin of girders 1 and 2, at X
		' = −216 and X = −311.
		Assert.AreEqual(216.0, calculation.Arrangement.MaxDistanceZoneC.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(311.0, calculation.Arrangement.MaxDistanceZoneD.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(PerimeterType.RectangularDk, calculation.InnerPerimeterType)
		Assert.AreEqual(PerimeterType.RectangularDk, calculation.OuterPerimeterType)

		' Girder 0 sits at Y = −150, which is −a/2 for a = 300 mm. It is the only girder flagged
		' as being in front of the column.
		Assert.AreEqual(0.0000, calculation.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
		Assert.AreEqual(-150.0000, calculation.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
		Assert.AreEqual(0.0000, calculation.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
		Assert.AreEqual(-1.0000, calculation.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
		Assert.AreEqual(180.0000, calculation.Arrangement.LatticeGirders(0).Height, 0.0001)
		Assert.AreEqual(True, calculation.Arrangement.LatticeGirders(0).IsFrontOfColumn)
		Assert.AreEqual(False, calculation.Arrangement.LatticeGirders(0).IsIncludingDiagonals)    ' wird über Geometrie hier aber berechnet
		Assert.AreEqual(400.0000, calculation.Arrangement.LatticeGirders(0).Length, 0.0001)
		Assert.AreEqual("FDB 18 / 4 - 40", calculation.Arrangement.LatticeGirders(0).Name)      ' brauchen wir für Ausgabe / Klasse IProfileInfo ermöglicht
		' Girders 1 to 3 share Y = 140 and direction (0, −1) and differ only in X: −216, −311,
		' −391, which gives steps of 95 and 80.
		Assert.AreEqual(-216.0000, calculation.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
		Assert.AreEqual(140.0000, calculation.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
		Assert.AreEqual(0.0000, calculation.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
		Assert.AreEqual(-1.0000, calculation.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
		Assert.AreEqual(180.0000, calculation.Arrangement.LatticeGirders(1).Height, 0.0001)
		Assert.AreEqual(False, calculation.Arrangement.LatticeGirders(1).IsFrontOfColumn)
		Assert.AreEqual(False, calculation.Arrangement.LatticeGirders(1).IsIncludingDiagonals)    ' wird über Geometrie hier aber berechnet
		Assert.AreEqual(800.0000, calculation.Arrangement.LatticeGirders(1).Length, 0.0001)
		Assert.AreEqual("FDB 18 / 4 - 80", calculation.Arrangement.LatticeGirders(1).Name)      ' brauchen wir für Ausgabe / Klasse IProfileInfo ermöglicht
		Assert.AreEqual(-311.0000, calculation.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
		Assert.AreEqual(140.0000, calculation.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
		Assert.AreEqual(0.0000, calculation.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
		Assert.AreEqual(-1.0000, calculation.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
		Assert.AreEqual(180.0000, calculation.Arrangement.LatticeGirders(2).Height, 0.0001)
		Assert.AreEqual(False, calculation.Arrangement.LatticeGirders(2).IsFrontOfColumn)
		Assert.AreEqual(False, calculation.Arrangement.LatticeGirders(2).IsIncludingDiagonals)    ' wird über Geometrie hier aber berechnet
		Assert.AreEqual(800.0000, calculation.Arrangement.LatticeGirders(2).Length, 0.0001)
		Assert.AreEqual("FDB 18 / 4 - 80", calculation.Arrangement.LatticeGirders(2).Name)      ' brauchen wir für Ausgabe / Klasse IProfileInfo ermöglicht
		' Girder 3 lies beyond the zone D limit of 311, and like girder 0 it uses the 400 mm
		' length.
		Assert.AreEqual(-391.0000, calculation.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
		Assert.AreEqual(140.0000, calculation.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
		Assert.AreEqual(0.0000, calculation.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
		Assert.AreEqual(-1.0000, calculation.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
		Assert.AreEqual(180.0000, calculation.Arrangement.LatticeGirders(3).Height, 0.0001)
		Assert.AreEqual(False, calculation.Arrangement.LatticeGirders(3).IsFrontOfColumn)
		Assert.AreEqual(False, calculation.Arrangement.LatticeGirders(3).IsIncludingDiagonals)    ' wird über Geometrie hier aber berechnet
		Assert.AreEqual(400.0000, calculation.Arrangement.LatticeGirders(3).Length, 0.0001)
		Assert.AreEqual("FDB 18 / 4 - 40", calculation.Arrangement.LatticeGirders(3).Name)


		' The cast throws InvalidCastException unless Results implements IETAMultipleResults. Four
		' rows, at indices 0 to 3, are checked.
		Dim bpList = DirectCast(hdb.Results, IETAMultipleResults).BoundProofList
		Dim bp As IBondProofValues = bpList.Item(0)

		' The expected lu is 285 = 1.5 · 190, and b is 142.5 = 0.75 · d. For rows 0 to 2, lu
		' advances by exactly b: 285, 427.5, 570.
		Assert.AreEqual(285.0, bp.lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(142.5, bp.b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(1133.29640215578, bp.u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		' uEnd − uStart = 223.838 in every row, and u is their midpoint: (1021.377 + 1245.216) / 2
		' = 1133.296.
		Assert.AreEqual(1021.37716387164, bp.uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(1245.21564043992, bp.uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(0.161494737307199, bp.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
		Assert.AreEqual(1.46001704651666, bp.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		' In each row, ved lies between veda at the start and vede at the end, and the three
		' values fall as u grows.
		Assert.AreEqual(1.31583235183558, bp.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(1.19756612569419, bp.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.657333333333333, bp.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(2.02964050758351, bp.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.138657924283936, bp.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0866612026774597, bp.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		' In row 0, ved − vRd_c − vRd_sy_MT − vRd_sy_HDB = 1.3158 − 0.6573 − 0.1387 − 2.0296 is
		' negative, which agrees with the required value being 0.
		Assert.AreEqual(0.0, bp.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0, bp.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)

		bp = bpList.Item(1)

		' Row 1 starts where row 0 ends: its uStart equals row 0's uEnd (1245.216), and its veda
		' equals row 0's vede (1.19757).
		Assert.AreEqual(427.5, bp.lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(142.5, bp.b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(1357.13487872405, bp.u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(1245.21564043992, bp.uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(1469.05411700819, bp.uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(0.193391720218178, bp.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
		Assert.AreEqual(1.19756612569419, bp.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(1.09880609035519, bp.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(1.01509403425682, bp.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.657333333333333, bp.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		' vRd_sy_HDB falls from 2.0296 in row 0 to 0.7017 here, and it is 0 in rows 2 and 3.
		' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m stay constant across all four rows.
		Assert.AreEqual(0.70168519690571, bp.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.138657924283936, bp.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0866612026774597, bp.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0, bp.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		' Here 1.0988 − 0.6573 − 0.1387 − 0.7017 ≈ −0.399, again negative, and the required values
		' stay 0.
		Assert.AreEqual(0.0, bp.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)

		bp = bpList.Item(2)

		Assert.AreEqual(570.0, bp.lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(142.5, bp.b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(1580.97335529233, bp.u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		' Row 2 continues the chain from row 1: uStart 1469.054 is row 1's uEnd, and veda 1.01509
		' is row 1's vede.
		Assert.AreEqual(1469.05411700819, bp.uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(1692.89259357646, bp.uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(0.225288703129156, bp.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
		Assert.AreEqual(1.01509403425682, bp.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.943234157099192, bp.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.880875771938384, bp.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.657333333333333, bp.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0, bp.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.138657924283936, bp.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0866612026774597, bp.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		' With vRd_sy_HDB at 0, 0.943234 − 0.657333 − 0.138658 = 0.147243, which matches this
		' expected value. This is the only row with a positive requirement.
		Assert.AreEqual(0.147242899481923, bp.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		' Among the four rows, req_Distance_ZT is non-zero only here, alongside the positive
		' req_vRd_sy_ZT.
		Assert.AreEqual(480.0, bp.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)

		bp = bpList.Item(3)

		' Row 3 does not continue row 2. Its uStart of 1761.505 is past row 2's uEnd of 1692.893,
		' its veda of 0.84656 differs from row 2's vede of 0.88088, and lu steps by 186.18 instead
		' of b.
		Assert.AreEqual(756.18, bp.lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(142.5, bp.b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(1873.424215415, bp.u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(1761.50497713086, bp.uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(1985.34345369914, bp.uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(0.266962950696638, bp.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
		Assert.AreEqual(0.8465647781503, bp.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.795990602611648, bp.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.751118436156197, bp.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.657333333333333, bp.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0, bp.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.138657924283936, bp.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0866612026774597, bp.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		' 0.795991 − 0.657333 − 0.138658 ≈ −0.0000006, so the expected value of 0 holds well
		' within the 0.0001 tolerance.
		Assert.AreEqual(0.0, bp.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0, bp.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
	End Sub

#End Region


End Class
