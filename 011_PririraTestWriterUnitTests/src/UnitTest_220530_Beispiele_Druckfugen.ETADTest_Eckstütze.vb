' Sets up a punching-shear example for a corner column (edges on the left and upper side) in a 20
' cm slab, runs the Pririra calculation and pins its results. The test fills one HDBPosition in
' three blocks (product settings, geometry, then loads, reinforcement and arrangement), hands it
' to the shared ViewController.Model and only then calls Calculation.Start, so that order must be
' kept. Results are read back through casts of the calculation strategy to MultipleCalculation and
' CalculationEU. Most inputs are given in cm or kN, while most asserted values come back in mm and
' N, so each expected number carries that conversion.
#Region "Imports"

Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports ProFi.Project
Imports SellaVia.Measurement

#End Region

Partial Public Class UnitTest_220530_Beispiele_Druckfugen


#Region "ETAD - Eckstütze"

    ''' <summary>
    ''' One end-to-end case: any change in the calculation or arrangement rules shows up as a failed
    ''' assert further down, starting with the first value that differs.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_Eckstütze()

        Dim _Model = New HDBPosition
        Dim commonData = _Model.Common

        ' The design code string and UnitCase 4 select which calculation is built, and the casts
        ' to MultipleCalculation and CalculationEU below depend on that choice.
        commonData.DesignCode = "ETAD"

        commonData.UnitCase = 4
        commonData.Product = EProduct.Pririra

        With _Model.Pririra

            .DirectionOfFDB = ELatticeGirderDirection.Vertical
            .DirectionOfLoad = EDirectionOfLoad.Compression
            .JointParallelToFDB = True
            .JointPerpendicularToFDB = False

            .UpperLoopOfDiagonals.Value(Linear.cm) = 4
            .VerificationOfShear = True

            ' DistanceBesideColumn of 3.9 cm and DistanceToFaceOfColumn of 0 feed the placement of
            ' the lattice girders checked at the end of the test.
            .DistanceBesideColumn.Value(Linear.cm) = 3.9
            .DistanceToFaceOfColumn.Value(Linear.cm) = 0

            ' These bounds limit girder lengths to 400–800 mm, and every girder asserted below has
            ' a length of 400, 600 or 800.
            .MinLatticeGirderLength.Value(Linear.cm) = 40
            .MaxLatticeGirderLength.Value(Linear.cm) = 80

            .ArrangeFdbIIConstructively = False

            .ArrangementStrategy = EArrangementStrategy.Standard

            .ElementStaggering = False

            .JointHorizontalAlignment = EJointHorizontalAlignment.Center
            .JointVerticalAlignment = EJointVerticalAlignment.Center

            ' The 4 cm joint width is a separate input from the 4 cm upper loop set above.
            .JointWidth.Value(Linear.cm) = 4

            .SurfaceRoughness = Contracts.ESurfaceRoughness.smooth

            .UpperLoopOfDiagonalsInputOption = Contracts.UpperLoopOfDiagonalsInputOption.Default

            ' Both yield strengths are given in MN/m², which is N/mm².
            .YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
            .YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500

            .DiameterTransverseReinforcement.Value(Linear.mm) = 8

            '...nur FDB III
            .DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
        End With


        With _Model.Geometry

            .Slab.h.Value(Linear.cm) = 20
            .Slab.dm.Value(Linear.cm) = 16

            .Column.a.Value(Linear.cm) = 24
            .Column.b.Value(Linear.cm) = 24
            .Column.c.Value(Linear.cm) = 0
            .Column.e.Value(Linear.cm) = 0

            ' Left and upper edges set, right and lower not, which makes this a corner column; u1
            ' below reflects that.
            .Column.IsEdgeLeft = True
            .Column.IsEdgeRight = False
            .Column.IsEdgeUp = True
            .Column.IsEdgeDown = False

            .Column.IsAutoInfluence = True

            .Column.PenetrationDepth.Value(Linear.cm) = 0

            ' Slab spans are in cm; 600 cm is 6 m in each direction.
            .Slab.LX(Linear.cm) = 600
            .Slab.LY(Linear.cm) = 600

            .Slab.SlabType = EnumDictionary.SlabTyp.Slab

        End With

        With CType(_Model, HDBPosition)

            ' 150 kN with a 50 percent increase is asserted below as VEd = 150 000 N and
            ' BetaFactor = 1 + 50/100 = 1.5.
            .Loads.StaticLoad.VEd.Value(Pointload.kN) = 150
            .Loads.StaticLoad.LoadIncreasePercent = 50
            ' The ratio input option is set before the cast on the next line, which relies on
            ' RhoProvider being a rhoSimple at that point and otherwise throws an
            ' InvalidCastException.
            .Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio

            ' Rho 1 is a percentage: the resistance checks below use it as 0.01.
            CType(.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1
            .Geometry.Slab.Co.Value(Linear.cm) = 3
            .Geometry.Slab.Cu.Value(Linear.cm) = 4

            ' The concrete grade string is passed through unchanged and also asserted as-is.
            .Geometry.Slab.Concrete = "C25/30"

            '...auto / vollplatten
            .Arrangement.AnchorChoice = "auto"
            ' With the special arrangement off and elements on "auto", the girder choice comes
            ' entirely from the calculation, which is what the girder asserts test.
            .Arrangement.Combinations.IsSpecialArrangement = False
            .Arrangement.Combinations.ElementsArrangement = "auto"

            .Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

            .Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2

        End With

        ' The model must be assigned to the shared ViewController before Start, because the
        ' calculation reads it from there and not from a parameter.
        ViewController.Model = _Model

        Calculation.Start()

        ' Both casts assume the strategy built for this input; with another design code or product
        ' they would throw instead of failing an assert.
        Dim CF = CType(Calculation.PririraCalculationStrategy, MultipleCalculation)

        Dim CalcEU = CType(CF.StaticCalculation, CalculationEU)

        ' VEd is stored in N, hence the division by 1000 to compare with the 150 kN input.
        Assert.AreEqual(150, CalcEU.VEd / 1000, 0.0001)
        Assert.AreEqual(1.5, CalcEU.BetaFactor, 0.0001)

        ' Geometry comes back in mm: 20 cm → 200, 16 cm → 160, 24 cm → 240, and the covers 3 cm →
        ' 30 and 4 cm → 40.
        Assert.AreEqual(200, CalcEU.h, 0.0001)
        Assert.AreEqual(160, CalcEU.d, 0.0001)
        Assert.AreEqual(240, CalcEU.a, 0.0001)
        Assert.AreEqual(240, CalcEU.b, 0.0001)
        Assert.AreEqual(0, CalcEU.c, 0.0001)
        Assert.AreEqual(0, CalcEU.e, 0.0001)

        Assert.AreEqual(30, CalcEU.co, 0.0001)
        Assert.AreEqual(40, CalcEU.cu, 0.0001)
        Assert.AreEqual("C25/30", CalcEU.Concrete)

        Assert.AreEqual(1, CalcEU.roh, 0.0001)
        ' u0 of 960 equals 4 × 240.
        Assert.AreEqual(960, CalcEU.u0, 0.0001)
        ' 982.654824574367 equals 240 + 240 + a quarter circle of radius 2 × 160 = 320 mm (π × 320
        ' / 2 = 502.654824574367).
        Assert.AreEqual(982.654824574367, CalcEU.u1, 0.0001)
        Assert.AreEqual(2, CalcEU.kappa, 0.0001)
        Assert.AreEqual(0.12, CalcEU.CRdc, 0.0001)
        ' 0.701764257171088 equals CRdc 0.12 × kappa 2 × (100 × 0.01 × 25)^(1/3), with 25 taken
        ' from C25/30 and 0.01 from Rho 1.
        Assert.AreEqual(0.701764257171088, CalcEU.vRdc1_m2, 0.0001)
        ' 79.1959594928933 equals vmin_m2 0.494974746830583 × d 160.
        Assert.AreEqual(79.1959594928933, CalcEU.min_vRdc_m_crit, 0.0001)

        Assert.AreEqual(150, CalcEU.VEd / 1000, 0.0001)
        ' 231.702923095733 kN equals 2.1 × vRdc1_m2 0.70176 × u1 982.65 × d 160, divided by 1000.
        Assert.AreEqual(231.702923095733, CalcEU.VRdmax / 1000, 0.0001)
        ' 0.494974746830583 equals 0.035 × 2^1.5 × √25, using kappa 2; the same value is asserted
        ' again for vmin_a_m2.
        Assert.AreEqual(0.494974746830583, CalcEU.vmin_m2, 0.0001)

        ' ls_req and ls_prov are equal here, and the arrangement's ls_prov read back in mm further
        ' down matches them.
        Assert.AreEqual(1763.41257624621, CalcEU.ua_req, 0.0001)
        Assert.AreEqual(577.046165466309, CalcEU.ls_req, 0.0001)
        Assert.AreEqual(577.046165466309, CalcEU.ls_prov, 0.0001)

        Assert.AreEqual(0.1, CalcEU.CRdc_a, 0.0001)
        ' Same form as vRdc1_m2 with CRdc_a 0.1 in place of 0.12: 0.1 × 2 × 2.924 gives
        ' 0.584803547642573.
        Assert.AreEqual(0.584803547642573, CalcEU.vRdc_a_m2, 0.0001)
        Assert.AreEqual(79.1959594928933, CalcEU.min_vRdc_m_a, 0.0001)

        ' VRdc_a is also held in N and converted to kN for the comparison.
        Assert.AreEqual(165.000039348014, CalcEU.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, CalcEU.vmin_a_m2, 0.0001)

        Assert.AreEqual(0.75, CalcEU.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.75, CalcEU.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.75, CalcEU.MinRhoMomentsY, 0.0001)

        'erste drei Werte können von zufälligen 90° und 0°-Änderungen abhängig sein...
        '...nun angepasst an die Version 4.0.32407
        Assert.AreEqual(5, CalcEU.As_Req.Count)
        ' The first value is twice each of the next three (517.5 = 2 × 258.75); the fifth equals
        ' the first entry of AsReqUaDelta1cm.
        Assert.AreEqual(517.5, CalcEU.As_Req(0), 0.0001)
        Assert.AreEqual(258.75, CalcEU.As_Req(1), 0.0001)
        Assert.AreEqual(258.75, CalcEU.As_Req(2), 0.0001)
        Assert.AreEqual(258.75, CalcEU.As_Req(3), 0.0001)
        Assert.AreEqual(79.8807942867279, CalcEU.As_Req(4), 0.0001)

        ' AsReq is expected to hold the same five values as As_Req.
        Assert.AreEqual(5, CalcEU.AsReq.Count)
        Assert.AreEqual(517.5, CalcEU.AsReq(0), 0.0001)
        Assert.AreEqual(258.75, CalcEU.AsReq(1), 0.0001)
        Assert.AreEqual(258.75, CalcEU.AsReq(2), 0.0001)
        Assert.AreEqual(258.75, CalcEU.AsReq(3), 0.0001)
        Assert.AreEqual(79.8807942867279, CalcEU.AsReq(4), 0.0001)

        '!!! Rundungstoleranz x FDBIII-Stabachsen bei Punktslagerung auf 0.64 cm!
        'Zusätzlich erforderliche Bewehrungsquerschnitte (Verschieben bedarfsgerechter Feldbewehrung [links / rechts unten]), diese mit in die Bewehrung aufnehmen.
        'Mögliche Änderung aus zufälliger 90°/0°-Änderung des Torsionsmomentes Q resultierend!
        Assert.AreEqual(9, CalcEU.AsReqUaDelta1cm.Count)
        ' The nine values rise in equal steps of 21.5625, starting from As_Req(4):
        ' 79.8807942867279 + 21.5625 = 101.443294286728, and so on up to 79.8807942867279 + 8 ×
        ' 21.5625 = 252.380794286728.
        Assert.AreEqual(79.8807942867279, CalcEU.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(101.443294286728, CalcEU.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(123.005794286728, CalcEU.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(144.568294286728, CalcEU.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(166.130794286728, CalcEU.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(187.693294286728, CalcEU.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(209.255794286728, CalcEU.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(230.818294286728, CalcEU.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(252.380794286728, CalcEU.AsReqUaDelta1cm(8), 0.0001)

        ' Ten girders are placed, and AsProv keeps the same five-slot layout as AsReq.
        Assert.AreEqual(10, CalcEU.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(5, CalcEU.Arrangement.AsProv.Count)
        ' Each provided area is larger than the matching required one: 917.33 against 517.5 and
        ' 258.75, then 553.05, 610.08 and 245.80 against 258.75 and 79.88.
        Assert.AreEqual(917.332245857392, CalcEU.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(917.332245857392, CalcEU.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(553.046367292478, CalcEU.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(610.084264028237, CalcEU.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(245.798385463323, CalcEU.Arrangement.AsProv(4), 0.0001)
        Assert.AreEqual(True, CalcEU.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, CalcEU.Arrangement.IsSuccess)
        Assert.AreEqual(True, CalcEU.Arrangement.IsSufficientReinforcement)

        '!!! Rundungstoleranz x cm
        Assert.AreEqual(577.046165466309, CalcEU.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' MaxDistanceZoneD of 240 mm equals the column side a; the zone C limit of 117.333 mm is
        ' larger than the 108.667 mm gap between girders 0 and 1.
        Assert.AreEqual(117.333333333333, CalcEU.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(240, CalcEU.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularDk, CalcEU.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularDk, CalcEU.OuterPerimeterType)

        ' Girders 0 and 1 lie in front of the column at Y = −120, which is −b/2 for b = 240, and
        ' both run along (0, −1).
        Assert.AreEqual(-50, CalcEU.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, CalcEU.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcEU.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcEU.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(130, CalcEU.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(True, CalcEU.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(True, CalcEU.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' A girder name carries its height and length in cm: 130 mm → 13 and 800 mm → 80.
        Assert.AreEqual(800, CalcEU.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 80", CalcEU.Arrangement.LatticeGirders(0).Name)

        Assert.AreEqual(58.6666666666667, CalcEU.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, CalcEU.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcEU.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcEU.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(130, CalcEU.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(True, CalcEU.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(True, CalcEU.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(800, CalcEU.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 80", CalcEU.Arrangement.LatticeGirders(1).Name)

        ' From here the girders are no longer in front of the column, carry no diagonals and start
        ' at Y = 70.
        Assert.AreEqual(176, CalcEU.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(70, CalcEU.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcEU.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcEU.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(130, CalcEU.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600, CalcEU.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 60", CalcEU.Arrangement.LatticeGirders(2).Name)

        ' Girders 3 and 4 share X = 256: 3 starts at Y = 70 and runs 600 mm along (0, −1), ending
        ' at −530 where girder 4 starts.
        Assert.AreEqual(256, CalcEU.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(70, CalcEU.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcEU.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcEU.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(130, CalcEU.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600, CalcEU.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 60", CalcEU.Arrangement.LatticeGirders(3).Name)

        ' Girder 4 continues the line of girder 3, so the two together reach 1000 mm.
        Assert.AreEqual(256, CalcEU.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-530, CalcEU.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcEU.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcEU.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(130, CalcEU.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(400, CalcEU.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 40", CalcEU.Arrangement.LatticeGirders(4).Name)

        ' At X = 376 a single 400 mm girder is placed; the gaps to its neighbours are 120 mm on
        ' each side.
        Assert.AreEqual(376, CalcEU.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(70, CalcEU.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcEU.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcEU.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(130, CalcEU.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400, CalcEU.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 40", CalcEU.Arrangement.LatticeGirders(5).Name)

        ' Girders 6 and 7 at X = 496 repeat the 600 + 400 pair of X = 256, with girder 7 again
        ' starting at 70 − 600 = −530.
        Assert.AreEqual(496, CalcEU.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(70, CalcEU.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcEU.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcEU.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(130, CalcEU.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600, CalcEU.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 60", CalcEU.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(496, CalcEU.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-530, CalcEU.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcEU.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcEU.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(130, CalcEU.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, CalcEU.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 40", CalcEU.Arrangement.LatticeGirders(7).Name)

        ' The last two girders are 80 mm apart (616 and 696), the smallest spacing outside the
        ' front-of-column pair.
        Assert.AreEqual(616, CalcEU.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(70, CalcEU.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcEU.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcEU.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(130, CalcEU.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400, CalcEU.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 40", CalcEU.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(696, CalcEU.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(70, CalcEU.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcEU.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcEU.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(130, CalcEU.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, CalcEU.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400, CalcEU.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 40", CalcEU.Arrangement.LatticeGirders(9).Name)

    End Sub

#End Region
    
End Class
