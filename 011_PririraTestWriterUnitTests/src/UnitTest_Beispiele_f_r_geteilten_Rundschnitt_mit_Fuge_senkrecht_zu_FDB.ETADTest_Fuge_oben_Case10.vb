Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts

Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB


    ''' <summary>
    ''' Beispiel 1: Rundschnitt bei Randstütze mit Fuge senkrecht zur FDB
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_Fuge_oben_Case10()

#Region "input"
#Region "allgemein"
        ' All geometry and length inputs below are entered in centimetres, but the calculation
        ' results are asserted in millimetres. Forces are entered in kN, and the results are read
        ' back in N and divided by 1000. For example, Slab.h = 30.0 cm is checked as [static].h =
        ' 300.0.
        Dim hdbp As New HDBPosition
        ' The casts after Calculation.Start expect a MultipleCalculation strategy whose static
        ' part is a CalculationEU. This design code string and the other settings in this block
        ' are the inputs under which those casts and every reference value below were obtained. If
        ' any of them changes, the casts may throw InvalidCastException before the first assertion
        ' runs.
        hdbp.Common.DesignCode = "ETAD"
        ' The value 10 is the same number as in the method name and in the CASE 10 marker further
        ' down. The slab span, load and reinforcement values after that marker are the part of the
        ' input that belongs to this case.
        hdbp.Common.UnitCase = 10
        hdbp.Common.Product = EProduct.Pririra
        ' Every asserted girder has Direction.X = 0 and Direction.Y = ±1. Under this vertical
        ' setting, all girders therefore run along Y, and their strings are stacked in Y at a
        ' fixed X position each.
        hdbp.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        hdbp.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        ' Only the perpendicular joint is switched on. It appears as the 40 mm gap in Y between
        ' 560 and 600, across the girders that run along Y. No such gap appears between X
        ' positions, whose spacings are 199.333, 106.5, 159.75 and 121.913.
        hdbp.Pririra.JointParallelToFDB = False
        hdbp.Pririra.JointPerpendicularToFDB = True
        ' This 5.0 cm value is entered by hand. UpperLoopOfDiagonalsInputOption is set to Manual
        ' further down, so the two settings belong together when the way the loop is supplied
        ' changes.
        hdbp.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5.0
        ' With shear verification on, the run also fills the perimeter list read at the end of the
        ' test. That list holds vRd_c, vRd_sy_HDB and req_vRd_sy_ZT for each band.
        hdbp.Pririra.VerificationOfShear = True
        hdbp.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' With zero distance to the column face, the girders in front of the column start exactly
        ' at Y = ±600, which is half of b = 1200 mm.
        hdbp.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' Every asserted girder length is 400, 600 or 800 mm. All of them lie inside the 40 to 80
        ' cm range set by these two lines.
        hdbp.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0
        ' Girder strings longer than this limit are asserted as several chained pieces. For
        ' example, the −Y string at X = −725 runs from 560 to −1440, which is 2000 mm, as 800 +
        ' 800 + 400. No asserted piece is shorter than the 400 mm at the 40 cm minimum.
        hdbp.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0
        hdbp.Pririra.ArrangeFdbIIConstructively = False
        hdbp.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        ' Without staggering, every −Y string that is not in front of the column starts at Y =
        ' 560, and every string in front of the column starts at ±600. Strings at different X
        ' positions therefore share their first base Y.
        hdbp.Pririra.ElementStaggering = False
        hdbp.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Left
        ' The joint is asserted between Y = 560 and Y = 600. That is 40 mm inside b / 2 = 600 on
        ' the positive Y side, so it lies at the top face of the column under this Top alignment.
        hdbp.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
        ' The girder layout asserted further down leaves a 40 mm gap between Y = 560 and Y = 600
        ' in every girder string that crosses it. That gap equals this 4.0 cm joint width, so
        ' changing the width moves every BasePoint.Y of 600 and 1200.
        hdbp.Pririra.JointWidth.Value(Linear.cm) = 4.0
        hdbp.Pririra.SurfaceRoughness = ESurfaceRoughness.Rough
        hdbp.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        ' This yield strength drives As_Req(0). Design strength 500 / 1.15 applied to 1.35 × 1175
        ' kN gives 3648.375 mm².
        hdbp.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        hdbp.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        ' Both diameters are entered directly in mm, unlike the cm-based geometry around them.
        ' Neither diameter is asserted back, so a unit slip here would not show up in the
        ' conversion checks below.
        hdbp.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8.0
        hdbp.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12.0
        hdbp.Geometry.Slab.h.Value(Linear.cm) = 30.0
        ' d = 213 mm sets the steps the results are built on: 1.5d = 319.5 for MaxDistanceZoneD
        ' and the lu of perimeter 1, 0.75d = 159.75 for the band width b, and d / 2 = 106.5 for
        ' the X step from 299 to 405.5.
        hdbp.Geometry.Slab.dm.Value(Linear.cm) = 21.3
        ' a is read back as 450 mm. The eight girders flagged as in front of the column sit at X =
        ' ±99.667, which is inside ±225, half of this width.
        hdbp.Geometry.Column.a.Value(Linear.cm) = 45.0
        ' b is read back as 1200 mm. The strings in front of the column start at Y = ±600, and the
        ' joint gap ends at +600.
        hdbp.Geometry.Column.b.Value(Linear.cm) = 120.0
        hdbp.Geometry.Column.c.Value(Linear.cm) = 0.0
        ' c and e are both zero, and the asserted girder X positions are exactly mirrored about X
        ' = 0, from ±99.667 out to ±1006.663.
        hdbp.Geometry.Column.e.Value(Linear.cm) = 0.0
        ' All four edge flags are False. Girder strings are asserted on both sides in X, and in
        ' front of the column in both Y directions.
        hdbp.Geometry.Column.IsEdgeLeft = False
        hdbp.Geometry.Column.IsEdgeRight = False
        hdbp.Geometry.Column.IsEdgeUp = False
        hdbp.Geometry.Column.IsEdgeDown = False
        hdbp.Geometry.Column.IsAutoInfluence = True
        hdbp.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
