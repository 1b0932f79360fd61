Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project

Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB


#Region "ETAD crit"

    ''' <summary>
    ''' Punching shear run for a 450 × 1200 mm column on the left slab edge, with a 40 mm joint
    ''' across the girder direction, checked to ETAD. Inputs are set in cm, MN/m² and kN, but
    ''' results are read back in mm, N and N/mm². Every assert uses an absolute tolerance of
    ''' 0.0001 in those units, so a small change in rounding or unit handling in the engine will
    ''' show up here.
    ''' </summary>
    <TestMethod>
    Public Sub ETADTest_Fuge_oben_Case3()

        ' The same HDBPosition instance is filled here, handed to the controller as its model, and
        ' read again after the run through its Results property for the bond proof list. Inputs
        ' and those results therefore sit on one object.
        Dim input = New HDBPosition
        With input

            ' Product, case and design code are held in locals and copied into Common a few lines
            ' below. Nothing else in the method reads these locals.
            Dim product = 1
            Dim caseInput = 3
            ' "ETAD" is the design code the method name and the region carry. It is stored in
            ' Common.DesignCode exactly as written.
            Dim designcode = "ETAD"
            .Common.DesignCode = designcode
            ' UnitCase gets caseInput, the value 3, which matches the Case3 suffix of the method
            ' name.
            .Common.UnitCase = caseInput
            .Common.Product = product

            '-----------------------------------------
            'Bemessungspositionparameter
            '----------------------------------------

            .Pririra.DirectionOfFDB = 1 ' ELatticeGirderDirection.I
            ' Compression is the only load direction set for this run. The VEd of 650 kN entered
            ' later is a positive value.
            .Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
            ' Only JointPerpendicularToFDB is True of the two joint flags. Every asserted girder
            ' points along ±y with Direction.X = 0, so the joint shows only as a gap in y and
            ' never as a gap between girder lines in x.
            .Pririra.JointParallelToFDB = False
            ' The girders run along y (direction ±1), so a joint perpendicular to them splits
            ' each girder chain in y. The gap shows up as the pair of base points 600 and 560
            ' on the same x.
            .Pririra.JointPerpendicularToFDB = True
            ' This is given in cm like most lengths here. Every asserted girder name has 5 as its
            ' middle part, the same number as this value in cm.
            .Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
            ' Shear verification is switched on. The bond proof list at the end of the method
            ' asserts per-strip shear stresses such as vRd_c, vRd_sy_HDB, vRd_sy_MT and
            ' req_vRd_sy_ZT.
            .Pririra.VerificationOfShear = True

            '----------------------------------------
            'Anordnungsparameter

            .Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9

            ' With zero distance, the front-of-column girders start exactly at the column
            ' faces y = ±600 mm, which is b / 2 with b = 1200.
            .Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0

            ' Every asserted girder length is 400, 600 or 800 mm, so all of them fall within
            ' this 400–800 mm range.
            .Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
            ' The longest asserted girder, 800 mm, sits exactly on this upper limit. For example,
            ' the chain at x = 725 runs 560 → −240 → −1040 → −1440 with girders of 800, 800 and
            ' 400 mm.
            .Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80

            .Pririra.ArrangeFdbIIConstructively = False
            .Pririra.ArrangementStrategy = EArrangementStrategy.Standard
            ' Staggering is False. In the expected layout the −y chains at x = 964.75, 884.75,
            ' 725, 565.25 and 405.5 all have a butt joint at y = −240, so girder ends line up
            ' across these lines. The chain at x = 299 has its joints at −40 and −640 instead.
            .Pririra.ElementStaggering = False

            ' Horizontal and vertical joint alignment are set together. In the results the +y
            ' chains start at 600 and the −y chains at 560, so the 40 mm gap lies between y = 560
            ' and y = 600, just inside the column face at y = 600 rather than around y = 0.
            .Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
            .Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
            ' 40 mm equals the gap between girders based at y = 600 (pointing +y) and y = 560
            ' (pointing −y).
            .Pririra.JointWidth.Value(Linear.cm) = 4

            .Pririra.SurfaceRoughness = ESurfaceRoughness.rough
            .Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
            ' MN/m² and N/mm² are the same unit, so 500 here is 500 N/mm². The FDB II yield
            ' strength on the next line gets the same value.
            .Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
            .Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500

            ' The two bar diameters are given in mm, while most lengths in this block are in cm.
            ' Each assignment names its own unit through Value(Linear.mm) or Value(Linear.cm).
            .Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
            .Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

            '------------------------------------------
            'Systemdaten
            'Stahlbeton-Abmessungen

            .Geometry.Slab.h.Value(Linear.cm) = 30
            ' d = 213 mm drives most derived values below: κ, vmin, u0, the bond section width
            ' 0.75·d and the first section distance 1.5·d.
            .Geometry.Slab.dm.Value(Linear.cm) = 21.3

            ' The column is 45 × 120 cm. The results read these back as a = 450 and b = 1200 mm.
            .Geometry.Column.a.Value(Linear.cm) = 45
            .Geometry.Column.b.Value(Linear.cm) = 120
            ' c and e are both entered as 0 cm, and both are asserted as 0 mm after the run.
            .Geometry.Column.c.Value(Linear.cm) = 0
            .Geometry.Column.e.Value(Linear.cm) = 0
            ' Only the left edge is set. Apart from the front-of-column girders at x = −99.67,
            ' every asserted girder base lies at positive x.
            .Geometry.Column.IsEdgeLeft = True
            ' Right, up and down are all False, so IsEdgeLeft is the only edge flag set to True.
            .Geometry.Column.IsEdgeRight = False
            .Geometry.Column.IsEdgeUp = False
            .Geometry.Column.IsEdgeDown = False
            ' Automatic influence is on and the penetration depth is 0 cm.
            .Geometry.Column.IsAutoInfluence = True
            .Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

            ' The slab size uses the LX(unit) form, assigned directly rather than through
            ' .Value(unit). 600 cm in both directions makes a 6 × 6 m slab. The asserted girders
            ' stay within y from −1840 to +1600 mm and x from −99.67 to 964.75 mm.
            .Geometry.Slab.LX(Linear.cm) = 600
            .Geometry.Slab.LY(Linear.cm) = 600

            ' Composite is the slab type. The bond proof data further down, deductible load and
            ' lattice girder properties, belongs to the same input set.
            .Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

            ' VEd is entered in kN. The results give it in N, so 650 here comes back as 650 000.
            .Loads.StaticLoad.VEd.Value(Pointload.kN) = 650
            ' A 50 % increase gives the asserted BetaFactor of 1 + 50 / 100 = 1.5.
            .Loads.StaticLoad.LoadIncreasePercent = 50

            ' Ratio is chosen as the reinforcement input mode. The ratio value itself is then set
            ' through the RhoProvider on the next line.
            .Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Ratio
            ' CType throws InvalidCastException unless RhoProvider is a rhoSimple. The Simple
            ' input option is selected just above, before this cast. Rho is in percent: 1.26
            ' is read back unchanged and enters the shear resistance as ρ = 0.0126.
            CType(.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1.26

            ' Girder height follows from the covers: 300 − 55 − 25 = 220 mm, as asserted for
            ' every girder.
            .Geometry.Slab.Co.Value(Linear.cm) = 5.5
            ' Co and Cu are read back as 55 and 25 mm below. d is not taken from them, because it
            ' is entered directly as 21.3 cm and asserted as 213 mm.
            .Geometry.Slab.Cu.Value(Linear.cm) = 2.5

            ' fck = 30 N/mm² from this class feeds vRdc and vmin below.
            .Geometry.Slab.Concrete = "C30/37"

            ' AnchorChoice and ElementsArrangement are both "auto". No girder is given as input,
            ' so the 28 girders asserted below come entirely from the calculation.
            .Arrangement.AnchorChoice = "auto"

            ' The special arrangement is off, and the element arrangement on the next line is left
            ' to "auto".
            .Arrangement.Combinations.IsSpecialArrangement = False
            .Arrangement.Combinations.ElementsArrangement = "auto"

            .Arrangement.Art = EnumDictionary.HDBArt.Undefiniert


            'Schließkraft
            With .Pririra

                ' Inside With .Pririra, .BondProof resolves to input.Pririra.BondProof, so the
                ' nested With blocks write into the same model set up above.
                With .BondProof
                    ' 10.125 is already a Double literal, so CType(…, Double) leaves the value
                    ' unchanged. In kN/m² it equals 0.010125 N/mm².
                    .DeductibleLoad.Value(Distributedload.kN_m2) = CType(10.125, Double)
                    'assembling
                    With .AssemblingLatticeGirderProperties
                        ' The CType(…, Double) wrappers only widen these integer literals to
                        ' Double. The bottom chord, diagonal and top chord bars are 6, 6 and 10
                        ' mm.
                        .BottomChord.Value(Linear.mm) = CType(6, Double)
                        .Diagonal.Value(Linear.mm) = CType(6, Double)
                        .TopChord.Value(Linear.mm) = CType(10, Double)
                        .Height.Value(Linear.mm) = CType(110, Double)
                        ' CType of the integer 1 to ELatticeGirderType takes the member whose
                        ' value is 1. VB does not check that the number is a defined member. The
                        ' additional girder below uses the named member EQ instead.
                        .Type = CType(1, ELatticeGirderType)
                    End With
                    ' The assembling girders are 500 mm apart. This spacing is given in mm, like
                    ' the girder dimensions around it.
                    .AssemblingGirderDistance.Value(Linear.mm) = 500
                    'additional
                    With .AdditionalLatticeGirderProperties
                        ' The additional girders are 120 mm high, 10 mm more than the 110 mm
                        ' assembling girders. Neither height appears among the 28 asserted
                        ' girders, which are all 220 mm high.
                        .BottomChord.Value(Linear.mm) = CType(5, Double)
                        .Diagonal.Value(Linear.mm) = CType(7, Double)
                        .TopChord.Value(Linear.mm) = CType(5, Double)
                        .Height.Value(Linear.mm) = CType(120, Double)
                        .Type = ELatticeGirderType.EQ
                    End With
                End With
            End With


            'Umlaufender Schnitt
            .Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2

        End With

        ' The model has to be handed to the controller before Start, so the calculation reads
        ' these inputs.
        CType(ViewController, SellaVia.Common.IController).Model = input

        ' The asserts run right after Start returns, so the results must be complete by then.
        Calculation.Start()

        ' CType throws InvalidCastException if the strategy is not a MultipleCalculation.
        Dim test As CalculationEU = CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation

        ' VEd comes back in N, hence the division by 1000 to compare in kN.
        Assert.AreEqual(650, test.VEd / 1000, 0.0001)
        ' BetaFactor has no unit. VEd comes back unscaled at 650 kN, so β is reported beside VEd
        ' and not applied to the value read back.
        Assert.AreEqual(1.5, test.BetaFactor, 0.0001)
        ' Each geometry input comes back in mm: 30 cm → 300, 21.3 cm → 213, 45 cm → 450 and 120 cm
        ' → 1200.
        Assert.AreEqual(300, test.h, 0.0001)
        Assert.AreEqual(213, test.d, 0.0001)
        Assert.AreEqual(450, test.a, 0.0001)
        Assert.AreEqual(1200, test.b, 0.0001)
        Assert.AreEqual(0, test.c, 0.0001)
        Assert.AreEqual(0, test.e, 0.0001)
        ' The covers come back in mm: 5.5 cm → 55 and 2.5 cm → 25.
        Assert.AreEqual(55, test.co, 0.0001)
        Assert.AreEqual(25, test.cu, 0.0001)
        ' The concrete class is compared as a string with no tolerance, so it must come back
        ' exactly as "C30/37".
        Assert.AreEqual("C30/37", test.Concrete)
        Assert.AreEqual(1.26, test.roh, 0.0001)
        ' 2556 equals 12 × 213, i.e. 12·d.
        Assert.AreEqual(2556, test.u0, 0.0001)
        ' u1 exceeds u0 by 3066.318 − 2556 ≈ 510.32 mm.
        Assert.AreEqual(3066.31847042925, test.u1, 0.0001)
        ' κ = 1 + √(200 / d) = 1 + √(200 / 213) = 1 + 0.96900 = 1.96900.
        Assert.AreEqual(1.96900316622302, test.kappa, 0.0001)
        ' 0.12 = 0.18 / 1.5. The outer perimeter below uses 0.10 = 0.15 / 1.5.
        Assert.AreEqual(0.12, test.CRdc, 0.0001)
        ' vRdc = CRdc · κ · (100 · ρ · fck)^(1/3) = 0.12 × 1.96900 × (100 × 0.0126 × 30)^(1/3)
        ' = 0.23628 × 37.8^(1/3) ≈ 0.23628 × 3.3560 ≈ 0.79297 N/mm².
        Assert.AreEqual(0.792972744831702, test.vRdc1_m2, 0.0001)
        ' This is vmin · d = 0.529661 × 213 ≈ 112.818 N/mm. The same value is asserted for the
        ' outer perimeter.
        Assert.AreEqual(112.81787023501, test.min_vRdc_m_crit, 0.0001)
        ' The value in N is divided by 1000 first, so the 0.0001 tolerance here equals 0.1 N. VEd
        ' = 650 kN is about 0.60 of the VRdmax of 1087.61 kN asserted next.
        Assert.AreEqual(650, test.VEd / 1000, 0.0001)
        ' VRdmax = 2.1 · vRdc · u1 · d = 2.1 × 0.79297 × 3066.32 × 213 ≈ 1 087 613 N.
        Assert.AreEqual(1087.61306948113, test.VRdmax / 1000, 0.0001)
        ' vmin = 0.035 · κ^1.5 · √fck = 0.035 × 2.76294 × 5.47723 ≈ 0.52966 N/mm².
        Assert.AreEqual(0.529661362605679, test.vmin_m2, 0.0001)
        ' ua_req = VRdc_a / (vRdc_a · d) = 715 000 / (0.660811 × 213) ≈ 5079.83 mm.
        Assert.AreEqual(5079.83476484802, test.ua_req, 0.0001)
        ' The perimeter grows by π per mm of distance, so ls = (ua_req − u1) / π + 0.5·d =
        ' (5079.83 − 3066.32) / π + 106.5 ≈ 640.92 + 106.5 = 747.42 mm.
        Assert.AreEqual(747.42168545723, test.ls_req, 0.0001)
        ' ls_prov equals ls_req within the tolerance, so the provided length is exactly the
        ' required length with no extra margin.
        Assert.AreEqual(747.42168545723, test.ls_prov, 0.0001)
        Assert.AreEqual(0.1, test.CRdc_a, 0.0001)
        ' The same formula as vRdc, with 0.10 in place of 0.12: 0.10 × 1.96900 × 3.3560 ≈
        ' 0.66081 N/mm².
        Assert.AreEqual(0.660810620693085, test.vRdc_a_m2, 0.0001)
        ' vRdc_a · d = 0.66081 × 213 ≈ 140.75 N/mm, which is above this 112.82 N/mm value.
        Assert.AreEqual(112.81787023501, test.min_vRdc_m_a, 0.0001)
        ' 715 kN equals 1.1 × 650 kN.
        Assert.AreEqual(715.000064626104, test.VRdc_a / 1000, 0.0001)
        ' This equals vmin_m2 because the vmin formula above uses only κ and fck, and both are the
        ' same for the inner and outer perimeter.
        Assert.AreEqual(0.529661362605679, test.vmin_a_m2, 0.0001)
        ' √(0.46 × 0.92) = √0.4232 ≈ 0.65054. The y value is twice the x value.
        Assert.AreEqual(0.650538238691624, test.MinRhoMoments, 0.0001)
        ' The two directional minimum ratios are 0.46 and 0.92. Their geometric mean is the
        ' MinRhoMoments value above.
        Assert.AreEqual(0.46, test.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.92, test.MinRhoMomentsY, 0.0001)

        ' The count is checked before indexing, so a shorter list fails on the count and not
        ' with ArgumentOutOfRangeException.
        Assert.AreEqual(5, test.As_Req.Count)
        ' As_Req(0) is twice each of the next three entries: 2 × 1121.25 = 2242.5. Entries 1 to 3
        ' are equal.
        Assert.AreEqual(2242.5, test.As_Req(0), 0.0001)
        Assert.AreEqual(1121.25, test.As_Req(1), 0.0001)
        Assert.AreEqual(1121.25, test.As_Req(2), 0.0001)
        Assert.AreEqual(1121.25, test.As_Req(3), 0.0001)
        ' The last entry, 200.3629, is also the first value of AsReqUaDelta1cm below.
        Assert.AreEqual(200.362886190414, test.As_Req(4), 0.0001)

        ' AsReq is expected to match As_Req element for element.
        Assert.AreEqual(5, test.AsReq.Count)
        ' AsReq is a separate list from As_Req. Both are checked, so a change to only one of them
        ' fails here.
        Assert.AreEqual(2242.5, test.AsReq(0), 0.0001)
        Assert.AreEqual(1121.25, test.AsReq(1), 0.0001)
        Assert.AreEqual(1121.25, test.AsReq(2), 0.0001)
        Assert.AreEqual(1121.25, test.AsReq(3), 0.0001)
        Assert.AreEqual(200.362886190414, test.AsReq(4), 0.0001)

        ' The series starts at As_Req(4) = 200.3629 and rises by a constant 70.18779 per entry
        ' over 14 entries.
        Assert.AreEqual(14, test.AsReqUaDelta1cm.Count)
        ' Entry k equals 200.362886 + k × 70.187793. For k = 6 that gives 200.3629 + 421.1268 =
        ' 621.4896.
        Assert.AreEqual(200.362886190414, test.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(270.550679617644, test.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(340.738473044875, test.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(410.926266472105, test.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(481.114059899335, test.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(551.301853326565, test.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(621.489646753795, test.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(691.677440181025, test.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(761.865233608255, test.AsReqUaDelta1cm(8), 0.0001)
        Assert.AreEqual(832.053027035485, test.AsReqUaDelta1cm(9), 0.0001)
        Assert.AreEqual(902.240820462715, test.AsReqUaDelta1cm(10), 0.0001)
        Assert.AreEqual(972.428613889945, test.AsReqUaDelta1cm(11), 0.0001)
        Assert.AreEqual(1042.61640731717, test.AsReqUaDelta1cm(12), 0.0001)
        ' For the last entry, k = 13: 200.3629 + 13 × 70.18779 = 200.3629 + 912.4413 = 1112.8042.
        Assert.AreEqual(1112.80420074441, test.AsReqUaDelta1cm(13), 0.0001)

        ' 28 is the sum of 3 + 2 + 4 + 2 + 5 + 4 = 20 girders on the six lines at positive x and 8
        ' front-of-column girders. By length there are eight of 800 mm, twelve of 600 mm and eight
        ' of 400 mm, 16 800 mm in all.
        Assert.AreEqual(28, test.Arrangement.LatticeGirders.Count)
        ' Each AsProv entry is at least the As_Req entry with the same index, e.g. 3053.06 ≥
        ' 2242.5 and 315.71 ≥ 200.36. IsSufficientReinforcement below is expected to be True
        ' on that basis.
        Assert.AreEqual(5, test.Arrangement.AsProv.Count)
        ' The margin on the first entry is 3053.06 − 2242.5 = 810.56.
        Assert.AreEqual(3053.05849551992, test.Arrangement.AsProv(0), 0.0001)
        ' AsProv(1) = 1411.34 is the closest to its requirement among entries 1 to 3: 1411.34 −
        ' 1121.25 = 290.09.
        Assert.AreEqual(1411.34368334712, test.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(2358.48684421604, test.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(2105.915334651, test.Arrangement.AsProv(3), 0.0001)
        ' The last entry exceeds its requirement by 315.71 − 200.36 = 115.35.
        Assert.AreEqual(315.714386956307, test.Arrangement.AsProv(4), 0.0001)
        ' All three arrangement flags must come back True for the test to pass.
        Assert.AreEqual(True, test.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, test.Arrangement.IsSuccess)
        Assert.AreEqual(True, test.Arrangement.IsSufficientReinforcement)

        ' Here ls_prov is a quantity read through Value(Linear.mm), while test.ls_prov above is a
        ' plain number. Both must give 747.42.
        Assert.AreEqual(747.42168545723, test.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' 199.333 mm is the spacing of the front-of-column girders at x = ±99.667 (2 ×
        ' 99.667). 319.5 mm is 1.5·d = 1.5 × 213.
        Assert.AreEqual(199.3333333334, test.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(319.5, test.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' The inner and outer perimeter are both expected as RectangularFk.
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, test.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, test.OuterPerimeterType)

        ' The expectations rely on list order: descending x, then at each x the +y girders
        ' outward from the column, then the −y girders outward. A layout with the same girders
        ' in a different order fails these asserts.
        Assert.AreEqual(964.75, CType(test.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' The cast to ISimpleLatticeGirder throws InvalidCastException if the element does not
        ' implement that interface. IsFrontOfColumn, IsIncludingDiagonals and Name are read
        ' without a cast, from the list's own element type.
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        ' Direction is a unit vector along y for every asserted girder: X = 0 and Y = ±1.
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, CType(test.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Direction.Y, 0.0001)
        ' Height is 220 mm here and for all 27 girders after this one.
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' Girder 0 runs from y = 600 to 1000. It is the only +y girder on the line x = 964.75.
        Assert.AreEqual(400, CType(test.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Length, 0.0001)
        ' The name carries height and length in cm: 220 mm becomes "22" and 400 mm becomes
        ' "40".
        Assert.AreEqual("FDB 22 / 5 - 40", test.Arrangement.LatticeGirders(0).Name)

        ' Base y 560 = 600 − 40 mm joint width. The −y chain on each line starts on the far
        ' side of the joint.
        Assert.AreEqual(964.75, CType(test.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(560, CType(test.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        ' Girder 1 spans 560 → −240, the 800 mm maximum.
        Assert.AreEqual(800, CType(test.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", test.Arrangement.LatticeGirders(1).Name)

        Assert.AreEqual(964.75, CType(test.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' The chains are butt-jointed: this base is the previous base plus direction times
        ' length, 560 − 800 = −240.
        Assert.AreEqual(-240, CType(test.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        ' The −y chain on x = 964.75 ends at −240 − 400 = −640.
        Assert.AreEqual(400, CType(test.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", test.Arrangement.LatticeGirders(2).Name)

        ' From x = 964.75 inward the lines are 80, 159.75 (= 0.75·d) three times, then 106.5
        ' (= 0.5·d) and 199.33 mm apart.
        Assert.AreEqual(884.75, CType(test.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' The line x = 884.75 has no +y girder. Its chain starts on the −y side at 560.
        Assert.AreEqual(560, CType(test.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(test.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", test.Arrangement.LatticeGirders(3).Name)

        Assert.AreEqual(884.75, CType(test.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, CType(test.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        ' Girder 4 closes the x = 884.75 chain at −240 − 600 = −840.
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", test.Arrangement.LatticeGirders(4).Name)

        ' On x = 725 the single +y girder runs 600 → 1400 at the 800 mm maximum.
        Assert.AreEqual(725, CType(test.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, CType(test.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(test.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", test.Arrangement.LatticeGirders(5).Name)
        Assert.AreEqual(725, CType(test.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(560, CType(test.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        ' Girders 6 and 7 are both 800 mm, so the chain reaches −1040 before its final 400 mm
        ' piece.
        Assert.AreEqual(800, CType(test.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", test.Arrangement.LatticeGirders(6).Name)
        Assert.AreEqual(725, CType(test.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, CType(test.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(test.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", test.Arrangement.LatticeGirders(7).Name)
        Assert.AreEqual(725, CType(test.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' −1040 = −240 − 800, and a 400 mm girder closes this chain at −1440.
        Assert.AreEqual(-1040, CType(test.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(test.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", test.Arrangement.LatticeGirders(8).Name)

        ' Like x = 884.75, the line x = 565.25 has only −y girders: 560 → −240 → −840.
        Assert.AreEqual(565.25, CType(test.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(560, CType(test.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(test.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", test.Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(565.25, CType(test.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, CType(test.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        ' Girder 10 ends the x = 565.25 chain at −240 − 600 = −840, the same end as on x = 884.75.
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", test.Arrangement.LatticeGirders(10).Name)

        ' The line x = 405.5 has the most girders, five: +y 600 → 1200 → 1600 and −y 560 → −240 →
        ' −1040 → −1640.
        Assert.AreEqual(405.5, CType(test.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, CType(test.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", test.Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(405.5, CType(test.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' 1200 = 600 + 600, the end of girder 11, so the two +y girders butt against each other.
        Assert.AreEqual(1200, CType(test.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, CType(test.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(test.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", test.Arrangement.LatticeGirders(12).Name)

        Assert.AreEqual(405.5, CType(test.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(560, CType(test.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(test.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", test.Arrangement.LatticeGirders(13).Name)

        Assert.AreEqual(405.5, CType(test.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, CType(test.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(test.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", test.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(405.5, CType(test.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-1040, CType(test.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        ' Girder 15 ends this chain at −1040 − 600 = −1640.
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", test.Arrangement.LatticeGirders(15).Name)

        ' The chain at x = 299 runs 600→1200 in +y and 560→−40→−640→−1240 in −y, all with 600
        ' mm girders.
        Assert.AreEqual(299, CType(test.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, CType(test.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", test.Arrangement.LatticeGirders(16).Name)
        Assert.AreEqual(299, CType(test.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(560, CType(test.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", test.Arrangement.LatticeGirders(17).Name)
        Assert.AreEqual(299, CType(test.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' −40 = 560 − 600, since every girder on x = 299 is 600 mm long.
        Assert.AreEqual(-40, CType(test.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", test.Arrangement.LatticeGirders(18).Name)

        Assert.AreEqual(299, CType(test.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-640, CType(test.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, test.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", test.Arrangement.LatticeGirders(19).Name)

        ' The front-of-column girders (20–27) are the only ones with IsFrontOfColumn and
        ' IsIncludingDiagonals set. They start at the column faces y = ±600, with no joint
        ' gap.
        Assert.AreEqual(99.6666666667, CType(test.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' Unlike the other lines, the front girders start exactly at 600 and −600. No base at 560
        ' appears among them.
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, CType(test.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        ' Each front line has a 600 mm girder and then a 400 mm girder in each direction: +y 600 →
        ' 1200 → 1600 and −y −600 → −1200 → −1600.
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", test.Arrangement.LatticeGirders(20).Name)

        Assert.AreEqual(99.6666666667, CType(test.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' 1200 = 600 + 600, where girder 20 ends.
        Assert.AreEqual(1200, CType(test.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, CType(test.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(test.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", test.Arrangement.LatticeGirders(21).Name)
        Assert.AreEqual(99.6666666667, CType(test.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' Girder 22 starts at the lower column face and runs to −1200, mirroring girder 20 about y
        ' = 0.
        Assert.AreEqual(-600, CType(test.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", test.Arrangement.LatticeGirders(22).Name)
        Assert.AreEqual(99.6666666667, CType(test.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-1200, CType(test.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(test.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", test.Arrangement.LatticeGirders(23).Name)

        ' x = −99.667 mirrors x = +99.667. Girders 24–27 repeat girders 20–23 with the same y
        ' bases, directions and lengths.
        Assert.AreEqual(-99.6666666667, CType(test.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, CType(test.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", test.Arrangement.LatticeGirders(24).Name)

        Assert.AreEqual(-99.6666666667, CType(test.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(1200, CType(test.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, CType(test.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(test.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", test.Arrangement.LatticeGirders(25).Name)
        Assert.AreEqual(-99.6666666667, CType(test.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-600, CType(test.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(test.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", test.Arrangement.LatticeGirders(26).Name)

        Assert.AreEqual(-99.6666666667, CType(test.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-1200, CType(test.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CType(test.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, CType(test.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(test.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, test.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        ' Girder 27 is the last index. A 29th girder would fail only the Count assert, not any of
        ' these.
        Assert.AreEqual(400, CType(test.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", test.Arrangement.LatticeGirders(27).Name)


        ' The bond proof results come back through input.Results after the run. Each entry is
        ' one strip of the perimeter, ordered outward from the column.
        Dim testResults = CType(input.Results, IETAMultipleResults).BoundProofList

        ' The strips are read by index from 0 to 8, and this list has no Count assert. Fewer than
        ' nine entries make the indexing itself fail before any value is compared.
        Dim info = testResults(0)

        ' lu = 1.5·d = 319.5 mm, and the strip width b = 0.75·d = 159.75 mm.
        Assert.AreEqual(319.5, info.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, info.b.Value(Linear.mm), 0.0001)
        ' u = u1 + π · (lu − 2·d) = 3066.32 − π × 106.5 ≈ 2731.74 mm. uStart and uEnd lie π ·
        ' b / 2 ≈ 250.93 mm either side.
        Assert.AreEqual(2731.73885282194, info.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2480.80413961645, info.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2982.67356602742, info.uEnd.Value(Linear.mm), 0.0001)
        ' Au = u · b = 2731.74 × 159.75 ≈ 436 395 mm² ≈ 0.4364 m².
        Assert.AreEqual(0.436395281738305, info.Au.Value(Surface.m2), 0.0001)
        ' Within a strip the stress falls outward: veda 2.38920 > ved 2.16499 > vede 1.97810
        ' N/mm².
        Assert.AreEqual(2.38919591046763, info.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved · u is about 2.16499 × 2731.74 ≈ 5914 N/mm here and 1.81982 × 3233.61 ≈ 5885 N/mm in
        ' strip 1. ved therefore drops by slightly more than the perimeter ratio.
        Assert.AreEqual(2.16499315994629, info.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.97809770288456, info.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, info.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The girder contribution vRd_sy_HDB changes from strip to strip and is 0 from strip 5
        ' on. vRd_c, vRd_sy_MT and vRd_sy_ZT_1m have the same value in every strip.
        Assert.AreEqual(1.97830088519207, info.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c + vRd_sy_MT = 0.45333 + 0.26565 = 0.71898 N/mm². This constant share is subtracted
        ' from ved in req_vRd_sy_ZT in every strip.
        Assert.AreEqual(0.265646599304348, info.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_ZT_1m is not one of the terms in the req_vRd_sy_ZT difference given below.
        Assert.AreEqual(0.201547485837833, info.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' req_vRd_sy_ZT = max(0, ved − vRd_c − vRd_sy_MT − vRd_sy_HDB). Here 2.16499 − 0.45333
        ' − 0.26565 − 1.97830 < 0, so the result is 0 and no distance is required.
        Assert.AreEqual(0, info.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, info.req_Distance_ZT.Value(Linear.mm), 0.0001)
        ' info is reused for each strip. Each block rebinds it to the next list entry before its
        ' asserts.
        info = testResults(1)
        ' lu advances by b from strip to strip: 319.5 + 159.75 = 479.25. uStart equals the
        ' previous strip's uEnd.
        Assert.AreEqual(479.25, info.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, info.b.Value(Linear.mm), 0.0001)
        ' u grows by π · b per strip: 2731.739 + π × 159.75 = 2731.739 + 501.869 = 3233.608.
        Assert.AreEqual(3233.60827923291, info.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2982.67356602742, info.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3484.54299243839, info.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 3233.608 × 159.75 ≈ 516 569 mm² = 0.51657 m². With Au in m², the 0.0001 tolerance
        ' equals 100 mm².
        Assert.AreEqual(0.516568922607457, info.Au.Value(Surface.m2), 0.0001)
        ' veda equals the previous strip's vede (1.97810).
        Assert.AreEqual(1.97809770288456, info.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.81982416909253, info.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.68398904975199, info.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, info.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB peaks in this strip at 2.30545 and then falls: 1.84113, 1.49485, 0.33857,
        ' then 0.
        Assert.AreEqual(2.3054526145065, info.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, info.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, info.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 1.81982 − 0.71898 − 2.30545 < 0, so the requirement stays 0.
        Assert.AreEqual(0, info.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, info.req_Distance_ZT.Value(Linear.mm), 0.0001)
        info = testResults(2)
        ' lu = 639 = 3·d. The strip centres lie at 1.5·d, 2.25·d, 3·d and onward in steps of
        ' 0.75·d.
        Assert.AreEqual(639, info.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, info.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3735.47770564388, info.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3484.54299243839, info.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3986.41241884936, info.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 3735.478 × 159.75 ≈ 596 743 mm².
        Assert.AreEqual(0.596742563476609, info.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.68398904975199, info.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.56607037133863, info.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.46268474812113, info.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, info.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.8411317251381, info.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, info.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, info.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 1.56607 − 0.71898 − 1.84113 < 0, so no distance is required.
        Assert.AreEqual(0, info.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, info.req_Distance_ZT.Value(Linear.mm), 0.0001)
        info = testResults(3)
        ' 798.75 = 3.75·d.
        Assert.AreEqual(798.75, info.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, info.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4237.34713205485, info.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3986.41241884936, info.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4488.28184526033, info.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.676916204345762, info.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.46268474812113, info.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.37125024763754, info.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.28976234900943, info.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, info.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.49484916396603, info.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, info.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, info.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 1.37125 − 0.71898 − 1.49485 < 0, so the requirement is again 0.
        Assert.AreEqual(0, info.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, info.req_Distance_ZT.Value(Linear.mm), 0.0001)
        info = testResults(4)
        ' 958.5 = 4.5·d. With width 159.75 the strip covers lu from 878.625 to 1038.375 mm.
        Assert.AreEqual(958.5, info.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, info.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4739.21655846582, info.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4488.28184526033, info.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4990.1512716713, info.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.757089845214914, info.Au.Value(Surface.m2), 0.0001)
        ' Unlike the strips around it, veda here is 1.09667 and not the previous strip's vede
        ' of 1.28976.
        Assert.AreEqual(1.09666803802054, info.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.03449397814954, info.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.978360742955524, info.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, info.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The requirement stays at 0: 1.03449 − 0.45333 − 0.26565 − 0.33857 ≈ −0.0231.
        Assert.AreEqual(0.338570314603202, info.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, info.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, info.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, info.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, info.req_Distance_ZT.Value(Linear.mm), 0.0001)
        info = testResults(5)

        ' 1118.25 = 5.25·d. This is the first strip with vRd_sy_HDB = 0.
        Assert.AreEqual(1118.25, info.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, info.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5241.08598487679, info.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4990.1512716713, info.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5492.02069808227, info.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.837263486084066, info.Au.Value(Surface.m2), 0.0001)
        ' veda again equals the previous strip's vede, 0.97836.
        Assert.AreEqual(0.978360742955524, info.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.927400657716747, info.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.880904626653124, info.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, info.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, info.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, info.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        ' In this strip req_vRd_sy_ZT is 0.20842, above this 0.20155. In strips 6 and 7 it is
        ' below it, yet the asserted distance is 600 mm in all three.
        Assert.AreEqual(0.201547485837833, info.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' With no girder contribution left: 0.927401 − 0.453333 − 0.265647 = 0.208421 N/mm².
        Assert.AreEqual(0.208420725079065, info.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' A 600 mm distance is expected in every strip with a positive requirement, and 0
        ' otherwise.
        Assert.AreEqual(600, info.req_Distance_ZT.Value(Linear.mm), 0.0001)

        info = testResults(6)

        ' 1278 = 6·d.
        Assert.AreEqual(1278, info.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, info.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5742.95541128776, info.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5492.02069808227, info.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5993.89012449324, info.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.91743712695322, info.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.880904626653124, info.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.838287487906018, info.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.799062071018124, info.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, info.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, info.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, info.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, info.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.838287 − 0.453333 − 0.265647 = 0.119308 N/mm².
        Assert.AreEqual(0.119307555268337, info.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' The distance is 600 again, with a requirement of 0.11931, a little over half of strip
        ' 5's 0.20842.
        Assert.AreEqual(600, info.req_Distance_ZT.Value(Linear.mm), 0.0001)
        info = testResults(7)
        ' 1437.75 = 6.75·d. This is the last strip of full width 159.75.
        Assert.AreEqual(1437.75, info.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, info.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6244.82483769872, info.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5993.89012449324, info.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6495.75955090421, info.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.997610767822371, info.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.799062071018124, info.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.762819509076052, info.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.729214114168559, info.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, info.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, info.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, info.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, info.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.762820 − 0.718980 = 0.043840 N/mm².
        Assert.AreEqual(0.0438395764383698, info.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)

        ' This is the third strip in a row with 600 mm, although the requirement here is only
        ' 0.04384.
        Assert.AreEqual(600, info.req_Distance_ZT.Value(Linear.mm), 0.0001)
        info = testResults(8)
        ' This is the last, shorter strip: lu = 1437.75 + 159.75 / 2 + 51.07 / 2 = 1543.16 mm,
        ' and uEnd − uStart = π × 51.07 ≈ 160.44 mm.
        Assert.AreEqual(1543.16, info.lu.Value(Linear.mm), 0.0001)
        'accepted difference analog to dinel
        Assert.AreEqual(51.070000000000164, info.b.Value(Linear.mm), 0.0001)
        ' Au = 6575.98 × 51.07 ≈ 335 835 mm², so the narrow width shows up directly in Au.
        Assert.AreEqual(6575.98011931362, info.u.Value(Linear.mm), 0.0001)
        ' uStart of the last strip equals strip 7's uEnd, 6495.760.
        Assert.AreEqual(6495.75955090421, info.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6656.20068772304, info.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.335835304693348, info.Au.Value(Surface.m2), 0.0001)
        ' veda equals strip 7's vede, 0.72921, as in the other strips except strip 4.
        Assert.AreEqual(0.729214114168559, info.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.718977957173398, info.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.708972278328555, info.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, info.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' There is no girder contribution here, so only the constant 0.71898 share stands against
        ' ved.
        Assert.AreEqual(0, info.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, info.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, info.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' ved 0.7189780 is only about 0.000002 below vRd_c + vRd_sy_MT = 0.7189799. The
        ' requirement is clamped to 0, which is why the distance below is 0 and not 600. A
        ' small shift in ved flips both values.
        Assert.AreEqual(0, info.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, info.req_Distance_ZT.Value(Linear.mm), 0.0001)

    End Sub

#End Region

End Class
