Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia.Measurement
Imports Pririra.TestWriterUnitTests.Testing
Imports ProFi.Project
Imports ProFiCalc = ProFi.Calculation
Imports HDBComm = ProFi.Contracts
Imports TTC = SellaVia.TestWriter.Contracts
Imports Pririra.Contracts
Imports Pririra.Calculation.ETA

Partial Public Class ETA_I_2015_02_11


#Region "ETAD - NoSpecialCalc, "

    ''' <summary>
    ''' 16) ETA-13/0804 / 5. Anwendungsbereich der europäischen technischen Zulassung / Tabellen 2,3 Dämmstoffdicke  160 mm
    ''' Nachweisverfahren Ed < 455kN; lk < 8.0m; Oberer Durchstanzschub zulässig; drehsymmetrisch ( quadratische Stütze und gleicher Abstand d zum Randmoment)
    ''' </summary>
    <TestMethod(), TestCategory("FDB II")> Public Sub ETADTest_16()

        ' Every input of this test is set on this one object. Each unit-tagged setter, such as
        ' Value(Linear.cm), takes its number in the unit it names, so the figures below read as
        ' centimetres, millimetres, kN or MN/m² exactly as written.
        Dim konfiguration = New HDBPosition()

        konfiguration.Common.DesignCode = "ETAD"
        konfiguration.Common.UnitCase = 3

        konfiguration.Common.Product = HDBComm.EProduct.Pririra

        ' Every girder expected at the end has Direction (−1, 0). All rows therefore run along X
        ' and are stacked in Y, which fits the horizontal girder direction chosen here.
        konfiguration.Pririra.DirectionOfFDB = HDBComm.ELatticeGirderDirection.Horizontal
        konfiguration.Pririra.DirectionOfLoad = HDBComm.EDirectionOfLoad.Compression

        ' Both joint flags are off, and no assertion below checks anything about joints. The joint
        ' width and the two joint alignments set further down are therefore not tested by this
        ' case.
        konfiguration.Pririra.JointParallelToFDB = False
        konfiguration.Pririra.JointPerpendicularToFDB = False

        ' This 3 cm loop value is entered by hand, as the Manual input option below selects. The
        ' middle 3 in every expected girder name, such as "FDB 16 / 3 - 40", equals it, so a new
        ' value here means updating all 24 names.
        konfiguration.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 3

        konfiguration.Pririra.VerificationOfShear = True
        konfiguration.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        konfiguration.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' With girder lengths held between 40 and 80 cm, any row longer than 800 mm appears in the
        ' expected layout as several girders laid end to end. The row at Y = 471.5, for example,
        ' holds 800 + 600 = 1400 mm and runs from X = 160 to X = −1240.
        konfiguration.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        konfiguration.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        konfiguration.Pririra.ArrangeFdbIIConstructively = False
        konfiguration.Pririra.ArrangementStrategy = HDBComm.EArrangementStrategy.Standard
        ' Staggering is off. Every row that is not in front of the column starts at the same X =
        ' 160, and only the front-of-column rows start elsewhere, at X = −200.
        konfiguration.Pririra.ElementStaggering = False
        konfiguration.Pririra.JointHorizontalAlignment = HDBComm.EJointHorizontalAlignment.Center
        konfiguration.Pririra.JointVerticalAlignment = HDBComm.EJointVerticalAlignment.Center
        konfiguration.Pririra.JointWidth.Value(Linear.cm) = 4
        konfiguration.Pririra.SurfaceRoughness = Contracts.ESurfaceRoughness.smooth
        konfiguration.Pririra.UpperLoopOfDiagonalsInputOption = Contracts.UpperLoopOfDiagonalsInputOption.Manual
        ' Two yield strengths are set, and both are 500. No assertion below can therefore show
        ' which of the two a result was computed from.
        konfiguration.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        konfiguration.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        konfiguration.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        konfiguration.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        ' Slab
        konfiguration.Geometry.Slab.h.Value(Linear.cm) = 20
        ' This becomes d = 170 mm. It drives kappa, the 2d = 340 mm radius in u1 and the 1.5d =
        ' 255 mm offset in ua.
        konfiguration.Geometry.Slab.dm.Value(Linear.cm) = 17

        ' Column
        konfiguration.Geometry.Column.a.Value(Linear.cm) = 40
        ' Equal to a, so the column is square. u0 = 4 × 400 and the 3 × 400 = 1200 mm straight
        ' part of both u1 and ua_req rely on the two sides being equal.
        konfiguration.Geometry.Column.b.Value(Linear.cm) = 40
        ' Read back below as calc.c = 0 and calc.e = 200, scaled by the same cm-to-mm factor of 10
        ' as the other lengths.
        konfiguration.Geometry.Column.c.Value(Linear.cm) = 0
        konfiguration.Geometry.Column.e.Value(Linear.cm) = 20
        konfiguration.Geometry.Column.IsEdgeLeft = False
        ' Only the right side is an edge. This matches u1 below counting three column sides
        ' instead of four.
        konfiguration.Geometry.Column.IsEdgeRight = True
        ' With neither the upper nor the lower side flagged as an edge, the expected girder layout
        ' is mirrored about Y = 0. Items 11 and 12 lie on that axis itself.
        konfiguration.Geometry.Column.IsEdgeUp = False
        konfiguration.Geometry.Column.IsEdgeDown = False
        konfiguration.Geometry.Column.IsAutoInfluence = False
        konfiguration.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        ' Layout of lattice girders
        konfiguration.Geometry.Slab.LX(Linear.cm) = 1200
        ' The slab spans 1200 cm = 12 000 mm in each direction. That is far beyond the girder
        ' field asserted below, which stays within X = −1240 to 160 mm and |Y| ≤ 941.65 mm.
        konfiguration.Geometry.Slab.LY(Linear.cm) = 1200


        konfiguration.Geometry.Slab.SlabType = HDBComm.EnumDictionary.SlabTyp.Slab

        ' 400 kN stays below the Ed < 455 kN limit named in the summary.
        konfiguration.Loads.StaticLoad.VEd.Value(Pointload.kN) = 400
        konfiguration.Loads.StaticLoad.LoadIncreasePercent = 40.0
        ' Selects input by ratio. The next statement fills that ratio directly, and the
        ' calculation reports it back unchanged as calc.roh = 1.033.
        konfiguration.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The cast throws InvalidCastException unless RhoProvider is a rhoSimple. The expected
        ' shear strengths treat 1.033 as a percentage.
        CType(konfiguration.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.033
        ' The expected girder height of 160 mm is h less both covers. Changing either cover
        ' therefore means updating every Height assertion and the 16 in every girder name below.
        konfiguration.Geometry.Slab.Co.Value(Linear.cm) = 2
        konfiguration.Geometry.Slab.Cu.Value(Linear.cm) = 2
        ' Supplies fck = 25 to the expected strengths, as √25 = 5 in vmin and 1.033 × 25 in vRdc.
        konfiguration.Geometry.Slab.Concrete = "C25/30"

        ' Anchoring length
        konfiguration.Arrangement.AnchorChoice = "auto"

        ' Special arrangement
        konfiguration.Arrangement.Combinations.IsSpecialArrangement = False
        ' There is no special arrangement, and element choice is automatic. The 24 girders
        ' asserted at the end are thus the layout the calculation produces itself from the inputs
        ' above.
        konfiguration.Arrangement.Combinations.ElementsArrangement = "auto"
        konfiguration.Arrangement.Art = HDBComm.EnumDictionary.HDBArt.Undefiniert

        ' The option is fetched by its interface type from the static load's calculation options.
        ' InputLoadIncreaseFactor is the inner setting under which the asserted BetaFactor follows
        ' the entered 40 percent.
        konfiguration.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor

        ' Every option is set on konfiguration before it is assigned here. Start follows, and
        ' results are read only after Start.
        ViewController.Model = konfiguration

        ' Start runs on the model just assigned. Every assertion after it reads
        ' Calculation.PririraCalculationStrategy, so each sees what that strategy holds once Start
        ' has returned.
        Calculation.Start()

        ' Both casts throw InvalidCastException if the strategy or its static calculation is of
        ' another type.
        Dim calc = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' calc.VEd is held in N, hence the division by 1000. Geometric results come back in mm,
        ' while the inputs were given in cm.
        Assert.AreEqual(400.0, (calc.VEd / 1000), 0.0001)
        ' 1 + LoadIncreasePercent / 100 = 1 + 40 / 100.
        Assert.AreEqual(1.4, (calc.BetaFactor), 0.0001)
        Assert.AreEqual(200.0, calc.h, 0.0001)
        Assert.AreEqual(170.0, calc.d, 0.0001)
        Assert.AreEqual(400.0, calc.a, 0.0001)
        Assert.AreEqual(400.0, calc.b, 0.0001)
        Assert.AreEqual(0.0, calc.c, 0.0001)
        Assert.AreEqual(200.0, calc.e, 0.0001)
        Assert.AreEqual(20.0, calc.co, 0.0001)
        Assert.AreEqual(20.0, calc.cu, 0.0001)
        ' Compared as a string: the grade is handed through exactly as entered, and fck = 25 used
        ' in the worked values below is taken from it.
        Assert.AreEqual("C25/30", calc.Concrete)
        ' A ratio carries no unit. Unlike the lengths above it, it comes back without the cm-to-mm
        ' factor of 10.
        Assert.AreEqual(1.033, calc.roh, 0.0001)
        ' 4 × 400 mm = 1600 mm, the full column perimeter, even though the column stands at an
        ' edge.
        Assert.AreEqual(1600.0, calc.u0, 0.0001)
        ' u1 takes three column sides plus a half circle of radius 2d: 3 × 400 + π × 340 = 1200 +
        ' 1068.14 ≈ 2268.14 mm.
        Assert.AreEqual(2268.14150222053, calc.u1, 0.0001)
        ' 1 + √(200/170) ≈ 2.085 exceeds 2, so kappa is held at its upper bound of 2.0.
        Assert.AreEqual(2.0, calc.kappa, 0.0001)
        ' The inner coefficient 0.12 against the outer CRdc_a of 0.1 is the only difference
        ' between vRdc1 and vRdc_a. Hence 0.7094 / 0.5912 = 1.2, the same as 0.12 / 0.1.
        Assert.AreEqual(0.12, calc.CRdc, 0.0001)
        ' With rho read as a percentage: 0.12 × 2 × (1.033 × 25)^(1/3) ≈ 0.24 × 2.9558 ≈ 0.7094
        ' N/mm².
        Assert.AreEqual(0.709400273831553, calc.vRdc1_m2, 0.0001)
        ' vmin times d: 0.49497 × 170 ≈ 84.146 N/mm. The outer check below expects the same value,
        ' because both use the same vmin and d.
        Assert.AreEqual(84.1457069611992, calc.min_vRdc_m_crit, 0.0001)
        ' Repeats the first VEd assertion. The stored VEd stays the unfactored 400 kN, and the 40
        ' percent increase appears only as BetaFactor = 1.4.
        Assert.AreEqual(400.0, (calc.VEd / 1000), 0.0001)
        ' Equals 2.1 × vRdc1 × u1 × d = 2.1 × 0.7094 × 2268.14 × 170 N ≈ 574.42 kN. The increased
        ' load, 1.4 × 400 = 560 kN, stays below it.
        Assert.AreEqual(574.420212386732, (calc.VRdmax / 1000), 0.0001)
        ' 0.035 × kappa^1.5 × √fck = 0.035 × 2.828 × 5 ≈ 0.4950 N/mm², with fck 25 from C25/30.
        Assert.AreEqual(0.494974746830583, calc.vmin_m2, 0.0001)
        ' Follows 1200 + π × (ls_req + 1.5d) = 1200 + π × (756.65 + 255) ≈ 4378.18 mm. This is the
        ' same three-sides-plus-half-circle shape as u1.
        Assert.AreEqual(4378.18104649625, calc.ua_req, 0.0001)

        ' ls_req, ls_prov, ua_req and the outermost girder rows at Y = ±941.646 all share the
        ' fraction .646. A new ls_req means updating all of them together. For example, ls_prov =
        ' 756.646 + 10 = 766.646, and the outermost row lies at ls_prov + 175 = 941.646.
        Assert.AreEqual(756.646082401276, calc.ls_req, 0.0001)
        ' ls_prov lies exactly 10 mm above ls_req here. The arrangement results further down have
        ' to report the same provided length.
        Assert.AreEqual(766.646082401276, calc.ls_prov, 0.0001)

        ' This is the outer coefficient, used with the same kappa and rho as the inner one. The
        ' 1.2 ratio noted at CRdc links the two strengths.
        Assert.AreEqual(0.1, calc.CRdc_a, 0.0001)
        ' 0.1 × 2 × (1.033 × 25)^(1/3) ≈ 0.5912 N/mm². This has the same form as vRdc1 but uses
        ' the smaller coefficient.
        Assert.AreEqual(0.591166894859628, calc.vRdc_a_m2, 0.0001)
        Assert.AreEqual(84.1457069611992, calc.min_vRdc_m_a, 0.0001)
        ' Built on the provided length, not the required one: 0.5912 × (1200 + π × (766.65 + 255))
        ' × 170 N ≈ 443.16 kN.
        Assert.AreEqual(443.15720235179, calc.VRdc_a / 1000, 0.0001)
        ' Matches vmin_m2 to every digit. Both rest on the same kappa of 2.0 and fck of 25 from
        ' C25/30.
        Assert.AreEqual(0.494974746830583, calc.vmin_a_m2, 0.0001)


        ' Berechnung der Mindestbewehrung
        ' Berechnung des Grundmoments
        Assert.AreEqual(0.63285069329187, calc.MinRhoMoments, 0.0001)
        ' MinRhoMoments above is the geometric mean of these two: √(0.45 × 0.89) = √0.4005 ≈
        ' 0.63285. Changing either directional value therefore moves MinRhoMoments as well.
        Assert.AreEqual(0.45, calc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.89, calc.MinRhoMomentsY, 0.0001)

        ' As_req
        Assert.AreEqual(6, calc.As_Req.Count)
        ' The first entry is exactly twice each of the next four (2 × 644 = 1288). Only the last
        ' entry changes with the outer perimeter length.
        Assert.AreEqual(1288.0, calc.As_Req(0), 0.0001)
        Assert.AreEqual(644.0, calc.As_Req(1), 0.0001)
        Assert.AreEqual(644.0, calc.As_Req(2), 0.0001)
        Assert.AreEqual(644.0, calc.As_Req(3), 0.0001)
        Assert.AreEqual(644.0, calc.As_Req(4), 0.0001)
        ' This last value matches the first entry of AsReqUaDelta1cm, the value at ls_req.
        Assert.AreEqual(279.804526011149, calc.As_Req(5), 0.0001)

        Assert.AreEqual(6, calc.AsReq.Count)
        Assert.AreEqual(1288.0, calc.AsReq(0), 0.0001)
        Assert.AreEqual(644.0, calc.AsReq(1), 0.0001)
        Assert.AreEqual(644.0, calc.AsReq(2), 0.0001)
        Assert.AreEqual(644.0, calc.AsReq(3), 0.0001)
        Assert.AreEqual(644.0, calc.AsReq(4), 0.0001)
        ' Differs from As_Req only in the last entry. That entry matches AsReqUaDelta1cm at index
        ' 1, one centimetre further out, in step with ls_prov = ls_req + 10 mm.
        Assert.AreEqual(330.314329932718, calc.AsReq(5), 0.0001)

        ' AsReqUaDelta1cm
        Assert.AreEqual(8, calc.AsReqUaDelta1cm.Count)
        ' The entries grow by a constant step of about 50.5098 per entry: 330.3143 − 279.8045 =
        ' 50.5098. Item 7 is 279.8045 + 7 × 50.5098 ≈ 633.373, so all eight follow from the first
        ' value and that step.
        Assert.AreEqual(279.804526011149, calc.AsReqUaDelta1cm.Item(0), 0.0001)
        Assert.AreEqual(330.314329932718, calc.AsReqUaDelta1cm.Item(1), 0.0001)
        Assert.AreEqual(380.824133854286, calc.AsReqUaDelta1cm.Item(2), 0.0001)
        Assert.AreEqual(431.333937775855, calc.AsReqUaDelta1cm.Item(3), 0.0001)
        Assert.AreEqual(481.843741697424, calc.AsReqUaDelta1cm.Item(4), 0.0001)
        Assert.AreEqual(532.353545618992, calc.AsReqUaDelta1cm.Item(5), 0.0001)
        Assert.AreEqual(582.863349540561, calc.AsReqUaDelta1cm.Item(6), 0.0001)
        Assert.AreEqual(633.373153462129, calc.AsReqUaDelta1cm.Item(7), 0.0001)


        ' Twenty-four girders, each 400, 600 or 800 mm long. All lie within the 40 to 80 cm length
        ' limits set on the configuration.
        Assert.AreEqual(24, calc.Arrangement.LatticeGirders.Count)

        ' The six AsProv entries line up with the six AsReq entries, and at each index the
        ' provided area exceeds the required one. For example, 2143.35 > 1288 at index 0 and
        ' 499.59 > 330.31 at index 5.
        Assert.AreEqual(6, calc.Arrangement.AsProv.Count)
        Assert.AreEqual(2143.35464722163, calc.Arrangement.AsProv.Item(0), 0.0001)
        Assert.AreEqual(1893.56144548556, calc.Arrangement.AsProv.Item(1), 0.0001)
        Assert.AreEqual(1124.0694078123, calc.Arrangement.AsProv.Item(2), 0.0001)
        Assert.AreEqual(1214.03795254601, calc.Arrangement.AsProv.Item(3), 0.0001)
        Assert.AreEqual(1588.72775515011, calc.Arrangement.AsProv.Item(4), 0.0001)
        Assert.AreEqual(499.586403472133, calc.Arrangement.AsProv.Item(5), 0.0001)

        ' All three flags are expected True. IsSufficientReinforcement agrees with AsProv
        ' exceeding AsReq at every index above.
        Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calc.Arrangement.IsSuccess)
        Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
        ' The arrangement reports the same provided length as the calculation, 766.646 mm.
        Assert.AreEqual(766.646082401276, calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' Zone D spacing is twice zone C: 2 × 129.5 = 259 mm. The front-of-column girders sit at Y
        ' = 0 and ±129.5, and the first outer rows sit at ±259.
        Assert.AreEqual(129.5, calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(259.0, calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        ' Inner and outer perimeter types both report standard, the value set on the perimeter
        ' option above.
        Assert.AreEqual(HDBComm.EnumDictionary.PerimeterType.RectangularFk, calc.InnerPerimeterType)
        Assert.AreEqual(HDBComm.EnumDictionary.PerimeterType.RectangularFk, calc.OuterPerimeterType)

        ' Items are ordered row by row, from the largest Y down to the smallest. Within a row they
        ' run by descending X, so the girder based at X = 160 (or at −200 in front of the column)
        ' comes first, and its continuation toward −X follows.
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(0), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' The layout is mirrored about Y = 0. Every row at +Y has a twin at −Y holding girders of
        ' the same lengths and names; this outermost row pairs with item 23.
        Assert.AreEqual(941.6460824013, CType(calc.Arrangement.LatticeGirders.Item(0), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        ' With Direction (−1, 0), a girder based at X = 160 with length 800 ends at −640. The next
        ' girder in the same row starts at that point.
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(0), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(0), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        ' Height 160 mm equals h minus both covers: 200 − 20 − 20.
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(0), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        ' Only items 10 to 13, the four girders in front of the column at Y = 129.5, 0 and −129.5,
        ' expect True for these two flags. Every other item expects False.
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(0).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(0).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(calc.Arrangement.LatticeGirders.Item(0), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        ' The name carries height and length in centimetres: 160 mm becomes 16 and 400 mm becomes
        ' 40. Every girder below follows the same pattern.
        Assert.AreEqual("FDB 16 / 3 - 40", calc.Arrangement.LatticeGirders.Item(0).Name)

        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(1), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' The gap from the outermost row is 941.646 − 854 = 87.646 mm. That is smaller than the
        ' 127.5 mm steps further in, and only that outermost row carries the .646 fraction taken
        ' from ls_prov.
        Assert.AreEqual(854.0, CType(calc.Arrangement.LatticeGirders.Item(1), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(1), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(1), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(1), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(1).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(calc.Arrangement.LatticeGirders.Item(1), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 40", calc.Arrangement.LatticeGirders.Item(1).Name)

        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(2), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' The row at Y = 726.5 holds two girders, 800 then 400 mm. Together they cover X = 160
        ' down to 160 − 1200 = −1040.
        Assert.AreEqual(726.5, CType(calc.Arrangement.LatticeGirders.Item(2), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(2), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(2), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(2), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(2).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(2).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calc.Arrangement.LatticeGirders.Item(2), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 80", calc.Arrangement.LatticeGirders.Item(2).Name)

        ' Starts at −640 = 160 − 800, the end of item 2 in the same row at Y = 726.5.
        Assert.AreEqual(-640.0, CType(calc.Arrangement.LatticeGirders.Item(3), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(726.5, CType(calc.Arrangement.LatticeGirders.Item(3), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(3), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(3), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(3), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(3).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(3).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(calc.Arrangement.LatticeGirders.Item(3), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 40", calc.Arrangement.LatticeGirders.Item(3).Name)

        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(4), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' From Y = 344 outward the rows step by 127.5 mm, which is 0.75 × d = 0.75 × 170.
        Assert.AreEqual(599.0, CType(calc.Arrangement.LatticeGirders.Item(4), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(4), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(4), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(4), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(4).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(4).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(calc.Arrangement.LatticeGirders.Item(4), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 40", calc.Arrangement.LatticeGirders.Item(4).Name)

        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(5), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' The row at Y = 471.5 holds 800 + 600 = 1400 mm and so ends at X = −1240. Together with
        ' the row at 259, this is the furthest any girder reaches toward −X.
        Assert.AreEqual(471.5, CType(calc.Arrangement.LatticeGirders.Item(5), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(5), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(5), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(5), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(5).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(5).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calc.Arrangement.LatticeGirders.Item(5), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 80", calc.Arrangement.LatticeGirders.Item(5).Name)

        Assert.AreEqual(-640.0, CType(calc.Arrangement.LatticeGirders.Item(6), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(471.5, CType(calc.Arrangement.LatticeGirders.Item(6), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(6), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(6), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(6), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(6).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calc.Arrangement.LatticeGirders.Item(6), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 60", calc.Arrangement.LatticeGirders.Item(6).Name)

        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(7), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' The row at Y = 344 holds a single 800 mm girder ending at X = −640. The next row in, at
        ' 259, lies only 85 mm away instead of 127.5.
        Assert.AreEqual(344.0, CType(calc.Arrangement.LatticeGirders.Item(7), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(7), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(7), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(7), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(7).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(7).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calc.Arrangement.LatticeGirders.Item(7), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 80", calc.Arrangement.LatticeGirders.Item(7).Name)

        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(8), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' The first zone D row holds 800 + 600 mm like the row at 471.5, and likewise ends at X =
        ' −1240.
        Assert.AreEqual(259.0, CType(calc.Arrangement.LatticeGirders.Item(8), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(8), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(8), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(8), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(8).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(8).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calc.Arrangement.LatticeGirders.Item(8), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 80", calc.Arrangement.LatticeGirders.Item(8).Name)

        Assert.AreEqual(-640.0, CType(calc.Arrangement.LatticeGirders.Item(9), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(259.0, CType(calc.Arrangement.LatticeGirders.Item(9), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(9), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(9), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(9), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(9).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(9).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calc.Arrangement.LatticeGirders.Item(9), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 60", calc.Arrangement.LatticeGirders.Item(9).Name)

        ' Girders flagged IsFrontOfColumn start at X = −200, half the 400 mm column width from the
        ' origin. They are the only ones that include diagonals.
        Assert.AreEqual(-200.0, CType(calc.Arrangement.LatticeGirders.Item(10), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' A single 400 mm front girder runs from X = −200 to −600. It lies one zone C step of
        ' 129.5 mm above the centre row.
        Assert.AreEqual(129.5, CType(calc.Arrangement.LatticeGirders.Item(10), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(10), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(10), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(10), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders.Item(10).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders.Item(10).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(calc.Arrangement.LatticeGirders.Item(10), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 40", calc.Arrangement.LatticeGirders.Item(10).Name)

        Assert.AreEqual(-200.0, CType(calc.Arrangement.LatticeGirders.Item(11), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' The centre row on Y = 0 holds 600 + 400 = 1000 mm, from X = −200 to −1200. Lying on the
        ' mirror axis itself, it has no twin.
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(11), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(11), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(11), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(11), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders.Item(11).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders.Item(11).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calc.Arrangement.LatticeGirders.Item(11), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 60", calc.Arrangement.LatticeGirders.Item(11).Name)

        ' −800 = −200 − 600, the end of item 11 in the same row at Y = 0.
        Assert.AreEqual(-800.0, CType(calc.Arrangement.LatticeGirders.Item(12), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(12), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(12), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(12), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(12), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders.Item(12).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders.Item(12).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(calc.Arrangement.LatticeGirders.Item(12), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 40", calc.Arrangement.LatticeGirders.Item(12).Name)

        Assert.AreEqual(-200.0, CType(calc.Arrangement.LatticeGirders.Item(13), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' Mirror of item 10: the same 400 mm front girder from X = −200 to −600, one zone C step
        ' below the centre row.
        Assert.AreEqual(-129.5, CType(calc.Arrangement.LatticeGirders.Item(13), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(13), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(13), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(13), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders.Item(13).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders.Item(13).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(calc.Arrangement.LatticeGirders.Item(13), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 40", calc.Arrangement.LatticeGirders.Item(13).Name)

        ' Items 14 to 23 repeat the rows of items 0 to 9 with Y negated, taken in reverse row
        ' order. Within each row the X = 160 girder still comes first, so item 14 pairs with item
        ' 8 and item 15 with item 9.
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(14), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-259.0, CType(calc.Arrangement.LatticeGirders.Item(14), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(14), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(14), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(14), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(14).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(14).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calc.Arrangement.LatticeGirders.Item(14), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 80", calc.Arrangement.LatticeGirders.Item(14).Name)

        Assert.AreEqual(-640.0, CType(calc.Arrangement.LatticeGirders.Item(15), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-259.0, CType(calc.Arrangement.LatticeGirders.Item(15), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(15), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(15), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(15), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(15).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(15).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calc.Arrangement.LatticeGirders.Item(15), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 60", calc.Arrangement.LatticeGirders.Item(15).Name)

        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(16), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' A single 800 mm girder ending at X = −640, twin of item 7. The gap to the row at −259 is
        ' again 85 mm.
        Assert.AreEqual(-344.0, CType(calc.Arrangement.LatticeGirders.Item(16), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(16), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(16), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(16), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(16).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(16).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calc.Arrangement.LatticeGirders.Item(16), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 80", calc.Arrangement.LatticeGirders.Item(16).Name)

        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(17), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' Twin of items 5 and 6: 800 + 600 mm from X = 160 to −1240.
        Assert.AreEqual(-471.5, CType(calc.Arrangement.LatticeGirders.Item(17), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(17), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(17), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(17), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(17).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(17).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calc.Arrangement.LatticeGirders.Item(17), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 80", calc.Arrangement.LatticeGirders.Item(17).Name)

        Assert.AreEqual(-640.0, CType(calc.Arrangement.LatticeGirders.Item(18), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-471.5, CType(calc.Arrangement.LatticeGirders.Item(18), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(18), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(18), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(18), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(18).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(18).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calc.Arrangement.LatticeGirders.Item(18), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 60", calc.Arrangement.LatticeGirders.Item(18).Name)

        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(19), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' Twin of item 4: a single 400 mm girder from X = 160 to −240.
        Assert.AreEqual(-599.0, CType(calc.Arrangement.LatticeGirders.Item(19), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(19), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(19), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(19), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(19).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(19).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(calc.Arrangement.LatticeGirders.Item(19), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 40", calc.Arrangement.LatticeGirders.Item(19).Name)

        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(20), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' Twin of items 2 and 3: 800 + 400 mm from X = 160 to −1040.
        Assert.AreEqual(-726.5, CType(calc.Arrangement.LatticeGirders.Item(20), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(20), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(20), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(20), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(20).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(20).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calc.Arrangement.LatticeGirders.Item(20), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 80", calc.Arrangement.LatticeGirders.Item(20).Name)

        Assert.AreEqual(-640.0, CType(calc.Arrangement.LatticeGirders.Item(21), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-726.5, CType(calc.Arrangement.LatticeGirders.Item(21), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(21), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(21), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(21), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(21).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(21).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(calc.Arrangement.LatticeGirders.Item(21), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 40", calc.Arrangement.LatticeGirders.Item(21).Name)

        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(22), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' Twin of item 1. It lies 87.646 mm inside the outermost row at −941.646.
        Assert.AreEqual(-854.0, CType(calc.Arrangement.LatticeGirders.Item(22), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(22), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(22), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(22), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(22).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(22).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(calc.Arrangement.LatticeGirders.Item(22), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 40", calc.Arrangement.LatticeGirders.Item(22).Name)

        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(23), Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' Last item, the twin of item 0. Its 400 mm girder runs from X = 160 to −240, and its Y
        ' carries the .646 fraction taken from ls_prov.
        Assert.AreEqual(-941.6460824013, CType(calc.Arrangement.LatticeGirders.Item(23), Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders.Item(23), Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders.Item(23), Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, CType(calc.Arrangement.LatticeGirders.Item(23), Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(23).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders.Item(23).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(calc.Arrangement.LatticeGirders.Item(23), Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 3 - 40", calc.Arrangement.LatticeGirders.Item(23).Name)

    End Sub

#End Region 'ETAD - NoSpecialCalc

End Class