#End Region
        'CASE 10
        hdbp.Geometry.Slab.LX(Linear.cm) = 600.0
        hdbp.Geometry.Slab.LY(Linear.cm) = 600.0
        hdbp.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
        hdbp.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1175.0
        ' A 35 percent increase is asserted as BetaFactor = 1.35.
        hdbp.Loads.StaticLoad.LoadIncreasePercent = 35
        hdbp.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' DirectCast throws InvalidCastException if RhoProvider is not a rhoSimple. Keep this line
        ' after the input option that selects rho. The value is a percentage: the resistance
        ' checks below only reproduce with 0.0126.
        DirectCast(hdbp.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1.26
        ' Together with cu below, this cover takes 80 mm off h. The Height of 220 mm on every
        ' asserted girder equals 300 − 55 − 25.
        hdbp.Geometry.Slab.Co.Value(Linear.cm) = 5.5
        hdbp.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' fck = 30 from this class enters vRdc1_m2 and vmin_m2. The string is also compared
        ' verbatim with [static].Concrete, so its exact spelling is part of the test.
        hdbp.Geometry.Slab.Concrete = "C30/37"
        hdbp.Arrangement.AnchorChoice = "auto"
        hdbp.Arrangement.Combinations.IsSpecialArrangement = False
        ' Anchor choice and element arrangement are both left on "auto". The 48 girders asserted
        ' below are what the run picks for these inputs, so any change here is expected to change
        ' the girder list.
        hdbp.Arrangement.Combinations.ElementsArrangement = "auto"
        hdbp.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        'Pririra
#Region "Pririra-Eigenschaften"
        'HDB-Position
        Dim bondProof = hdbp.Pririra.BondProof
        ' 3 × 3.375 gives a deductible load of 10.125 kN/m².
        bondProof.DeductibleLoad.Value(Distributedload.kN_m2) = 3 * 3.375

        'Fachwerkträger-Parameter
        Dim latticeGirderProperies = bondProof.AssemblingLatticeGirderProperties
        ' These are the properties of the assembling girders. None of the 48 asserted girders
        ' reports this 110 mm height: all of them have Height 220, which comes from the slab depth
        ' and covers.
        With latticeGirderProperies
            .BottomChord.Value(Linear.mm) = 6.0
            .Diagonal.Value(Linear.mm) = 6.0
            .TopChord.Value(Linear.mm) = 10.0
            .Height.Value(Linear.mm) = 110.0
            ' The assembling girders are set to type E and the additional girders further down to
            ' type EQ. All asserted girders share the name pattern "FDB 22 / 5 - …".
            .Type = ELatticeGirderType.E
        End With
        ' Abstand der dann komplett eingebauten Fachwerkträger
        bondProof.AssemblingGirderDistance.Value(Linear.mm) = 500

        ' The additional girders get a 120 mm height here, but the asserted arrangement shows no
        ' girder with that height either.
        Dim additionalLatticeGirderProperies = bondProof.AdditionalLatticeGirderProperties
        With additionalLatticeGirderProperies
            .BottomChord.Value(Linear.mm) = 5.0
            .Diagonal.Value(Linear.mm) = 7.0
            .TopChord.Value(Linear.mm) = 5.0
            .Height.Value(Linear.mm) = 120.0
            .Type = ELatticeGirderType.EQ
        End With
#End Region
        ' The option object is fetched through the generic GetCalcOption with IPerimeterOption as
        ' its type argument. The value 2 is part of the input set under which InnerPerimeterType
        ' and OuterPerimeterType both come out Rectangular.
        hdbp.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2
#End Region

#Region "Execute calculation"

        ' The model has to be assigned before Start so that the run works on this position and not
        ' on a previous one.
        ViewController.Model = hdbp
        ' The assertions read the strategy and the results right after this call. The calculation
        ' therefore has to be complete when Start returns.
        Calculation.Start()
        ' Both casts throw InvalidCastException if the run produced another strategy or
        ' calculation type. In that case the test stops before any assertion.
        Dim strategy = DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation)
        ' The brackets are needed because Static is a Visual Basic keyword.
        Dim [static] = DirectCast(strategy.StaticCalculation, CalculationEU)

#End Region

