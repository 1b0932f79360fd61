Option Explicit On
Option Strict On

Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Pririra.Contracts
Imports Pririra.Calculation.ETA

Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB

#Region "ETAD 2025-E011"
    ''' <summary>
    ''' Runs one complete punching shear case end to end: an element slab with a joint perpendicular
    ''' to the FDB on the right, a 1200 x 450 mm interior column and 1175 kN. It pins every computed
    ''' value, all 48 arranged lattice girders in their output order and five bond proof sections.
    ''' Any change to the calculation or the arrangement that moves a value by more than 0.0001
    ''' fails here.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_Fuge_rechts_Case1()
        '     Position: Fuge rechts
        'Arrange : Eingabedaten einsetzen
        Dim Position As New ProFi.Project.HDBPosition()
        ' Every input is written with an explicit unit, while most results are read back as plain
        ' numbers in mm and N. For example h is entered as 30 cm and asserted as 300, and VEd is
        ' entered as 1175 kN and divided by 1000 before it is compared.
        With Position
            ' Nothing below reads these three values back. After Start, PririraCalculationStrategy
            ' must still cast to a MultipleCalculation whose StaticCalculation is a CalculationEU.
            ' If it does not, the test ends with InvalidCastException before its first assertion.
            .Common.DesignCode = "ETAD"
            ' UnitCase 1 is not asserted anywhere below, and each input still names its own unit
            ' in its Value call.
            .Common.UnitCase = 1
            .Common.Product = ProFi.Contracts.EProduct.Pririra
            ' All 48 girders asserted below have Direction.Y = 0, so with this setting they all
            ' run along X.
            .Pririra.DirectionOfFDB = ProFi.Contracts.ELatticeGirderDirection.Horizontal
            ' Compression is the load direction here. VEd is entered as a positive 1175 kN and
            ' asserted as a positive 1 175 000 N, so input and result carry the same sign.
            .Pririra.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression
            ' The parallel joint stays off. No base point asserted below falls strictly between X
            ' = 560 and X = 600, and no girder crosses that strip, since the +X pieces start at
            ' 600 or beyond and the −X pieces at 560 or below.
            .Pririra.JointParallelToFDB = False
            ' Only the perpendicular joint is active. With JointWidth 4 cm the arrangement leaves
            ' a 40 mm gap in the rows, between the girders starting at X = 600 and those starting
            ' at X = 560.
            .Pririra.JointPerpendicularToFDB = True
            ' This value is entered by hand in cm, and UpperLoopOfDiagonalsInputOption further
            ' down is set to Manual. No assertion in this test reads it back.
            .Pririra.UpperLoopOfDiagonals.Value(SellaVia.Measurement.Linear.cm) = 5
            .Pririra.VerificationOfShear = True
            .Pririra.DistanceBesideColumn.Value(SellaVia.Measurement.Linear.cm) = 3.9
            ' The distance to the column face is zero. The front-row base points asserted below
            ' sit exactly at X = ±600, which is a / 2 with nothing added.
            .Pririra.DistanceToFaceOfColumn.Value(SellaVia.Measurement.Linear.cm) = 0
            ' Every girder length asserted below is 400, 600 or 800 mm, inside this 40 to 80 cm
            ' range. Changing either bound is expected to change the arrangement assertions.
            .Pririra.MinLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 40
            ' Both bounds are multiples of 200 mm, as are all three asserted lengths. The 800 mm
            ' pieces reach this upper bound and the 400 mm pieces reach the lower bound of 40 cm.
            .Pririra.MaxLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 80
            .Pririra.ArrangeFdbIIConstructively = False
            .Pririra.ArrangementStrategy = ProFi.Contracts.EArrangementStrategy.Standard
            ' No row below is offset against its neighbours. The +X pieces start at X = 600 in
            ' each row that has one, and mirrored rows repeat the same length sequence.
            .Pririra.ElementStaggering = False
            ' The joint seen in the results lies between X = 560 and X = 600, right at the column
            ' face, since a / 2 = 600 mm.
            .Pririra.JointHorizontalAlignment = ProFi.Contracts.EJointHorizontalAlignment.Right
            ' The rows below are mirrored about Y = 0 and run from Y = −964.75 to 964.75. No
            ' asserted row is broken along Y.
            .Pririra.JointVerticalAlignment = ProFi.Contracts.EJointVerticalAlignment.Center
            .Pririra.JointWidth.Value(SellaVia.Measurement.Linear.cm) = 4
            .Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.rough
            .Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
            ' Both yield strengths are 500, so the As_Req checks give the same numbers whichever
            ' of the two enters them. With 500 the first entry works out as 1 292 500 × 1.15 / 500
            ' = 2972.75, the asserted As_Req(0).
            .Pririra.YieldStrengthFyk.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500
            .Pririra.YieldStrengthFykFDBII.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500
            ' Neither reinforcement diameter is read back by any assertion in this test.
            .Pririra.DiameterTransverseReinforcement.Value(SellaVia.Measurement.Linear.mm) = 8
            .Pririra.DiameterLongitudinalReinforcement.Value(SellaVia.Measurement.Linear.mm) = 12
            ' h is asserted back as 300, and h − d = 300 − 213 = 87 mm. None of the worked numbers
            ' below uses h itself.
            .Geometry.Slab.h.Value(SellaVia.Measurement.Linear.cm) = 30
            ' d = 213 mm drives most derived values checked below. It feeds kappa, gives 1.5 d =
            ' 319.5 for MaxDistanceZoneD and the first bond section, and gives 0.75 d = 159.75 for
            ' the bond band width b.
            .Geometry.Slab.dm.Value(SellaVia.Measurement.Linear.cm) = 21.3
            ' a is the column size along X, the direction the girders run. The front rows begin at
            ' X = ±600, a / 2 either side of the axis, and the +X pieces of the other rows also
            ' start at 600.
            .Geometry.Column.a.Value(SellaVia.Measurement.Linear.cm) = 120
            ' b is the column size across the rows. Half of it, 225, lies between the front rows
            ' at ±99.667 and the next rows at ±299.
            .Geometry.Column.b.Value(SellaVia.Measurement.Linear.cm) = 45
            ' c and e are entered as 0 here and asserted back as 0 further down.
            .Geometry.Column.c.Value(SellaVia.Measurement.Linear.cm) = 0
            .Geometry.Column.e.Value(SellaVia.Measurement.Linear.cm) = 0
            ' With no edge set, the girders asserted below reach out on all sides: X runs from
            ' −1640 to 1600 and Y from −964.75 to 964.75.
            .Geometry.Column.IsEdgeLeft = False
            .Geometry.Column.IsEdgeRight = False
            .Geometry.Column.IsEdgeUp = False
            .Geometry.Column.IsEdgeDown = False
            ' IsAutoInfluence is True and PenetrationDepth is 0. Neither value is read back below.
            .Geometry.Column.IsAutoInfluence = True
            .Geometry.Column.PenetrationDepth.Value(SellaVia.Measurement.Linear.cm) = 0
            ' LX and LY give a 6000 × 6000 mm slab. The farthest girder point asserted below, X =
            ' −1640, is 1640 mm from the column axis.
            .Geometry.Slab.LX(SellaVia.Measurement.Linear.cm) = 600
            .Geometry.Slab.LY(SellaVia.Measurement.Linear.cm) = 600
            .Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite
            .Loads.StaticLoad.VEd.Value(SellaVia.Measurement.Pointload.kN) = 1175
            ' BetaFactor becomes 1 + 10 / 100 = 1.1. The outer perimeter is sized for 1.1 × 1175 =
            ' 1292.5 kN, the value asserted for VRdc_a.
            .Loads.StaticLoad.LoadIncreasePercent = 10
            ' This line must stay before the cast below. DirectCast throws InvalidCastException if
            ' RhoProvider is not an rhoSimple at that point.
            .Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Ratio
            ' The 1.26 enters the expected shear values directly as the 1.26 in (1.26 × 30)^(1/3).
            DirectCast(.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1.26
            ' co and cu come back in mm as 55 and 25.
            .Geometry.Slab.Co.Value(SellaVia.Measurement.Linear.cm) = 5.5
            .Geometry.Slab.Cu.Value(SellaVia.Measurement.Linear.cm) = 2.5
            ' The string is compared exactly in the results. Its 30 is the fck used in the vRdc
            ' and vmin worked numbers below.
            .Geometry.Slab.Concrete = "C30/37"
            ' AnchorChoice and ElementsArrangement are on auto, and IsSpecialArrangement is False.
            ' The arrangement asserted below uses one name stem, FDB 22 / 5, in three lengths.
            .Arrangement.AnchorChoice = "auto"
            .Arrangement.Combinations.IsSpecialArrangement = False
            .Arrangement.Combinations.ElementsArrangement = "auto"
            .Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Undefiniert
            ' These are the inputs for the bond proof. Its results are the five sections read
            ' through IBondProofResults at the end of the test.
            With .Pririra.BondProof
                ' 10.125 kN/m² is 0.010125 N/mm². Over the first section's Au of 0.729 m² it comes
                ' to 10.125 × 0.729 = 7.38 kN.
                .DeductibleLoad.Value(SellaVia.Measurement.Distributedload.kN_m2) = 10.125
                With .AssemblingLatticeGirderProperties
                    ' The sizes of this girder set are given in mm, while the slab and column
                    ' inputs above are given in cm.
                    .BottomChord.Value(SellaVia.Measurement.Linear.mm) = 6
                    .Diagonal.Value(SellaVia.Measurement.Linear.mm) = 6
                    .TopChord.Value(SellaVia.Measurement.Linear.mm) = 10
                    .Height.Value(SellaVia.Measurement.Linear.mm) = 110
                    ' The arranged girders asserted below are 220 mm high, so their height is
                    ' neither of the 110 mm or 120 mm entered for these girder properties.
                    .Type = ProFi.Contracts.ELatticeGirderType.E
                End With
                ' 500 mm is more than any row spacing asserted below. The widest spacing is
                ' 199.333 mm, between the rows at ±99.667 and ±299.
                .AssemblingGirderDistance.Value(SellaVia.Measurement.Linear.mm) = 500
                ' This is a second girder set, of type EQ and 120 mm high. Like the first set, its
                ' values are not echoed in any girder field asserted below.
                With .AdditionalLatticeGirderProperties
                    .BottomChord.Value(SellaVia.Measurement.Linear.mm) = 5
                    .Diagonal.Value(SellaVia.Measurement.Linear.mm) = 7
                    .TopChord.Value(SellaVia.Measurement.Linear.mm) = 5
                    .Height.Value(SellaVia.Measurement.Linear.mm) = 120
                    .Type = ProFi.Contracts.ELatticeGirderType.EQ
                End With
            End With
            ' GetCalcOption(Of IPerimeterOption) returns the perimeter option object from
            ' CalcOptions, and InnerOptions is set to 2 on it. InnerPerimeterType and
            ' OuterPerimeterType are both asserted as Rectangular.
            .Loads.StaticLoad.CalcOptions.GetCalcOption(Of ProFi.Project.IPerimeterOption)().InnerOptions = 2
        End With
        ' The model is assigned before Start. Both DirectCasts throw InvalidCastException if
        ' ViewController is not an IController or Position is not an IModel. Position.Results is
        ' read again for the bond proof assertions at the end.
        DirectCast(ViewController, SellaVia.Common.IController).Model = DirectCast(Position, SellaVia.Common.IModel)

        'Act   : Berechnung starten
        With Me.Calculation
            ' The assertions read results as soon as Start returns, so the whole calculation must
            ' be finished by then.
            .Start()


            'Assert: Berechnungsergebnisse testen
            Dim Results As Pririra.Calculation.ETA.CalculationEU = DirectCast(CType(.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)

            ' The cast to Results throws InvalidCastException unless the strategy is a
            ' MultipleCalculation whose StaticCalculation is a CalculationEU. The delta 0.0001 is
            ' absolute: for values divided by 1000 it is 0.1 N, and elsewhere the reference
            ' figures must be reproduced to about four decimals. VEd is held in N, 1175 kN = 1 175
            ' 000 N.
            Assert.AreEqual(1175, Results.VEd / 1000, 0.0001)
            Assert.AreEqual(1.1, Results.BetaFactor, 0.0001)
            ' Inputs given in cm come back in mm: 30 cm gives 300, 21.3 cm gives 213, 120 cm gives
            ' 1200 and 45 cm gives 450.
            Assert.AreEqual(300, Results.h, 0.0001)
            Assert.AreEqual(213, Results.d, 0.0001)
            Assert.AreEqual(1200, Results.a, 0.0001)
            Assert.AreEqual(450, Results.b, 0.0001)
            ' c and e are both 0, as entered, so the column has no offset in the results.
            Assert.AreEqual(0, Results.c, 0.0001)
            Assert.AreEqual(0, Results.e, 0.0001)
            Assert.AreEqual(55, Results.co, 0.0001)
            Assert.AreEqual(25, Results.cu, 0.0001)
            Assert.AreEqual("C30/37", Results.Concrete)
            ' Rho is stored as entered, 1.26, with no unit conversion, unlike the cm inputs above.
            Assert.AreEqual(1.26, Results.roh, 0.0001)
            ' 2556 equals 12 × d = 12 × 213. It is less than the full column perimeter, 2 × (1200
            ' + 450) = 3300 mm.
            Assert.AreEqual(2556, Results.u0, 0.0001)
            ' u1 equals u0 plus a full circle at 2 d: 2556 + 2π × 426 = 5232.64 mm.
            Assert.AreEqual(5232.6369408585, Results.u1, 0.0001)
            ' 1 + sqrt(200 / 213) = 1 + 0.969 = 1.969.
            Assert.AreEqual(1.96900316622302, Results.kappa, 0.0001)
            ' CRdc is 0.12 and CRdc_a below is 0.1, a ratio of 1.2. vRdc1_m2 / vRdc_a_m2 = 0.79297
            ' / 0.66081 gives the same 1.2, because the rest of the two expressions is identical.
            Assert.AreEqual(0.12, Results.CRdc, 0.0001)
            ' 0.12 × 1.969 × (1.26 × 30)^(1/3) = 0.2363 × 3.356 = 0.793.
            Assert.AreEqual(0.792972744831702, Results.vRdc1_m2, 0.0001)
            ' vmin_m2 × d = 0.5297 × 213 = 112.82. min_vRdc_m_a below has the same value.
            Assert.AreEqual(112.81787023501, Results.min_vRdc_m_crit, 0.0001)
            ' VEd is checked a second time here, next to VRdmax. 1856.0 / 1175 = 1.58, so VEd
            ' stays well under VRdmax.
            Assert.AreEqual(1175, Results.VEd / 1000, 0.0001)
            ' 1855.999 kN equals 2.1 × vRdc1_m2 × u1 × d = 2.1 × 0.79297 × 5232.64 × 213 = 1 855
            ' 999 N, divided by 1000 here.
            Assert.AreEqual(1855.99910107536, Results.VRdmax / 1000, 0.0001)
            ' 0.035 × 1.969^1.5 × sqrt(30) = 0.035 × 2.763 × 5.477 = 0.5297.
            Assert.AreEqual(0.529661362605679, Results.vmin_m2, 0.0001)
            ' The perimeter at which the increased load is carried by vRdc_a_m2: 1 292 500 /
            ' (0.6608 × 213) = 9182.78 mm.
            Assert.AreEqual(9182.77635784251, Results.ua_req, 0.0001)
            ' (9182.78 − 2556) / 2π − 1.5 × 213 = 1054.68 − 319.5 = 735.18 mm.
            Assert.AreEqual(735.183757066727, Results.ls_req, 0.0001)
            ' The provided length equals the required one exactly here. Arrangement.ls_prov below
            ' repeats it in mm.
            Assert.AreEqual(735.183757066727, Results.ls_prov, 0.0001)
            Assert.AreEqual(0.1, Results.CRdc_a, 0.0001)
            ' This has the same form as vRdc1_m2 but with CRdc_a 0.1: 0.1 × 1.969 × 3.356 =
            ' 0.6608.
            Assert.AreEqual(0.660810620693085, Results.vRdc_a_m2, 0.0001)
            Assert.AreEqual(112.81787023501, Results.min_vRdc_m_a, 0.0001)
            ' vRdc_a_m2 × d × ua_req = 0.6608 × 213 × 9182.78 = 1 292 500 N, which equals
            ' BetaFactor × VEd.
            Assert.AreEqual(1292.49981462137, Results.VRdc_a / 1000, 0.0001)
            ' This is the same value as vmin_m2, 0.5297, which lies below both vRdc1_m2 (0.793)
            ' and vRdc_a_m2 (0.661).
            Assert.AreEqual(0.529661362605679, Results.vmin_a_m2, 0.0001)
            ' Bemessung FDB
            Assert.AreEqual(0.83, Results.MinRhoMoments, 0.0001)
            Assert.AreEqual(0.83, Results.MinRhoMomentsX, 0.0001)
            Assert.AreEqual(0.83, Results.MinRhoMomentsY, 0.0001)

            ' Prüfung Zugkraftdeckung Klinkungsecke
            Assert.AreEqual(5, Results.As_Req.Count)
            ' The first entry is exactly twice each of the next three: 2 × 1486.375 = 2972.75. The
            ' last entry reappears as the first value of AsReqUaDelta1cm.
            Assert.AreEqual(2972.75, Results.As_Req(0), 0.0001)
            ' 1486.375 = 646 250 × 1.15 / 500, where 646 250 N is half of BetaFactor × VEd = 1 292
            ' 500 N. As_Req(0) is the same calculation with the full 1 292 500 N.
            Assert.AreEqual(1486.375, Results.As_Req(1), 0.0001)
            Assert.AreEqual(1486.375, Results.As_Req(2), 0.0001)
            Assert.AreEqual(1486.375, Results.As_Req(3), 0.0001)
            Assert.AreEqual(151.742903192838, Results.As_Req(4), 0.0001)


            ' The test requires AsReq to match As_Req entry for entry.
            Assert.AreEqual(5, Results.AsReq.Count)
            Assert.AreEqual(2972.75, Results.AsReq(0), 0.0001)
            Assert.AreEqual(1486.375, Results.AsReq(1), 0.0001)
            Assert.AreEqual(1486.375, Results.AsReq(2), 0.0001)
            Assert.AreEqual(1486.375, Results.AsReq(3), 0.0001)
            Assert.AreEqual(151.742903192838, Results.AsReq(4), 0.0001)

            ' Prüfung Bewehrung Gegenrand
            Assert.AreEqual(15, Results.AsReqUaDelta1cm.Count)
            ' Entries grow linearly by 93.0438 per index, starting from As_Req(4). The last one is
            ' 151.7429 + 14 × 93.0438 = 1454.356.
            Assert.AreEqual(151.742903192838, Results.AsReqUaDelta1cm(0), 0.0001)
            Assert.AreEqual(244.786721659192, Results.AsReqUaDelta1cm(1), 0.0001)
            Assert.AreEqual(337.830540125545, Results.AsReqUaDelta1cm(2), 0.0001)
            Assert.AreEqual(430.874358591899, Results.AsReqUaDelta1cm(3), 0.0001)
            Assert.AreEqual(523.918177058253, Results.AsReqUaDelta1cm(4), 0.0001)
            Assert.AreEqual(616.961995524606, Results.AsReqUaDelta1cm(5), 0.0001)
            Assert.AreEqual(710.00581399096, Results.AsReqUaDelta1cm(6), 0.0001)
            Assert.AreEqual(803.049632457314, Results.AsReqUaDelta1cm(7), 0.0001)
            Assert.AreEqual(896.093450923667, Results.AsReqUaDelta1cm(8), 0.0001)
            Assert.AreEqual(989.137269390021, Results.AsReqUaDelta1cm(9), 0.0001)
            Assert.AreEqual(1082.18108785637, Results.AsReqUaDelta1cm(10), 0.0001)
            Assert.AreEqual(1175.22490632273, Results.AsReqUaDelta1cm(11), 0.0001)
            Assert.AreEqual(1268.26872478908, Results.AsReqUaDelta1cm(12), 0.0001)
            Assert.AreEqual(1361.31254325544, Results.AsReqUaDelta1cm(13), 0.0001)
            Assert.AreEqual(1454.35636172179, Results.AsReqUaDelta1cm(14), 0.0001)

            ' Anordnung
            Assert.AreEqual(48, Results.Arrangement.LatticeGirders.Count)
            ' Every AsProv entry is at least the As_Req entry with the same index, for example
            ' 631.43 against 151.74 for the last. This agrees with IsSufficientReinforcement being
            ' True.
            Assert.AreEqual(5, Results.Arrangement.AsProv.Count)
            ' AsProv(0) / As_Req(0) = 4694.77 / 2972.75 = 1.58.
            Assert.AreEqual(4694.77330769272, Results.Arrangement.AsProv(0), 0.0001)
            Assert.AreEqual(2421.6297216073, Results.Arrangement.AsProv(1), 0.0001)
            ' As_Req(1) to As_Req(3) are equal, yet the provided values differ: 2421.63, 3810.77
            ' and 3305.63, each above 1486.375.
            Assert.AreEqual(3810.77302421506, Results.Arrangement.AsProv(2), 0.0001)
            Assert.AreEqual(3305.63000508497, Results.Arrangement.AsProv(3), 0.0001)
            Assert.AreEqual(631.428773912615, Results.Arrangement.AsProv(4), 0.0001)
            ' Each of the three flags must be True. If one turns False, the test stops here,
            ' before any girder is checked.
            Assert.IsTrue(Results.Arrangement.IsAllowableDistanceMaintained)
            Assert.IsTrue(Results.Arrangement.IsSuccess)
            Assert.IsTrue(Results.Arrangement.IsSufficientReinforcement)
            ' Here ls_prov is a measured value, read in mm through Value, while Results.ls_prov
            ' above is a plain number. Both must be 735.18.
            Assert.AreEqual(735.183757066727, Results.Arrangement.ls_prov.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            ' The two rows in front of the column sit at Y = ±99.667, which are 199.333 mm apart.
            ' The next rows at ±299 are again 199.333 away from them.
            Assert.AreEqual(199.333333333333, Results.Arrangement.MaxDistanceZoneC.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            ' 1.5 × 213 = 319.5 mm, the same as lu of the first bond section.
            Assert.AreEqual(319.5, Results.Arrangement.MaxDistanceZoneD.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            ' Both perimeter types come out Rectangular, with InnerOptions set to 2 in the arrange
            ' step.
            Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.Rectangular, Results.InnerPerimeterType)
            Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.Rectangular, Results.OuterPerimeterType)

            ' Girders are asserted by index, so output order is part of what is tested. Rows come
            ' in ascending Y. Within a row, the pieces running in +X come first, then the pieces
            ' running in −X, each moving away from the joint. Each piece starts where the previous
            ' one in the same direction ends; for example 560 − 800 = −240 is the next base point.
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
            ' This is the outermost row. The next row in, at −884.75, is only 80 mm closer to the
            ' column, while the rows farther in are 159.75 apart.
            Assert.AreEqual(-964.75, Results.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
            ' Direction is +1 or −1 in X and 0 in Y for all 48 girders. Each end point is
            ' therefore BasePoint.X + Direction.X × Length, here 600 + 400 = 1000.
            Assert.AreEqual(1, Results.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
            ' Height 220 matches the "22" in the name. The last number in the name is the length
            ' in cm, so 400 mm gives "- 40".
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(0).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(0).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
            ' This piece is 400 mm long, like 11 others. 400 is the shortest length asserted.
            Assert.AreEqual(400, Results.Arrangement.LatticeGirders(0).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", Results.Arrangement.LatticeGirders(0).Name)
            ' 600 − 560 = 40 mm, the joint width. The −X pieces start at 560 in every row except
            ' the two in front of the column.
            Assert.AreEqual(560, Results.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
            Assert.AreEqual(-964.75, Results.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(1).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(1).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
            ' This piece is 800 mm long, the upper bound set by MaxLatticeGirderLength = 80 cm.
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(1).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(1).Name)
            ' This is the third piece of the outermost row. From −240 it runs 400 mm to −640, so
            ' the row spans X from −640 to 1000, with 1600 mm of girders.
            Assert.AreEqual(-240, Results.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
            Assert.AreEqual(-964.75, Results.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(2).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(2).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
            Assert.AreEqual(400, Results.Arrangement.LatticeGirders(2).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", Results.Arrangement.LatticeGirders(2).Name)
            Assert.AreEqual(560, Results.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
            ' The rows at Y = ±884.75 and ±565.25 have no piece running in +X.
            Assert.AreEqual(-884.75, Results.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(3).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(3).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(3).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(3).Name)
            ' −240 − 600 = −840 is the left end of this row. The row has 1400 mm of girders and
            ' nothing to the right of X = 600.
            Assert.AreEqual(-240, Results.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
            Assert.AreEqual(-884.75, Results.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(4).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(4).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(4).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(4).Name)
            ' Row −725 has four pieces: one in +X from 600 to 1400, and three in −X from 560
            ' through −240 and −1040 to −1440.
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
            ' The rows at 405.5, 565.25, 725 and 884.75 are 159.75 = 0.75 × 213 apart.
            Assert.AreEqual(-725, Results.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, Results.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(5).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(5).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(5).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(5).Name)
            Assert.AreEqual(560, Results.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
            Assert.AreEqual(-725, Results.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(6).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(6).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(6).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(6).Name)
            Assert.AreEqual(-240, Results.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
            Assert.AreEqual(-725, Results.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(7).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(7).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(7).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(7).Name)
            ' −240 − 800 = −1040 is the start of the fourth piece.
            Assert.AreEqual(-1040, Results.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
            Assert.AreEqual(-725, Results.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(8).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(8).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
            ' This 400 mm piece ends at −1040 − 400 = −1440, which is 40 mm beyond the mirror of
            ' the +X end at 1400.
            Assert.AreEqual(400, Results.Arrangement.LatticeGirders(8).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", Results.Arrangement.LatticeGirders(8).Name)
            ' Row −565.25 repeats row −884.75: 800 mm from 560, then 600 mm from −240, ending at
            ' −840.
            Assert.AreEqual(560, Results.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
            Assert.AreEqual(-565.25, Results.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(9).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(9).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(9).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(9).Name)
            Assert.AreEqual(-240, Results.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
            Assert.AreEqual(-565.25, Results.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(10).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(10).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(10).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(10).Name)
            ' Row −405.5 has five pieces, the most of any row: two in +X and three in −X, 3200 mm
            ' in total.
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
            Assert.AreEqual(-405.5, Results.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, Results.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(11).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(11).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(11).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(11).Name)
            ' The second +X piece starts where the first ends, at 600 + 600 = 1200, and reaches
            ' 1600.
            Assert.AreEqual(1200, Results.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
            Assert.AreEqual(-405.5, Results.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, Results.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(12).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(12).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
            Assert.AreEqual(400, Results.Arrangement.LatticeGirders(12).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", Results.Arrangement.LatticeGirders(12).Name)
            Assert.AreEqual(560, Results.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
            Assert.AreEqual(-405.5, Results.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(13).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(13).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(13).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(13).Name)
            Assert.AreEqual(-240, Results.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
            Assert.AreEqual(-405.5, Results.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(14).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(14).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(14).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(14).Name)
            ' −240 − 800 = −1040. This 600 mm piece ends at −1640, the leftmost point of the whole
            ' arrangement.
            Assert.AreEqual(-1040, Results.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
            Assert.AreEqual(-405.5, Results.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(15).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(15).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(15).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(15).Name)
            ' 405.5 − 299 = 106.5 = d / 2, the one gap of this size between neighbouring rows. Row
            ' −299 consists of four 600 mm pieces.
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
            Assert.AreEqual(-299, Results.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, Results.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(16).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(16).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(16).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(16).Name)
            Assert.AreEqual(560, Results.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
            Assert.AreEqual(-299, Results.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(17).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(17).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(17).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(17).Name)
            ' 560 − 600 = −40. The pieces keep a 600 mm step, so the next one starts at −640.
            Assert.AreEqual(-40, Results.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
            Assert.AreEqual(-299, Results.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(18).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(18).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(18).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(18).Name)
            Assert.AreEqual(-640, Results.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
            Assert.AreEqual(-299, Results.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(19).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(19).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
            ' The last piece of this row ends at −640 − 600 = −1240, while the +X piece ends at
            ' 1200.
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(19).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(19).Name)
            ' This is the first front row. Its +X pieces run from 600 to 1200 and from 1200 to
            ' 1600, reaching 1000 mm beyond the face, more than ls_prov 735.18.
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
            ' Only the rows at ±99.667 have IsFrontOfColumn and IsIncludingDiagonals True. They
            ' lie within b / 2 = 225 mm, and all other rows lie farther out.
            Assert.AreEqual(-99.6666666666667, Results.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, Results.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(20).Height, 0.0001)
            ' IsFrontOfColumn is True for indices 20 to 27, the eight pieces of the two front
            ' rows, and False for the other 40.
            Assert.IsTrue(Results.Arrangement.LatticeGirders(20).IsFrontOfColumn)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(20).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(20).Name)
            ' 600 + 600 = 1200 is the start of the second +X piece of the front row.
            Assert.AreEqual(1200, Results.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
            Assert.AreEqual(-99.6666666666667, Results.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, Results.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(21).Height, 0.0001)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(21).IsFrontOfColumn)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
            Assert.AreEqual(400, Results.Arrangement.LatticeGirders(21).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", Results.Arrangement.LatticeGirders(21).Name)
            ' The front rows start at X = ±600, the column faces for a = 1200, and run outward.
            ' The rows outside ±225 pass the column line and continue leftward from X = 560.
            Assert.AreEqual(-600, Results.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
            Assert.AreEqual(-99.6666666666667, Results.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(22).Height, 0.0001)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(22).IsFrontOfColumn)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(22).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(22).Name)
            ' −600 − 600 = −1200. In the front rows the −X side mirrors the +X side about X = 0
            ' exactly, ending at −1600, with no 40 mm joint offset.
            Assert.AreEqual(-1200, Results.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
            Assert.AreEqual(-99.6666666666667, Results.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(23).Height, 0.0001)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(23).IsFrontOfColumn)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
            Assert.AreEqual(400, Results.Arrangement.LatticeGirders(23).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", Results.Arrangement.LatticeGirders(23).Name)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
            ' Every row at −Y has a mirror row at +Y with the same base X values, directions and
            ' lengths, in the same order.
            Assert.AreEqual(99.6666666666667, Results.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, Results.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(24).Height, 0.0001)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(24).IsFrontOfColumn)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(24).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(24).Name)
            Assert.AreEqual(1200, Results.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
            Assert.AreEqual(99.6666666666667, Results.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, Results.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(25).Height, 0.0001)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(25).IsFrontOfColumn)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
            Assert.AreEqual(400, Results.Arrangement.LatticeGirders(25).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", Results.Arrangement.LatticeGirders(25).Name)
            Assert.AreEqual(-600, Results.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
            Assert.AreEqual(99.6666666666667, Results.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(26).Height, 0.0001)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(26).IsFrontOfColumn)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(26).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(26).Name)
            Assert.AreEqual(-1200, Results.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
            Assert.AreEqual(99.6666666666667, Results.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(27).Height, 0.0001)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(27).IsFrontOfColumn)
            Assert.IsTrue(Results.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
            Assert.AreEqual(400, Results.Arrangement.LatticeGirders(27).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", Results.Arrangement.LatticeGirders(27).Name)
            ' Row 299 repeats row −299 (indices 16 to 19) with the sign of Y changed.
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
            Assert.AreEqual(299, Results.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, Results.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(28).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(28).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(28).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(28).Name)
            Assert.AreEqual(560, Results.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
            Assert.AreEqual(299, Results.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(29).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(29).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(29).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(29).Name)
            Assert.AreEqual(-40, Results.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
            Assert.AreEqual(299, Results.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(30).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(30).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(30).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(30).Name)
            Assert.AreEqual(-640, Results.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
            Assert.AreEqual(299, Results.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(31).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(31).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(31).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(31).Name)
            ' Row 405.5 repeats indices 11 to 15 with the sign of Y changed.
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
            Assert.AreEqual(405.5, Results.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, Results.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(32).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(32).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(32).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(32).Name)
            Assert.AreEqual(1200, Results.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
            Assert.AreEqual(405.5, Results.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, Results.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(33).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(33).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
            Assert.AreEqual(400, Results.Arrangement.LatticeGirders(33).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", Results.Arrangement.LatticeGirders(33).Name)
            Assert.AreEqual(560, Results.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
            Assert.AreEqual(405.5, Results.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(34).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(34).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(34).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(34).Name)
            Assert.AreEqual(-240, Results.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
            Assert.AreEqual(405.5, Results.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(35).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(35).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(35).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(35).Name)
            ' −240 − 800 = −1040. The 600 mm piece reaches −1640, as index 15 does.
            Assert.AreEqual(-1040, Results.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
            Assert.AreEqual(405.5, Results.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(36).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(36).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(36).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(36).Name)
            ' Row 565.25 repeats indices 9 and 10 with the sign of Y changed.
            Assert.AreEqual(560, Results.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
            Assert.AreEqual(565.25, Results.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(37).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(37).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(37).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(37).Name)
            Assert.AreEqual(-240, Results.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
            Assert.AreEqual(565.25, Results.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(38).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(38).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(38).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(38).Name)
            ' Row 725 repeats indices 5 to 8 with the sign of Y changed.
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
            Assert.AreEqual(725, Results.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, Results.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(39).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(39).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(39).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(39).Name)
            Assert.AreEqual(560, Results.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
            Assert.AreEqual(725, Results.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(40).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(40).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(40).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(40).Name)
            Assert.AreEqual(-240, Results.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
            Assert.AreEqual(725, Results.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(41).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(41).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(41).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(41).Name)
            ' −240 − 800 = −1040. At 400 mm this piece ends at −1440, as index 8 does.
            Assert.AreEqual(-1040, Results.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
            Assert.AreEqual(725, Results.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(42).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(42).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
            Assert.AreEqual(400, Results.Arrangement.LatticeGirders(42).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", Results.Arrangement.LatticeGirders(42).Name)
            ' Row 884.75 repeats indices 3 and 4 with the sign of Y changed.
            Assert.AreEqual(560, Results.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
            Assert.AreEqual(884.75, Results.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(43).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(43).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(43).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(43).Name)
            Assert.AreEqual(-240, Results.Arrangement.LatticeGirders(44).BasePoint.X, 0.0001)
            Assert.AreEqual(884.75, Results.Arrangement.LatticeGirders(44).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(44).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(44).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(44).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(44).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(44).IsIncludingDiagonals)
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(44).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", Results.Arrangement.LatticeGirders(44).Name)
            ' Row 964.75 repeats indices 0 to 2 with the sign of Y changed.
            Assert.AreEqual(600, Results.Arrangement.LatticeGirders(45).BasePoint.X, 0.0001)
            Assert.AreEqual(964.75, Results.Arrangement.LatticeGirders(45).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, Results.Arrangement.LatticeGirders(45).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(45).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(45).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(45).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(45).IsIncludingDiagonals)
            Assert.AreEqual(400, Results.Arrangement.LatticeGirders(45).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", Results.Arrangement.LatticeGirders(45).Name)
            Assert.AreEqual(560, Results.Arrangement.LatticeGirders(46).BasePoint.X, 0.0001)
            Assert.AreEqual(964.75, Results.Arrangement.LatticeGirders(46).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(46).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(46).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(46).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(46).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(46).IsIncludingDiagonals)
            Assert.AreEqual(800, Results.Arrangement.LatticeGirders(46).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", Results.Arrangement.LatticeGirders(46).Name)
            ' The last girder, index 47, ends at −240 − 400 = −640, mirroring index 2.
            Assert.AreEqual(-240, Results.Arrangement.LatticeGirders(47).BasePoint.X, 0.0001)
            Assert.AreEqual(964.75, Results.Arrangement.LatticeGirders(47).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, Results.Arrangement.LatticeGirders(47).Direction.X, 0.0001)
            Assert.AreEqual(0, Results.Arrangement.LatticeGirders(47).Direction.Y, 0.0001)
            Assert.AreEqual(220, Results.Arrangement.LatticeGirders(47).Height, 0.0001)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(47).IsFrontOfColumn)
            Assert.IsFalse(Results.Arrangement.LatticeGirders(47).IsIncludingDiagonals)
            Assert.AreEqual(400, Results.Arrangement.LatticeGirders(47).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", Results.Arrangement.LatticeGirders(47).Name)

            ' Both casts on Position.Results must succeed, or DirectCast throws
            ' InvalidCastException. Items are read by index 0 to 4, so the list order is tested as
            ' well.
            With DirectCast(DirectCast(Position.Results, Pririra.Contracts.IETAMultipleResults), ProFi.Contracts.IBondProofResults).BoundProofList
                ' Item 0 is the section nearest the column. lu grows with the index, from 319.5
                ' here to 1013.34 in item 4.
                With .Item(0)
                    ' lu = 1.5 d = 319.5 and b = 0.75 d = 159.75. The band perimeter is u = u0 +
                    ' 2π·lu = 2556 + 2007.48 = 4563.48 mm.
                    Assert.AreEqual(319.5, .lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(159.75, .b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(4563.47770564388, .u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    ' uStart and uEnd use lu ∓ b / 2: 2556 + 2π × 239.625 = 4061.61 and 2556 + 2π
                    ' × 399.375 = 5065.35.
                    Assert.AreEqual(4061.60827923291, .uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(5065.34713205485, .uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    ' Au = u × b = 4563.48 × 159.75 = 729 016 mm², asserted in m².
                    Assert.AreEqual(0.729015563476609, .Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
                    ' In every section veda > ved > vede, so the value falls from the start to the
                    ' end of the band.
                    Assert.AreEqual(1.93446836427973, .veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    ' ved × u = 1.717 × 4563.48 = 7836. In the next four sections this product is
                    ' 7785, 7725, 7655 and 6416. It drops by 51 to 70 between the first four
                    ' sections and by 1239 into the last one.
                    Assert.AreEqual(1.7170360602965, .ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(1.54219811168083, .vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are the same in all five sections. Only
                    ' vRd_sy_HDB changes.
                    Assert.AreEqual(0.453333333333333, .vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    ' vRd_c + vRd_sy_HDB = 0.4533 + 2.1675 = 2.621, above veda 1.934 here. The
                    ' same sum also stays above veda in the next three sections.
                    Assert.AreEqual(2.16753824825915, .vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    ' Both required ZT values are 0 in all five items.
                    Assert.AreEqual(0, .req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0, .req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                End With
                ' lu = 1.5 d + 0.75 d = 479.25. u = 2556 + 2π × 479.25 = 5567.22, and Au = 5567.22
                ' × 159.75 = 889 363 mm², asserted as 0.8894 m².
                With .Item(1)
                    ' Each following band moves out by b: lu grows by 159.75, uStart equals the
                    ' previous uEnd, and veda equals the previous vede of 1.54219811168083.
                    Assert.AreEqual(479.25, .lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(159.75, .b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(5567.21655846582, .u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(5065.34713205485, .uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(6069.08598487679, .uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(0.889362845214914, .Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
                    Assert.AreEqual(1.54219811168083, .veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(1.39843522267395, .ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(1.27803834661857, .vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.453333333333333, .vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    ' vRd_sy_HDB rises here from 2.168 to 2.306, the one section where it rises.
                    ' It falls to 1.778, 1.520 and 0.051 afterwards.
                    Assert.AreEqual(2.30602179396996, .vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0, .req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0, .req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                End With
                ' lu = 639 = 3 d, two band widths beyond the first section's 319.5.
                With .Item(2)
                    Assert.AreEqual(639, .lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(159.75, .b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    ' u = 2556 + 2π × 639 = 2556 + 4014.96 = 6570.96.
                    Assert.AreEqual(6570.95541128776, .u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(6069.08598487679, .uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(7072.82483769872, .uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    ' Au = 6570.96 × 159.75 = 1 049 710 mm², asserted as 1.0497 m².
                    Assert.AreEqual(1.04971012695322, .Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
                    Assert.AreEqual(1.27803834661857, .veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(1.17565361024199, .ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(1.08744672848142, .vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.453333333333333, .vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    ' vRd_c + vRd_sy_HDB = 0.4533 + 1.7780 = 2.231, above veda 1.278.
                    Assert.AreEqual(1.77801760715376, .vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0, .req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0, .req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                End With
                ' lu = 798.75 = 3.75 d. uEnd = 2556 + 2π × 878.625 = 8076.56, since lu + b / 2 =
                ' 878.625.
                With .Item(3)
                    Assert.AreEqual(798.75, .lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(159.75, .b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(7574.69426410969, .u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(7072.82483769872, .uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(8076.56369052066, .uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    ' Au = 7574.69 × 159.75 = 1 210 057 mm², asserted as 1.2101 m².
                    Assert.AreEqual(1.21005740869152, .Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
                    Assert.AreEqual(1.08744672848142, .veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(1.01059959481698, .ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.942994559783027, .vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.453333333333333, .vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    ' vRd_c + vRd_sy_HDB = 0.4533 + 1.5200 = 1.973, above veda 1.087.
                    Assert.AreEqual(1.5200007994573, .vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0, .req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0, .req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                End With
                With .Item(4)
                    ' The last section leaves that grid. lu 1013.34 is not 319.5 plus a multiple
                    ' of 159.75, and uStart 8421.13 is above the previous uEnd 8076.56. Its veda
                    ' of 0.766 also differs from the previous vede of 0.943.
                    Assert.AreEqual(1013.34, .lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(159.75, .b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    ' u still follows u0 + 2π·lu: 2556 + 2π × 1013.34 = 8923.00 mm.
                    Assert.AreEqual(8923.00299917736, .u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    ' uStart and uEnd still follow lu ∓ b / 2: 2556 + 2π × 933.465 = 8421.13 and
                    ' 2556 + 2π × 1093.215 = 9424.87. This band starts 933.465 − 878.625 = 54.84
                    ' mm past the end of the previous one.
                    Assert.AreEqual(8421.13357276639, .uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    Assert.AreEqual(9424.87242558833, .uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                    ' Au = 8923.00 × 159.75 = 1 425 450 mm², asserted as 1.4254 m².
                    Assert.AreEqual(1.42544972911858, .Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
                    Assert.AreEqual(0.766170579361992, .veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.718977624555451, .ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.676586022874207, .vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.453333333333333, .vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    ' vRd_sy_HDB drops to 0.0514 here. vRd_c + vRd_sy_HDB = 0.5047 lies below veda
                    ' 0.7662, while adding vRd_sy_MT gives 0.7704, just above it.
                    Assert.AreEqual(0.0513778998687968, .vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0, .req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0, .req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                End With
            End With
        End With
    End Sub

#End Region ' 2025-E011

End Class
