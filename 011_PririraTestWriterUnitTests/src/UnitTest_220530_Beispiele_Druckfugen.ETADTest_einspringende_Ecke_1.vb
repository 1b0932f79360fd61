' Builds one HDBPosition for the ETAD design code, runs the full calculation on it and pins dozens
' of intermediate and final results to fixed numbers. The input is a 24 × 24 cm column with its
' left and up edge flags set, in a 20 cm composite slab under 185 kN with a 20 % load increase.
' Control passes in one direction: fill the model, hand it to the controller, start the
' calculation, then cast the strategy down to CalculationEU and assert. Punching values are read
' from that CalculationEU object, while the bond proof entries are read back from mdl.Results, so
' the run writes into both.
Imports Pririra.Calculation.ETA

Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports ProFi.Contracts
Imports SellaVia.Common
Imports Pririra.Contracts
Imports System.Windows.Forms


Imports SellaVia.Math
Imports SellaVia.Measurement
Imports SellaVia.Measurement.Helper

Partial Public Class UnitTest_220530_Beispiele_Druckfugen

    ''' <summary>
    ''' Input values go in as centimetres, MN/m², mm and kN; most asserted outputs are in mm, N and
    ''' N/mm², so each expected number reflects a unit conversion, e.g. slab h 20 cm is checked as
    ''' 200. Every assertion uses an absolute tolerance of 0.0001.
    ''' </summary>
    <TestMethod()>
    Sub ETADTest_einspringende_Ecke_1()

        ' ETA-Calculation
        ' Prepare Unit Test

        Dim mdl As New HDBPosition
        ' Header settings for the position; every expected value below holds only for this exact
        ' DesignCode, UnitCase and Product combination.
        With mdl
            .Common.DesignCode = "ETAD"
            .Common.UnitCase = 8
            .Common.Product = EProduct.Pririra
        End With
        ' Settings for the product's own checks. Lengths use Value(Cm), strengths Value(MN_m2) and
        ' bar diameters Value(mm), each converted by the measurement types.
        With mdl.Pririra
            .DirectionOfFDB = ELatticeGirderDirection.Vertical
            .DirectionOfLoad = EDirectionOfLoad.Compression
            .JointParallelToFDB = False
            .JointPerpendicularToFDB = False
            ' A manual upper diagonal loop of 4 cm only takes effect together with the Manual
            ' input option set further down in this block.
            .UpperLoopOfDiagonals.Value(Cm) = 4.0#
            .VerificationOfShear = True
            .DistanceBesideColumn.Value(Cm) = 3.9
            .DistanceToFaceOfColumn.Value(Cm) = 0.0#

            ' The girder length range is 40–80 cm, and every one of the 15 asserted girders is
            ' 400, 600 or 800 mm long, inside that range.
            .MinLatticeGirderLength.Value(Cm) = 40
            .MaxLatticeGirderLength.Value(Cm) = 80

            ' With no constructive FDB II arrangement, no staggering and the standard strategy,
            ' the layout asserted below is the plain one.
            .ArrangeFdbIIConstructively = False
            .ArrangementStrategy = EArrangementStrategy.Standard
            .ElementStaggering = False
            .JointHorizontalAlignment = EJointHorizontalAlignment.Left
            .JointVerticalAlignment = EJointVerticalAlignment.Top
            ' Joint alignment is left/top, with a width of 4 cm.
            .JointWidth.Value(Cm) = 4.0#
            .SurfaceRoughness = ESurfaceRoughness.rough
            .UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
            ' Both yield strengths are 500 MN/m², i.e. 500 N/mm².
            .YieldStrengthFyk.Value(MN_m2) = 500.0#
            .YieldStrengthFykFDBII.Value(MN_m2) = 500.0#
            .DiameterTransverseReinforcement.Value(mm) = 8.0#
            .DiameterLongitudinalReinforcement.Value(mm) = 12.0#
        End With
        ' h 20 cm and dm 16 cm come back as calc.h 200 and calc.d 160 mm. Every girder Height is
        ' also asserted as 160, equal to d rather than to the 110 or 120 mm heights in the girder
        ' properties.
        With mdl.Geometry.Slab
            .h.Value(Cm) = 20
            .dm.Value(Cm) = 16
        End With
        With mdl.Geometry
            ' a and b of 24 cm become calc.a and calc.b of 240 mm. The asserted u0 of 960 equals 4
            ' × 240. c and e stay 0.
            With .Column
                .a.Value(Cm) = 24.0#
                .b.Value(Cm) = 24.0#
                .c.Value(Cm) = 0.0#
                .e.Value(Cm) = 0.0#
                ' Left and up edge flags are set while right and down are not. Both perimeter
                ' types are later asserted as RundstuetzeRandlage.
                .IsEdgeLeft = True
                .IsEdgeRight = False
                .IsEdgeUp = True
                .IsEdgeDown = False
                .IsAutoInfluence = True
                .PenetrationDepth.Value(Cm) = 0.0#
            End With
            With .Slab
                ' Slab spans are 600 cm in each direction.
                .LX(Cm) = 600.0#
                .LY(Cm) = 600.0#
                .SlabType = EnumDictionary.SlabTyp.Composite
            End With
        End With
        With mdl.Loads.StaticLoad
            ' The load increase of 20 % gives the asserted BetaFactor of 1 + 20/100 = 1.2.
            ' calc.VEd is still asserted as 185 kN, so the factor is kept apart from VEd.
            .VEd.Value(kN) = 185
            .LoadIncreasePercent = 20
        End With
        With mdl.Geometry.Slab
            ' The ratio input option is set before the cast. DirectCast throws
            ' InvalidCastException unless RhoProvider is a rhoSimple at that point. Rho 1 comes
            ' back as calc.roh 1.0, and Co/Cu of 2 cm as co/cu of 20 mm.
            .ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
            DirectCast(.RhoProvider, rhoSimple).Rho = 1
            .Co.Value(Cm) = 2
            .Cu.Value(Cm) = 2
            .Concrete = "C25/30"
        End With
        ' Anchors and element arrangement are left on "auto", so the girder layout below is
        ' produced by the calculation rather than entered.
        With mdl.Arrangement
            .AnchorChoice = "auto"
            .Combinations.IsSpecialArrangement = False
            .Combinations.ElementsArrangement = "auto"
            .Art = EnumDictionary.HDBArt.Undefiniert
        End With

        ' props is reused. Each group of settings below goes to whichever properties object was
        ' returned just before it: first the assembling girder, then the additional girder.
        Dim props As ILatticeGirderProperties
        With mdl.Pririra.BondProof
            ' The deductible load of 6.75 kN/m² is entered in kN_m2 units.
            .DeductibleLoad.Value(kN_m2) = 6.75
            props = .AssemblingLatticeGirderProperties
            props.BottomChord.Value(mm) = 6
            props.Diagonal.Value(mm) = 6
            props.TopChord.Value(mm) = 10
            props.Height.Value(mm) = 110
            props.Type = ELatticeGirderType.E

            ' The assembling girder distance is 500 mm, set between the two property blocks.
            .AssemblingGirderDistance.Value(mm) = 500

            props = .AdditionalLatticeGirderProperties
            props.BottomChord.Value(mm) = 5
            props.Diagonal.Value(mm) = 7
            props.TopChord.Value(mm) = 5
            props.Height.Value(mm) = 120
            props.Type = ELatticeGirderType.EQ

        End With

        ' The inner perimeter option is set on the static load's calculation options. The inner
        ' and outer perimeter types asserted later are both RundstuetzeRandlage.
        mdl.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2

        ' The model is handed to the controller before Calculation.Start. The results later read
        ' from mdl.Results show the run works on this same object.
        CType(ViewController, IController).Model = mdl

        ' Start Calculation
        Me.Calculation.Start()

        ' This is a two-step DirectCast. It throws InvalidCastException if the strategy is not a
        ' MultipleCalculation or its StaticCalculation is not a CalculationEU. All the following
        ' punching asserts read this object.
        Dim calc As CalculationEU = DirectCast(DirectCast(Me.Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' Results
        Assert.AreEqual(185.0, calc.VEd / 1000, 0.0001)

        ' BetaFactor is the 1 + 20/100 worked out from LoadIncreasePercent.
        Assert.AreEqual(1.2, calc.BetaFactor, 0.0001)

        ' Slab depths come back in mm: 20 cm → 200 and 16 cm → 160.
        Assert.AreEqual(200, calc.h, 0.0001)
        Assert.AreEqual(160, calc.d, 0.0001)

        ' Column sides: 24 cm → 240 mm.
        Assert.AreEqual(240, calc.a, 0.0001)
        Assert.AreEqual(240, calc.b, 0.0001)

        ' Zero inputs for c and e stay 0.
        Assert.AreEqual(0, calc.c, 0.0001)
        Assert.AreEqual(0, calc.e, 0.0001)

        ' Cover: 2 cm → 20 mm.
        Assert.AreEqual(20.0, calc.co, 0.0001)
        Assert.AreEqual(20.0, calc.cu, 0.0001)

        Assert.AreEqual("C25/30", calc.Concrete)

        ' roh repeats the entered ratio. u0 is 4 × 240 = 960 mm, and u1 is the asserted 982.65 mm.
        Assert.AreEqual(1.0, calc.roh, 0.0001)
        Assert.AreEqual(960, calc.u0, 0.0001)
        Assert.AreEqual(982.654824574367, calc.u1, 0.0001)

        ' The fixed factors asserted for this case are kappa 2.0 and CRdc 0.12.
        Assert.AreEqual(2.0, calc.kappa, 0.0001)
        Assert.AreEqual(0.12, calc.CRdc, 0.0001)
        Assert.AreEqual(0.701764257171088, calc.vRdc1_m2, 0.0001)

        ' min_vRdc_m_crit equals vmin_m2 × d: 0.494975 × 160 = 79.196.
        Assert.AreEqual(79.1959594928933, calc.min_vRdc_m_crit, 0.0001)

        Assert.AreEqual(185.0, calc.VEd / 1000, 0.0001)
        ' VRdmax is 231.70 kN against the 185 kN VEd asserted above it.
        Assert.AreEqual(231.702923095733, calc.VRdmax / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, calc.vmin_m2, 0.0001)
        ' ua_req is 2174.88 mm. ls_req and ls_prov are both 838.99 mm, so the provided length
        ' matches the requirement exactly.
        Assert.AreEqual(2174.87583824825, calc.ua_req, 0.0001)
        Assert.AreEqual(838.99112701416, calc.ls_req, 0.0001)
        Assert.AreEqual(838.99112701416, calc.ls_prov, 0.0001)

        ' CRdc_a of 0.1 differs from CRdc of 0.12. min_vRdc_m_a is again vmin_a_m2 × 160 = 79.196,
        ' and VRdc_a is 203.50 kN.
        Assert.AreEqual(0.1, calc.CRdc_a, 0.0001)
        Assert.AreEqual(0.584803547642573, calc.vRdc_a_m2, 0.0001)
        Assert.AreEqual(79.1959594928933, calc.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(203.499966481746, calc.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, calc.vmin_a_m2, 0.0001)

        ' The minimum moment ratio is 0.24 overall and in both X and Y.
        Assert.AreEqual(0.24, calc.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.24, calc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.24, calc.MinRhoMomentsY, 0.0001)

        ' As_Req has seven entries. The first, 510.6, is 2 × 255.3, the next five are 255.3 each
        ' and the last is 125.50.
        Assert.AreEqual(7, calc.As_Req.Count)
        Assert.AreEqual(510.6, calc.As_Req(0), 0.0001)
        Assert.AreEqual(255.3, calc.As_Req(1), 0.0001)
        Assert.AreEqual(255.3, calc.As_Req(2), 0.0001)
        Assert.AreEqual(255.3, calc.As_Req(3), 0.0001)
        Assert.AreEqual(255.3, calc.As_Req(4), 0.0001)
        Assert.AreEqual(255.3, calc.As_Req(5), 0.0001)
        Assert.AreEqual(125.503622722626, calc.As_Req(6), 0.0001)

        ' AsReq is asserted with exactly the same seven values as As_Req.
        Assert.AreEqual(7, calc.AsReq.Count)
        Assert.AreEqual(510.6, calc.AsReq(0), 0.0001)
        Assert.AreEqual(255.3, calc.AsReq(1), 0.0001)
        Assert.AreEqual(255.3, calc.AsReq(2), 0.0001)
        Assert.AreEqual(255.3, calc.AsReq(3), 0.0001)
        Assert.AreEqual(255.3, calc.AsReq(4), 0.0001)
        Assert.AreEqual(255.3, calc.AsReq(5), 0.0001)
        Assert.AreEqual(125.503622722626, calc.AsReq(6), 0.0001)


        ' AsReqUaDelta1cm starts at As_Req(6) = 125.5036 and grows by 21.275 per entry: 125.5036 +
        ' 6 × 21.275 = 253.1536 for index 6.
        Assert.AreEqual(7, calc.AsReqUaDelta1cm.Count)
        Assert.AreEqual(125.503622722626, calc.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(146.778622722626, calc.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(168.053622722626, calc.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(189.328622722626, calc.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(210.603622722626, calc.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(231.878622722626, calc.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(253.153622722626, calc.AsReqUaDelta1cm(6), 0.0001)

        ' Fifteen girders are expected, and indices 0–14 are each checked below, so adding or
        ' removing one breaks the test.
        Assert.AreEqual(15, calc.Arrangement.LatticeGirders.Count)

        ' Each of the seven AsProv values exceeds the As_Req entry at the same index, e.g. 1054.21
        ' ≥ 510.6 and 562.03 ≥ 125.50, which is consistent with IsSufficientReinforcement being
        ' True below.
        Assert.AreEqual(7, calc.Arrangement.AsProv.Count)
        Assert.AreEqual(1054.21329554365, calc.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(804.420093807587, calc.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(686.931304774182, calc.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(617.075192505537, calc.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(749.379605208199, calc.Arrangement.AsProv(4), 0.0001)
        Assert.AreEqual(804.420093807587, calc.Arrangement.AsProv(5), 0.0001)
        Assert.AreEqual(562.034703906149, calc.Arrangement.AsProv(6), 0.0001)

        ' Arrangement.ls_prov in mm equals calc.ls_prov. MaxDistanceZoneC of 117.333 equals the X
        ' gap between girders 0 and 2 (58.667 − (−58.667)), and MaxDistanceZoneD is 240.
        Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calc.Arrangement.IsSuccess)
        Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
        Assert.AreEqual(838.99112701416, calc.Arrangement.ls_prov.Value(mm), 0.0001)
        Assert.AreEqual(117.333333333333, calc.Arrangement.MaxDistanceZoneC.Value(mm), 0.0001)
        Assert.AreEqual(240, calc.Arrangement.MaxDistanceZoneD.Value(mm), 0.0001)
        ' Both perimeter types are checked against the same enum value.
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeRandlage, calc.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeRandlage, calc.OuterPerimeterType)

        ' Girders 0–3 sit at X = ±58.667, symmetric about zero. The Y of −120 has the magnitude of
        ' half of b = 240. With direction (0, −1) and length 600, girder 0 runs from Y −120 to
        ' −720.
        Assert.AreEqual(-58.6666666666667, calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-120.0, calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' The name ends with the length in cm (60 for 600 mm) and starts with the height in cm (16
        ' for 160 mm). The same pattern holds for every girder below.
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(0).Name)

        ' Girder 1 starts at −720, where girder 0 ends, and continues 400 mm to −1120, so the two
        ' form one line at X = −58.667.
        Assert.AreEqual(-58.6666666666667, calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-720.0, calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(1).Name)

        ' Girder 2 mirrors girder 0 at positive X, with the same Y, length and flags.
        Assert.AreEqual(58.6666666666667, calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-120.0, calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(2).Name)

        ' Girder 3 continues girder 2 from −720, as girder 1 continues girder 0.
        Assert.AreEqual(58.6666666666667, calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-720.0, calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(3).Name)

        ' Girder 4 is the first with IsFrontOfColumn and IsIncludingDiagonals both False. It
        ' starts at Y +120 rather than −120 and runs 600 mm to −480, with no second girder at X =
        ' 176.
        Assert.AreEqual(176.0, calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(120.0, calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(4).Name)

        ' From X = 256 on, girders are spaced 120 apart: 256, 376, 496, 616, 736 and 856. Girder 5
        ' runs 800 mm from 120 to −680.
        Assert.AreEqual(256, calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(120, calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(5).Name)

        ' Girder 6 starts at −680, where girder 5 ends, and continues 600 mm along the same X.
        Assert.AreEqual(256.0, calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-680, calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(6).Name)

        ' Girder 7 is a single 400 mm girder at X = 376 ending at −280, with no continuation.
        Assert.AreEqual(376.0, calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(120.0, calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(7).Name)

        ' Girders 8 and 9 repeat the 800 + 400 pattern at X = 496, with the second starting at 120
        ' − 800 = −680.
        Assert.AreEqual(496, calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(120.0, calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(496.0, calc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-680, calc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(9).Name)

        ' Girder 10 is a single 400 mm girder at X = 616.
        Assert.AreEqual(616.0, calc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(120, calc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(10).Name)

        ' At X = 736, girder 11 (600 mm) ends at 120 − 600 = −480, where girder 12 starts.
        Assert.AreEqual(736.0, calc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(120, calc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(736.0, calc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-480, calc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(12).Name)

        ' Girder 13 is a single 400 mm girder at X = 856.
        Assert.AreEqual(856.0, calc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(120, calc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(13).Name)

        ' Girder 14 breaks the 120 grid: its X of 943.991 equals ls_prov 838.991 + 105, not 856 +
        ' 120.
        Assert.AreEqual(943.99112701416, calc.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(120, calc.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(14).Name)

        ' Bond proof results are read from the model's Results through IETAMultipleResults, not
        ' from calc. Eight entries, indices 0–7, are checked.
        Dim bondProofList = CType(mdl.Results, IETAMultipleResults).BoundProofList
        Dim bpv = bondProofList(0)
        ' lu grows by 120 mm per entry from 240 up to 960 at entry 6, and b is 120 in every entry.
        ' u lies 94.25 mm above uStart and 94.25 mm below uEnd. The 188.50 mm span equals π/2 ×
        ' 120, matching the 120 mm step of lu.
        Assert.AreEqual(240.0, bpv.lu.Value(mm), 0.0001)
        Assert.AreEqual(120.0, bpv.b.Value(mm), 0.0001)
        Assert.AreEqual(856.991118430775, bpv.u.Value(mm), 0.0001)
        Assert.AreEqual(762.743338823081, bpv.uStart.Value(mm), 0.0001)
        Assert.AreEqual(951.238898038469, bpv.uEnd.Value(mm), 0.0001)
        ' Each following Au adds the span times b: 188.4956 mm × 120 mm = 22 619.5 mm² = 0.0226195
        ' m². For example, 0.102839 + 0.022619 = 0.125458 for entry 1.
        Assert.AreEqual(0.102838934211693, bpv.Au.Value(m2), 0.0001)
        ' Within each entry veda > ved > vede. For entries 1–5, veda equals the previous entry's
        ' vede, e.g. 1.92873 here and again in entry 1.
        Assert.AreEqual(2.41295927236423, bpv.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(2.14440414892005, bpv.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(1.92873096924554, bpv.vede.Value(N_mm2), 0.0001)
        ' vRd_c (0.408), vRd_sy_MT and vRd_sy_ZT_1m are the same in all eight entries, and both
        ' req_ values are 0 in every one of them.
        Assert.AreEqual(0.408, bpv.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(3.97506529537288, bpv.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bpv.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bpv.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_Distance_ZT.Value(mm), 0.0001)

        ' Entry 1 starts where entry 0 ends: uStart 951.24 equals entry 0's uEnd.
        bpv = bondProofList(1)
        Assert.AreEqual(360.0, bpv.lu.Value(mm), 0.0001)
        Assert.AreEqual(120.0, bpv.b.Value(mm), 0.0001)
        Assert.AreEqual(1045.48667764616, bpv.u.Value(mm), 0.0001)
        Assert.AreEqual(951.238898038469, bpv.uStart.Value(mm), 0.0001)
        Assert.AreEqual(1139.73445725386, bpv.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.12545840131754, bpv.Au.Value(m2), 0.0001)
        Assert.AreEqual(1.92873096924554, bpv.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(1.75163824326476, bpv.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(1.60355499922963, bpv.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, bpv.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(2.65446114931561, bpv.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bpv.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bpv.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_Distance_ZT.Value(mm), 0.0001)

        ' Entry 2 continues the chain: lu 480, and uStart equals entry 1's uEnd.
        bpv = bondProofList(2)
        Assert.AreEqual(480.0, bpv.lu.Value(mm), 0.0001)
        Assert.AreEqual(120.0, bpv.b.Value(mm), 0.0001)
        Assert.AreEqual(1233.98223686155, bpv.u.Value(mm), 0.0001)
        Assert.AreEqual(1139.73445725386, bpv.uStart.Value(mm), 0.0001)
        Assert.AreEqual(1328.23001646924, bpv.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.148077868423386, bpv.Au.Value(m2), 0.0001)
        Assert.AreEqual(1.60355499922963, bpv.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(1.47783427129428, bpv.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(1.36971569989135, bpv.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, bpv.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(2.40953563603248, bpv.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bpv.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bpv.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_Distance_ZT.Value(mm), 0.0001)

        ' Entry 3: lu 600, with Au again 0.0226195 m² above the previous entry.
        bpv = bondProofList(3)
        Assert.AreEqual(600.0, bpv.lu.Value(mm), 0.0001)
        Assert.AreEqual(120.0, bpv.b.Value(mm), 0.0001)
        Assert.AreEqual(1422.47779607694, bpv.u.Value(mm), 0.0001)
        Assert.AreEqual(1328.23001646924, bpv.uStart.Value(mm), 0.0001)
        Assert.AreEqual(1516.72557568463, bpv.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.170697335529233, bpv.Au.Value(m2), 0.0001)
        Assert.AreEqual(1.36971569989135, bpv.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(1.27570053620229, bpv.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(1.19315966613438, bpv.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, bpv.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(2.2770697242025, bpv.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bpv.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bpv.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_Distance_ZT.Value(mm), 0.0001)

        ' Entry 4: lu 720. vRd_sy_HDB rises slightly here, from 2.277 to 2.370, instead of
        ' falling.
        bpv = bondProofList(4)
        Assert.AreEqual(720.0, bpv.lu.Value(mm), 0.0001)
        Assert.AreEqual(120.0, bpv.b.Value(mm), 0.0001)
        Assert.AreEqual(1610.97335529233, bpv.u.Value(mm), 0.0001)
        Assert.AreEqual(1516.72557568463, bpv.uStart.Value(mm), 0.0001)
        Assert.AreEqual(1705.22113490002, bpv.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.193316802635079, bpv.Au.Value(m2), 0.0001)
        Assert.AreEqual(1.19315966613438, bpv.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(1.12007922640527, bpv.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(1.0548905796072, bpv.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, bpv.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(2.36957464620075, bpv.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bpv.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bpv.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_Distance_ZT.Value(mm), 0.0001)

        ' Entry 5: lu 840. Its vede of 0.94348 is the last link in the veda/vede chain.
        bpv = bondProofList(5)
        Assert.AreEqual(840.0, bpv.lu.Value(mm), 0.0001)
        Assert.AreEqual(120.0, bpv.b.Value(mm), 0.0001)
        Assert.AreEqual(1799.46891450771, bpv.u.Value(mm), 0.0001)
        Assert.AreEqual(1705.22113490002, bpv.uStart.Value(mm), 0.0001)
        Assert.AreEqual(1893.71669411541, bpv.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.215936269740925, bpv.Au.Value(m2), 0.0001)
        Assert.AreEqual(1.0548905796072, bpv.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.99635371994478, bpv.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.943475495427681, bpv.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, bpv.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(2.18043466397878, bpv.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bpv.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bpv.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_Distance_ZT.Value(mm), 0.0001)

        ' Entry 6: veda of 0.786 does not equal entry 5's vede of 0.943. vRd_sy_HDB drops to
        ' 0.398, below vRd_c of 0.408.
        bpv = bondProofList(6)
        Assert.AreEqual(960.0, bpv.lu.Value(mm), 0.0001)
        Assert.AreEqual(120.0, bpv.b.Value(mm), 0.0001)
        Assert.AreEqual(1987.9644737231, bpv.u.Value(mm), 0.0001)
        Assert.AreEqual(1893.71669411541, bpv.uStart.Value(mm), 0.0001)
        Assert.AreEqual(2082.21225333079, bpv.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.238555736846772, bpv.Au.Value(m2), 0.0001)
        Assert.AreEqual(0.786229579523067, bpv.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.74620924348295, bpv.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.709684508686213, bpv.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, bpv.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.397816995796674, bpv.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bpv.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bpv.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_Distance_ZT.Value(mm), 0.0001)

        ' Entry 7 has lu 1084.8 instead of 1080. Its uStart of 2089.75 lies 7.54 mm past entry 6's
        ' uEnd, which equals π/2 × 4.8 for the extra 4.8 mm of lu. vRd_sy_HDB falls further, to
        ' 0.125.
        bpv = bondProofList(7)
        Assert.AreEqual(1084.8, bpv.lu.Value(mm), 0.0001)
        Assert.AreEqual(120.0, bpv.b.Value(mm), 0.0001)
        Assert.AreEqual(2183.9998553071, bpv.u.Value(mm), 0.0001)
        Assert.AreEqual(2089.75207569941, bpv.uStart.Value(mm), 0.0001)
        Assert.AreEqual(2278.2476349148, bpv.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.262079982636853, bpv.Au.Value(m2), 0.0001)
        Assert.AreEqual(0.706899373938437, bpv.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.673642201381284, bpv.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.643020281185169, bpv.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, bpv.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.125374234523755, bpv.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bpv.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bpv.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_Distance_ZT.Value(mm), 0.0001)

    End Sub


End Class
