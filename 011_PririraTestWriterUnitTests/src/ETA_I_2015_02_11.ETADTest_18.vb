Imports Pririra.Contracts
Imports Pririra.Calculation.ETA
Imports SellaVia.Common
Imports SellaVia.Common.Base
Imports SellaVia.Measurement
Imports SellaVia.Data.UnitHelper
Imports SellaVia.Math
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project

Partial Public Class ETA_I_2015_02_11

#Region "ETAD"

    ''' <summary>
    ''' Corner case with edges to the right and below: an 80 × 80 cm column in a 34 cm slab, with a
    ''' 50 % load increase. It checks the punching values, required and provided areas, and the full
    ''' girder layout.
    ''' </summary>
    <TestMethod>
    Public Sub ETADTest_18()
        ' The inputs mostly follow ETADTest_17, but with an 80 × 80 cm column, a 34 cm slab, 750
        ' kN, vertical girders and the Crosswise strategy. Comparing the two shows how these
        ' inputs move the layout from 4 girders there to 27 here.
        Dim position As HDBPosition = New HDBPosition()
        ' The later DirectCast to MultipleCalculation, and the use of its StaticCalculation as
        ' CalculationEU, rely on this combination of design code, unit case and product producing
        ' those types. With other values the cast may throw.
        position.Common.DesignCode = "ETAD"
        position.Common.UnitCase = 4
        position.Common.Product = EProduct.Pririra
        ' Vertical goes with Direction (0, 1) on every girder asserted below, so each piece runs
        ' toward +Y from its base point. ETADTest_17 uses Horizontal and gets Direction (−1, 0).
        position.Pririra.DirectionOfFDB = ProFi.Contracts.ELatticeGirderDirection.Vertical
        position.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        position.Pririra.JointParallelToFDB = False
        position.Pririra.JointPerpendicularToFDB = False
        ' The 5 cm value reappears as the "/ 5" in every girder name, just as the 4 cm in
        ' ETADTest_17 gives "/ 4".
        position.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        position.Pririra.VerificationOfShear = True
        position.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        position.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' Both limits are given in cm, while lengths are asserted in mm. The layout uses exactly
        ' these two extremes, 400 and 800 mm, plus 600 mm for every front girder.
        position.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        position.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        position.Pririra.ArrangeFdbIIConstructively = False
        ' ETADTest_17 uses Standard. Here the layout has 11 front girders on five X lines and 16
        ' more girders on eight lines at negative X, each asserted by its index.
        position.Pririra.ArrangementStrategy = EArrangementStrategy.Crosswise
        position.Pririra.ElementStaggering = False
        position.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        position.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        position.Pririra.JointWidth.Value(Linear.cm) = 4
        position.Pririra.SurfaceRoughness = ESurfaceRoughness.verySmooth
        position.Pririra.UpperLoopOfDiagonalsInputOption = Contracts.UpperLoopOfDiagonalsInputOption.Manual
        ' MN/m² equals N/mm², so this 500 is the fyk that enters As_Req(0) without conversion. The
        ' FDBII yield strength is set to the same value.
        position.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        position.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        position.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        position.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
        position.Geometry.Slab.h.Value(Linear.cm) = 34
        position.Geometry.Slab.dm.Value(Linear.cm) = 30
        position.Geometry.Column.a.Value(Linear.cm) = 80
        position.Geometry.Column.b.Value(Linear.cm) = 80
        position.Geometry.Column.c.Value(Linear.cm) = 0
        position.Geometry.Column.e.Value(Linear.cm) = 0
        ' The edge flags match ETADTest_17, so both tests cover the same corner. In this layout no
        ' girder lies beyond X = 336.67 or below Y = −350.
        position.Geometry.Column.IsEdgeLeft = False
        position.Geometry.Column.IsEdgeRight = True
        position.Geometry.Column.IsEdgeUp = False
        position.Geometry.Column.IsEdgeDown = True
        position.Geometry.Column.IsAutoInfluence = False
        position.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        ' LX and LY give 6000 mm each way. The layout reaches X = −1885.59 at its far end and Y =
        ' 2250 at its top end, where girder 16 at 1650 plus its 600 mm length ends.
        position.Geometry.Slab.LX(Linear.cm) = 600
        position.Geometry.Slab.LY(Linear.cm) = 600
        position.Geometry.Slab.SlabType = SlabTyp.Composite
        position.Loads.StaticLoad.VEd.Value(Pointload.kN) = 750
        position.Loads.StaticLoad.LoadIncreasePercent = 50
        position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The cast throws InvalidCastException unless RhoProvider is a rhoSimple, and it comes
        ' after the switch to ByRho. The 1.14 is a percentage, as the vRdc1 result below shows.
        DirectCast(position.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.14
        position.Geometry.Slab.Co.Value(Linear.cm) = 3
        position.Geometry.Slab.Cu.Value(Linear.cm) = 3
        position.Geometry.Slab.Concrete = "C30/37"
        ' As in ETADTest_17, anchor and element choice are the string "auto". The test fixes no
        ' specific anchor or element and asserts only the layout that the calculation returns.
        position.Arrangement.AnchorChoice = "auto"
        position.Arrangement.Combinations.IsSpecialArrangement = False
        position.Arrangement.Combinations.ElementsArrangement = "auto"
        position.Arrangement.Art = HDBArt.Undefiniert

        ' InnerOptions is set on the option object taken from this position's StaticLoad
        ' calculation options, before Start runs. Both perimeter types asserted below still come
        ' out as RectangularDk.
        position.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor

        ' All input is set before the model is assigned and the calculation started. Results are
        ' read only afterwards.
        ViewController.Model = position
        ' The assertions read results right after this call without any wait, so they rely on the
        ' calculation having finished when Start returns.
        Calculation.Start()
        ' DirectCast throws unless the strategy is a MultipleCalculation. Only its
        ' StaticCalculation is checked here.
        Dim euCalc As CalculationEU = DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation

        ' Inputs were given in cm and kN, and results come back in mm and N. Hence VEd/1000, and
        ' 340 for h = 34 cm.
        Assert.AreEqual(750.0, euCalc.VEd / 1000.0, 0.0001)
        ' BetaFactor follows from LoadIncreasePercent = 50: 1 + 50/100 = 1.5.
        Assert.AreEqual(1.5, euCalc.BetaFactor, 0.0001)
        Assert.AreEqual(340.0, euCalc.h, 0.0001)
        ' d = 300 mm equals the dm input of 30 cm. It is the d that enters κ, the product vmin·d
        ' and MaxDistanceZoneD = 1.5·d.
        Assert.AreEqual(300.0, euCalc.d, 0.0001)
        Assert.AreEqual(800.0, euCalc.a, 0.0001)
        Assert.AreEqual(800.0, euCalc.b, 0.0001)
        Assert.AreEqual(0.0, euCalc.c, 0.0001)
        Assert.AreEqual(0.0, euCalc.e, 0.0001)
        Assert.AreEqual(30.0, euCalc.co, 0.0001)
        Assert.AreEqual(30.0, euCalc.cu, 0.0001)
        Assert.AreEqual("C30/37", euCalc.Concrete)
        ' Unlike lengths and loads, roh comes back unconverted: the 1.14 percent input is asserted
        ' as 1.14, not as 0.0114.
        Assert.AreEqual(1.14, euCalc.roh, 0.0001)

        ' 3200 equals 2·(a + b) for the 800 × 800 column.
        Assert.AreEqual(3200.0, euCalc.u0, 0.0001)
        ' With both IsEdgeRight and IsEdgeDown set, u1 is the two column sides plus a quarter
        ' circle of radius 2·d: 800 + 800 + π·600/2 ≈ 2542.48 mm.
        Assert.AreEqual(2542.47779607694, euCalc.u1, 0.0001)
        ' κ = 1 + √(200/d) with d in mm: 1 + √(200/300) ≈ 1.8165.
        Assert.AreEqual(1.81649658092773, euCalc.kappa, 0.0001)
        ' 0.12 equals 0.18/1.5.
        Assert.AreEqual(0.12, euCalc.CRdc, 0.0001)
        ' vRdc1 = CRdc·κ·(ρ·fck)^(1/3), with ρ entered in percent and fck = 30 from C30/37:
        ' 0.12·1.8165·(1.14·30)^(1/3) ≈ 0.7076 N/mm². vRdc_a below has the same form with 0.1 in
        ' place of 0.12.
        Assert.AreEqual(0.707551190703679, euCalc.vRdc1_m2, 0.0001)
        ' Equals vmin_m2·d = 0.46933·300 ≈ 140.80. min_vRdc_m_a on the outer perimeter is asserted
        ' to the same value.
        Assert.AreEqual(140.799724023881, euCalc.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(750.0, euCalc.VEd / 1000.0, 0.0001)
        ' VRdmax is 2.1 times vRdc1·u1·d. That product is 0.70755·2542.48·300 ≈ 539.68 kN, so
        ' VRdmax ≈ 1133.33 kN. The increased load β·VEd = 1.5·750 = 1125 kN lies just under it.
        Assert.AreEqual(1133.3279109297, euCalc.VRdmax / 1000.0, 0.0001)
        ' vmin = 0.035·κ^1.5·√fck = 0.035·2.4483·5.4772 ≈ 0.4693 N/mm². vmin_a_m2 below has the
        ' same value.
        Assert.AreEqual(0.469332413412936, euCalc.vmin_m2, 0.0001)
        ' ua_req is the length at which vRdc_a·ua_req·d reaches VRdc_a: 0.589626·4663.97·300 ≈
        ' 825,000 N, the 825 kN asserted below.
        Assert.AreEqual(4663.97288866645, euCalc.ua_req, 0.0001)
        ' ls_req is the radius of the required outer perimeter minus 1.5·d. From ua_req = a + b +
        ' π·r/2, r = (4663.97 − 1600)·2/π ≈ 1950.59 mm, and 1950.59 − 450 = 1500.59 mm. ls_prov is
        ' expected to match it exactly.
        Assert.AreEqual(1500.58604478836, euCalc.ls_req, 0.0001)
        Assert.AreEqual(1500.58604478836, euCalc.ls_prov, 0.0001)
        ' CRdc_a is 0.1 against 0.12 for CRdc, and vRdc_a_m2 keeps exactly that ratio: 0.707551 ×
        ' 0.1 / 0.12 = 0.589626 N/mm², as asserted next.
        Assert.AreEqual(0.1, euCalc.CRdc_a, 0.0001)
        Assert.AreEqual(0.589625992253066, euCalc.vRdc_a_m2, 0.0001)
        Assert.AreEqual(140.799724023881, euCalc.min_vRdc_m_a, 0.0001)
        ' The expected value lies about 0.018 N under 825 kN. The 0.0001 tolerance is applied
        ' after dividing by 1000, so in N it allows ±0.1 N.
        Assert.AreEqual(824.999982128134, euCalc.VRdc_a / 1000.0, 0.0001)
        Assert.AreEqual(0.469332413412936, euCalc.vmin_a_m2, 0.0001)
        ' The input ρ of 1.14 exceeds this minimum of 1.07.
        Assert.AreEqual(1.07, euCalc.MinRhoMoments, 0.0001)
        Assert.AreEqual(1.07, euCalc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(1.07, euCalc.MinRhoMomentsY, 0.0001)
        ' As_Req has seven entries, the same count as AsProv below, so each provided area can be
        ' paired by index with a required one.
        Assert.AreEqual(7, euCalc.As_Req.Count)
        ' As_Req(0) = β·VEd·1.15/fyk = 1,125,000·1.15/500 = 2587.5 mm². Entries 1 to 5 are exactly
        ' half of it.
        Assert.AreEqual(2587.5, euCalc.As_Req(0), 0.0001)
        Assert.AreEqual(1293.75, euCalc.As_Req(1), 0.0001)
        Assert.AreEqual(1293.75, euCalc.As_Req(2), 0.0001)
        Assert.AreEqual(1293.75, euCalc.As_Req(3), 0.0001)
        Assert.AreEqual(1293.75, euCalc.As_Req(4), 0.0001)
        Assert.AreEqual(1293.75, euCalc.As_Req(5), 0.0001)
        ' The last entry breaks the pattern of halves: 218.99 / 1293.75 ≈ 0.169. It is also the
        ' start value of AsReqUaDelta1cm.
        Assert.AreEqual(218.994757533073, euCalc.As_Req(6), 0.0001)
        ' AsReq is expected to hold the same seven values as As_Req, in the same order.
        Assert.AreEqual(7, euCalc.AsReq.Count)
        Assert.AreEqual(2587.5, euCalc.AsReq(0), 0.0001)
        Assert.AreEqual(1293.75, euCalc.AsReq(1), 0.0001)
        Assert.AreEqual(1293.75, euCalc.AsReq(2), 0.0001)
        Assert.AreEqual(1293.75, euCalc.AsReq(3), 0.0001)
        Assert.AreEqual(1293.75, euCalc.AsReq(4), 0.0001)
        Assert.AreEqual(1293.75, euCalc.AsReq(5), 0.0001)
        Assert.AreEqual(218.994757533073, euCalc.AsReq(6), 0.0001)
        ' This list has 19 entries against the 7 of As_Req. Only its first entry ties the two
        ' lists together.
        Assert.AreEqual(19, euCalc.AsReqUaDelta1cm.Count)
        ' The first entry equals As_Req(6). Each following entry grows by a constant 57.5 mm², so
        ' entry n is 218.9948 + 57.5·n, and entry 18 gives 1253.9948.
        Assert.AreEqual(218.994757533073, euCalc.AsReqUaDelta1cm(0), 0.0001)
        ' At the fyk/1.15 = 434.78 N/mm² used for As_Req(0), each 57.5 mm² step corresponds to
        ' 57.5 × 434.78 ≈ 25,000 N, that is 25 kN per entry.
        Assert.AreEqual(276.494757533073, euCalc.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(333.994757533073, euCalc.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(391.494757533073, euCalc.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(448.994757533073, euCalc.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(506.494757533073, euCalc.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(563.994757533073, euCalc.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(621.494757533073, euCalc.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(678.994757533073, euCalc.AsReqUaDelta1cm(8), 0.0001)
        Assert.AreEqual(736.494757533073, euCalc.AsReqUaDelta1cm(9), 0.0001)
        Assert.AreEqual(793.994757533073, euCalc.AsReqUaDelta1cm(10), 0.0001)
        Assert.AreEqual(851.494757533073, euCalc.AsReqUaDelta1cm(11), 0.0001)
        Assert.AreEqual(908.994757533073, euCalc.AsReqUaDelta1cm(12), 0.0001)
        Assert.AreEqual(966.494757533073, euCalc.AsReqUaDelta1cm(13), 0.0001)
        Assert.AreEqual(1023.99475753307, euCalc.AsReqUaDelta1cm(14), 0.0001)
        Assert.AreEqual(1081.49475753307, euCalc.AsReqUaDelta1cm(15), 0.0001)
        Assert.AreEqual(1138.99475753307, euCalc.AsReqUaDelta1cm(16), 0.0001)
        Assert.AreEqual(1196.49475753307, euCalc.AsReqUaDelta1cm(17), 0.0001)
        Assert.AreEqual(1253.99475753307, euCalc.AsReqUaDelta1cm(18), 0.0001)
        ' Indices below follow the order of LatticeGirders. Any change in count or order shifts
        ' every later assertion.
        Assert.AreEqual(27, euCalc.Arrangement.LatticeGirders.Count)
        ' AsProv has exactly as many entries as As_Req. The index-by-index comparison in the
        ' comment below depends on that match.
        Assert.AreEqual(7, euCalc.Arrangement.AsProv.Count)
        ' Every provided area is at least the matching required one, from 3740.77 ≥ 2587.5 down to
        ' 577.20 ≥ 218.99. This is consistent with IsSufficientReinforcement being true below.
        Assert.AreEqual(3740.7659833034, euCalc.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(1807.00798887757, euCalc.Arrangement.AsProv(1), 0.0001)
        ' Index 2 has the smallest margin, 1591.20 / 1293.75 ≈ 1.23. AsProv(0) has 3740.77 /
        ' 2587.5 ≈ 1.45, and index 6 the widest, 577.20 / 218.99 ≈ 2.64.
        Assert.AreEqual(1591.20481551958, euCalc.Arrangement.AsProv(2), 0.0001)
        ' Entries 2, 5, 3 and 4 rise in equal steps of 63.375 mm²: 1591.20, 1654.58, 1717.95,
        ' 1781.33.
        Assert.AreEqual(1717.95482106784, euCalc.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(1781.32982384197, euCalc.Arrangement.AsProv(4), 0.0001)
        Assert.AreEqual(1654.57981829371, euCalc.Arrangement.AsProv(5), 0.0001)
        Assert.AreEqual(577.204771133503, euCalc.Arrangement.AsProv(6), 0.0001)
        ' The three layout flags are checked before any girder coordinate. A failed layout is
        ' therefore reported here, not as a mismatch in a position further down.
        Assert.IsTrue(euCalc.Arrangement.IsAllowableDistanceMaintained)
        Assert.IsTrue(euCalc.Arrangement.IsSuccess)
        Assert.IsTrue(euCalc.Arrangement.IsSufficientReinforcement)
        ' The arrangement holds ls_prov as a value with units, read here in mm. CalculationEU
        ' exposes the same 1500.586 as a plain number already in mm.
        Assert.AreEqual(1500.58604478836, euCalc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' This is the X pitch of the front girders. It is asserted to four decimals, so the 0.0001
        ' tolerance admits only 168.3333 to 168.3335.
        Assert.AreEqual(168.3334, euCalc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' 450 equals 1.5·d.
        Assert.AreEqual(450.0, euCalc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' With eAutomatic set on the load options, both perimeters resolve to eStudWall in this
        ' case.
        Assert.AreEqual(PerimeterType.RectangularDk, euCalc.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.RectangularDk, euCalc.OuterPerimeterType)
        ' The five front lines at −336.67, −168.33, 0, 168.33 and 336.67 are one MaxDistanceZoneC
        ' pitch apart. The lines at 0 and ±336.67 carry three pieces each, and the lines at
        ' ±168.33 carry one each: 3 + 1 + 3 + 1 + 3 = 11.
        Assert.AreEqual(336.6667, euCalc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Front girders start at Y = 400 = b/2, in line with DistanceToFaceOfColumn = 0. They run
        ' in 600 mm pieces laid end to end: 400, 1000, 1600.
        Assert.AreEqual(400.0, euCalc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction is checked component by component. A girder flipped to (0, −1) would fail here
        ' even if it stayed on the same line.
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Girder height 280 mm equals h − co − cu = 340 − 30 − 30, and every girder in this case
        ' has it. The "28" in each name matches it in cm, and the trailing number of each name
        ' matches Length in cm.
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        ' Across all 27 girders, IsIncludingDiagonals is true exactly where IsFrontOfColumn is
        ' true: indices 0 to 10 have both, and 11 to 26 have neither.
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' All eleven front girders are 600 mm long. The 400 and 800 mm pieces appear only from
        ' index 11 on.
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(0).Name)
        Assert.AreEqual(336.6667, euCalc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(1000.0, euCalc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(1).Name)
        ' The third piece on this line ends at Y = 1600 + 600 = 2200 mm.
        Assert.AreEqual(336.6667, euCalc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(1600.0, euCalc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(2).Name)
        ' The ±168.33 lines hold a single front piece each, from Y = 400 to 1000. The lines at 0
        ' and ±336.67 hold three each.
        Assert.AreEqual(168.3333, euCalc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(400.0, euCalc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(3).Name)
        ' X = 0 is the middle of the five front lines, which lie symmetrically about it.
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(400.0, euCalc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(4).Name)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(1000.0, euCalc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(5).Name)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(1600.0, euCalc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(6).Name)
        ' This mirrors girder 3 about X = 0: again one 600 mm piece starting at Y = 400.
        Assert.AreEqual(-168.3333, euCalc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(400.0, euCalc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(7).Name)
        ' This mirrors girders 0 to 2. The three pieces on the −336.67 line are girders 8, 9 and
        ' 10.
        Assert.AreEqual(-336.6667, euCalc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(400.0, euCalc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(8).Name)
        Assert.AreEqual(-336.6667, euCalc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(1000.0, euCalc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(9).Name)
        Assert.AreEqual(-336.6667, euCalc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(1600.0, euCalc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.IsTrue(euCalc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(10).Name)
        ' From index 11 on, girders are not in front of the column, have no diagonals and lie only
        ' at negative X. Lines from −655 to −1780 are 225 mm apart, within MaxDistanceZoneD. The
        ' last step to −1885.59 is 105.59 mm.
        Assert.AreEqual(-505.0, euCalc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        ' Outer runs start at Y = −350 or −150, below the Y = 400 where every front girder starts.
        Assert.AreEqual(-350.0, euCalc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        ' Lengths in this case are 400, 600 and 800 mm, all within MinLatticeGirderLength and
        ' MaxLatticeGirderLength (40 to 80 cm).
        Assert.AreEqual(800.0, euCalc.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 80", euCalc.Arrangement.LatticeGirders(11).Name)
        ' On each outer line, a piece's base Y is the previous base Y plus the previous length:
        ' −350 + 800 = 450 here.
        Assert.AreEqual(-505.0, euCalc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(450.0, euCalc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(12).Name)
        ' −505 equals −336.67 − 168.33, one ZoneC pitch past the outermost front line. The step
        ' from −505 to −655 is 150 mm, shorter than the 225 mm between the later lines.
        Assert.AreEqual(-655.0, euCalc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-350.0, euCalc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(800.0, euCalc.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 80", euCalc.Arrangement.LatticeGirders(13).Name)
        Assert.AreEqual(-655.0, euCalc.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(450.0, euCalc.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(14).Name)
        ' The chain continues: 450 + 600 = 1050, and then 1050 + 600 = 1650 for girder 16.
        Assert.AreEqual(-655.0, euCalc.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(1050.0, euCalc.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(15).Name)
        ' Girder 16 ends at Y = 2250, the highest point in the layout. The −655 line is the only
        ' outer line with four pieces.
        Assert.AreEqual(-655.0, euCalc.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(1650.0, euCalc.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600.0, euCalc.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", euCalc.Arrangement.LatticeGirders(16).Name)
        ' The −880, −1330 and −1780 lines each carry one 400 mm piece from Y = −150 to 250. They
        ' alternate with the longer runs on the −1105 and −1555 lines.
        Assert.AreEqual(-880.0, euCalc.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-150.0, euCalc.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400.0, euCalc.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", euCalc.Arrangement.LatticeGirders(17).Name)
        ' −1105 lies 225 mm beyond −880. Its three 800 mm pieces run from −350 to 450, then 1250,
        ' and end at 2050.
        Assert.AreEqual(-1105.0, euCalc.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(-350.0, euCalc.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(800.0, euCalc.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 80", euCalc.Arrangement.LatticeGirders(18).Name)
        Assert.AreEqual(-1105.0, euCalc.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(450.0, euCalc.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(800.0, euCalc.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 80", euCalc.Arrangement.LatticeGirders(19).Name)
        Assert.AreEqual(-1105.0, euCalc.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(1250.0, euCalc.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(800.0, euCalc.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 80", euCalc.Arrangement.LatticeGirders(20).Name)
        Assert.AreEqual(-1330.0, euCalc.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(-150.0, euCalc.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400.0, euCalc.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", euCalc.Arrangement.LatticeGirders(21).Name)
        ' −1555 repeats the −1105 pattern for two pieces, starting at −350 and then 450.
        Assert.AreEqual(-1555.0, euCalc.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(-350.0, euCalc.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(800.0, euCalc.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 80", euCalc.Arrangement.LatticeGirders(22).Name)
        Assert.AreEqual(-1555.0, euCalc.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(450.0, euCalc.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(800.0, euCalc.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 80", euCalc.Arrangement.LatticeGirders(23).Name)
        ' The closing piece here is 400 mm instead of 800, so this line ends at Y = 1650, 400 mm
        ' short of the −1105 line.
        Assert.AreEqual(-1555.0, euCalc.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(1250.0, euCalc.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(400.0, euCalc.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", euCalc.Arrangement.LatticeGirders(24).Name)
        ' This is the last regular step: −1555 − 225 = −1780.
        Assert.AreEqual(-1780.0, euCalc.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(-150.0, euCalc.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400.0, euCalc.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", euCalc.Arrangement.LatticeGirders(25).Name)
        ' In magnitude, 1885.5861 exceeds ls_req = 1500.5860 by 385.0 mm and shares its fractional
        ' part. The four-decimal expectation leaves a window of ±0.0001 around it.
        Assert.AreEqual(-1885.5861, euCalc.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        ' Like every other line with pieces from −350, the last line starts there. With a single
        ' 400 mm piece it ends at Y = 50.
        Assert.AreEqual(-350.0, euCalc.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, euCalc.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(1.0, euCalc.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, euCalc.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.IsFalse(euCalc.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(400.0, euCalc.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", euCalc.Arrangement.LatticeGirders(26).Name)

    End Sub

#End Region

End Class