#Region "Assert"
        ' Every Assert below uses an absolute tolerance of 0.0001 in the unit being read: kN after
        ' the division by 1000, mm, N/mm² or m². Reference values therefore have to be reproduced
        ' to four decimals.
        Assert.AreEqual(1175.0, [static].VEd / 1000.0, 0.0001)
        ' 1 + 35 / 100 = 1.35. The same factor turns VEd = 1175 kN into the 1586.25 kN that
        ' As_Req(0) is based on.
        Assert.AreEqual(1.35, [static].BetaFactor, 0.0001)
        ' These lines check the cm to mm conversion of the inputs. dm = 21.3 cm is read back as d
        ' = 213.0.
        Assert.AreEqual(300.0, [static].h, 0.0001)
        ' This is the dm input, read back in mm. Every formula below that uses d uses 213.
        Assert.AreEqual(213.0, [static].d, 0.0001)
        Assert.AreEqual(450.0, [static].a, 0.0001)
        Assert.AreEqual(1200.0, [static].b, 0.0001)
        Assert.AreEqual(0.0, [static].c, 0.0001)
        Assert.AreEqual(0.0, [static].e, 0.0001)
        Assert.AreEqual(55.0, [static].co, 0.0001)
        Assert.AreEqual(25.0, [static].cu, 0.0001)
        Assert.AreEqual("C30/37", [static].Concrete)
        ' roh is asserted as the 1.26 that was entered. The resistance formulas in the comments
        ' below use it as 0.0126, so roh holds the percentage rather than the fraction.
        Assert.AreEqual(1.26, [static].roh, 0.0001)
        ' u0 is the base of every perimeter length in this test: u1 = u0 + 2π × 2d, ua_req = u0 +
        ' 2π × (ls_req + 1.5d), and each band below has u = u0 + 2π × lu. For perimeter 1 that is
        ' 2169.717 + 2π × 319.5 = 4177.194.
        Assert.AreEqual(2169.71669411541, [static].u0, 0.0001)
        ' u1 equals u0 plus 2π × 2d. That is 2169.717 + 2π × 426 = 4846.354.
        Assert.AreEqual(4846.35363497391, [static].u1, 0.0001)
        ' kappa = 1 + √(200 / d) = 1 + √(200 / 213) = 1.969.
        Assert.AreEqual(1.96900316622302, [static].kappa, 0.0001)
        ' This 0.12 scales vRdc1_m2, and CRdc_a = 0.1 further down scales vRdc_a_m2 in the same
        ' expression. The two results therefore stand in the ratio 0.1 / 0.12: 0.66081 / 0.79297 =
        ' 0.8333.
        Assert.AreEqual(0.12, [static].CRdc, 0.0001)
        ' With ρ = 0.0126 and fck = 30: 0.12 × 1.969 × (100 × 0.0126 × 30)^(1/3) = 0.12 × 1.969 ×
        ' 3.356 = 0.79297.
        Assert.AreEqual(0.792972744831702, [static].vRdc1_m2, 0.0001)
        ' This equals vmin_m2 × d = 0.529661 × 213 = 112.818.
        Assert.AreEqual(112.81787023501, [static].min_vRdc_m_crit, 0.0001)
        ' VEd is read a second time with the same expected value, after the first block of
        ' resistance checks.
        Assert.AreEqual(1175.0, [static].VEd / 1000.0, 0.0001)
        ' This equals 2.1 × vRdc1_m2 × u1 × d = 2.1 × 0.79297 × 4846.354 × 213 N, which is about
        ' 1718.986 kN.
        Assert.AreEqual(1718.98568382791, [static].VRdmax / 1000.0, 0.0001)
        ' vmin = 0.035 × kappa^1.5 × √fck = 0.035 × 2.7629 × 5.4772 = 0.52966.
        Assert.AreEqual(0.529661362605679, [static].vmin_m2, 0.0001)
        ' ua_req = u0 + 2π × (ls_req + 1.5d) = 2169.717 + 2π × (796.663 + 319.5) = 9182.774.
        Assert.AreEqual(9182.77383819788, [static].ua_req, 0.0001)
        ' Required and provided lengths are equal here. The arrangement covers exactly the
        ' required length with no surplus.
        Assert.AreEqual(796.663167715073, [static].ls_req, 0.0001)
        ' ls_prov equals ls_req to every asserted digit. Arrangement.ls_prov further down reports
        ' the same 796.663 mm, so all three values have to move together.
        Assert.AreEqual(796.663167715073, [static].ls_prov, 0.0001)
        ' This smaller coefficient replaces CRdc in the outer check. It leads to vRdc_a_m2 and
        ' VRdc_a below.
        Assert.AreEqual(0.1, [static].CRdc_a, 0.0001)
        ' This is the same expression as vRdc1_m2, with 0.1 in place of 0.12: 0.1 × 1.969 × 3.356
        ' = 0.66081.
        Assert.AreEqual(0.660810620693085, [static].vRdc_a_m2, 0.0001)
        ' This equals min_vRdc_m_crit because vmin_a_m2 and vmin_m2 are the same here.
        Assert.AreEqual(112.81787023501, [static].min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a_m2 × ua_req × d = 0.66081 × 9182.774 × 213 N, which is about 1292.5 kN.
        Assert.AreEqual(1292.50026837912, [static].VRdc_a / 1000.0, 0.0001)
        ' This matches vmin_m2 to every asserted digit.
        Assert.AreEqual(0.529661362605679, [static].vmin_a_m2, 0.0001)
        ' The minimum ratio of 0.83 is asserted overall and separately for X and Y. The entered ρ
        ' of 1.26 lies above it.
        Assert.AreEqual(0.83, [static].MinRhoMoments, 0.0001)
        Assert.AreEqual(0.83, [static].MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.83, [static].MinRhoMomentsY, 0.0001)
        ' As_Req and AsReq are asserted with the same five values.
        Assert.AreEqual(5, [static].As_Req.Count)
        ' The first entry is twice each of the next three: 3648.375 = 2 × 1824.1875.
        Assert.AreEqual(3648.375, [static].As_Req(0), 0.0001)
        ' Each of these three entries is As_Req(0) / 2: 3648.375 / 2 = 1824.1875.
        Assert.AreEqual(1824.1875, [static].As_Req(1), 0.0001)
        Assert.AreEqual(1824.1875, [static].As_Req(2), 0.0001)
        Assert.AreEqual(1824.1875, [static].As_Req(3), 0.0001)
        ' The last entry equals AsReqUaDelta1cm(0).
        Assert.AreEqual(888.26418274641, [static].As_Req(4), 0.0001)
        ' AsReq is checked with the same count and the same five values as As_Req, in the same
        ' order.
        Assert.AreEqual(5, [static].AsReq.Count)
        Assert.AreEqual(3648.375, [static].AsReq(0), 0.0001)
        Assert.AreEqual(1824.1875, [static].AsReq(1), 0.0001)
        Assert.AreEqual(1824.1875, [static].AsReq(2), 0.0001)
        Assert.AreEqual(1824.1875, [static].AsReq(3), 0.0001)
        Assert.AreEqual(888.26418274641, [static].AsReq(4), 0.0001)
        ' The nine entries rise in equal steps of 114.19014 mm². For example, 1002.45432 −
        ' 888.26418 = 114.19014.
        Assert.AreEqual(9, [static].AsReqUaDelta1cm.Count)
        Assert.AreEqual(888.26418274641, [static].AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(1002.45432359148, [static].AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(1116.64446443655, [static].AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(1230.83460528162, [static].AsReqUaDelta1cm(3), 0.0001)
        ' Entry k equals 888.26418 + k × 114.19014. For k = 4 that is 888.26418 + 456.76056 =
        ' 1345.02474.
        Assert.AreEqual(1345.02474612669, [static].AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(1459.21488697176, [static].AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(1573.40502781683, [static].AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(1687.5951686619, [static].AsReqUaDelta1cm(7), 0.0001)
        ' This is the last of the nine entries: 888.26418 + 8 × 114.19014 = 1801.78531.
        Assert.AreEqual(1801.78530950697, [static].AsReqUaDelta1cm(8), 0.0001)
        ' The 48 girders sit at 14 X positions that mirror about X = 0: ±99.667, ±299, ±405.5,
        ' ±565.25, ±725, ±884.75 and ±1006.663. The assertions rely on the list order. It is
        ' sorted by X ascending. At each X, the girders pointing in −Y come first, from the
        ' highest base Y down, followed by the girders pointing in +Y from the lowest base Y up.
        Assert.AreEqual(48, [static].Arrangement.LatticeGirders.Count)
        ' AsProv has five entries, one for each index of As_Req and AsReq. The comparison between
        ' them is done index by index.
        Assert.AreEqual(5, [static].Arrangement.AsProv.Count)
        ' Each provided area is at least the required area at the same index in AsReq, for example
        ' 1389.143 ≥ 888.264 for index 4. This is consistent with IsSufficientReinforcement being
        ' True.
        Assert.AreEqual(4063.34453378011, [static].Arrangement.AsProv(0), 0.0001)
        ' This provided area covers AsReq(1) = 1824.1875 with about 976.3 mm² to spare. Index 0
        ' has a margin of 4063.345 − 3648.375 = 414.970.
        Assert.AreEqual(2800.48698595488, [static].Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(3431.91575986749, [static].Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(3179.34425030245, [static].Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(1389.14330260775, [static].Arrangement.AsProv(4), 0.0001)
        ' The spacing rules are met with the largest gaps asserted below: 199.333 mm in zone C and
        ' 319.5 mm in zone D.
        Assert.AreEqual(True, [static].Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, [static].Arrangement.IsSuccess)
        Assert.AreEqual(True, [static].Arrangement.IsSufficientReinforcement)
        ' This value must match both [static].ls_prov and [static].ls_req asserted above.
        Assert.AreEqual(796.663167715073, [static].Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' This is the spacing of the innermost girders. The distance from −99.667 to 99.667 is
        ' 199.333, and so is the distance from 99.667 to 299.
        Assert.AreEqual(199.3333333334, [static].Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' This equals 1.5 × d = 1.5 × 213, which is also lu of perimeter 1.
        Assert.AreEqual(319.5, [static].Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Both perimeter types come out Rectangular. They are asserted after the girder summary
        ' and before the single girders.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, [static].InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, [static].OuterPerimeterType)

        ' Girder strings are chained: each girder ends where the next one starts. For example, 560
        ' − 800 = −240 is the base of girder 1, and −240 − 400 = −640. The step from 884.75 out to
        ' 1006.663 is 121.913, narrower than the 159.75 steps inside it.
        Assert.AreEqual(-1006.6631677151, [static].Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' X = −1006.663 is the outermost position on the negative side. Its −Y string runs from
        ' 560 through −240 to −640 in two pieces, and its +Y string is one 400 mm piece from 600
        ' to 1000.
        Assert.AreEqual(560.0, [static].Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' All 48 girders share this 220 mm height, including the eight in front of the column. The
        ' 110 and 120 mm heights entered for the assembling and additional girders do not appear
        ' anywhere in the arrangement.
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(0).Height, 0.0001)
        ' Only girders at X = ±99.667 are in front of the column. This outer girder has both flags
        ' False, and so does every girder outside that pair of positions.
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The name follows the asserted values. "22" matches the height of 220 mm in cm, and the
        ' last number matches the length in cm, here 800 mm as 80.
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(0).Name)

        ' Second piece of the −Y string at this X. It starts at −240, where girder 0 ends, and
        ' runs 400 mm to −640.
        Assert.AreEqual(-1006.6631677151, [static].Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-240.0, [static].Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, [static].Arrangement.LatticeGirders(1).Length, 0.0001)
        ' A length of 400 mm gives the suffix 40, by the same rule that gave 80 for girder 0.
        Assert.AreEqual("FDB 22 / 5 - 40", [static].Arrangement.LatticeGirders(1).Name)

        ' First +Y girder at this X. It starts at 600, 40 mm above the −Y start at 560. Under the
        ' sort order, the switch to Direction.Y = +1 marks the end of the −Y run at this X.
        Assert.AreEqual(-1006.6631677151, [static].Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(1.0, [static].Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400.0, [static].Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", [static].Arrangement.LatticeGirders(2).Name)

        ' X = −884.75 holds two −Y pieces, 800 + 600, from 560 down to −840. No +Y girder is
        ' asserted at this X, so the next index moves on to −725.
        Assert.AreEqual(-884.75, [static].Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(560.0, [static].Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(3).Name)

        Assert.AreEqual(-884.75, [static].Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-240.0, [static].Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(4).Length, 0.0001)
        ' A 600 mm piece gives the suffix 60. It ends the −Y string at −840.
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(4).Name)

        ' X = −725 holds four girders: a −Y string of 800 + 800 + 400 from 560 down to −1440, then
        ' a single +Y piece of 800 from 600 up to 1400.
        Assert.AreEqual(-725.0, [static].Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(560.0, [static].Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(-725.0, [static].Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-240.0, [static].Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(-725.0, [static].Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        ' −1040 = −240 − 800. This is the third and last −Y piece at this X.
        Assert.AreEqual(-1040.0, [static].Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.0, [static].Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", [static].Arrangement.LatticeGirders(7).Name)

        ' The +Y side at −725 is a single 800 mm girder from 600 to 1400.
        Assert.AreEqual(-725.0, [static].Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(1.0, [static].Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(8).Name)

        ' X = −565.25 repeats the pattern of −884.75: two −Y pieces of 800 + 600, and no +Y
        ' girder.
        Assert.AreEqual(-565.25, [static].Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(560.0, [static].Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(-565.25, [static].Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-240.0, [static].Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(10).Name)

        ' X = −405.5 has the most girders of any position, five. The −Y string is 800 + 800 + 600
        ' from 560 to −1640, and the +Y string is 600 + 400 from 600 to 1600.
        Assert.AreEqual(-405.5, [static].Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(560.0, [static].Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(-405.5, [static].Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-240.0, [static].Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(12).Name)

        Assert.AreEqual(-405.5, [static].Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        ' Base −1040 = −240 − 800. This 600 mm piece ends the −Y string at −1640.
        Assert.AreEqual(-1040.0, [static].Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(13).Name)

        Assert.AreEqual(-405.5, [static].Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        ' The +Y string at −405.5 starts after the 40 mm joint gap, at 600.
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(1.0, [static].Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(-405.5, [static].Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        ' 1200 = 600 + 600, the end of the previous +Y piece. This 400 mm girder closes the string
        ' at 1600.
        Assert.AreEqual(1200.0, [static].Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(1.0, [static].Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400.0, [static].Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", [static].Arrangement.LatticeGirders(15).Name)

        ' The step from 299 to 405.5 is 106.5, which is d / 2. The following steps out to 884.75
        ' are 159.75 each, which is 0.75 × d.
        Assert.AreEqual(-299.0, [static].Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        ' X = −299 uses only 600 mm pieces. The −Y string runs 560 → −40 → −640 → −1240, and a
        ' single +Y piece runs from 600 to 1200.
        Assert.AreEqual(560.0, [static].Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(16).Name)

        Assert.AreEqual(-299.0, [static].Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        ' −40 = 560 − 600. Here the second base differs from the −240 seen at positions where the
        ' first piece is 800.
        Assert.AreEqual(-40.0, [static].Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(17).Name)

        Assert.AreEqual(-299.0, [static].Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(-640.0, [static].Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(18).Name)

        Assert.AreEqual(-299.0, [static].Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        ' The single +Y piece at −299 spans 600 to 1200.
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(1.0, [static].Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(19).Name)

        ' X = −99.667 is the first of the two positions in front of the column. Its −Y string
        ' starts at −600, the lower column face, with no joint gap, and runs 600 + 400 down to
        ' −1600.
        Assert.AreEqual(-99.6666666667, [static].Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(-600.0, [static].Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(20).Height, 0.0001)
        ' Only the eight girders at X = ±99.667 are flagged as in front of the column, and only
        ' these include diagonals. Their strings start at the column faces, Y = ±600, and run
        ' outward. There is no joint gap in these strings.
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(20).Name)

        Assert.AreEqual(-99.6666666667, [static].Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        ' −1200 = −600 − 600. This 400 mm piece ends the string at −1600.
        Assert.AreEqual(-1200.0, [static].Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400.0, [static].Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", [static].Arrangement.LatticeGirders(21).Name)

        Assert.AreEqual(-99.6666666667, [static].Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        ' The +Y string in front of the column mirrors the −Y one: 600 + 400, from 600 up to 1600.
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(1.0, [static].Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(22).Name)

        Assert.AreEqual(-99.6666666667, [static].Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(1200.0, [static].Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(1.0, [static].Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(23).Height, 0.0001)
        ' All four girders at −99.667 have both flags True, as do the four at +99.667. In the
        ' sorted list the eight flagged girders are indices 20 to 27, because these two X
        ' positions are adjacent around X = 0.
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400.0, [static].Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", [static].Arrangement.LatticeGirders(23).Name)

        ' From here on, the positive X side mirrors the negative side in reverse X order, with the
        ' same Y bases, directions and lengths. Girders 24 to 27 at +99.667 match girders 20 to 23
        ' at −99.667.
        Assert.AreEqual(99.6666666667, [static].Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(-600.0, [static].Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(24).Name)

        Assert.AreEqual(99.6666666667, [static].Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(-1200.0, [static].Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400.0, [static].Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", [static].Arrangement.LatticeGirders(25).Name)

        Assert.AreEqual(99.6666666667, [static].Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(1.0, [static].Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(26).Name)

        Assert.AreEqual(99.6666666667, [static].Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(1200.0, [static].Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(1.0, [static].Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, [static].Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400.0, [static].Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", [static].Arrangement.LatticeGirders(27).Name)

        ' Girders 28 to 31 at X = +299 match girders 16 to 19 at −299.
        Assert.AreEqual(299.0, [static].Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        Assert.AreEqual(560.0, [static].Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(28).Name)

        ' As at −299, the second base is 560 − 600 = −40.
        Assert.AreEqual(299.0, [static].Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(-40.0, [static].Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(29).Name)

        Assert.AreEqual(299.0, [static].Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(-640.0, [static].Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(30).Name)

        Assert.AreEqual(299.0, [static].Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(1.0, [static].Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(31).Name)

        ' Girders 32 to 36 at X = +405.5 match girders 11 to 15 at −405.5: three −Y pieces and two
        ' +Y pieces.
        Assert.AreEqual(405.5, [static].Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
        Assert.AreEqual(560.0, [static].Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(32).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(32).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(32).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(32).Name)

        Assert.AreEqual(405.5, [static].Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
        Assert.AreEqual(-240.0, [static].Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(33).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(33).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(33).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(33).Name)

        Assert.AreEqual(405.5, [static].Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
        Assert.AreEqual(-1040.0, [static].Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(34).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(34).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(34).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(34).Name)

        Assert.AreEqual(405.5, [static].Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(35).Direction.X, 0.0001)
        Assert.AreEqual(1.0, [static].Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(35).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(35).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(35).Name)

        ' 1200 = 600 + 600. This is the last girder at +405.5.
        Assert.AreEqual(405.5, [static].Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
        Assert.AreEqual(1200.0, [static].Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(36).Direction.X, 0.0001)
        Assert.AreEqual(1.0, [static].Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(36).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(36).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(36).IsIncludingDiagonals)
        Assert.AreEqual(400.0, [static].Arrangement.LatticeGirders(36).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", [static].Arrangement.LatticeGirders(36).Name)

        ' Girders 37 and 38 at X = +565.25 match girders 9 and 10. There are two −Y pieces and no
        ' +Y girder.
        Assert.AreEqual(565.25, [static].Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
        Assert.AreEqual(560.0, [static].Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(37).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(37).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(37).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(37).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(37).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(37).Name)

        Assert.AreEqual(565.25, [static].Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
        Assert.AreEqual(-240.0, [static].Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(38).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(38).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(38).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(38).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(38).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(38).Name)

        ' Girders 39 to 42 at X = +725 match girders 5 to 8.
        Assert.AreEqual(725.0, [static].Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
        Assert.AreEqual(560.0, [static].Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(39).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(39).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(39).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(39).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(39).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(39).Name)

        Assert.AreEqual(725.0, [static].Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
        Assert.AreEqual(-240.0, [static].Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(40).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(40).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(40).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(40).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(40).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(40).Name)

        Assert.AreEqual(725.0, [static].Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
        ' −1040 = −240 − 800. This is the last −Y piece at +725.
        Assert.AreEqual(-1040.0, [static].Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(41).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(41).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(41).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(41).IsIncludingDiagonals)
        Assert.AreEqual(400.0, [static].Arrangement.LatticeGirders(41).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", [static].Arrangement.LatticeGirders(41).Name)

        Assert.AreEqual(725.0, [static].Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(42).Direction.X, 0.0001)
        Assert.AreEqual(1.0, [static].Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(42).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(42).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(42).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(42).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(42).Name)

        ' Girders 43 and 44 at X = +884.75 match girders 3 and 4. The X step from +725 is again
        ' 159.75.
        Assert.AreEqual(884.75, [static].Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
        Assert.AreEqual(560.0, [static].Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(43).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(43).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(43).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(43).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(43).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(43).Name)

        Assert.AreEqual(884.75, [static].Arrangement.LatticeGirders(44).BasePoint.X, 0.0001)
        Assert.AreEqual(-240.0, [static].Arrangement.LatticeGirders(44).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(44).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(44).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(44).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(44).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(44).IsIncludingDiagonals)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(44).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", [static].Arrangement.LatticeGirders(44).Name)

        ' Girders 45 to 47 at X = +1006.663 match girders 0 to 2 and close the list. The step from
        ' 884.75 is 121.913.
        Assert.AreEqual(1006.6631677151, [static].Arrangement.LatticeGirders(45).BasePoint.X, 0.0001)
        Assert.AreEqual(560.0, [static].Arrangement.LatticeGirders(45).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(45).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(45).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(45).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(45).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(45).IsIncludingDiagonals)
        Assert.AreEqual(800.0, [static].Arrangement.LatticeGirders(45).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", [static].Arrangement.LatticeGirders(45).Name)

        Assert.AreEqual(1006.6631677151, [static].Arrangement.LatticeGirders(46).BasePoint.X, 0.0001)
        Assert.AreEqual(-240.0, [static].Arrangement.LatticeGirders(46).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(46).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, [static].Arrangement.LatticeGirders(46).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(46).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(46).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(46).IsIncludingDiagonals)
        Assert.AreEqual(400.0, [static].Arrangement.LatticeGirders(46).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", [static].Arrangement.LatticeGirders(46).Name)

        ' Index 47 is Count − 1 for the 48 girders asserted above. The last entry is the +Y piece
        ' at the largest X.
        Assert.AreEqual(1006.6631677151, [static].Arrangement.LatticeGirders(47).BasePoint.X, 0.0001)
        Assert.AreEqual(600.0, [static].Arrangement.LatticeGirders(47).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, [static].Arrangement.LatticeGirders(47).Direction.X, 0.0001)
        Assert.AreEqual(1.0, [static].Arrangement.LatticeGirders(47).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, [static].Arrangement.LatticeGirders(47).Height, 0.0001)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(47).IsFrontOfColumn)
        Assert.AreEqual(False, [static].Arrangement.LatticeGirders(47).IsIncludingDiagonals)
        Assert.AreEqual(400.0, [static].Arrangement.LatticeGirders(47).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", [static].Arrangement.LatticeGirders(47).Name)

#Region "Perimterbasierter Nachweis"
        ' The cast throws InvalidCastException if Results is not an IETAMultipleResults. Indexes 0
        ' to 7 are read below, so the list must hold at least eight perimeters, in order from the
        ' column outward.
        Dim list = DirectCast(hdbp.Results, IETAMultipleResults).BoundProofList
        ' bl is reassigned for each perimeter, so each group of assertions below reads exactly one
        ' band from the list.
        Dim bl As IBondProofValues

        ' Perimeter 1
        bl = list(0)
        ' For perimeters 1 to 7, lu grows by b = 159.75 = 0.75 × d each time: 319.5, 479.25, …
        ' 1278.0.
        Assert.AreEqual(319.5, bl.lu.Value(Linear.mm), 0.0001)
        ' For perimeters 1 to 7 the band width is 0.75 × 213 = 159.75. Only perimeter 8 differs.
        Assert.AreEqual(159.75, bl.b.Value(Linear.mm), 0.0001)
        ' u is the mean of uStart and uEnd: (3675.325 + 4679.064) / 2 = 4177.194. Also, uEnd −
        ' uStart = 2π × b = 2π × 159.75 = 1003.739.
        Assert.AreEqual(4177.19439975928, bl.u.Value(Linear.mm), 0.0001)
        ' uStart = u0 + 2π × (lu − b / 2) = 2169.717 + 2π × 239.625 = 3675.325. The band is
        ' centred on lu and runs from 239.625 to 399.375 mm.
        Assert.AreEqual(3675.32497334832, bl.uStart.Value(Linear.mm), 0.0001)
        ' Every uEnd is repeated as uStart of the next perimeter. The eight bands therefore form
        ' one continuous run from 3675.325 to 10952.510.
        Assert.AreEqual(4679.06382617025, bl.uEnd.Value(Linear.mm), 0.0001)
        ' Au = u × b = 4177.194 × 159.75 = 667307 mm², which is 0.667307 m².
        Assert.AreEqual(0.667306805361546, bl.Au.Value(Surface.m2), 0.0001)
        ' In each perimeter veda ≥ ved ≥ vede, so the stress falls from the start to the end of
        ' the band. Here vede, 2.05729, reappears as veda of perimeter 2.
        Assert.AreEqual(2.63042020210402, bl.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved lies between veda and vede, but it is not their mean: (2.63042 + 2.05729) / 2 =
        ' 2.34386, not 2.30972.
        Assert.AreEqual(2.30972460473711, bl.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.05729150331135, bl.vede.Value(Distributedload.N_mm2), 0.0001)
        ' The concrete part is 0.453333 in all eight perimeters.
        Assert.AreEqual(0.453333333333333, bl.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' This contribution falls with distance and is zero from perimeter 6 on. Those perimeters
        ' have lu of 1118.25 and above. That is beyond ls_prov + 1.5d = 796.663 + 319.5 =
        ' 1116.163.
        Assert.AreEqual(2.3558296418398, bl.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_MT is 0.265647 in all eight perimeters. It is the only steel term besides HDB
        ' that enters req_vRd_sy_ZT.
        Assert.AreEqual(0.265646599304348, bl.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_ZT_1m is 0.201548 in all eight perimeters. It does not appear in the
        ' req_vRd_sy_ZT differences worked out below.
        Assert.AreEqual(0.201547485837833, bl.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Zero here, because the HDB contribution covers the stress. For perimeter 1: 2.3097 −
        ' 0.4533 − 0.2656 − 2.3558 is below zero.
        Assert.AreEqual(0, bl.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' Perimeters 1 to 5 and 8 all have zero here, matching their zero req_vRd_sy_ZT.
        Assert.AreEqual(0, bl.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Perimeter 2
        bl = list(1)
        ' 319.5 + 159.75 = 479.25. Each band's lu is one b further out than the last.
        Assert.AreEqual(479.25, bl.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, bl.b.Value(Linear.mm), 0.0001)
        ' 4177.194 + 1003.739 = 5180.933. Each band adds 2π × 159.75 to u.
        Assert.AreEqual(5180.93325258122, bl.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4679.06382617025, bl.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5682.80267899219, bl.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 5180.933 × 159.75 = 827654 mm², which is 0.827654 m².
        Assert.AreEqual(0.82765408709985, bl.Au.Value(Surface.m2), 0.0001)
        ' veda here equals vede of perimeter 1, so the stress carries over from one band to the
        ' next.
        Assert.AreEqual(2.05729150331135, bl.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.85328343340874, bl.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.68487061146968, bl.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, bl.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The HDB part, 2.31078, exceeds ved − vRd_c − vRd_sy_MT = 1.85328 − 0.45333 − 0.26565 =
        ' 1.13430. That is why req_vRd_sy_ZT is zero for this band.
        Assert.AreEqual(2.31077798304918, bl.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bl.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bl.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bl.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bl.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Perimeter 3
        bl = list(2)
        ' lu = 639 = 3d. Its band runs from 559.125 to 718.875.
        Assert.AreEqual(639.0, bl.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, bl.b.Value(Linear.mm), 0.0001)
        ' 5180.933 + 1003.739 = 6184.672.
        Assert.AreEqual(6184.67210540316, bl.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5682.80267899219, bl.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6686.54153181413, bl.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 6184.672 × 159.75 = 988001 mm².
        Assert.AreEqual(0.988001368838155, bl.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.68487061146968, bl.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.54338766298087, bl.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.42277078945508, bl.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, bl.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The HDB part, 2.02770, still covers 1.54339 − 0.71898 = 0.82441.
        Assert.AreEqual(2.02770252251004, bl.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bl.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bl.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bl.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bl.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Perimeter 4
        bl = list(3)
        ' lu = 798.75 = 3.75d. Its band, from 718.875 to 878.625, contains ls_prov = 796.663.
        Assert.AreEqual(798.75, bl.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, bl.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7188.4109582251, bl.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6686.54153181413, bl.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7690.28038463607, bl.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.14834865057646, bl.Au.Value(Surface.m2), 0.0001)
        ' veda equals vede of perimeter 3.
        Assert.AreEqual(1.42277078945508, bl.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.31864960425166, bl.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.22779457038787, bl.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, bl.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The HDB part, 1.52963, covers 1.31865 − 0.71898 = 0.59967.
        Assert.AreEqual(1.52962967045999, bl.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bl.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bl.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bl.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bl.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Perimeter 5
        bl = list(4)
        ' lu = 958.5 = 4.5d. Its band runs from 878.625 to 1038.375.
        Assert.AreEqual(958.5, bl.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, bl.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8192.14981104704, bl.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7690.28038463607, bl.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8694.01923745801, bl.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.30869593231476, bl.Au.Value(Surface.m2), 0.0001)
        ' Unlike every other neighbouring pair, veda here, 1.04398, is not vede of perimeter 4,
        ' 1.22779. From here on the chain resumes: vede of this band reappears as veda of
        ' perimeter 6.
        Assert.AreEqual(1.04397764722599, bl.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.975931715809856, bl.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.915498268526609, bl.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, bl.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The HDB part, 0.63843, is the smallest nonzero one and still covers 0.97593 − 0.71898 =
        ' 0.25695.
        Assert.AreEqual(0.638428339974138, bl.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bl.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bl.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bl.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bl.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Perimeter 6
        bl = list(5)
        ' lu = 1118.25 = 5.25d. Its band, from 1038.375 to 1198.125, is the first with zero HDB
        ' contribution.
        Assert.AreEqual(1118.25, bl.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, bl.b.Value(Linear.mm), 0.0001)
        ' u = 2169.717 + 2π × 1118.25 = 9195.889.
        Assert.AreEqual(9195.88866386898, bl.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8694.01923745801, bl.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9697.75809027995, bl.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 9195.889 × 159.75 = 1469043 mm².
        Assert.AreEqual(1.46904321405307, bl.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.915498268526609, bl.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.861430941968105, bl.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.812741375321409, bl.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, bl.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' Zero from this band on. The requirement below therefore uses only vRd_c and vRd_sy_MT.
        Assert.AreEqual(0, bl.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bl.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bl.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' This is ved − vRd_c − vRd_sy_MT = 0.861431 − 0.453333 − 0.265647 = 0.142451. No HDB
        ' contribution is left at this perimeter.
        Assert.AreEqual(0.142451009330423, bl.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' A distance is only given where req_vRd_sy_ZT is above zero. In this case that is
        ' perimeters 6 and 7, both with 600 mm.
        Assert.AreEqual(600, bl.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Perimeter 7
        bl = list(6)
        ' lu = 1278 = 6d. This is the last band of the full width.
        Assert.AreEqual(1278.0, bl.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, bl.b.Value(Linear.mm), 0.0001)
        ' u = 9195.889 + 1003.739 = 10199.628.
        Assert.AreEqual(10199.6275166909, bl.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9697.75809027995, bl.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(10701.4969431019, bl.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 10199.628 × 159.75 = 1629391 mm².
        Assert.AreEqual(1.62939049579137, bl.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.812741375321409, bl.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.768635735690789, bl.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.728469104098696, bl.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, bl.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bl.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bl.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bl.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.768636 − 0.453333 − 0.265647 = 0.049656.
        Assert.AreEqual(0.0496558030531071, bl.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' Same distance as perimeter 6, although the requirement here, 0.049656, is about a third
        ' of 0.142451.
        Assert.AreEqual(600, bl.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Perimeter 8
        bl = list(7)
        ' The last band is narrower than the others. Its b of 39.95 is asserted against the
        ' floating-point result, so the trailing digits matter within the tolerance.
        Assert.AreEqual(1377.85, bl.lu.Value(Linear.mm), 0.0001)
        ' lu = 1278 + 159.75 / 2 + 39.95 / 2 = 1377.85. This band therefore starts at 1357.875,
        ' exactly where perimeter 7's band ends.
        Assert.AreEqual(39.9499999999998, bl.b.Value(Linear.mm), 0.0001)
        ' u = 2169.717 + 2π × 1377.85 = 10827.004. This is the same u0 + 2π × lu rule as for the
        ' full bands.
        Assert.AreEqual(10827.0035696128, bl.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(10701.4969431019, bl.uStart.Value(Linear.mm), 0.0001)
        ' uEnd = u0 + 2π × (1377.85 + 19.975) = u0 + 2π × 1397.825. This is the outer edge of the
        ' last band.
        Assert.AreEqual(10952.5101961237, bl.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 10827.004 × 39.95 = 432539 mm². The same u × b rule holds even though the band is
        ' narrower.
        Assert.AreEqual(0.432538792606028, bl.Au.Value(Surface.m2), 0.0001)
        ' veda equals vede of perimeter 7.
        Assert.AreEqual(0.728469104098696, bl.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.718975787444286, bl.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.709687952141137, bl.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, bl.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The HDB part stays zero, as in perimeters 6 and 7.
        Assert.AreEqual(0, bl.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bl.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bl.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Here ved − vRd_c − vRd_sy_MT = 0.718976 − 0.718980 is slightly negative and is reported
        ' as 0, not as a negative requirement.
        Assert.AreEqual(0, bl.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' With no requirement left, no distance is given, as in perimeters 1 to 5.
        Assert.AreEqual(0, bl.req_Distance_ZT.Value(Linear.mm), 0.0001)
#End Region
#End Region

    End Sub

End Class
