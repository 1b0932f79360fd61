Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports Pririra.Calculation.ETA
Imports ProFi.Contracts
Imports Pririra.Contracts
Imports SellaVia.Measurement
Imports SellaVia.Common
Imports SellaVia.Data

Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB

#Region "ETA-Document"

    ''' <summary>
    ''' Sets up a column on a free left slab edge, 450 × 1200 mm, in a 300 mm composite slab with a
    ''' 40 mm joint across the girders, and runs the calculation once. It then checks, in order, the
    ''' punching values on CalculationEU, the reinforcement areas, all 28 arranged lattice girders
    ''' by index and eight bond-proof strips. Every floating-point check uses an absolute tolerance
    ''' of 0.0001, so a change in the last digits of the calculation can already fail the test.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_Fuge_unten_Case3()
        'Zonenberechnung
        Dim model As New HDBPosition

        With model
            '--------------------------------------------------------------------------------
            '--- Verwendete Bemessungsnorm
            .Common.DesignCode = "ETAD"
            .Common.UnitCase = 3
            .Common.Product = EProduct.Pririra

            '--------------------------------------------------------------------------------
            '--- Pririra
            .Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
            ' DirectionOfFDB is set to Vertical just above, and every girder asserted below
            ' matches it: Direction.X = 0 and Direction.Y = 1 or -1. Each girder line is therefore
            ' fixed by its X and runs along Y.
            .Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
            .Pririra.JointParallelToFDB = False
            .Pririra.JointPerpendicularToFDB = True

            .Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5

            .Pririra.VerificationOfShear = True
            .Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
            .Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
            ' Arranged girder lengths stay within these limits: every group is 400, 600 or 800
            ' mm.
            .Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
            .Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
            .Pririra.ArrangeFdbIIConstructively = False
            .Pririra.ArrangementStrategy = EArrangementStrategy.Standard
            ' No staggering is asked for, and every upward chain beside the column starts at the
            ' same Y = -560 on all six lines from X = 299 to 964.75.
            .Pririra.ElementStaggering = False
            .Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
            ' With Bottom, the joint's lower edge sits on the lower column face at Y = -600, which
            ' is half of b = 1200 below the centre, so the joint stays inside the column's Y
            ' range.
            .Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom
            ' This width reappears as the 40 mm gap between Y = -600 and Y = -560 in the
            ' girder layout.
            .Pririra.JointWidth.Value(Linear.cm) = 4
            .Pririra.SurfaceRoughness = ESurfaceRoughness.rough
            .Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
            ' MN/m² and N/mm² are the same unit, so both yield strengths are 500 N/mm².
            .Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
            .Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
            .Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
            .Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

            '--------------------------------------------------------------------------------
            '--- Geometry
            .Geometry.Slab.h.Value(Linear.cm) = 30.0
            ' The effective depth of 21.3 cm is the d = 213 mm used in kappa, vmin and the
            ' zone distances below.
            .Geometry.Slab.dm.Value(Linear.cm) = 21.3
            .Geometry.Column.a.Value(Linear.cm) = 45
            .Geometry.Column.b.Value(Linear.cm) = 120
            .Geometry.Column.c.Value(Linear.cm) = 0.0
            .Geometry.Column.e.Value(Linear.cm) = 0.0

            ' Only the left edge is free. The arranged girders accordingly all lie at X ≥
            ' -99.667.
            .Geometry.Column.IsEdgeLeft = True
            .Geometry.Column.IsEdgeRight = False
            .Geometry.Column.IsEdgeUp = False
            .Geometry.Column.IsEdgeDown = False
            .Geometry.Column.IsAutoInfluence = True
            .Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

            .Geometry.Slab.LX(Linear.cm) = 600
            .Geometry.Slab.LY(Linear.cm) = 600
            .Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
            '--------------------------------------------------------------------------------
            '--- Loads
            '--- Static
            .Loads.StaticLoad.VEd.Value(Pointload.kN) = 650
            ' This yields BetaFactor 1.4.
            .Loads.StaticLoad.LoadIncreasePercent = 40
            '--------------------------------------------------------------------------------
            '--- Reinforcement
            .Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
            ' DirectCast throws InvalidCastException unless RhoProvider is a rhoSimple. The
            ' Simple input option is chosen on the line before. The value is given as 1.26 and
            ' is asserted back as 1.26.
            DirectCast(.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
            ' With h = 30 cm these covers give the girder height 300 - 55 - 25 = 220 mm
            ' asserted for every group.
            .Geometry.Slab.Co.Value(Linear.cm) = 5.5
            .Geometry.Slab.Cu.Value(Linear.cm) = 2.5
            ' The 30 in C30/37 is the fck used in the expected values below, as (1.26 × 30)^(1/3)
            ' in vRdc1_m2 and sqrt(30) in vmin_m2. Another concrete class changes both, and every
            ' resistance and length derived from them.
            .Geometry.Slab.Concrete = "C30/37"

            '--------------------------------------------------------------------------------
            '--- Arrangement / position
            .Arrangement.AnchorChoice = "auto"
            ' Anchor choice, element arrangement and arrangement type are all left automatic with
            ' no special arrangement. The 28 girders, their positions and their 400, 600 or 800 mm
            ' lengths asserted below are therefore produced by the calculation, not entered.
            .Arrangement.Combinations.IsSpecialArrangement = False
            .Arrangement.Combinations.ElementsArrangement = "auto"
            .Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

            Dim bp As IBondProofPririra = .Pririra.BondProof
            ' 10.125 kN/m² equals 0.010125 N/mm². It is entered only here and is not asserted
            ' back.
            bp.DeductibleLoad.Value(Distributedload.kN_m2) = 10.125
            With bp.AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 6
                .Diagonal.Value(Linear.mm) = 6
                .TopChord.Value(Linear.mm) = 10
                .Height.Value(Linear.mm) = 110
                .Type = ELatticeGirderType.E
            End With
            bp.AssemblingGirderDistance.Value(Linear.mm) = 500
            With bp.AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 7
                .TopChord.Value(Linear.mm) = 5
                .Height.Value(Linear.mm) = 120
                .Type = ELatticeGirderType.EQ
            End With

            .Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2
        End With

        ' Start takes no model argument, so the model must be assigned to ViewController.Model
        ' before the calculation runs.
        ViewController.Model = model
        ' The assertions read w and model.Results directly after this call, so they rely on Start
        ' having finished the whole calculation, arrangement and bond proof included, before it
        ' returns.
        Calculation.Start()
        ' CType throws InvalidCastException if the strategy is not a MultipleCalculation or
        ' its StaticCalculation is not a CalculationEU, so a strategy change fails here before
        ' any assertion.
        Dim w As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' VEd is held in N, so 650 kN from the input becomes 650 000.
        Assert.AreEqual(650, w.VEd / 1000, 0.0001)
        ' The 40 % LoadIncreasePercent gives 1 + 40 / 100 = 1.4.
        Assert.AreEqual(1.4, w.BetaFactor, 0.0001)
        ' Geometry entered in cm comes back in mm: 30 cm → 300, 21.3 cm → 213, 45 cm → 450,
        ' 120 cm → 1200.
        Assert.AreEqual(300, w.h, 0.0001)
        Assert.AreEqual(213, w.d, 0.0001)
        Assert.AreEqual(450, w.a, 0.0001)
        Assert.AreEqual(1200, w.b, 0.0001)
        Assert.AreEqual(0, w.c, 0.0001)
        Assert.AreEqual(0, w.e, 0.0001)
        '--- Beton
        Assert.AreEqual(55, w.co, 0.0001)
        ' The covers come back in mm like the geometry: 5.5 cm becomes 55 and 2.5 cm becomes 25.
        Assert.AreEqual(25, w.cu, 0.0001)
        Assert.AreEqual("C30/37", w.Concrete)


        ' roh keeps the input unit of 1.26, not a fraction.
        Assert.AreEqual(1.26, w.roh, 0.0001)
        ' 2556 equals 12 × d = 12 × 213.
        Assert.AreEqual(2556, w.u0, 0.0001)
        ' u1 has the form 1728 + π × distance with distance = 2d: 1728 + π × 426 = 1728 + 1338.32
        ' = 3066.32. The same form with other distances gives ua_req and each bond-proof strip's
        ' u.
        Assert.AreEqual(3066.31847042925, w.u1, 0.0001)

        'Rechteckiger kritischer Rundschnitt
        Assert.AreEqual(1.96900316622302, w.kappa, 0.0001)
        ' The ratio of CRdc to CRdc_a, 0.12 / 0.1 = 1.2, is also the ratio of vRdc1_m2 to
        ' vRdc_a_m2: 0.79297 / 0.66081 = 1.2. The two stresses differ only in this coefficient.
        Assert.AreEqual(0.12, w.CRdc, 0.0001)
        ' vRdc1 = CRdc × kappa × (rho × fck)^(1/3) = 0.12 × 1.969 × (1.26 × 30)^(1/3). The
        ' cube root of 37.8 is 3.356, giving 0.79297.
        Assert.AreEqual(0.792972744831702, w.vRdc1_m2, 0.0001)
        ' This equals vmin_m2 × d = 0.529661 × 213 = 112.818. The same value appears as
        ' min_vRdc_m_a.
        Assert.AreEqual(112.81787023501, w.min_vRdc_m_crit, 0.0001)

        'Verification of punching No. 1
        Assert.AreEqual(650, w.VEd / 1000, 0.0001)
        '--- Verification of the compression struts
        Assert.AreEqual(1087.61306948113, w.VRdmax / 1000, 0.0001)
        ' This equals 0.035 × kappa^1.5 × sqrt(30) = 0.035 × 2.7629 × 5.4772 = 0.52966.
        Assert.AreEqual(0.529661362605679, w.vmin_m2, 0.0001)
        '--- Outer perimeter
        Assert.AreEqual(5079.83476484802, w.ua_req, 0.0001)
        ' The required and provided lengths must match. The arrangement's ls_prov in mm is
        ' checked against the same value further down.
        Assert.AreEqual(747.42168545723, w.ls_req, 0.0001)
        ' ua_req fits the same form as u1 with the distance ls + 1.5 d: 1728 + π × (747.42 +
        ' 319.5) = 1728 + π × 1066.92 = 5079.83. A change to ls_req therefore moves ua_req as
        ' well.
        Assert.AreEqual(747.42168545723, w.ls_prov, 0.0001)
        '--- Outer perimeter resistance
        Assert.AreEqual(0.1, w.CRdc_a, 0.0001)
        ' The same as vRdc1_m2 but with CRdc_a = 0.1: 0.1 × 1.969 × 3.356 = 0.66081.
        Assert.AreEqual(0.660810620693085, w.vRdc_a_m2, 0.0001)
        ' For comparison, vRdc_a_m2 × d = 0.660811 × 213 = 140.75 is above this minimum of 112.82,
        ' and the VRdc_a product checked just below uses vRdc_a_m2.
        Assert.AreEqual(112.81787023501, w.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a_m2 × ua_req × d = 0.660811 × 5079.835 × 213 ≈ 715 000 N, which is
        ' 1.1 × 650 kN.
        Assert.AreEqual(715.000064626104, w.VRdc_a / 1000, 0.0001)
        ' This outer-perimeter minimum must match vmin_m2 to all asserted digits, so changing one
        ' of the two values without the other fails here.
        Assert.AreEqual(0.529661362605679, w.vmin_a_m2, 0.0001)

        '--- Reinforcement
        Assert.AreEqual(0.650538238691624, w.MinRhoMoments, 0.0001)
        ' MinRhoMoments is the square root of the product of the two directions: sqrt(0.46 × 0.92)
        ' = sqrt(0.4232) = 0.65054. The Y value is exactly twice the X value.
        Assert.AreEqual(0.46, w.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.92, w.MinRhoMomentsY, 0.0001)

        ' As_Req and AsReq both hold five entries, matching the five AsProv entries they are
        ' compared with further down.
        Assert.AreEqual(5, w.As_Req.Count)
        ' Entry 0 is exactly twice entries 1 to 3: 2 × 1046.5 = 2093.
        Assert.AreEqual(2093, w.As_Req(0), 0.0001)
        Assert.AreEqual(1046.5, w.As_Req(1), 0.0001)
        Assert.AreEqual(1046.5, w.As_Req(2), 0.0001)
        Assert.AreEqual(1046.5, w.As_Req(3), 0.0001)
        Assert.AreEqual(187.005360444387, w.As_Req(4), 0.0001)

        ' AsReq must hold the same five values as As_Req.
        Assert.AreEqual(5, w.AsReq.Count)
        Assert.AreEqual(2093, w.AsReq(0), 0.0001)
        Assert.AreEqual(1046.5, w.AsReq(1), 0.0001)
        Assert.AreEqual(1046.5, w.AsReq(2), 0.0001)
        Assert.AreEqual(1046.5, w.AsReq(3), 0.0001)
        Assert.AreEqual(187.005360444387, w.AsReq(4), 0.0001)

        ' The first entry equals As_Req(4). Each further entry is 65.5086 larger, so entry 13
        ' is 187.0054 + 13 × 65.5086 = 1038.617.
        Assert.AreEqual(14, w.AsReqUaDelta1cm.Count)
        Assert.AreEqual(187.005360444387, w.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(252.513967643135, w.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(318.022574841883, w.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(383.531182040631, w.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(449.039789239379, w.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(514.548396438127, w.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(580.057003636875, w.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(645.565610835623, w.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(711.074218034371, w.AsReqUaDelta1cm(8), 0.0001)
        Assert.AreEqual(776.582825233119, w.AsReqUaDelta1cm(9), 0.0001)
        Assert.AreEqual(842.091432431867, w.AsReqUaDelta1cm(10), 0.0001)
        Assert.AreEqual(907.600039630615, w.AsReqUaDelta1cm(11), 0.0001)
        Assert.AreEqual(973.108646829363, w.AsReqUaDelta1cm(12), 0.0001)
        Assert.AreEqual(1038.61725402811, w.AsReqUaDelta1cm(13), 0.0001)

        ' Every one of the 28 girders is asserted individually below, so a change in count
        ' shifts all indexes.
        Assert.AreEqual(28, w.Arrangement.LatticeGirders.Count)

        Assert.AreEqual(5, w.Arrangement.AsProv.Count)

        ' Each provided area is at least the matching AsReq entry, for example 3053.06 ≥ 2093
        ' and 315.71 ≥ 187.01. IsSufficientReinforcement below must agree with this.
        Assert.AreEqual(3053.05849551992, w.Arrangement.AsProv(0), 0.0001)
        ' AsProv(1) to AsProv(3) all stand against the same required 1046.5 but with different
        ' margins: 364.84, 1311.99 and 1059.42.
        Assert.AreEqual(1411.34368334712, w.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(2358.48684421604, w.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(2105.915334651, w.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(315.714386956307, w.Arrangement.AsProv(4), 0.0001)

        ' Every spacing between neighbouring girder lines asserted below, 80, 159.75, 106.5 and
        ' 199.333 mm, stays within MaxDistanceZoneD of 319.5.
        Assert.AreEqual(True, w.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, w.Arrangement.IsSuccess)
        Assert.AreEqual(True, w.Arrangement.IsSufficientReinforcement)

        Assert.AreEqual(747.42168545723, w.Arrangement.ls_prov.Value(Linear.mm), 0.0001)

        ' The lines at X = -99.667, 99.667 and 299 are 199.333 apart, which is this value.
        ' MaxDistanceZoneD is 1.5 × d = 1.5 × 213 = 319.5.
        Assert.AreEqual(199.3333333334, w.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(319.5, w.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        ' Both the inner and the outer perimeter are expected as parallel.
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, w.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, w.OuterPerimeterType)

        ' Girders are checked by index, so the expected order is part of the test. Lines are
        ' taken by descending X. On each line the upward girders (Direction.Y = 1) come first,
        ' then the downward ones (Direction.Y = -1), each group ordered outward from the
        ' joint. Reordering the arrangement output breaks every group assertion below.
        Dim group0 = w.Arrangement.LatticeGirders(0)
        ' Upward-running girders start at Y = -560 and downward-running ones at Y = -600. The
        ' 40 mm gap between them equals the 4 cm JointWidth, so the joint lies between Y =
        ' -600 and Y = -560 on every girder line beside the column.
        Assert.AreEqual(964.75, group0.BasePoint.X, 0.0001)
        Assert.AreEqual(-560, group0.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group0.Direction.X, 0.0001)
        Assert.AreEqual(1, group0.Direction.Y, 0.0001)
        ' The height 220 equals h - co - cu = 300 - 55 - 25. In the name, "22" is this height
        ' in cm and the trailing number is Length in cm.
        Assert.AreEqual(220, group0.Height, 0.0001)
        Assert.AreEqual(False, group0.IsFrontOfColumn)
        Assert.AreEqual(False, group0.IsIncludingDiagonals)
        Assert.AreEqual(800, group0.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", group0.Name)

        ' Each further girder on a line starts where the previous one ends, at base plus
        ' length. Example: group0 runs from -560 to -560 + 800 = 240, which is group1's base.
        Dim group1 = w.Arrangement.LatticeGirders(1)
        Assert.AreEqual(964.75, group1.BasePoint.X, 0.0001)
        Assert.AreEqual(240, group1.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group1.Direction.X, 0.0001)
        Assert.AreEqual(1, group1.Direction.Y, 0.0001)
        Assert.AreEqual(220, group1.Height, 0.0001)
        Assert.AreEqual(False, group1.IsFrontOfColumn)
        Assert.AreEqual(False, group1.IsIncludingDiagonals)
        Assert.AreEqual(400, group1.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", group1.Name)

        ' Group2 is the only downward girder on the X = 964.75 line. It runs 400 mm from the joint
        ' at -600 down to -1000, while the upward chain of 800 + 400 reaches 640.
        Dim group2 = w.Arrangement.LatticeGirders(2)
        Assert.AreEqual(964.75, group2.BasePoint.X, 0.0001)
        Assert.AreEqual(-600, group2.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group2.Direction.X, 0.0001)
        Assert.AreEqual(-1, group2.Direction.Y, 0.0001)
        Assert.AreEqual(220, group2.Height, 0.0001)
        Assert.AreEqual(False, group2.IsFrontOfColumn)
        Assert.AreEqual(False, group2.IsIncludingDiagonals)
        Assert.AreEqual(400, group2.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", group2.Name)

        Dim group3 = w.Arrangement.LatticeGirders(3)
        ' This line is 80 mm from X = 964.75. The lines at 884.75, 725, 565.25 and 405.5 are
        ' 159.75 apart (0.75 × 213), below MaxDistanceZoneD of 319.5.
        Assert.AreEqual(884.75, group3.BasePoint.X, 0.0001)
        Assert.AreEqual(-560, group3.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group3.Direction.X, 0.0001)
        Assert.AreEqual(1, group3.Direction.Y, 0.0001)
        Assert.AreEqual(220, group3.Height, 0.0001)
        Assert.AreEqual(False, group3.IsFrontOfColumn)
        Assert.AreEqual(False, group3.IsIncludingDiagonals)
        Assert.AreEqual(800, group3.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", group3.Name)

        ' The X = 884.75 line has just two girders, both upward, running 800 + 600 mm from -560 to
        ' 840. No downward girder follows, so index 5 already moves to X = 725.
        Dim group4 = w.Arrangement.LatticeGirders(4)
        Assert.AreEqual(884.75, group4.BasePoint.X, 0.0001)
        Assert.AreEqual(240, group4.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group4.Direction.X, 0.0001)
        Assert.AreEqual(1, group4.Direction.Y, 0.0001)
        Assert.AreEqual(220, group4.Height, 0.0001)
        Assert.AreEqual(False, group4.IsFrontOfColumn)
        Assert.AreEqual(False, group4.IsIncludingDiagonals)
        Assert.AreEqual(600, group4.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", group4.Name)

        ' Line X = 725 carries four girders: upward 800 + 800 + 400 = 2000 mm from -560 to 1440
        ' (groups 5 to 7), then downward 800 mm from -600 to -1400 (group 8).
        Dim group5 = w.Arrangement.LatticeGirders(5)
        Assert.AreEqual(725, group5.BasePoint.X, 0.0001)
        Assert.AreEqual(-560, group5.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group5.Direction.X, 0.0001)
        Assert.AreEqual(1, group5.Direction.Y, 0.0001)
        Assert.AreEqual(220, group5.Height, 0.0001)
        Assert.AreEqual(False, group5.IsFrontOfColumn)
        Assert.AreEqual(False, group5.IsIncludingDiagonals)
        Assert.AreEqual(800, group5.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", group5.Name)

        Dim group6 = w.Arrangement.LatticeGirders(6)
        Assert.AreEqual(725, group6.BasePoint.X, 0.0001)
        Assert.AreEqual(240, group6.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group6.Direction.X, 0.0001)
        Assert.AreEqual(1, group6.Direction.Y, 0.0001)
        Assert.AreEqual(220, group6.Height, 0.0001)
        Assert.AreEqual(False, group6.IsFrontOfColumn)
        Assert.AreEqual(False, group6.IsIncludingDiagonals)
        Assert.AreEqual(800, group6.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", group6.Name)

        ' 1040 is 240 + 800, the end of group6.
        Dim group7 = w.Arrangement.LatticeGirders(7)
        Assert.AreEqual(725, group7.BasePoint.X, 0.0001)
        Assert.AreEqual(1040, group7.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group7.Direction.X, 0.0001)
        Assert.AreEqual(1, group7.Direction.Y, 0.0001)
        Assert.AreEqual(220, group7.Height, 0.0001)
        Assert.AreEqual(False, group7.IsFrontOfColumn)
        Assert.AreEqual(False, group7.IsIncludingDiagonals)
        Assert.AreEqual(400, group7.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", group7.Name)

        Dim group8 = w.Arrangement.LatticeGirders(8)
        Assert.AreEqual(725, group8.BasePoint.X, 0.0001)
        Assert.AreEqual(-600, group8.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group8.Direction.X, 0.0001)
        Assert.AreEqual(-1, group8.Direction.Y, 0.0001)
        Assert.AreEqual(220, group8.Height, 0.0001)
        Assert.AreEqual(False, group8.IsFrontOfColumn)
        Assert.AreEqual(False, group8.IsIncludingDiagonals)
        Assert.AreEqual(800, group8.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", group8.Name)

        ' Line X = 565.25 repeats the pattern of 884.75: two upward girders of 800 + 600 mm and no
        ' downward one.
        Dim group9 = w.Arrangement.LatticeGirders(9)
        Assert.AreEqual(565.25, group9.BasePoint.X, 0.0001)
        Assert.AreEqual(-560, group9.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group9.Direction.X, 0.0001)
        Assert.AreEqual(1, group9.Direction.Y, 0.0001)
        Assert.AreEqual(220, group9.Height, 0.0001)
        Assert.AreEqual(False, group9.IsFrontOfColumn)
        Assert.AreEqual(False, group9.IsIncludingDiagonals)
        Assert.AreEqual(800, group9.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", group9.Name)

        Dim group10 = w.Arrangement.LatticeGirders(10)
        Assert.AreEqual(565.25, group10.BasePoint.X, 0.0001)
        Assert.AreEqual(240, group10.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group10.Direction.X, 0.0001)
        Assert.AreEqual(1, group10.Direction.Y, 0.0001)
        Assert.AreEqual(220, group10.Height, 0.0001)
        Assert.AreEqual(False, group10.IsFrontOfColumn)
        Assert.AreEqual(False, group10.IsIncludingDiagonals)
        Assert.AreEqual(600, group10.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", group10.Name)

        ' Line X = 405.5 holds five girders, more than any other line: upward 800 + 800 + 600 to Y
        ' = 1640, then downward 600 + 400 to Y = -1600.
        Dim group11 = w.Arrangement.LatticeGirders(11)
        Assert.AreEqual(405.5, group11.BasePoint.X, 0.0001)
        Assert.AreEqual(-560, group11.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group11.Direction.X, 0.0001)
        Assert.AreEqual(1, group11.Direction.Y, 0.0001)
        Assert.AreEqual(220, group11.Height, 0.0001)
        Assert.AreEqual(False, group11.IsFrontOfColumn)
        Assert.AreEqual(False, group11.IsIncludingDiagonals)
        Assert.AreEqual(800, group11.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", group11.Name)

        Dim group12 = w.Arrangement.LatticeGirders(12)
        Assert.AreEqual(405.5, group12.BasePoint.X, 0.0001)
        Assert.AreEqual(240, group12.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group12.Direction.X, 0.0001)
        Assert.AreEqual(1, group12.Direction.Y, 0.0001)
        Assert.AreEqual(220, group12.Height, 0.0001)
        Assert.AreEqual(False, group12.IsFrontOfColumn)
        Assert.AreEqual(False, group12.IsIncludingDiagonals)
        Assert.AreEqual(800, group12.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", group12.Name)

        ' 1040 = 240 + 800, the end of group12. This third upward girder extends the chain to
        ' 1640.
        Dim group13 = w.Arrangement.LatticeGirders(13)
        Assert.AreEqual(405.5, group13.BasePoint.X, 0.0001)
        Assert.AreEqual(1040, group13.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group13.Direction.X, 0.0001)
        Assert.AreEqual(1, group13.Direction.Y, 0.0001)
        Assert.AreEqual(220, group13.Height, 0.0001)
        Assert.AreEqual(False, group13.IsFrontOfColumn)
        Assert.AreEqual(False, group13.IsIncludingDiagonals)
        Assert.AreEqual(600, group13.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", group13.Name)

        Dim group14 = w.Arrangement.LatticeGirders(14)
        Assert.AreEqual(405.5, group14.BasePoint.X, 0.0001)
        Assert.AreEqual(-600, group14.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group14.Direction.X, 0.0001)
        Assert.AreEqual(-1, group14.Direction.Y, 0.0001)
        Assert.AreEqual(220, group14.Height, 0.0001)
        Assert.AreEqual(False, group14.IsFrontOfColumn)
        Assert.AreEqual(False, group14.IsIncludingDiagonals)
        Assert.AreEqual(600, group14.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", group14.Name)

        ' Downward chains step the other way, base minus length: group15 starts at -600 - 600 =
        ' -1200, where group14 ends, and reaches -1600.
        Dim group15 = w.Arrangement.LatticeGirders(15)
        Assert.AreEqual(405.5, group15.BasePoint.X, 0.0001)
        Assert.AreEqual(-1200, group15.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group15.Direction.X, 0.0001)
        Assert.AreEqual(-1, group15.Direction.Y, 0.0001)
        Assert.AreEqual(220, group15.Height, 0.0001)
        Assert.AreEqual(False, group15.IsFrontOfColumn)
        Assert.AreEqual(False, group15.IsIncludingDiagonals)
        Assert.AreEqual(400, group15.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", group15.Name)

        ' Line X = 299 lies 106.5 = 0.5 × d from 405.5 and 199.333 from 99.667. It uses only 600
        ' mm girders, upward from -560 through 40 and 640 to 1240, and one downward from -600 to
        ' -1200.
        Dim group16 = w.Arrangement.LatticeGirders(16)
        Assert.AreEqual(299, group16.BasePoint.X, 0.0001)
        Assert.AreEqual(-560, group16.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group16.Direction.X, 0.0001)
        Assert.AreEqual(1, group16.Direction.Y, 0.0001)
        Assert.AreEqual(220, group16.Height, 0.0001)
        Assert.AreEqual(False, group16.IsFrontOfColumn)
        Assert.AreEqual(False, group16.IsIncludingDiagonals)
        Assert.AreEqual(600, group16.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", group16.Name)

        Dim group17 = w.Arrangement.LatticeGirders(17)
        Assert.AreEqual(299, group17.BasePoint.X, 0.0001)
        Assert.AreEqual(40, group17.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group17.Direction.X, 0.0001)
        Assert.AreEqual(1, group17.Direction.Y, 0.0001)
        Assert.AreEqual(220, group17.Height, 0.0001)
        Assert.AreEqual(False, group17.IsFrontOfColumn)
        Assert.AreEqual(False, group17.IsIncludingDiagonals)
        Assert.AreEqual(600, group17.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", group17.Name)

        Dim group18 = w.Arrangement.LatticeGirders(18)
        Assert.AreEqual(299, group18.BasePoint.X, 0.0001)
        Assert.AreEqual(640, group18.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group18.Direction.X, 0.0001)
        Assert.AreEqual(1, group18.Direction.Y, 0.0001)
        Assert.AreEqual(220, group18.Height, 0.0001)
        Assert.AreEqual(False, group18.IsFrontOfColumn)
        Assert.AreEqual(False, group18.IsIncludingDiagonals)
        Assert.AreEqual(600, group18.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", group18.Name)

        Dim group19 = w.Arrangement.LatticeGirders(19)
        Assert.AreEqual(299, group19.BasePoint.X, 0.0001)
        Assert.AreEqual(-600, group19.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group19.Direction.X, 0.0001)
        Assert.AreEqual(-1, group19.Direction.Y, 0.0001)
        Assert.AreEqual(220, group19.Height, 0.0001)
        Assert.AreEqual(False, group19.IsFrontOfColumn)
        Assert.AreEqual(False, group19.IsIncludingDiagonals)
        Assert.AreEqual(600, group19.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", group19.Name)

        Dim group20 = w.Arrangement.LatticeGirders(20)
        ' Only groups 20 to 27, at X = ±99.667, have IsFrontOfColumn and IsIncludingDiagonals
        ' set. They start at the column faces Y = ±600, half of b = 1200, and run outward. No
        ' joint gap appears here. With IsEdgeLeft set, no girder lies left of X = -99.667.
        Assert.AreEqual(99.6666666667, group20.BasePoint.X, 0.0001)
        Assert.AreEqual(600, group20.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group20.Direction.X, 0.0001)
        Assert.AreEqual(1, group20.Direction.Y, 0.0001)
        Assert.AreEqual(220, group20.Height, 0.0001)
        Assert.AreEqual(True, group20.IsFrontOfColumn)
        Assert.AreEqual(True, group20.IsIncludingDiagonals)
        Assert.AreEqual(600, group20.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", group20.Name)

        ' 1200 is 600 + 600, the end of group20. This upward chain of 600 + 400 ends at 1600,
        ' mirroring the downward groups 22 and 23, which end at -1600.
        Dim group21 = w.Arrangement.LatticeGirders(21)
        Assert.AreEqual(99.6666666667, group21.BasePoint.X, 0.0001)
        Assert.AreEqual(1200, group21.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group21.Direction.X, 0.0001)
        Assert.AreEqual(1, group21.Direction.Y, 0.0001)
        Assert.AreEqual(220, group21.Height, 0.0001)
        Assert.AreEqual(True, group21.IsFrontOfColumn)
        Assert.AreEqual(True, group21.IsIncludingDiagonals)
        Assert.AreEqual(400, group21.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", group21.Name)

        Dim group22 = w.Arrangement.LatticeGirders(22)
        Assert.AreEqual(99.6666666667, group22.BasePoint.X, 0.0001)
        Assert.AreEqual(-600, group22.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group22.Direction.X, 0.0001)
        Assert.AreEqual(-1, group22.Direction.Y, 0.0001)
        Assert.AreEqual(220, group22.Height, 0.0001)
        Assert.AreEqual(True, group22.IsFrontOfColumn)
        Assert.AreEqual(True, group22.IsIncludingDiagonals)
        Assert.AreEqual(600, group22.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", group22.Name)

        Dim group23 = w.Arrangement.LatticeGirders(23)
        Assert.AreEqual(99.6666666667, group23.BasePoint.X, 0.0001)
        Assert.AreEqual(-1200, group23.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group23.Direction.X, 0.0001)
        Assert.AreEqual(-1, group23.Direction.Y, 0.0001)
        Assert.AreEqual(220, group23.Height, 0.0001)
        Assert.AreEqual(True, group23.IsFrontOfColumn)
        Assert.AreEqual(True, group23.IsIncludingDiagonals)
        Assert.AreEqual(400, group23.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", group23.Name)

        ' Groups 24 to 27 mirror groups 20 to 23 across X = 0. They have the same Y, direction,
        ' length, flags and name, and only the sign of X differs.
        Dim group24 = w.Arrangement.LatticeGirders(24)
        Assert.AreEqual(-99.6666666667, group24.BasePoint.X, 0.0001)
        Assert.AreEqual(600, group24.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group24.Direction.X, 0.0001)
        Assert.AreEqual(1, group24.Direction.Y, 0.0001)
        Assert.AreEqual(220, group24.Height, 0.0001)
        Assert.AreEqual(True, group24.IsFrontOfColumn)
        Assert.AreEqual(True, group24.IsIncludingDiagonals)
        Assert.AreEqual(600, group24.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", group24.Name)

        Dim group25 = w.Arrangement.LatticeGirders(25)
        Assert.AreEqual(-99.6666666667, group25.BasePoint.X, 0.0001)
        Assert.AreEqual(1200, group25.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group25.Direction.X, 0.0001)
        Assert.AreEqual(1, group25.Direction.Y, 0.0001)
        Assert.AreEqual(220, group25.Height, 0.0001)
        Assert.AreEqual(True, group25.IsFrontOfColumn)
        Assert.AreEqual(True, group25.IsIncludingDiagonals)
        Assert.AreEqual(400, group25.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", group25.Name)

        Dim group26 = w.Arrangement.LatticeGirders(26)
        Assert.AreEqual(-99.6666666667, group26.BasePoint.X, 0.0001)
        Assert.AreEqual(-600, group26.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group26.Direction.X, 0.0001)
        Assert.AreEqual(-1, group26.Direction.Y, 0.0001)
        Assert.AreEqual(220, group26.Height, 0.0001)
        Assert.AreEqual(True, group26.IsFrontOfColumn)
        Assert.AreEqual(True, group26.IsIncludingDiagonals)
        Assert.AreEqual(600, group26.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", group26.Name)

        Dim group27 = w.Arrangement.LatticeGirders(27)
        Assert.AreEqual(-99.6666666667, group27.BasePoint.X, 0.0001)
        Assert.AreEqual(-1200, group27.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, group27.Direction.X, 0.0001)
        Assert.AreEqual(-1, group27.Direction.Y, 0.0001)
        Assert.AreEqual(220, group27.Height, 0.0001)
        Assert.AreEqual(True, group27.IsFrontOfColumn)
        Assert.AreEqual(True, group27.IsIncludingDiagonals)
        Assert.AreEqual(400, group27.Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", group27.Name)

        '--- Bond proof
        Dim bpr As IList(Of IBondProofValues) = DirectCast(model.Results, IETAMultipleResults).BoundProofList

        ' These values come from model.Results, not from w, and the DirectCast above throws
        ' InvalidCastException unless it is an IETAMultipleResults. bpr(0) is the innermost strip,
        ' with lu = 319.5 = 1.5 × d and b = 159.75 = 0.75 × d. Its u is 1728 + π × 319.5 = 1728 +
        ' 1003.74 = 2731.74. uStart and uEnd lie π × b / 2 = 250.93 on either side. Au = u × b =
        ' 2731.74 × 159.75 = 436 395 mm², shown as 0.436395 m².
        Dim shearVal As IBondProofValues = bpr(0)

        'lu
        Assert.AreEqual(319.5, shearVal.lu.Value(Linear.mm), 0.0001)
        'b
        Assert.AreEqual(159.75, shearVal.b.Value(Linear.mm), 0.0001)
        'u
        Assert.AreEqual(2731.73885282194, shearVal.u.Value(Linear.mm), 0.0001)
        'u_start
        Assert.AreEqual(2480.80413961645, shearVal.uStart.Value(Linear.mm), 0.0001)
        'u_end
        Assert.AreEqual(2982.67356602742, shearVal.uEnd.Value(Linear.mm), 0.0001)
        'Au
        Assert.AreEqual(0.436395281738305, shearVal.Au.Value(Surface.m2), 0.0001)
        'vEda
        Assert.AreEqual(2.22845246451521, shearVal.veda.Value(Distributedload.N_mm2), 0.0001)
        'VEd/ u
        Assert.AreEqual(2.01901544113066, shearVal.ved.Value(Distributedload.N_mm2), 0.0001)
        'vEde
        Assert.AreEqual(1.84440120633295, shearVal.vede.Value(Distributedload.N_mm2), 0.0001)
        'vRd_c
        Assert.AreEqual(0.453333333333333, shearVal.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy
        Assert.AreEqual(1.97830088519207, shearVal.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_MT
        Assert.AreEqual(0.265646599304348, shearVal.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_ZT_1m
        Assert.AreEqual(0.201547485837833, shearVal.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        'req.vRd_sy_ZT
        Assert.AreEqual(0, shearVal.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        'req.a_ZT
        Assert.AreEqual(0, shearVal.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Each strip continues the previous one: lu grows by b (319.5 → 479.25), uStart equals the
        ' previous uEnd (2982.67), and veda equals the previous vede (1.8444). vRd_c, vRd_sy_MT
        ' and vRd_sy_ZT_1m are the same in all eight strips.
        shearVal = bpr(1)
        'lu
        Assert.AreEqual(479.25, shearVal.lu.Value(Linear.mm), 0.0001)
        'b
        Assert.AreEqual(159.75, shearVal.b.Value(Linear.mm), 0.0001)
        'u
        Assert.AreEqual(3233.60827923291, shearVal.u.Value(Linear.mm), 0.0001)
        'u_start
        Assert.AreEqual(2982.67356602742, shearVal.uStart.Value(Linear.mm), 0.0001)
        'u_end
        Assert.AreEqual(3484.54299243839, shearVal.uEnd.Value(Linear.mm), 0.0001)
        'Au
        Assert.AreEqual(0.516568922607457, shearVal.Au.Value(Surface.m2), 0.0001)
        'vEda
        Assert.AreEqual(1.84440120633295, shearVal.veda.Value(Distributedload.N_mm2), 0.0001)
        'VEd/ u
        Assert.AreEqual(1.6965027981349, shearVal.ved.Value(Distributedload.N_mm2), 0.0001)
        'vEde
        Assert.AreEqual(1.56954850274186, shearVal.vede.Value(Distributedload.N_mm2), 0.0001)
        'vRd_c
        Assert.AreEqual(0.453333333333333, shearVal.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy
        Assert.AreEqual(2.3054526145065, shearVal.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_MT
        Assert.AreEqual(0.265646599304348, shearVal.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_ZT_1m
        Assert.AreEqual(0.201547485837833, shearVal.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        'req.vRd_sy_ZT
        Assert.AreEqual(0, shearVal.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        'req.a_ZT
        Assert.AreEqual(0, shearVal.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' u rises by π × b = π × 159.75 = 501.87 per strip (3233.61 → 3735.48). Au rises by 501.87
        ' × 159.75 = 80 174 mm², that is 0.080174 m² (0.516569 → 0.596743).
        shearVal = bpr(2)
        'lu
        Assert.AreEqual(639, shearVal.lu.Value(Linear.mm), 0.0001)
        'b
        Assert.AreEqual(159.75, shearVal.b.Value(Linear.mm), 0.0001)
        'u
        Assert.AreEqual(3735.47770564388, shearVal.u.Value(Linear.mm), 0.0001)
        'u_start
        Assert.AreEqual(3484.54299243839, shearVal.uStart.Value(Linear.mm), 0.0001)
        'u_end
        Assert.AreEqual(3986.41241884936, shearVal.uEnd.Value(Linear.mm), 0.0001)
        'Au
        Assert.AreEqual(0.596742563476609, shearVal.Au.Value(Surface.m2), 0.0001)
        'vEda
        Assert.AreEqual(1.56954850274186, shearVal.veda.Value(Distributedload.N_mm2), 0.0001)
        'VEd/ u
        Assert.AreEqual(1.4593174905672, shearVal.ved.Value(Distributedload.N_mm2), 0.0001)
        'vEde
        Assert.AreEqual(1.36265169477988, shearVal.vede.Value(Distributedload.N_mm2), 0.0001)
        'vRd_c
        Assert.AreEqual(0.453333333333333, shearVal.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy
        Assert.AreEqual(1.8411317251381, shearVal.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_MT
        Assert.AreEqual(0.265646599304348, shearVal.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_ZT_1m
        Assert.AreEqual(0.201547485837833, shearVal.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        'req.vRd_sy_ZT
        Assert.AreEqual(0, shearVal.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        'req.a_ZT
        Assert.AreEqual(0, shearVal.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Across the eight strips, req_vRd_sy_ZT matches max(0, ved - vRd_c - vRd_sy_MT - vRd_sy).
        ' Here 0.4533 + 0.2656 + 1.4948 = 2.2138 exceeds ved = 1.2771, so it is 0, and
        ' req_Distance_ZT is 0 with it. In the last strip 0.718977 - 0.453333 - 0.265647 is just
        ' below 0, so both are 0 there too.
        shearVal = bpr(3)
        'lu
        Assert.AreEqual(798.75, shearVal.lu.Value(Linear.mm), 0.0001)
        'b
        Assert.AreEqual(159.75, shearVal.b.Value(Linear.mm), 0.0001)
        'u
        Assert.AreEqual(4237.34713205485, shearVal.u.Value(Linear.mm), 0.0001)
        'u_start
        Assert.AreEqual(3986.41241884936, shearVal.uStart.Value(Linear.mm), 0.0001)
        'u_end
        Assert.AreEqual(4488.28184526033, shearVal.uEnd.Value(Linear.mm), 0.0001)
        'Au
        Assert.AreEqual(0.676916204345762, shearVal.Au.Value(Surface.m2), 0.0001)
        'vEda
        Assert.AreEqual(1.36265169477988, shearVal.veda.Value(Distributedload.N_mm2), 0.0001)
        'VEd/ u
        Assert.AreEqual(1.27714112848648, shearVal.ved.Value(Distributedload.N_mm2), 0.0001)
        'vEde
        Assert.AreEqual(1.20091476325541, shearVal.vede.Value(Distributedload.N_mm2), 0.0001)
        'vRd_c
        Assert.AreEqual(0.453333333333333, shearVal.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy
        Assert.AreEqual(1.49484916396603, shearVal.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_MT
        Assert.AreEqual(0.265646599304348, shearVal.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_ZT_1m
        Assert.AreEqual(0.201547485837833, shearVal.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        'req.vRd_sy_ZT
        Assert.AreEqual(0, shearVal.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        'req.a_ZT
        Assert.AreEqual(0, shearVal.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Here veda is 1.0211, not the previous strip's vede of 1.2009.
        shearVal = bpr(4)
        'lu
        Assert.AreEqual(958.5, shearVal.lu.Value(Linear.mm), 0.0001)
        'b
        Assert.AreEqual(159.75, shearVal.b.Value(Linear.mm), 0.0001)
        'u
        Assert.AreEqual(4739.21655846582, shearVal.u.Value(Linear.mm), 0.0001)
        'u_start
        Assert.AreEqual(4488.28184526033, shearVal.uStart.Value(Linear.mm), 0.0001)
        'u_end
        Assert.AreEqual(4990.1512716713, shearVal.uEnd.Value(Linear.mm), 0.0001)
        'Au
        Assert.AreEqual(0.757089845214914, shearVal.Au.Value(Surface.m2), 0.0001)
        'vEda
        Assert.AreEqual(1.02112209916866, shearVal.veda.Value(Distributedload.N_mm2), 0.0001)
        'VEd/ u
        Assert.AreEqual(0.962948088306982, shearVal.ved.Value(Distributedload.N_mm2), 0.0001)
        'vEde
        Assert.AreEqual(0.910412609247251, shearVal.vede.Value(Distributedload.N_mm2), 0.0001)
        'vRd_c
        Assert.AreEqual(0.453333333333333, shearVal.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy
        Assert.AreEqual(0.338570314603202, shearVal.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_MT
        Assert.AreEqual(0.265646599304348, shearVal.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_ZT_1m
        Assert.AreEqual(0.201547485837833, shearVal.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        'req.vRd_sy_ZT
        Assert.AreEqual(0, shearVal.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        'req.a_ZT
        Assert.AreEqual(0, shearVal.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' vRd_sy drops to 0 from this strip on. The required value becomes ved - vRd_c -
        ' vRd_sy_MT: 0.862706 - 0.453333 - 0.265647 = 0.143726.
        shearVal = bpr(5)
        'lu
        Assert.AreEqual(1118.25, shearVal.lu.Value(Linear.mm), 0.0001)
        'b
        Assert.AreEqual(159.75, shearVal.b.Value(Linear.mm), 0.0001)
        'u
        Assert.AreEqual(5241.08598487679, shearVal.u.Value(Linear.mm), 0.0001)
        'u_start
        Assert.AreEqual(4990.1512716713, shearVal.uStart.Value(Linear.mm), 0.0001)
        'u_end
        Assert.AreEqual(5492.02069808227, shearVal.uEnd.Value(Linear.mm), 0.0001)
        'Au
        Assert.AreEqual(0.837263486084066, shearVal.Au.Value(Surface.m2), 0.0001)
        'vEda
        Assert.AreEqual(0.910412609247251, shearVal.veda.Value(Distributedload.N_mm2), 0.0001)
        'VEd/ u
        Assert.AreEqual(0.862705770662723, shearVal.ved.Value(Distributedload.N_mm2), 0.0001)
        'vEde
        Assert.AreEqual(0.819165699494596, shearVal.vede.Value(Distributedload.N_mm2), 0.0001)
        'vRd_c
        Assert.AreEqual(0.453333333333333, shearVal.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy
        Assert.AreEqual(0, shearVal.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_MT
        Assert.AreEqual(0.265646599304348, shearVal.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_ZT_1m
        Assert.AreEqual(0.201547485837833, shearVal.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        'req.vRd_sy_ZT
        Assert.AreEqual(0.143725838025042, shearVal.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        'req.a_ZT
        Assert.AreEqual(600, shearVal.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' 0.779246 - 0.453333 - 0.265647 = 0.060266, which is below vRd_sy_ZT_1m of 0.2015.
        shearVal = bpr(6)
        'lu
        Assert.AreEqual(1278, shearVal.lu.Value(Linear.mm), 0.0001)
        'b
        Assert.AreEqual(159.75, shearVal.b.Value(Linear.mm), 0.0001)
        'u
        Assert.AreEqual(5742.95541128776, shearVal.u.Value(Linear.mm), 0.0001)
        'u_start
        Assert.AreEqual(5492.02069808227, shearVal.uStart.Value(Linear.mm), 0.0001)
        'u_end
        Assert.AreEqual(5993.89012449324, shearVal.uEnd.Value(Linear.mm), 0.0001)
        'Au
        Assert.AreEqual(0.91743712695322, shearVal.Au.Value(Surface.m2), 0.0001)
        'vEda
        Assert.AreEqual(0.819165699494596, shearVal.veda.Value(Distributedload.N_mm2), 0.0001)
        'VEd/ u
        Assert.AreEqual(0.779246203140759, shearVal.ved.Value(Distributedload.N_mm2), 0.0001)
        'vEde
        Assert.AreEqual(0.742492554595649, shearVal.vede.Value(Distributedload.N_mm2), 0.0001)
        'vRd_c
        Assert.AreEqual(0.453333333333333, shearVal.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy
        Assert.AreEqual(0, shearVal.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_MT
        Assert.AreEqual(0.265646599304348, shearVal.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_ZT_1m
        Assert.AreEqual(0.201547485837833, shearVal.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        'req.vRd_sy_ZT
        Assert.AreEqual(0.0602662705030769, shearVal.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        'req.a_ZT
        Assert.AreEqual(600, shearVal.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' This last strip is narrower, with b = 109.27. Its lu is 1278 + 159.75 / 2 + 109.27 /
        ' 2 = 1412.51, and uEnd - uStart ≈ π × 109.27.
        shearVal = bpr(7)
        'lu
        Assert.AreEqual(1412.51, shearVal.lu.Value(Linear.mm), 0.0001)
        'b
        Assert.AreEqual(109.27, shearVal.b.Value(Linear.mm), 0.0001)
        'u
        Assert.AreEqual(6165.53103912212, shearVal.u.Value(Linear.mm), 0.0001)
        'u_start
        Assert.AreEqual(5993.89012449324, shearVal.uStart.Value(Linear.mm), 0.0001)
        'u_end
        Assert.AreEqual(6337.171953751, shearVal.uEnd.Value(Linear.mm), 0.0001)
        'Au
        Assert.AreEqual(0.673707576644873, shearVal.Au.Value(Surface.m2), 0.0001)
        'vEda
        Assert.AreEqual(0.742492554595649, shearVal.veda.Value(Distributedload.N_mm2), 0.0001)
        'VEd/ u
        Assert.AreEqual(0.718976976511731, shearVal.ved.Value(Distributedload.N_mm2), 0.0001)
        'vEde
        Assert.AreEqual(0.696657069757068, shearVal.vede.Value(Distributedload.N_mm2), 0.0001)
        'vRd_c
        Assert.AreEqual(0.453333333333333, shearVal.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy
        Assert.AreEqual(0, shearVal.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_MT
        Assert.AreEqual(0.265646599304348, shearVal.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        'vRd_sy_ZT_1m
        Assert.AreEqual(0.201547485837833, shearVal.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        'req.vRd_sy_ZT
        Assert.AreEqual(0, shearVal.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        'req.a_ZT
        Assert.AreEqual(0, shearVal.req_Distance_ZT.Value(Linear.mm), 0.0001)
    End Sub

#End Region

End Class
