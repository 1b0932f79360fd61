Imports Pririra
Imports Pririra.Calculation
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Math
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Contracts.Loads
Imports Pririra.TestWriter.Contracts
Imports SellaVia.Common.Measurement
Imports SellaVia.Measurement
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB

#Region "Testing ETAD"

    ''' <summary>
    ''' Interior column of 450 × 1200 mm in a 300 mm slab with a bottom joint perpendicular to
    ''' the lattice girders. All expected values are absolute, with a tolerance of 0.0001 in the
    ''' unit of each assertion.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_Fuge_unten_Case1()
        ' The position object gathers every input of this case in nested sections: Common,
        ' Pririra, Geometry, Loads and Arrangement. Filling it computes nothing. The calculation
        ' reads these values only after the object becomes ViewController.Model further down. Any
        ' input not set here keeps whatever the type starts with, so adding or removing a setting
        ' can shift the expected numbers asserted below.
        Dim hdbPosition As New HDBPosition
        With hdbPosition
            ' The design code decides which calculation the strategy runs. Both DirectCasts after
            ' Calculation.Start need that calculation to be an ETA.CalculationEU. With another
            ' value the test throws InvalidCastException before its first assertion.
            .Common.DesignCode = "ETAD"
            .Common.UnitCase = 1
            .Common.Product = EProduct.Pririra
            ' With the vertical girder direction, every girder asserted below has Direction.X = 0
            ' and Direction.Y = +1 or −1. All runs therefore lie parallel to the Y axis, and the
            ' rows differ only in their X coordinate.
            .Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
            .Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
            ' Only the perpendicular joint is on. In the results it appears as a 40 mm gap across
            ' the Y runs, between y = −600 and −560. It never shows as a gap between rows in X.
            .Pririra.JointParallelToFDB = False
            .Pririra.JointPerpendicularToFDB = True
            ' The 5 cm loop height is a manual input, paired with the Manual input option set
            ' further down. When this case is changed, the two settings belong together.
            .Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
            .Pririra.VerificationOfShear = True
            .Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
            .Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
            ' The min and max lengths bound the girders to the 400, 600 and 800 mm pieces
            ' asserted below.
            .Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
            ' Every asserted piece lies inside these bounds, from 400 to 800 mm. For example, the
            ' run at x = −725 from y = −560 to 1440 is 2000 mm long and is made of 800 + 800 + 400
            ' mm.
            .Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
            .Pririra.ArrangeFdbIIConstructively = False
            .Pririra.ArrangementStrategy = EArrangementStrategy.Standard
            ' Staggering is off. In the asserted layout, the +Y pieces of every row beside the
            ' column except x = ±299 end at the same y = 240.
            .Pririra.ElementStaggering = False
            .Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
            ' The joint gap asserted below lies at the lower column face, y = −600. Only rows
            ' beside the column cross that line. The rows in front of the column stop at the faces
            ' y = ±600 and cross no joint.
            .Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom
            ' The 4 cm joint width shows up as the 40 mm break at y = −600 to −560 in every
            ' row beside the column.
            .Pririra.JointWidth.Value(Linear.cm) = 4
            .Pririra.SurfaceRoughness = ESurfaceRoughness.Rough
            .Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
            ' With fyk = 500 N/mm² and the divisor 1.15, fyd = 500 / 1.15 ≈ 434.78 N/mm². Then
            ' As_Req(0) = 1 292 500 / 434.78 ≈ 2972.75 mm², and As_Req(1) to (3) are half of that.
            ' Changing fyk rescales those four entries.
            .Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
            ' The additional girders get the same 500 N/mm². No assertion here can therefore tell
            ' the two yield strengths apart, and a mix-up between them would go unnoticed in this
            ' case.
            .Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
            .Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
            .Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
            .Geometry.Slab.h.Value(Linear.cm) = 30
            ' Inputs given in cm are read back in mm below: h 30 cm → 300, a 45 → 450, b 120 →
            ' 1200. This dm becomes d = 213 mm and drives kappa, u0 = 12 · d and the strip
            ' width 0.75 · d.
            .Geometry.Slab.dm.Value(Linear.cm) = 21.3
            ' In the asserted layout, a is the column size in X and b the size in Y. The girders
            ' flagged IsFrontOfColumn sit at |x| = 99.667, which is less than a/2 = 225. The front
            ' rows start at y = ±600 = ±b/2.
            .Geometry.Column.a.Value(Linear.cm) = 45
            .Geometry.Column.b.Value(Linear.cm) = 120
            ' c and e are read back as 0. With both zero and no edge flag set, the asserted layout
            ' mirrors exactly about x = 0.
            .Geometry.Column.c.Value(Linear.cm) = 0
            .Geometry.Column.e.Value(Linear.cm) = 0
            ' No edge flag is set. Every perimeter asserted below uses the full term u0 + 2π ·
            ' distance, with no part cut away at a slab edge. For example, u1 = 2556 + 2π · 426.
            .Geometry.Column.IsEdgeLeft = False
            .Geometry.Column.IsEdgeRight = False
            .Geometry.Column.IsEdgeUp = False
            .Geometry.Column.IsEdgeDown = False
            .Geometry.Column.IsAutoInfluence = True
            .Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
            ' The spans are 6000 mm each way. That is far larger than the girder field asserted
            ' below, which reaches x = ±964.75 and runs from y = −1600 to 1640.
            .Geometry.Slab.LX(Linear.cm) = 600
            .Geometry.Slab.LY(Linear.cm) = 600
            .Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
            ' VEd is entered in kN but read back in N.
            .Loads.StaticLoad.VEd.Value(Pointload.kN) = 1175
            .Loads.StaticLoad.LoadIncreasePercent = 10


            'Bemessung der Bewehrung im Stützenbereich
            'auf Grund der Biegebemessung legt der Anwender die Bewehrung fest:
            .Geometry.Slab.ReinforcementInputOptionIndex = 0
            ' The cast throws InvalidCastException unless RhoProvider is a rhoSimple at this
            ' point; ReinforcementInputOptionIndex is set on the line before. Rho is entered
            ' as a percentage, so 1.26 means ρl = 0.0126.
            CType(.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
            ' co and cu are read back as 55 and 25 mm.
            .Geometry.Slab.Co.Value(Linear.cm) = 5.5
            ' cu = 25 mm together with co = 55 mm leaves h − co − cu = 300 − 55 − 25 = 220 mm.
            ' That equals the Height asserted for every girder.
            .Geometry.Slab.Cu.Value(Linear.cm) = 2.5
            ' The string is passed through and compared verbatim below. The strength formulas in
            ' the comments below use fck = 30 N/mm², for example √30 ≈ 5.477 in vmin.
            .Geometry.Slab.Concrete = "C30/37"
            'Bemessung der Anker
            .Arrangement.AnchorChoice = "auto"
            .Arrangement.Combinations.IsSpecialArrangement = False
            .Arrangement.Combinations.ElementsArrangement = "auto"
            'restliche Einstellungen
            .Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

            'ETA Zulassung
            With .Pririra.BondProof
                .DeductibleLoad.Value(Distributedload.kN_m2) = 10.125
                ' The first girder type is given in mm: 6 mm chords and diagonals, a 10 mm top
                ' chord and a 110 mm height. No asserted girder reports 110 or 120 mm. Every one
                ' reports Height = 220 mm, which matches h − co − cu.
                With .AssemblingLatticeGirderProperties 'FDB I
                    .BottomChord.Value(Linear.mm) = 6
                    .Diagonal.Value(Linear.mm) = 6
                    .TopChord.Value(Linear.mm) = 10
                    .Height.Value(Linear.mm) = 110
                    .Type = ELatticeGirderType.E
                End With
                ' The 500 mm distance feeds only the bond proof. None of the row spacings asserted
                ' below equals it; they are 80, 106.5, 159.75 and 199.333 mm.
                .AssemblingGirderDistance.Value(Linear.mm) = 500

                ' The additional girder type differs in every value from the first: 5 and 7 mm
                ' bars, 120 mm height and type EQ. Its steel is the YieldStrengthFykFDBII set
                ' above.
                With .AdditionalLatticeGirderProperties 'FDB II
                    .BottomChord.Value(Linear.mm) = 5
                    .Diagonal.Value(Linear.mm) = 7
                    .TopChord.Value(Linear.mm) = 5
                    .Height.Value(Linear.mm) = 120
                    .Type = ELatticeGirderType.EQ
                End With
            End With
            ' The option is fetched from the load's CalcOptions by its interface type
            ' IPerimeterOption. InnerOptions is set on that instance after all geometry is filled
            ' in. The calculation reads it only after the position is handed to the controller.
            .Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2
        End With

        'Berechnung starten
        ViewController.Model = hdbPosition
        ' Start is called with no argument, after the position has been assigned to
        ' ViewController.Model. Swapping the two lines would start the calculation before the
        ' model is set.
        Calculation.Start()

        ' Both DirectCasts throw InvalidCastException unless the strategy is a
        ' MultipleCalculation whose StaticCalculation is an ETA.CalculationEU. The "ETAD"
        ' design code set above is expected to produce exactly that.
        Dim oeta As ETA.CalculationEU = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, ETA.CalculationEU)
        ' VEd is stored in N and divided by 1000 to compare in kN.
        Assert.AreEqual(1175.0, oeta.VEd / 1000.0, 0.0001)
        ' BetaFactor = 1 + LoadIncreasePercent / 100 = 1 + 10 / 100 = 1.1.
        Assert.AreEqual(1.1, oeta.BetaFactor, 0.0001)
        ' h, d, a and b come back as plain doubles in mm, although they were entered in cm. For
        ' that reason they are compared directly, without .Value(...). The bond-proof results at
        ' the end, by contrast, are measured values.
        Assert.AreEqual(300.0, oeta.h, 0.0001)
        Assert.AreEqual(213.0, oeta.d, 0.0001)
        Assert.AreEqual(450.0, oeta.a, 0.0001)
        Assert.AreEqual(1200.0, oeta.b, 0.0001)
        Assert.AreEqual(0.0, oeta.c, 0.0001)
        Assert.AreEqual(0.0, oeta.e, 0.0001)
        ' co = 55 and cu = 25 leave 300 − 55 − 25 = 220 mm of height. That is exactly the Height
        ' asserted for each of the 48 girders.
        Assert.AreEqual(55.0, oeta.co, 0.0001)
        Assert.AreEqual(25.0, oeta.cu, 0.0001)
        ' Concrete is compared as a string with exact equality, so no tolerance applies. Any
        ' change in spelling or spacing fails this check.
        Assert.AreEqual("C30/37", oeta.Concrete)
        Assert.AreEqual(1.26, oeta.roh, 0.0001)
        ' u0 equals 12 · d = 12 · 213 = 2556 mm. The full column outline is 2 · (450 + 1200) =
        ' 3300 mm, so u0 here is not that outline.
        Assert.AreEqual(2556.0, oeta.u0, 0.0001)
        ' u1 = u0 + 2π · 2d = 2556 + 4π · 213 ≈ 5232.64 mm. Nothing is deducted for the joint,
        ' which fits the PlainWithOutJoint types asserted for both perimeters further down.
        Assert.AreEqual(5232.6369408585, oeta.u1, 0.0001)
        ' kappa = 1 + √(200 / d) = 1 + √(200 / 213) ≈ 1.969, with d in mm.
        Assert.AreEqual(1.96900316622302, oeta.kappa, 0.0001)
        ' vRdc1_m2 is proportional to CRdc, and VRdmax is proportional to vRdc1_m2. Changing CRdc
        ' scales both by the same ratio. min_vRdc_m_crit stays as it is, because it equals vmin_m2
        ' · d.
        Assert.AreEqual(0.12, oeta.CRdc, 0.0001)

        ' vRdc1 = CRdc · kappa · (100 · ρl · fck)^(1/3). With ρl = 1.26 % and fck = 30 this
        ' gives 0.12 · 1.969 · 37.8^(1/3) ≈ 0.793 N/mm². Rho is therefore held as a
        ' percentage.
        Assert.AreEqual(0.792972744831702, oeta.vRdc1_m2, 0.0001)
        ' min_vRdc_m_crit equals vmin_m2 · d = 0.52966 · 213 ≈ 112.82, not vRdc1_m2 · d, which
        ' would be about 168.9.
        Assert.AreEqual(112.81787023501, oeta.min_vRdc_m_crit, 0.0001)
        ' β · VEd = 1.1 · 1175 = 1292.5 kN. That lies above vRdc1_m2 · u1 · d ≈ 883.8 kN and below
        ' VRdmax ≈ 1856.0 kN, the two values asserted around this check.
        Assert.AreEqual(1175.0, oeta.VEd / 1000.0, 0.0001)
        ' VRdmax is exactly 2.1 times vRdc1_m2 · u1 · d. That product is 0.79297 · 5232.64 ·
        ' 213 ≈ 883.81 kN, and 2.1 times it is ≈ 1856.0 kN. VRdmax comes in N like VEd, hence
        ' the division by 1000.
        Assert.AreEqual(1855.99910107536, oeta.VRdmax / 1000.0, 0.0001)
        ' vmin = 0.035 · kappa^1.5 · √fck = 0.035 · 2.763 · 5.477 ≈ 0.530 N/mm².
        Assert.AreEqual(0.529661362605679, oeta.vmin_m2, 0.0001)
        ' ua_req = u0 + 2π · (ls_req + 1.5 · d) = 2556 + 2π · (735.18 + 319.5) ≈ 9182.78 mm.
        Assert.AreEqual(9182.77635784251, oeta.ua_req, 0.0001)
        ' Solving ua_req for the distance gives (9182.776 − 2556) / 2π ≈ 1054.68 mm. Subtracting
        ' 1.5 · d = 319.5 leaves ls_req ≈ 735.18 mm. ls_prov is asserted with the very same value
        ' on the next line.
        Assert.AreEqual(735.183757066727, oeta.ls_req, 0.0001)
        Assert.AreEqual(735.183757066727, oeta.ls_prov, 0.0001)
        ' CRdc_a is the coefficient of the outer check. vmin_a_m2 further down equals vmin_m2, so
        ' this coefficient is the only thing that separates the outer resistance stress from the
        ' inner one.
        Assert.AreEqual(0.1, oeta.CRdc_a, 0.0001)
        ' Only the coefficient differs from the check above: vRdc_a_m2 = vRdc1_m2 · 0.10 /
        ' 0.12 = 0.79297 · 0.8333 ≈ 0.661 N/mm².
        Assert.AreEqual(0.660810620693085, oeta.vRdc_a_m2, 0.0001)
        ' This equals min_vRdc_m_crit: both are 0.52966 · 213 ≈ 112.82. vmin_a_m2 equals vmin_m2,
        ' and d is the same in both checks.
        Assert.AreEqual(112.81787023501, oeta.min_vRdc_m_a, 0.0001)
        ' VRdc_a matches β · VEd = 1.1 · 1175 = 1292.5 kN to about 0.0002 kN. Check: vRdc_a_m2
        ' · ua_req · d = 0.66081 · 9182.78 · 213 ≈ 1292.5 kN. So ua_req is the perimeter at
        ' which the outer resistance just reaches the increased load.
        Assert.AreEqual(1292.49981462137, oeta.VRdc_a / 1000.0, 0.0001)
        ' Same value as vmin_m2, 0.035 · 1.969^1.5 · √30 ≈ 0.5297 N/mm², so the outer minimum uses
        ' the same kappa and fck.
        Assert.AreEqual(0.529661362605679, oeta.vmin_a_m2, 0.0001)
        Assert.AreEqual(0.83, oeta.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.83, oeta.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.83, oeta.MinRhoMomentsY, 0.0001)

        ' The five entries pair index by index with the five AsProv entries asserted further down.
        ' The layout is judged sufficient only if each provided area covers the required area at
        ' the same index.
        Assert.AreEqual(5, oeta.As_Req.Count())
        ' As_Req(0) = β · VEd / fyd, with fyd = fyk / 1.15. That is 1 292 500 · 1.15 / 500 =
        ' 2972.75 mm². Entries 1 to 3 are exactly half of it.
        Assert.AreEqual(2972.75, oeta.As_Req(0), 0.0001)
        Assert.AreEqual(1486.375, oeta.As_Req(1), 0.0001)
        Assert.AreEqual(1486.375, oeta.As_Req(2), 0.0001)
        Assert.AreEqual(1486.375, oeta.As_Req(3), 0.0001)
        ' The last entry equals AsReqUaDelta1cm(0).
        Assert.AreEqual(151.742903192838, oeta.As_Req(4), 0.0001)


        ' AsReq is a second property expected to hold the same five values as As_Req. Checking
        ' both means a change to either one fails the test.
        Assert.AreEqual(5, oeta.AsReq.Count())
        Assert.AreEqual(2972.75, oeta.AsReq(0), 0.0001)
        Assert.AreEqual(1486.375, oeta.AsReq(1), 0.0001)
        Assert.AreEqual(1486.375, oeta.AsReq(2), 0.0001)
        Assert.AreEqual(1486.375, oeta.AsReq(3), 0.0001)
        Assert.AreEqual(151.742903192838, oeta.AsReq(4), 0.0001)

        ' The 15 values rise by about 93.0438 mm² per step from As_Req(4): 151.74 + 14 ·
        ' 93.0438 ≈ 1454.36.
        Assert.AreEqual(15, oeta.AsReqUaDelta1cm.Count())
        ' The first entry equals As_Req(4) and AsReq(4). Each following entry adds about 93.0438
        ' mm², for example 151.7429 + 93.0438 = 244.7867 for entry 1.
        Assert.AreEqual(151.742903192838, oeta.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(244.786721659192, oeta.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(337.830540125545, oeta.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(430.874358591899, oeta.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(523.918177058253, oeta.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(616.961995524606, oeta.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(710.00581399096, oeta.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(803.049632457314, oeta.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(896.093450923667, oeta.AsReqUaDelta1cm(8), 0.0001)
        Assert.AreEqual(989.137269390021, oeta.AsReqUaDelta1cm(9), 0.0001)
        Assert.AreEqual(1082.18108785637, oeta.AsReqUaDelta1cm(10), 0.0001)
        Assert.AreEqual(1175.22490632273, oeta.AsReqUaDelta1cm(11), 0.0001)
        Assert.AreEqual(1268.26872478908, oeta.AsReqUaDelta1cm(12), 0.0001)
        Assert.AreEqual(1361.31254325544, oeta.AsReqUaDelta1cm(13), 0.0001)
        Assert.AreEqual(1454.35636172179, oeta.AsReqUaDelta1cm(14), 0.0001)

        ' Every assertion below addresses a girder by index, so the order is part of the
        ' expected result. Girders are sorted by ascending X. Within one X, those running in
        ' −Y (Direction.Y = −1) come first and then those in +Y. A changed order fails the
        ' test even for an identical layout.
        Assert.AreEqual(48, oeta.Arrangement.LatticeGirders.Count())
        ' Each AsProv(i) is at or above AsReq(i), for example 4694.77 ≥ 2972.75 and 631.43 ≥
        ' 151.74. This is consistent with IsSufficientReinforcement below.
        Assert.AreEqual(5, oeta.Arrangement.AsProv.Count())
        Assert.AreEqual(4694.77330769272, oeta.Arrangement.AsProv(0), 0.0001)
        ' AsReq(1) to (3) are equal at 1486.375 mm², but the provided areas at those indices
        ' differ: 2421.63, 3810.77 and 3305.63 mm². Even the smallest of them exceeds the
        ' requirement by about 935 mm².
        Assert.AreEqual(2421.6297216073, oeta.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(3810.77302421506, oeta.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(3305.63000508497, oeta.Arrangement.AsProv(3), 0.0001)
        ' 631.43 mm² covers As_Req(4) = 151.74 and also AsReqUaDelta1cm up to index 5, which is
        ' 616.96. Index 6, at 710.01, lies above it.
        Assert.AreEqual(631.428773912615, oeta.Arrangement.AsProv(4), 0.0001)
        ' All three result flags must be True. A layout that breaks the spacing, success or
        ' sufficiency condition fails here, even if every coordinate asserted below stays the
        ' same.
        Assert.AreEqual(True, oeta.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, oeta.Arrangement.IsSuccess)
        Assert.AreEqual(True, oeta.Arrangement.IsSufficientReinforcement)
        ' Arrangement.ls_prov is a measured value read in mm and must equal ls_req and ls_prov
        ' above.
        Assert.AreEqual(735.183757066727, oeta.Arrangement.ls_prov.Value(Linear.mm), 0.0001)

        ' MaxDistanceZoneC = 199.333 mm is the X spacing of the rows at −299, −99.667, 99.667
        ' and 299.
        Assert.AreEqual(199.3333333334, oeta.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' MaxDistanceZoneD = 1.5 · d = 1.5 · 213 = 319.5 mm.
        Assert.AreEqual(319.5, oeta.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        ' Both perimeters are expected as PlainWithOutJoint for this input.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, oeta.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, oeta.OuterPerimeterType)

        ' Coordinates are in mm. The layout is symmetric about x = 0, and the front rows start
        ' at y = ±b/2, which places the origin at the column centre.
        Assert.AreEqual(-964.75, oeta.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Every row beside the column has a break between y = −600 and −560. The 40 mm gap
        ' matches JointWidth = 4 cm, and it sits at the lower column face.
        Assert.AreEqual(-600.0, oeta.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction is a unit vector. With (0, −1), this girder runs from its BasePoint toward −Y
        ' and covers y = −600 to −1000. Consecutive pieces confirm this reading: index 11 starts
        ' at −600 with 600 mm, and index 12 starts at −1200.
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, oeta.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Height and Length are only reachable through the cast to ISimpleLatticeGirder, which
        ' throws InvalidCastException for a girder that does not implement it. Every girder in
        ' this case is expected at 220 mm.
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Height, 0.0001)
        ' Both flags are False for every girder beside the column. Only indices 20 to 27 carry
        ' True for both.
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(0).IsIncludingDiagonals)

        ' Over all 48 girders there are 12 pieces of 400 mm, 20 of 600 mm and 16 of 800 mm. The
        ' left half holds 6, 10 and 8 of them, and the right half repeats those counts.
        Assert.AreEqual(400, CType(oeta.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Length, 0.0001)
        ' The expected names follow "FDB <height in cm> / 5 - <length in cm>", for example 220
        ' mm → 22 and 400 mm → 40. Only lengths of 400, 600 and 800 mm occur, within the 40 to
        ' 80 cm bounds set in the input.
        Assert.AreEqual("FDB 22 / 5 - 40", oeta.Arrangement.LatticeGirders(0).Name)

        ' This continues the row at x = −964.75 in +Y from y = −560 with 800 mm and ends at
        ' 240, where index 2 starts.
        Assert.AreEqual(-964.75, oeta.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        ' Together with index 0, the row at x = −964.75 covers −1000 to 640. It runs 400 mm down,
        ' leaves the 40 mm gap, then runs 800 + 400 mm up.
        Assert.AreEqual(-560.0, oeta.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(1).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(1).Name)

        Assert.AreEqual(-964.75, oeta.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        ' 240 = −560 + 800, the end of index 1. This last piece of the row ends at 640.
        Assert.AreEqual(240.0, oeta.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(2).IsIncludingDiagonals)

        Assert.AreEqual(400, CType(oeta.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", oeta.Arrangement.LatticeGirders(2).Name)

        ' From x = −884.75 to −405.5 the rows step by 159.75 = 0.75 · d. The outermost row at
        ' −964.75 is 80 mm further out, and the row at −299 is 106.5 mm in from −405.5.
        Assert.AreEqual(-884.75, oeta.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        ' The row at x = −884.75 has no −Y girder and starts directly with the +Y run from −560.
        ' The row at x = −565.25 is built the same way, as are their mirrors at 565.25 and 884.75.
        Assert.AreEqual(-560.0, oeta.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(3).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(3).Name)

        Assert.AreEqual(-884.75, oeta.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        ' 240 + 600 = 840 ends this row in +Y.
        Assert.AreEqual(240.0, oeta.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(4).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(4).Name)

        ' x = −725 = −884.75 + 159.75. Its −Y piece is the longest single piece on the −Y side
        ' beside the column: 800 mm, from −600 to −1400.
        Assert.AreEqual(-725.0, oeta.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-600.0, oeta.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, oeta.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(5).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(-725.0, oeta.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-560.0, oeta.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(6).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(6).Name)

        ' The +Y run of this row goes −560 → 240 → 1040 → 1440, made of 800 + 800 + 400 mm.
        Assert.AreEqual(-725.0, oeta.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(240.0, oeta.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(7).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(7).Name)

        Assert.AreEqual(-725.0, oeta.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(1040.0, oeta.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(8).IsIncludingDiagonals)

        Assert.AreEqual(400, CType(oeta.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", oeta.Arrangement.LatticeGirders(8).Name)

        ' x = −565.25 = −725 + 159.75. Like the row at −884.75, it runs only in +Y: −560 → 240 →
        ' 840.
        Assert.AreEqual(-565.25, oeta.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-560.0, oeta.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(9).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(-565.25, oeta.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(240.0, oeta.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(10).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(10).Name)

        ' The row at x = −405.5 holds five girders, more than any other row. In −Y it runs −600 →
        ' −1200 → −1600 with 600 + 400 mm. In +Y it runs −560 → 240 → 1040 → 1640 with 800 + 800 +
        ' 600 mm.
        Assert.AreEqual(-405.5, oeta.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-600.0, oeta.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, oeta.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(11).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(11).Name)

        ' −1200 is where index 11 stops (−600 − 600). Within a run, each piece starts where the
        ' previous one ends. The BasePoint is always the end nearer the column, and the −Y pieces
        ' are listed from the column outward.
        Assert.AreEqual(-405.5, oeta.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-1200.0, oeta.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, oeta.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(12).IsIncludingDiagonals)

        Assert.AreEqual(400, CType(oeta.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", oeta.Arrangement.LatticeGirders(12).Name)

        Assert.AreEqual(-405.5, oeta.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-560.0, oeta.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(13).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(13).Name)

        Assert.AreEqual(-405.5, oeta.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(240.0, oeta.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(14).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(-405.5, oeta.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        ' This run ends at 1640, the farthest +Y point of the whole layout. The farthest −Y point,
        ' −1600, is reached both in this row and in the rows in front of the column.
        Assert.AreEqual(1040.0, oeta.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(15).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(15).Name)

        ' At x = ±299 the +Y run is three 600 mm girders back to back: −560 → 40 → 640 → 1240.
        Assert.AreEqual(-299.0, oeta.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        ' The −Y part of this row is a single 600 mm girder, from −600 to −1200.
        Assert.AreEqual(-600.0, oeta.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, oeta.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(16).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(16).Name)

        Assert.AreEqual(-299.0, oeta.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        ' This +Y run starts at −560 with a 600 mm piece. In every row further out, the first +Y
        ' piece is 800 mm long.
        Assert.AreEqual(-560.0, oeta.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(17).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(17).Name)

        Assert.AreEqual(-299.0, oeta.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(40.0, oeta.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(18).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(18).Name)

        Assert.AreEqual(-299.0, oeta.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(640.0, oeta.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(19).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(19).Name)

        ' Indices 20 to 27 are the only girders in front of the column (|x| = 99.667 < a/2 =
        ' 225) and the only ones with IsIncludingDiagonals. Each row starts at the column face
        ' y = ±600 = ±b/2, which fits DistanceToFaceOfColumn = 0. It runs 600 + 400 mm outward
        ' to ±1600.
        Assert.AreEqual(-99.6666666667, oeta.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(-600.0, oeta.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, oeta.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(20).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(20).Name)

        ' −1200 = −600 − 600, the end of index 20. The front −Y run is 600 + 400 mm long and
        ' reaches −1600, like the run at x = −405.5.
        Assert.AreEqual(-99.6666666667, oeta.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(-1200.0, oeta.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, oeta.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(21).IsIncludingDiagonals)

        Assert.AreEqual(400, CType(oeta.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", oeta.Arrangement.LatticeGirders(21).Name)

        Assert.AreEqual(-99.6666666667, oeta.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        ' The front rows start exactly at the column faces y = ±600. The 40 mm joint gap shows
        ' only in rows beside the column, whose +Y runs cross y = −600.
        Assert.AreEqual(600.0, oeta.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(22).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(22).Name)

        Assert.AreEqual(-99.6666666667, oeta.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        ' 1200 = 600 + 600, the end of index 22. The front +Y run ends at 1600.
        Assert.AreEqual(1200.0, oeta.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(23).IsIncludingDiagonals)

        Assert.AreEqual(400, CType(oeta.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", oeta.Arrangement.LatticeGirders(23).Name)

        ' The right half mirrors the left in X with the same Y runs. Indices 24 to 27 mirror
        ' 20 to 23, and 28 to 47 mirror 0 to 19 row by row in reverse X order.
        Assert.AreEqual(99.6666666667, oeta.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(-600.0, oeta.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, oeta.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(24).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(24).Name)

        Assert.AreEqual(99.6666666667, oeta.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(-1200.0, oeta.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, oeta.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(25).IsIncludingDiagonals)

        Assert.AreEqual(400, CType(oeta.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", oeta.Arrangement.LatticeGirders(25).Name)

        Assert.AreEqual(99.6666666667, oeta.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(600.0, oeta.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(26).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(26).Name)

        Assert.AreEqual(99.6666666667, oeta.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(1200.0, oeta.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, oeta.Arrangement.LatticeGirders(27).IsIncludingDiagonals)

        Assert.AreEqual(400, CType(oeta.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", oeta.Arrangement.LatticeGirders(27).Name)

        ' Index 28 mirrors 16 at x = −299, with the same Y values, directions and lengths and only
        ' X negated.
        Assert.AreEqual(299.0, oeta.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        Assert.AreEqual(-600.0, oeta.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, oeta.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(28).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(28).Name)

        ' The +Y run here is −560 → 40 → 640 → 1240, the same three 600 mm pieces as indices 17 to
        ' 19.
        Assert.AreEqual(299.0, oeta.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(-560.0, oeta.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(29).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(29).Name)

        Assert.AreEqual(299.0, oeta.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(40.0, oeta.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(30).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(30).Name)

        Assert.AreEqual(299.0, oeta.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(640.0, oeta.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(31).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(31).Name)

        ' Indices 32 to 36 mirror 11 to 15, the five-girder row, now at x = +405.5.
        Assert.AreEqual(405.5, oeta.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
        Assert.AreEqual(-600.0, oeta.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, oeta.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(32).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(32).Name)

        Assert.AreEqual(405.5, oeta.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
        Assert.AreEqual(-1200.0, oeta.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, oeta.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(33).IsIncludingDiagonals)

        Assert.AreEqual(400, CType(oeta.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", oeta.Arrangement.LatticeGirders(33).Name)

        Assert.AreEqual(405.5, oeta.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
        Assert.AreEqual(-560.0, oeta.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(34).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(34).Name)

        Assert.AreEqual(405.5, oeta.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
        Assert.AreEqual(240.0, oeta.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(35).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(35).Name)

        Assert.AreEqual(405.5, oeta.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
        Assert.AreEqual(1040.0, oeta.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(36), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(36).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(36).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(36), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(36).Name)

        ' Indices 37 and 38 mirror 9 and 10. Like its mirror, this row has no −Y girder.
        Assert.AreEqual(565.25, oeta.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
        Assert.AreEqual(-560.0, oeta.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(37), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(37).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(37).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(37), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(37).Name)

        Assert.AreEqual(565.25, oeta.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
        Assert.AreEqual(240.0, oeta.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(38), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(38).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(38).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(38), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(38).Name)

        ' Indices 39 to 42 mirror 5 to 8, including the 800 mm piece that runs down to −1400.
        Assert.AreEqual(725.0, oeta.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
        Assert.AreEqual(-600.0, oeta.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, oeta.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(39), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(39).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(39).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(39), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(39).Name)

        Assert.AreEqual(725.0, oeta.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
        Assert.AreEqual(-560.0, oeta.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(40), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(40).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(40).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(40), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(40).Name)

        Assert.AreEqual(725.0, oeta.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
        Assert.AreEqual(240.0, oeta.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(41), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(41).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(41).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(41), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(41).Name)

        Assert.AreEqual(725.0, oeta.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
        Assert.AreEqual(1040.0, oeta.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(42), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(42).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(42).IsIncludingDiagonals)

        Assert.AreEqual(400, CType(oeta.Arrangement.LatticeGirders(42), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", oeta.Arrangement.LatticeGirders(42).Name)

        ' Indices 43 and 44 mirror 3 and 4, again with no −Y girder.
        Assert.AreEqual(884.75, oeta.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
        Assert.AreEqual(-560.0, oeta.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(43), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(43).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(43).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(43), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(43).Name)

        Assert.AreEqual(884.75, oeta.Arrangement.LatticeGirders(44).BasePoint.X, 0.0001)
        Assert.AreEqual(240.0, oeta.Arrangement.LatticeGirders(44).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(44).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(44).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(44), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(44).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(44).IsIncludingDiagonals)

        Assert.AreEqual(600, CType(oeta.Arrangement.LatticeGirders(44), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", oeta.Arrangement.LatticeGirders(44).Name)

        ' Indices 45 to 47 mirror 0 to 2, the outermost row: 964.75 = 884.75 + 80.
        Assert.AreEqual(964.75, oeta.Arrangement.LatticeGirders(45).BasePoint.X, 0.0001)
        Assert.AreEqual(-600.0, oeta.Arrangement.LatticeGirders(45).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(45).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, oeta.Arrangement.LatticeGirders(45).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(45), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(45).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(45).IsIncludingDiagonals)

        Assert.AreEqual(400, CType(oeta.Arrangement.LatticeGirders(45), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", oeta.Arrangement.LatticeGirders(45).Name)

        Assert.AreEqual(964.75, oeta.Arrangement.LatticeGirders(46).BasePoint.X, 0.0001)
        Assert.AreEqual(-560.0, oeta.Arrangement.LatticeGirders(46).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(46).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(46).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(46), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(46).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(46).IsIncludingDiagonals)

        Assert.AreEqual(800, CType(oeta.Arrangement.LatticeGirders(46), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", oeta.Arrangement.LatticeGirders(46).Name)

        Assert.AreEqual(964.75, oeta.Arrangement.LatticeGirders(47).BasePoint.X, 0.0001)
        Assert.AreEqual(240.0, oeta.Arrangement.LatticeGirders(47).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, oeta.Arrangement.LatticeGirders(47).Direction.X, 0.0001)
        Assert.AreEqual(1.0, oeta.Arrangement.LatticeGirders(47).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(oeta.Arrangement.LatticeGirders(47), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(47).IsFrontOfColumn)
        Assert.AreEqual(False, oeta.Arrangement.LatticeGirders(47).IsIncludingDiagonals)

        ' Index 47 is the last one. Since the count was asserted as 48, every girder of the
        ' arrangement has now been checked.
        Assert.AreEqual(400, CType(oeta.Arrangement.LatticeGirders(47), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", oeta.Arrangement.LatticeGirders(47).Name)

        'ETA - Zulassung
        Dim ETAList = CType(hdbPosition.Results, IETAMultipleResults).BoundProofList
        ' Each bond-proof strip has width b = 0.75 · d = 159.75 mm and lies at distance lu.
        ' The perimeters follow u = u0 + 2π · lu, with uStart and uEnd taken at lu − b/2 and
        ' lu + b/2. For strip 0: u = 2556 + 2π · 319.5 ≈ 4563.48 and uStart = 2556 + 2π ·
        ' 239.625 ≈ 4061.61. Au = b · u = 159.75 · 4563.48 mm² ≈ 0.729 m². The cast of Results
        ' to IETAMultipleResults throws InvalidCastException if the results are of another
        ' type.
        With ETAList(0)
            ' The first strip starts at lu = 1.5 · d = 319.5 mm, the same value as
            ' MaxDistanceZoneD.
            Assert.AreEqual(319.5, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
            Assert.AreEqual(4563.47770564388, .u.Value(Linear.mm), 0.0001)
            Assert.AreEqual(4061.60827923291, .uStart.Value(Linear.mm), 0.0001)
            ' uEnd = 2556 + 2π · (319.5 + 79.875) = 2556 + 2π · 399.375 ≈ 5065.35 mm.
            Assert.AreEqual(5065.34713205485, .uEnd.Value(Linear.mm), 0.0001)
            Assert.AreEqual(0.729015563476609, .Au.Value(Surface.m2), 0.0001)
            ' veda, ved and vede decrease in the same order in which uStart, u and uEnd
            ' increase.
            Assert.AreEqual(1.93446836427973, .veda.Value(Distributedload.N_mm2), 0.0001)
            ' ved lies between veda and vede, just as u lies between uStart and uEnd. The stresses
            ' are not simply inverse to the perimeters: veda / ved ≈ 1.1266, while u / uStart ≈
            ' 1.1236.
            Assert.AreEqual(1.7170360602965, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.54219811168083, .vede.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are expected to be the same in every strip;
            ' only vRd_sy_HDB changes.
            Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_c + vRd_sy_HDB = 0.4533 + 2.1675 ≈ 2.621 N/mm². That alone is above ved = 1.717
            ' in this strip.
            Assert.AreEqual(2.16753824825915, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            ' req_vRd_sy_ZT and req_Distance_ZT are expected to be zero in every strip of this
            ' case.
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With

        ' Strips 0 to 3 are contiguous. lu steps by b = 159.75, each uStart equals the uEnd
        ' before it (5065.347 here), and each veda equals the vede before it.
        With ETAList(1)
            ' 479.25 = 319.5 + 159.75. The strip spans lu ± 79.875, which is 399.375 to 559.125
            ' mm.
            Assert.AreEqual(479.25, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
            ' 2556 + 2π · 479.25 ≈ 5567.22 mm.
            Assert.AreEqual(5567.21655846582, .u.Value(Linear.mm), 0.0001)
            Assert.AreEqual(5065.34713205485, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(6069.08598487679, .uEnd.Value(Linear.mm), 0.0001)
            ' Au = 159.75 · 5567.22 ≈ 889 363 mm², or 0.8894 m².
            Assert.AreEqual(0.889362845214914, .Au.Value(Surface.m2), 0.0001)
            Assert.AreEqual(1.54219811168083, .veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.39843522267395, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.27803834661857, .vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_sy_HDB rises from 2.168 in strip 0 to 2.306 here, then falls to 1.778, 1.520 and
            ' 0.051. It is not monotonic in lu.
            Assert.AreEqual(2.30602179396996, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With

        With ETAList(2)
            ' 639 = 319.5 + 2 · 159.75, which is 3 · d.
            Assert.AreEqual(639, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
            Assert.AreEqual(6570.95541128776, .u.Value(Linear.mm), 0.0001)
            Assert.AreEqual(6069.08598487679, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(7072.82483769872, .uEnd.Value(Linear.mm), 0.0001)
            ' Au = 159.75 · 6570.96 ≈ 1 049 710 mm².
            Assert.AreEqual(1.04971012695322, .Au.Value(Surface.m2), 0.0001)
            Assert.AreEqual(1.27803834661857, .veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.17565361024199, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.08744672848142, .vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_c + vRd_sy_HDB ≈ 0.4533 + 1.778 ≈ 2.231 N/mm², above ved ≈ 1.176.
            Assert.AreEqual(1.77801760715376, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With

        With ETAList(3)
            ' 798.75 = 319.5 + 3 · 159.75, which is 3.75 · d. This strip ends at lu = 878.625.
            Assert.AreEqual(798.75, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
            Assert.AreEqual(7574.69426410969, .u.Value(Linear.mm), 0.0001)
            Assert.AreEqual(7072.82483769872, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(8076.56369052066, .uEnd.Value(Linear.mm), 0.0001)
            ' Au = 159.75 · 7574.69 ≈ 1 210 057 mm².
            Assert.AreEqual(1.21005740869152, .Au.Value(Surface.m2), 0.0001)
            Assert.AreEqual(1.08744672848142, .veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.01059959481698, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.942994559783027, .vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_c + vRd_sy_HDB ≈ 0.4533 + 1.520 ≈ 1.973 N/mm², still above ved ≈ 1.011 without
            ' vRd_sy_MT.
            Assert.AreEqual(1.5200007994573, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With

        With ETAList(4)
            ' The last strip breaks that step. lu is 1013.34 instead of 319.5 + 4 · 159.75 =
            ' 958.5. Its uStart of 8421.13 lies above uEnd of strip 3 (8076.56), so its veda
            ' differs from vede of strip 3.
            Assert.AreEqual(1013.34, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
            ' u = 2556 + 2π · 1013.34 ≈ 8923.00 mm. uEnd = 2556 + 2π · 1093.215 ≈ 9424.87 mm,
            ' which lies beyond ua_req ≈ 9182.78 mm.
            Assert.AreEqual(8923.00299917736, .u.Value(Linear.mm), 0.0001)
            ' In lu, the gap to strip 3 is 933.465 − 878.625 = 54.84 mm. That is 2π · 54.84 ≈
            ' 344.57 mm of perimeter.
            Assert.AreEqual(8421.13357276639, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(9424.87242558833, .uEnd.Value(Linear.mm), 0.0001)
            ' Au = 159.75 · 8923.00 ≈ 1 425 450 mm².
            Assert.AreEqual(1.42544972911858, .Au.Value(Surface.m2), 0.0001)
            ' veda here is 0.766, below the 0.943 vede of strip 3, in line with the larger uStart.
            Assert.AreEqual(0.766170579361992, .veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.718977624555451, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.676586022874207, .vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' Here vRd_c + vRd_sy_HDB = 0.4533 + 0.0514 ≈ 0.505, which is below ved = 0.719.
            ' Adding vRd_sy_MT brings the sum to about 0.770.
            Assert.AreEqual(0.0513778998687968, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_sy_MT and vRd_sy_ZT_1m keep the values of strip 0 here as well.
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            ' The length of the strip list is never asserted. Any strip after index 4 goes
            ' unchecked, and a shorter list makes one of the indexed reads above fail with an
            ' exception instead of an assertion.
            Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With
    End Sub

#End Region

End Class
