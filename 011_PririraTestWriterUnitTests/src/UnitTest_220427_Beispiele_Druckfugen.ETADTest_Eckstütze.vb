' Builds the inputs for one slab-on-column case, runs the shared calculation on them, and checks
' every derived value against fixed expected numbers. The test fills a new HDBPosition with joint,
' reinforcement, slab, column and load settings. It then assigns the position to
' ViewController.Model and calls Calculation.Start, which takes no arguments. The results are read
' back by casting Calculation.PririraCalculationStrategy down to its CalculationEU static
' calculation rather than taking a return value. The order matters: inputs first, then the model
' assignment, then Start, then the reads.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Imports SellaVia.Common
Imports SellaVia.Common.Logging
Imports SellaVia.Common.SystemAdministration
Imports SellaVia.Measurement
Imports ProFi.Project
Imports ProFi.Contracts.EnumDictionary
Imports Pririra.TestWriterUnitTests.UnitCaseClass
Imports System.Runtime.CompilerServices
Imports Pririra.Calculation.Contracts
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Measurement.Contracts
Imports SellaVia.Common.Contracts

Partial Public Class UnitTest_220427_Beispiele_Druckfugen

    ''' <summary>
    ''' MSTest runs this method because of the attribute. Each expected value is compared with a
    ''' tolerance of 0.0001 unless it is a count, a flag, a string or an enum.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_Eckstütze()

        ' A fresh position is created for each run, so no input is carried over from another test.
        Dim hdbPosition = New HDBPosition

        With hdbPosition
            .Common.DesignCode = "ETAD"
            .Common.UnitCase = 4
            .Common.Product = ProFi.Contracts.EProduct.Pririra
            .Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
            .Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
            .Pririra.JointParallelToFDB = True
            .Pririra.JointPerpendicularToFDB = False
            ' The manual input option set below makes this 4 cm value count. The same 4 appears
            ' later as the middle part of each girder name, for example "FDB 14 / 4 - 80".
            .Pririra.UpperLoopOfDiagonals.Value(cm) = 4
            .Pririra.VerificationOfShear = True

            .Pririra.DistanceBesideColumn.Value(cm) = 3.9
            .Pririra.DistanceToFaceOfColumn.Value(cm) = 0
            ' These length limits reappear in the results in millimetres. The shortest girders
            ' placed are 400 mm long and the longest are 800 mm.
            .Pririra.MinLatticeGirderLength.Value(cm) = 40
            .Pririra.MaxLatticeGirderLength.Value(cm) = 80
            .Pririra.ArrangeFdbIIConstructively = False
            .Pririra.ArrangementStrategy = EArrangementStrategy.Standard
            .Pririra.ElementStaggering = False
            .Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
            .Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
            .Pririra.JointWidth.Value(cm) = 4
            .Pririra.SurfaceRoughness = ESurfaceRoughness.ROUGH
            .Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
            .Pririra.YieldStrengthFyk.Value(MN_m2) = 500
            .Pririra.YieldStrengthFykFDBII.Value(MN_m2) = 500
            .Pririra.DiameterTransverseReinforcement.Value(mm) = 8
            .Pririra.DiameterLongitudinalReinforcement.Value(mm) = 12

            .Geometry.Slab.h.Value(cm) = 20
            .Geometry.Slab.dm.Value(cm) = 16
            .Geometry.Column.a.Value(cm) = 24
            .Geometry.Column.b.Value(cm) = 24
            .Geometry.Column.c.Value(cm) = 0
            .Geometry.Column.e.Value(cm) = 0
            ' Only the left and up edges are flagged, so the column sits at two adjacent slab
            ' edges with the other two sides inside the slab.
            .Geometry.Column.IsEdgeLeft = True
            .Geometry.Column.IsEdgeRight = False
            .Geometry.Column.IsEdgeUp = True
            .Geometry.Column.IsEdgeDown = False
            .Geometry.Column.IsAutoInfluence = True
            .Geometry.Column.PenetrationDepth.Value(cm) = 0

            .Geometry.Slab.LX(cm) = 600
            .Geometry.Slab.LY(cm) = 600
            .Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab

            .Loads.StaticLoad.VEd.Value(kN) = 150.0
            ' A 50 percent increase is what the expected BetaFactor of 1.5 reflects, since 1 + 50
            ' / 100 = 1.5.
            .Loads.StaticLoad.LoadIncreasePercent = 50

            .Geometry.Slab.ReinforcementInputOptionIndex = 0
            ' The cast throws InvalidCastException if the provider behind index 0 is not a
            ' rhoSimple. The Rho of 1 set here comes back unchanged as roh.
            CType(.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1

            .Geometry.Slab.Co.Value(cm) = 3
            .Geometry.Slab.Cu.Value(cm) = 3

            .Geometry.Slab.Concrete = "C25/30"

            .Arrangement.AnchorChoice = "auto"

            .Arrangement.Combinations.IsSpecialArrangement = False
            .Arrangement.Combinations.ElementsArrangement = "auto"

            .Arrangement.Art = HDBArt.Undefiniert

            ' The option is looked up by its interface type, and its InnerOptions is set before
            ' the run.
            .Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2
            ' The position is handed to the calculation here, inside the With block, because
            ' Calculation.Start below receives nothing else.
            ViewController.Model = hdbPosition
        End With

        Calculation.Start()

        ' Both CType casts throw InvalidCastException if the strategy is not a MultipleCalculation
        ' or its static calculation is not a CalculationEU.
        Dim vgl As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' The calculation keeps forces in N and lengths in mm. The 150 kN input therefore comes
        ' back as 150000 and is divided by 1000, and each cm input is multiplied by 10: h 20 cm
        ' gives 200, dm 16 cm gives d 160, a and b 24 cm give 240, and co and cu 3 cm give 30.
        Assert.AreEqual(150.000000, vgl.VEd / 1000.000000, 0.0001)
        Assert.AreEqual(1.50000, vgl.BetaFactor, 0.0001)
        Assert.AreEqual(200.000000, vgl.h, 0.0001)
        Assert.AreEqual(160.000000, vgl.d, 0.0001)
        Assert.AreEqual(240.000000, vgl.a, 0.0001)
        Assert.AreEqual(240.000000, vgl.b, 0.0001)
        Assert.AreEqual(0.000000, vgl.c, 0.0001)
        Assert.AreEqual(0.000000, vgl.e, 0.0001)
        Assert.AreEqual(30.000000, vgl.co, 0.0001)
        Assert.AreEqual(30.000000, vgl.cu, 0.0001)
        Assert.AreEqual("C25/30", vgl.Concrete)
        Assert.AreEqual(1.00000, vgl.roh, 0.0001)
        ' The expected u0 of 960 equals 4 × 240 in numbers.
        Assert.AreEqual(960.000000, vgl.u0, 0.0001)
        Assert.AreEqual(982.654824574367, vgl.u1, 0.0001)
        Assert.AreEqual(2.00000, vgl.kappa, 0.0001)
        Assert.AreEqual(0.120000, vgl.CRdc, 0.0001)
        Assert.AreEqual(0.701764257171088, vgl.vRdc1_m2, 0.0001)
        ' The same 79.1959594928933 is expected for min_vRdc_m_a further down, and both vmin
        ' values are also equal (0.494974746830583).
        Assert.AreEqual(79.1959594928933, vgl.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(150.000000, vgl.VEd / 1000, 0.0001)
        Assert.AreEqual(231.702923095733, vgl.VRdmax / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, vgl.vmin_m2, 0.0001)
        ' ls_req and ls_prov are expected to be equal here, and the arrangement reports the same
        ' 577.046165466309 in mm below.
        Assert.AreEqual(1763.41257624621, vgl.ua_req, 0.0001)
        Assert.AreEqual(577.046165466309, vgl.ls_req, 0.0001)
        Assert.AreEqual(577.046165466309, vgl.ls_prov, 0.0001)
        Assert.AreEqual(0.1, vgl.CRdc_a, 0.0001)
        Assert.AreEqual(0.584803547642573, vgl.vRdc_a_m2, 0.0001)
        Assert.AreEqual(79.1959594928933, vgl.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(165.000039348014, vgl.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, vgl.vmin_a_m2, 0.0001)

        ' The overall minimum ratio and both directional minimums are all 0.75.
        Assert.AreEqual(0.75000, vgl.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.75, vgl.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.75, vgl.MinRhoMomentsY, 0.0001)

        ' As_Req and AsReq are both checked and must hold the same five values. Entries 1 to 3 are
        ' each half of entry 0, because 517.5 / 2 = 258.75.
        Assert.AreEqual(5, vgl.As_Req.Count)
        Assert.AreEqual(517.500000, vgl.As_Req(0), 0.0001)
        Assert.AreEqual(258.750000, vgl.As_Req(1), 0.0001)
        Assert.AreEqual(258.750000, vgl.As_Req(2), 0.0001)
        Assert.AreEqual(258.750000, vgl.As_Req(3), 0.0001)
        Assert.AreEqual(79.8807942867279, vgl.As_Req(4), 0.0001)

        Assert.AreEqual(5, vgl.AsReq.Count)
        Assert.AreEqual(517.500000, vgl.AsReq(0), 0.0001)
        Assert.AreEqual(258.750000, vgl.AsReq(1), 0.0001)
        Assert.AreEqual(258.750000, vgl.AsReq(2), 0.0001)
        Assert.AreEqual(258.750000, vgl.AsReq(3), 0.0001)
        Assert.AreEqual(79.8807942867279, vgl.AsReq(4), 0.0001)

        ' The nine entries grow by a constant step. For example, 101.443294286728 −
        ' 79.8807942867279 = 21.5625, and the same step repeats up to 252.380794286728. The first
        ' entry equals AsReq(4).
        Assert.AreEqual(9, vgl.AsReqUaDelta1cm.Count)
        Assert.AreEqual(79.8807942867279, vgl.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(101.443294286728, vgl.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(123.005794286728, vgl.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(144.568294286728, vgl.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(166.130794286728, vgl.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(187.693294286728, vgl.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(209.255794286728, vgl.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(230.818294286728, vgl.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(252.380794286728, vgl.AsReqUaDelta1cm(8), 0.0001)

        ' Ten girders are placed, but only five provided-area values are reported.
        Assert.AreEqual(10, vgl.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(5, vgl.Arrangement.AsProv.Count)

        ' Every provided area exceeds the matching required one, for example 923.78 ≥ 517.5 and
        ' 247.95 ≥ 79.88. This is consistent with IsSufficientReinforcement being True below.
        Assert.AreEqual(923.777426772864, vgl.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(923.777426772864, vgl.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(557.880252979082, vgl.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(613.843952895596, vgl.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(247.946779101814, vgl.Arrangement.AsProv(4), 0.0001)

        Assert.AreEqual(True, vgl.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, vgl.Arrangement.IsSuccess)
        Assert.AreEqual(True, vgl.Arrangement.IsSufficientReinforcement)
        Assert.AreEqual(577.046165466309, vgl.Arrangement.ls_prov.Value(mm), 0.0001)
        ' 117.333333333333 is the gap between the two girders in front of the column, whose X
        ' coordinates are −58.666… and +58.666…. The Zone D value of 240 equals the column side in
        ' mm.
        Assert.AreEqual(117.333333333333, vgl.Arrangement.MaxDistanceZoneC.Value(mm), 0.0001)
        Assert.AreEqual(240.000000, vgl.Arrangement.MaxDistanceZoneD.Value(mm), 0.0001)

        ' Both the inner and the outer perimeter must be rectangular.
        Assert.AreEqual(PerimeterType.RectangularDk, vgl.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.RectangularDk, vgl.OuterPerimeterType)

        ' Girders 0 and 1 start at Y = −120, which is half the 240 mm column side. They sit
        ' symmetrically at X = ±58.666…, are flagged as in front of the column with diagonals, and
        ' run in the −Y direction like every other girder.
        Assert.AreEqual(-58.6666666666667, vgl.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-120.000000, vgl.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.000000, vgl.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1.00000, vgl.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000, vgl.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(True, vgl.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(True, vgl.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' The length is in mm, and the name carries it in cm: 800 mm becomes "- 80". The leading
        ' 14 in the name matches the 140 mm height.
        Assert.AreEqual(800.000000, vgl.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", vgl.Arrangement.LatticeGirders(0).Name)

        Assert.AreEqual(58.6666666666667, vgl.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-120.000000, vgl.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.000000, vgl.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(-1.00000, vgl.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000, vgl.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(True, vgl.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(True, vgl.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(800.000000, vgl.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", vgl.Arrangement.LatticeGirders(1).Name)

        ' From here on the girders lie outside the column front, without diagonals, at Y = 70.
        ' Their X positions 176, 256, 376, 496, 616 and 696 are spaced 80, 120, 120, 120 and 80
        ' apart.
        Assert.AreEqual(176.000000, vgl.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(70.000000, vgl.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.000000, vgl.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(-1.00000, vgl.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000, vgl.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.000000, vgl.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", vgl.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(256.000000, vgl.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(70.000000, vgl.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.000000, vgl.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(-1.00000, vgl.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000, vgl.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600.000000, vgl.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", vgl.Arrangement.LatticeGirders(3).Name)

        ' Girder 4 continues girder 3 on the same line X = 256. Girder 3 runs 600 mm from Y = 70
        ' down to −530, and girder 4 starts there and adds 400 mm. That line is therefore covered
        ' by 1000 mm in two pieces.
        Assert.AreEqual(256.000000, vgl.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-530.000000, vgl.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.000000, vgl.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1.00000, vgl.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000, vgl.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(400.000000, vgl.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", vgl.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(376.000000, vgl.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(70.000000, vgl.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.000000, vgl.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1.00000, vgl.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000, vgl.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400.000000, vgl.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", vgl.Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(496.000000, vgl.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(70.000000, vgl.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.000000, vgl.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1.00000, vgl.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000, vgl.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.000000, vgl.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", vgl.Arrangement.LatticeGirders(6).Name)

        ' The X = 496 line repeats the same 600 + 400 split, with girder 7 starting at Y = −530
        ' where girder 6 ends.
        Assert.AreEqual(496.000000, vgl.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-530.000000, vgl.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.000000, vgl.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(-1.00000, vgl.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000, vgl.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.000000, vgl.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", vgl.Arrangement.LatticeGirders(7).Name)

        ' The lines at X = 376, 616 and 696 each hold a single 400 mm girder. These are the
        ' shortest length allowed by the 40 cm minimum set above.
        Assert.AreEqual(616.000000, vgl.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(70.000000, vgl.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.000000, vgl.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(-1.00000, vgl.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000, vgl.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400.000000, vgl.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", vgl.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(696.000000, vgl.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(70.000000, vgl.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.000000, vgl.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(-1.00000, vgl.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000, vgl.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, vgl.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400.000000, vgl.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", vgl.Arrangement.LatticeGirders(9).Name)
    End Sub
End Class
