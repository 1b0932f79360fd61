Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Pririra.Contracts
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.Measurement
Imports SellaVia.Common

Imports Pririra.Calculation.ETA

Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB

    ''' <summary>
    ''' Fuge links
    ''' </summary>
    <TestMethod>
    Public Sub ETADTest_Fuge_links_Case1()

        ' Interior column (all IsEdge flags False) of 1200 × 450 mm in a 300 mm slab, with a
        ' 40 mm joint perpendicular to the girders at the left column face. Every expected
        ' value below is tied to these inputs. Each delta of 0.0001 is absolute, so even
        ' four-digit results must match almost exactly.
        Dim model = New HDBPosition()

        ' The casts after Calculation.Start expect this run to yield a MultipleCalculation whose
        ' StaticCalculation is a CalculationEU. Product Pririra together with code "ETAD" is the
        ' configuration those casts are written against.
        model.Common.DesignCode = "ETAD"
        model.Common.UnitCase = 1
        model.Common.Product = EProduct.Pririra

        ' All 48 girders are expected with Direction.Y = 0 and Direction.X = ±1, i.e. along x
        ' only.
        model.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal 'LeftToRight
        model.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression 'TopToBottom
        model.Pririra.JointParallelToFDB = False
        ' The parallel joint is off and the perpendicular one is on, so every girder still runs in
        ' x. The only joint effect the layout asserts show is the −560 start of the +X girders in
        ' rows outside the column band.
        model.Pririra.JointPerpendicularToFDB = True
        ' The 5 cm here agrees with the "/ 5" in every girder name. The "22" in the names likewise
        ' agrees with the asserted 220 mm height expressed in cm.
        model.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        model.Pririra.VerificationOfShear = True
        model.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        model.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        model.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        model.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        model.Pririra.ArrangeFdbIIConstructively = False
        model.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        ' With staggering off, every +X row outside the column's y-range starts at the same x
        ' = −560.
        model.Pririra.ElementStaggering = False
        ' Left puts the girder-free strip at the left face only. Outside the band the +X girders
        ' start at −560. At the right face, the front-row +X girders start at exactly +600 with no
        ' strip.
        model.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Left
        ' Full joint alignment together with JointPerpendicularToFDB produces the 40 mm
        ' girder-free strip at x = −600 to −560 seen in the layout.
        model.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        ' 40 mm. Every +X girder outside the column's y-range starts at −600 + 40 = −560.
        model.Pririra.JointWidth.Value(Linear.cm) = 4

        model.Pririra.SurfaceRoughness = ESurfaceRoughness.Rough
        model.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        ' The 500 enters As_Req directly: 1,586,250 × 1.15 / 500.
        model.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        ' Both yield strengths are 500, so As_Req(0) = 1,586,250 × 1.15 / 500 = 3648.375 comes out
        ' the same whichever of the two enters it. A test that should tell them apart needs
        ' different values here.
        model.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        model.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        model.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        ' The girder height 220 is derived from this thickness minus both covers, not from the
        ' 110 or 120 mm heights entered for the bond girders.
        model.Geometry.Slab.h.Value(Linear.cm) = 30
        ' Comes back as d = 213 mm, and many results scale with it. u0 = 12 × 213 = 2556. The
        ' first bond section lu = 1.5 × 213 = 319.5, the section width b = 0.75 × 213 = 159.75 and
        ' MaxDistanceZoneD = 319.5. Changing dm moves all of these together.
        model.Geometry.Slab.dm.Value(Linear.cm) = 21.3
        ' Sets the column faces at x = ±600, where the front-of-column girders and the −X
        ' girders start.
        model.Geometry.Column.a.Value(Linear.cm) = 120
        ' Sets the column faces at y = ±225. Only rows inside that band (±99.667) are flagged
        ' IsFrontOfColumn.
        model.Geometry.Column.b.Value(Linear.cm) = 45
        ' c and e are asserted back as 0 after the run, next to a and b.
        model.Geometry.Column.c.Value(Linear.cm) = 0
        model.Geometry.Column.e.Value(Linear.cm) = 0
        model.Geometry.Column.IsEdgeLeft = False
        model.Geometry.Column.IsEdgeRight = False
        model.Geometry.Column.IsEdgeUp = False
        model.Geometry.Column.IsEdgeDown = False
        model.Geometry.Column.IsAutoInfluence = True
        model.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        ' 6000 mm in each direction. The asserted girders stay within x = −1600 to 1640 and y =
        ' ±964.75.
        model.Geometry.Slab.LX(Linear.cm) = 600
        model.Geometry.Slab.LY(Linear.cm) = 600
        model.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
        ' Together with the 35 % below, the design load becomes 1.35 × 1175 = 1586.25 kN.
        ' As_Req(0) and the VRdmax margin follow from this.
        model.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1175
        model.Loads.StaticLoad.LoadIncreasePercent = 35

        model.Geometry.Slab.ReinforcementInputOptionIndex = 0
        ' The cast throws InvalidCastException if RhoProvider is not a rhoSimple at this
        ' point. Rho is in percent: the vRdc checks below use 100 × ρ × fck = 1.26 × 30 =
        ' 37.8.
        CType(model.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
        ' The + 0 leaves the value at 5.5 cm. co comes back as 55 mm, the larger of the two
        ' covers.
        model.Geometry.Slab.Co.Value(Linear.cm) = 5.5 + 0
        ' cu comes back as 25 mm. With co this removes 80 mm from the 300 mm slab, which is the
        ' gap between slab thickness and the asserted girder height.
        model.Geometry.Slab.Cu.Value(Linear.cm) = 2.5 + 0
        ' fck = 30 from this class enters vRdc (cube root of 1.26 × 30) and vmin (√30).
        model.Geometry.Slab.Concrete = "C30/37"

        model.Arrangement.AnchorChoice = "auto"
        model.Arrangement.Combinations.IsSpecialArrangement = False
        model.Arrangement.Combinations.ElementsArrangement = "auto"
        model.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        'Innerer Verbund
        With model.Pririra.BondProof

            ' 10.125 kN/m² is 0.010125 N/mm², the unit in which the bond-section shear values
            ' further down are read.
            .DeductibleLoad.Value(Distributedload.kN_m2) = 10.125

            ' The placed girders all carry names starting "FDB 22", none from this assembling
            ' type. The assembling type only affects the bond checks.
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 6
                .Diagonal.Value(Linear.mm) = 6
                .TopChord.Value(Linear.mm) = 10
                .Height.Value(Linear.mm) = 110
                .Type = ELatticeGirderType.E
            End With
            .AssemblingGirderDistance.Value(Linear.mm) = 500

            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 7
                .TopChord.Value(Linear.mm) = 5
                .Height.Value(Linear.mm) = 120
                .Type = ELatticeGirderType.EQ
            End With

        End With

        'Hier wird die Leistungsfähigkeit getestet, dass viele Rundschnitte erzeugt werden
        model.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2

        ' Calculation.Start takes no argument, and this is the only handoff of the model
        ' shown. Every setting above must be in place before this line.
        ViewController.Model = model

        ' The assertions follow directly, with no wait or callback. Every result they read must
        ' therefore be in place once Start returns.
        Calculation.Start()

        ' DirectCast throws InvalidCastException unless the strategy is a MultipleCalculation.
        ' Every assert below reads the static part of it as CalculationEU.
        Dim calcStrategy As CalculationEU = CType(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' VEd is held in N: 1175 kN from the input becomes 1,175,000, hence the /1000. The
        ' delta therefore allows 0.1 N here and for VRdmax.
        Assert.AreEqual(1175, calcStrategy.VEd / 1000, 0.0001)
        ' 1 + 35 / 100 from LoadIncreasePercent.
        Assert.AreEqual(1.35, calcStrategy.BetaFactor, 0.0001)

        ' Geometry entered in cm comes back in mm: 30 cm → 300, 21.3 cm → 213, 120 cm → 1200,
        ' 45 cm → 450.
        Assert.AreEqual(300, calcStrategy.h, 0.0001)
        ' 213 is the dm of 21.3 cm in mm. kappa, u0, u1, VRdmax and every bond-section lu and b
        ' are built from it.
        Assert.AreEqual(213, calcStrategy.d, 0.0001)
        Assert.AreEqual(1200, calcStrategy.a, 0.0001)
        Assert.AreEqual(450, calcStrategy.b, 0.0001)
        ' c and e come back as the 0 entered for them, so no eccentricity enters the perimeters
        ' asserted here.
        Assert.AreEqual(0, calcStrategy.c, 0.0001)
        Assert.AreEqual(0, calcStrategy.e, 0.0001)
        'Concrete cover zugbeaspruchter Bereich
        Assert.AreEqual(55, calcStrategy.co, 0.0001)
        'Concrete cover nicht zugbeanspruchter Bereich
        Assert.AreEqual(25, calcStrategy.cu, 0.0001)

        'Normwert
        Assert.AreEqual("C30/37", calcStrategy.Concrete)

        ' Returned as the percent value 1.26 set on the rhoSimple, not as the fraction 0.0126. The
        ' cube-root term 1.26 × 30 = 37.8 relies on that.
        Assert.AreEqual(1.26, calcStrategy.roh, 0.0001)
        ' 2556 is 12 × d (12 × 213), not the column outline 2 × (1200 + 450) = 3300. The bond
        ' sections below build their perimeters from this same 2556.
        Assert.AreEqual(2556.0, calcStrategy.u0, 0.0001)
        ' u1 = u0 + 2π × 2d = 2556 + 2π × 426 = 2556 + 2676.637. A change to d shifts both u0
        ' and u1.
        Assert.AreEqual(5232.6369408585, calcStrategy.u1, 0.0001)

        ' kappa = 1 + √(200 / d) with d in mm: 1 + √(200 / 213) = 1 + 0.969003.
        Assert.AreEqual(1.96900316622302, calcStrategy.kappa, 0.0001)
        ' 0.12 here against 0.1 for CRdc_a below. That makes vRdc_a_m2 exactly 0.1 / 0.12 of
        ' vRdc1_m2 (0.660811 = 0.792973 × 5/6).
        Assert.AreEqual(0.12, calcStrategy.CRdc, 0.0001)
        ' vRdc1_m2 = CRdc × kappa × (1.26 × 30)^(1/3) = 0.12 × 1.969003 × 3.3557.
        ' min_vRdc_m_crit two lines down is vmin_m2 × d = 0.529661 × 213 = 112.818 N/mm.
        Assert.AreEqual(0.792972744831702, calcStrategy.vRdc1_m2, 0.0001)
        'Normwert
        Assert.AreEqual(112.81787023501, calcStrategy.min_vRdc_m_crit, 0.0001)

        ' Same value and tolerance as the first VEd assert. It sits next to VRdmax, which is
        ' compared with β × VEd = 1586.25 kN.
        Assert.AreEqual(1175, calcStrategy.VEd / 1000, 0.0001)
        ' 1855.999 kN equals 2.1 × vRdc1_m2 × u1 × d = 2.1 × 0.792973 × 5232.637 × 213 N. The
        ' increased load β × VEd = 1.35 × 1175 = 1586.25 kN stays below it. vmin_m2 just below
        ' is 0.035 × kappa^1.5 × √30 = 0.035 × 2.7629 × 5.4772 = 0.5297.
        Assert.AreEqual(1855.99910107536, calcStrategy.VRdmax / 1000, 0.0001)
        'Normwert
        Assert.AreEqual(0.529661362605679, calcStrategy.vmin_m2, 0.0001)
        'Außerer Umfang, Betonquerschnitt
        Assert.AreEqual(9182.77635784251, calcStrategy.ua_req, 0.0001)
        'FDB Umfang oder durch Arrangement
        Assert.AreEqual(735.183757066727, calcStrategy.ls_req, 0.0001)
        ' ls_req agrees with (ua_req − u0) / (2π) − 1.5 × d = (9182.776 − 2556) / 2π − 319.5 ≈
        ' 735.184 to within 0.0005. The provided length is expected to equal the required one
        ' exactly.
        Assert.AreEqual(735.183757066727, calcStrategy.ls_prov, 0.0001)
        ' min_vRdc_m_a two lines down equals min_vRdc_m_crit because the same vmin and d enter
        ' both.
        Assert.AreEqual(0.1, calcStrategy.CRdc_a, 0.0001)
        ' 0.1 × 1.969003 × 3.35604 = 0.660811, where 3.35604 is the cube root of 37.8. The kappa
        ' and cube-root factors are the ones used for vRdc1_m2.
        Assert.AreEqual(0.660810620693085, calcStrategy.vRdc_a_m2, 0.0001)
        'Normwert
        Assert.AreEqual(112.81787023501, calcStrategy.min_vRdc_m_a, 0.0001)
        ' 1292.49981 kN equals vRdc_a × ua_req × d = 0.660811 × 9182.776 × 213 N. It also
        ' agrees with 1.1 × 1175 = 1292.5 to about 0.0002. So ua_req works out to roughly 1.1
        ' × VEd / (vRdc_a × d), and moving VEd or d moves ua_req, ls_req and this value
        ' together.
        Assert.AreEqual(1292.49981462137, calcStrategy.VRdc_a / 1000, 0.0001)
        'Normwert
        Assert.AreEqual(0.529661362605679, calcStrategy.vmin_a_m2, 0.0001)

        ' The slab ratio 1.26 set above is above this 0.83 in both directions.
        Assert.AreEqual(0.83, calcStrategy.MinRhoMoments, 0.0001)
        ' X and Y minima are both 0.83, equal to MinRhoMoments, so the check does not depend on
        ' direction in this case.
        Assert.AreEqual(0.83, calcStrategy.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.83, calcStrategy.MinRhoMomentsY, 0.0001)

        ' Five entries, matched index by index against the five AsProv entries below. AsReq is
        ' expected to repeat As_Req value for value.
        Assert.AreEqual(5, calcStrategy.As_Req.Count)
        ' β × VEd × 1.15 / fyk = 1,586,250 N × 1.15 / 500 = 3648.375 mm². Entries 1 to 3 are
        ' exactly half of it (1824.1875), so a change to YieldStrengthFyk or
        ' LoadIncreasePercent moves all four.
        Assert.AreEqual(3648.375, calcStrategy.As_Req(0), 0.0001)
        Assert.AreEqual(1824.1875, calcStrategy.As_Req(1), 0.0001)
        Assert.AreEqual(1824.1875, calcStrategy.As_Req(2), 0.0001)
        Assert.AreEqual(1824.1875, calcStrategy.As_Req(3), 0.0001)
        Assert.AreEqual(186.229926645756, calcStrategy.As_Req(4), 0.0001)

        Assert.AreEqual(5, calcStrategy.AsReq.Count)
        Assert.AreEqual(3648.375, calcStrategy.AsReq(0), 0.0001)
        Assert.AreEqual(1824.1875, calcStrategy.AsReq(1), 0.0001)
        Assert.AreEqual(1824.1875, calcStrategy.AsReq(2), 0.0001)
        Assert.AreEqual(1824.1875, calcStrategy.AsReq(3), 0.0001)
        Assert.AreEqual(186.229926645756, calcStrategy.AsReq(4), 0.0001)

        ' Fifteen entries means fourteen equal steps from As_Req(4). The count assert fails with a
        ' message before any indexed read can run past the end.
        Assert.AreEqual(15, calcStrategy.AsReqUaDelta1cm.Count)
        ' Entry 0 equals As_Req(4). Each further entry adds a constant 114.19014 mm²
        ' (300.42007 − 186.22993), so entry 14 = 186.22993 + 14 × 114.19014 = 1784.8919.
        Assert.AreEqual(186.229926645756, calcStrategy.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(300.420067490826, calcStrategy.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(414.610208335897, calcStrategy.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(528.800349180967, calcStrategy.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(642.990490026037, calcStrategy.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(757.180630871108, calcStrategy.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(871.370771716178, calcStrategy.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(985.560912561249, calcStrategy.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(1099.75105340632, calcStrategy.AsReqUaDelta1cm(8), 0.0001)
        Assert.AreEqual(1213.94119425139, calcStrategy.AsReqUaDelta1cm(9), 0.0001)
        Assert.AreEqual(1328.13133509646, calcStrategy.AsReqUaDelta1cm(10), 0.0001)
        Assert.AreEqual(1442.32147594153, calcStrategy.AsReqUaDelta1cm(11), 0.0001)
        Assert.AreEqual(1556.5116167866, calcStrategy.AsReqUaDelta1cm(12), 0.0001)
        Assert.AreEqual(1670.70175763167, calcStrategy.AsReqUaDelta1cm(13), 0.0001)
        Assert.AreEqual(1784.89189847674, calcStrategy.AsReqUaDelta1cm(14), 0.0001)

        ' Girders are asserted by index. Rows follow ascending y, and within a row the +X
        ' girders come before the −X ones. One girder more or fewer shifts every later index,
        ' not just its own.
        Assert.AreEqual(48, calcStrategy.Arrangement.LatticeGirders.Count)
        ' Checked before the AsProv reads, so a wrong count fails here with an assertion message
        ' rather than inside the indexer.
        Assert.AreEqual(5, calcStrategy.Arrangement.AsProv.Count)

        ' Each provided value meets the required value at the same index: 4694.77 ≥ 3648.38,
        ' 2421.63 ≥ 1824.19, 3810.77 ≥ 1824.19, 3305.63 ≥ 1824.19, 631.43 ≥ 186.23. This
        ' matches IsSufficientReinforcement below.
        Assert.AreEqual(4694.77330769272, calcStrategy.Arrangement.AsProv(0), 0.0001)
        ' Entries 1 to 3 share the same requirement of 1824.1875, but their provision differs:
        ' 2421.63, 3810.77 and 3305.63. Entry 1 has the smallest margin, about 597 mm².
        Assert.AreEqual(2421.6297216073, calcStrategy.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(3810.77302421506, calcStrategy.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(3305.63000508497, calcStrategy.Arrangement.AsProv(3), 0.0001)
        ' 631.43 is about 3.39 times the 186.23 required at this index, the largest relative
        ' margin of the five.
        Assert.AreEqual(631.428773912615, calcStrategy.Arrangement.AsProv(4), 0.0001)
        ' All three flags must come out True. IsAllowableDistanceMaintained is tied to the zone
        ' spacings asserted next, IsSufficientReinforcement to the AsProv against As_Req
        ' comparison.
        Assert.AreEqual(True, calcStrategy.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calcStrategy.Arrangement.IsSuccess)
        Assert.AreEqual(True, calcStrategy.Arrangement.IsSufficientReinforcement)

        ' Same length as calcStrategy.ls_prov, but read here as a quantity converted to mm.
        Assert.AreEqual(735.183757066727, calcStrategy.Arrangement.ls_prov.Value(Linear.mm), 0.0001)

        ' The two front-of-column rows at y = ±99.667 are exactly this 199.333 apart, and so
        ' are the rows at 99.667 and 299. Both spacings sit on the zone-C limit rather than
        ' below it.
        Assert.AreEqual(199.333333333333, calcStrategy.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' 319.5 = 1.5 × d. Outside the column's y-range, adjacent girder rows are at most
        ' 159.75 apart (0.75 × d), which keeps IsAllowableDistanceMaintained True.
        Assert.AreEqual(319.5, calcStrategy.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        ' With no edge flags set, both perimeters are expected closed despite the joint.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, calcStrategy.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, calcStrategy.OuterPerimeterType)


        ' Right-running girders outside the column's y-range start at x = −560, which is the
        ' left column face −600 plus the 40 mm JointWidth. The joint strip from −600 to −560
        ' carries no girder in these rows.
        Assert.AreEqual(-560, CType(calcStrategy.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' −964.75 is the outermost row on the negative side. Its mirror at +964.75 holds the last
        ' three girders, indices 45 to 47.
        Assert.AreEqual(-964.75, CType(calcStrategy.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Direction.Y, 0.0001)
        ' 220 = h − co − cu = 300 − 55 − 25. This holds for all 48 girders, so changing slab
        ' thickness or either cover changes every Height assert.
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Height, 0.0001)
        ' The two flags are False together here. They are True together only for indices 20 to 27,
        ' the four front-of-column rows.
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' The name's last number is the length in cm (800 mm → 80). Only 400, 600 and 800
        ' occur, inside the 40 to 80 cm range set by Min/MaxLatticeGirderLength.
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Length, 0.0001)
        ' Suffix 80 for the 800 mm length asserted just before.
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(0).Name)
        ' 240 = −560 + 800, the end of girder 0, so this girder continues the row with no gap.
        Assert.AreEqual(240, CType(calcStrategy.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-964.75, CType(calcStrategy.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        ' 240 + 400 ends this row's +X run at 640. The mirrored row at +964.75 also ends at 640,
        ' the shortest +X reach of any row.
        Assert.AreEqual(400, CType(calcStrategy.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", calcStrategy.Arrangement.LatticeGirders(1).Name)
        ' Left-running girders start at the column face x = −600 and run in −X, so the joint
        ' strip stays between them and the right-running girder that starts at −560.
        Assert.AreEqual(-600, CType(calcStrategy.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-964.75, CType(calcStrategy.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, CType(calcStrategy.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        ' Runs from −600 to −1000. This outermost row therefore spans only −1000 to 640 in x.
        Assert.AreEqual(400, CType(calcStrategy.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", calcStrategy.Arrangement.LatticeGirders(2).Name)
        ' Row −884.75 lies only 80 mm from −964.75, the closest pair of rows. The other steps are
        ' 159.75, 106.5 or 199.333.
        Assert.AreEqual(-560, CType(calcStrategy.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-884.75, CType(calcStrategy.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(3).Name)
        ' 240 + 600 ends at 840. This row has no −X girder, since index 5 already belongs to row
        ' −725. Every later index depends on that absence.
        Assert.AreEqual(240, CType(calcStrategy.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-884.75, CType(calcStrategy.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(4).Name)
        ' This row has three +X girders (−560 → 240 → 1040 → 1440) against one −X girder to
        ' −1400. Rows differ in reach, so each row's count and order must be kept as listed.
        Assert.AreEqual(-560, CType(calcStrategy.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, CType(calcStrategy.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(5).Name)
        ' 240 = −560 + 800, continuing girder 5 end to end.
        Assert.AreEqual(240, CType(calcStrategy.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, CType(calcStrategy.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(6).Name)
        ' 1040 = 240 + 800. The 400 mm girder then ends the run at 1440.
        Assert.AreEqual(1040, CType(calcStrategy.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, CType(calcStrategy.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(calcStrategy.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", calcStrategy.Arrangement.LatticeGirders(7).Name)
        ' The only −X girder in this row is 800 long, so it reaches −1400.
        Assert.AreEqual(-600, CType(calcStrategy.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, CType(calcStrategy.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, CType(calcStrategy.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(8).Name)
        ' Row −565.25, 159.75 from −725. Like −884.75 it has two +X girders and no −X girder, so
        ' rows with and without a −X part alternate on the outside.
        Assert.AreEqual(-560, CType(calcStrategy.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-565.25, CType(calcStrategy.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(9).Name)
        ' 240 + 600 ends this row at 840, the same reach as row −884.75.
        Assert.AreEqual(240, CType(calcStrategy.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-565.25, CType(calcStrategy.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(10).Name)
        ' Row −405.5, 159.75 from −565.25. It holds five girders and is, with its mirror, the only
        ' non-front row with two −X girders.
        Assert.AreEqual(-560, CType(calcStrategy.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, CType(calcStrategy.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(11).Name)
        Assert.AreEqual(240, CType(calcStrategy.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, CType(calcStrategy.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(12).Name)
        ' 1040 + 600 = 1640, the farthest +X end of any row. It is 40 beyond the 1600 reached by
        ' the front rows.
        Assert.AreEqual(1040, CType(calcStrategy.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, CType(calcStrategy.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(13).Name)
        ' 600 long, so it ends at −1200 where girder 15 starts.
        Assert.AreEqual(-600, CType(calcStrategy.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, CType(calcStrategy.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, CType(calcStrategy.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(14).Name)
        ' Starts at −1200, where girder 14 (base −600, direction −1, length 600) ends. Girders
        ' in a row abut end to end with no gap.
        Assert.AreEqual(-1200, CType(calcStrategy.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, CType(calcStrategy.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, CType(calcStrategy.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(calcStrategy.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", calcStrategy.Arrangement.LatticeGirders(15).Name)
        ' Row −299 lies 106.5 from −405.5. All four of its girders are 600 long, as in its mirror
        ' at +299.
        Assert.AreEqual(-560, CType(calcStrategy.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, CType(calcStrategy.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(16).Name)
        ' 40 = −560 + 600, the end of girder 16.
        Assert.AreEqual(40, CType(calcStrategy.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, CType(calcStrategy.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(17).Name)
        ' 640 = 40 + 600. This run ends at 1240.
        Assert.AreEqual(640, CType(calcStrategy.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, CType(calcStrategy.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(18).Name)
        ' A single −X girder from −600 to −1200.
        Assert.AreEqual(-600, CType(calcStrategy.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, CType(calcStrategy.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, CType(calcStrategy.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(19).Name)
        ' Only the four rows at y = ±99.667 are in front of the column, since they lie inside
        ' the column's y-range ±225 (b / 2). They start at the faces x = ±600 with no offset,
        ' matching DistanceToFaceOfColumn = 0. Each side chains 600 + 400, reaching 1000 mm
        ' past the face.
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' −99.667 is −299 / 3. The rows −299, −99.667, 99.667 and 299 are evenly spaced at 598 / 3
        ' = 199.333.
        Assert.AreEqual(-99.6666666666667, CType(calcStrategy.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Height, 0.0001)
        ' Both flags are True from here through index 27, and for no other girder.
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(20).Name)
        ' 1200 = 600 + 600, so the front row runs from the right face to 1600.
        Assert.AreEqual(1200, CType(calcStrategy.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-99.6666666666667, CType(calcStrategy.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(calcStrategy.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", calcStrategy.Arrangement.LatticeGirders(21).Name)
        ' The −X front girder starts at the same −600 as the −X girders in the outer rows. The
        ' joint strip shows only in the +X starts outside the band.
        Assert.AreEqual(-600, CType(calcStrategy.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-99.6666666666667, CType(calcStrategy.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, CType(calcStrategy.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(22).Name)
        ' −1200 − 400 = −1600, mirroring the +X front reach of 1600.
        Assert.AreEqual(-1200, CType(calcStrategy.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-99.6666666666667, CType(calcStrategy.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, CType(calcStrategy.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(calcStrategy.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", calcStrategy.Arrangement.LatticeGirders(23).Name)
        ' Rows at positive y mirror those at negative y in x, direction, length and name. Only
        ' the sign of BasePoint.Y changes.
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, CType(calcStrategy.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(24).Name)
        ' Same 600 + 600 chaining as girder 21, at the positive row.
        Assert.AreEqual(1200, CType(calcStrategy.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, CType(calcStrategy.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(calcStrategy.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", calcStrategy.Arrangement.LatticeGirders(25).Name)
        Assert.AreEqual(-600, CType(calcStrategy.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, CType(calcStrategy.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, CType(calcStrategy.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(26).Name)
        Assert.AreEqual(-1200, CType(calcStrategy.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, CType(calcStrategy.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, CType(calcStrategy.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, calcStrategy.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(calcStrategy.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", calcStrategy.Arrangement.LatticeGirders(27).Name)
        ' Row 299 mirrors row −299: three +X girders of 600 from −560 and one −X girder of 600.
        Assert.AreEqual(-560, CType(calcStrategy.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(299, CType(calcStrategy.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(28).Name)
        Assert.AreEqual(40, CType(calcStrategy.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(299, CType(calcStrategy.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(29).Name)
        Assert.AreEqual(640, CType(calcStrategy.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(299, CType(calcStrategy.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(30).Name)
        Assert.AreEqual(-600, CType(calcStrategy.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(299, CType(calcStrategy.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, CType(calcStrategy.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(31).Name)
        ' Row 405.5 mirrors row −405.5, five girders with two on the −X side.
        Assert.AreEqual(-560, CType(calcStrategy.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, CType(calcStrategy.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(32).Name)
        Assert.AreEqual(240, CType(calcStrategy.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, CType(calcStrategy.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(33).Name)
        Assert.AreEqual(1040, CType(calcStrategy.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, CType(calcStrategy.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(34).Name)
        Assert.AreEqual(-600, CType(calcStrategy.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, CType(calcStrategy.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, CType(calcStrategy.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(35).Name)
        Assert.AreEqual(-1200, CType(calcStrategy.Arrangement.LatticeGirders(36), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, CType(calcStrategy.Arrangement.LatticeGirders(36), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, CType(calcStrategy.Arrangement.LatticeGirders(36), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(36), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(36), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(36).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(calcStrategy.Arrangement.LatticeGirders(36), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", calcStrategy.Arrangement.LatticeGirders(36).Name)
        ' Row 565.25, like its mirror, has only the two +X girders.
        Assert.AreEqual(-560, CType(calcStrategy.Arrangement.LatticeGirders(37), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(565.25, CType(calcStrategy.Arrangement.LatticeGirders(37), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(37), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(37), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(37), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(37).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(37), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(37).Name)
        Assert.AreEqual(240, CType(calcStrategy.Arrangement.LatticeGirders(38), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(565.25, CType(calcStrategy.Arrangement.LatticeGirders(38), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(38), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(38), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(38), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(38).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(38), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(38).Name)
        ' Row 725 mirrors row −725: three +X girders to 1440 and one −X girder to −1400.
        Assert.AreEqual(-560, CType(calcStrategy.Arrangement.LatticeGirders(39), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(725, CType(calcStrategy.Arrangement.LatticeGirders(39), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(39), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(39), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(39), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(39).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(39), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(39).Name)
        Assert.AreEqual(240, CType(calcStrategy.Arrangement.LatticeGirders(40), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(725, CType(calcStrategy.Arrangement.LatticeGirders(40), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(40), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(40), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(40), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(40).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(40), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(40).Name)
        Assert.AreEqual(1040, CType(calcStrategy.Arrangement.LatticeGirders(41), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(725, CType(calcStrategy.Arrangement.LatticeGirders(41), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(41), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(41), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(41), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(41).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(calcStrategy.Arrangement.LatticeGirders(41), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", calcStrategy.Arrangement.LatticeGirders(41).Name)
        Assert.AreEqual(-600, CType(calcStrategy.Arrangement.LatticeGirders(42), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(725, CType(calcStrategy.Arrangement.LatticeGirders(42), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, CType(calcStrategy.Arrangement.LatticeGirders(42), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(42), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(42), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(42).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(42), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(42).Name)
        ' Row 884.75 again carries no −X girder.
        Assert.AreEqual(-560, CType(calcStrategy.Arrangement.LatticeGirders(43), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(884.75, CType(calcStrategy.Arrangement.LatticeGirders(43), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(43), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(43), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(43), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(43).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(43), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(43).Name)
        Assert.AreEqual(240, CType(calcStrategy.Arrangement.LatticeGirders(44), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(884.75, CType(calcStrategy.Arrangement.LatticeGirders(44), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(44), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(44), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(44), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(44).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(44).IsIncludingDiagonals)
        Assert.AreEqual(600, CType(calcStrategy.Arrangement.LatticeGirders(44), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calcStrategy.Arrangement.LatticeGirders(44).Name)
        ' Row 964.75 is the last row, the mirror of the first three girders.
        Assert.AreEqual(-560, CType(calcStrategy.Arrangement.LatticeGirders(45), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(964.75, CType(calcStrategy.Arrangement.LatticeGirders(45), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(45), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(45), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(45), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(45).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(45).IsIncludingDiagonals)
        Assert.AreEqual(800, CType(calcStrategy.Arrangement.LatticeGirders(45), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calcStrategy.Arrangement.LatticeGirders(45).Name)
        Assert.AreEqual(240, CType(calcStrategy.Arrangement.LatticeGirders(46), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(964.75, CType(calcStrategy.Arrangement.LatticeGirders(46), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, CType(calcStrategy.Arrangement.LatticeGirders(46), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(46), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(46), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(46).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(46).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(calcStrategy.Arrangement.LatticeGirders(46), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", calcStrategy.Arrangement.LatticeGirders(46).Name)
        ' Index 47 is the last girder, consistent with the count of 48 asserted before the list.
        Assert.AreEqual(-600, CType(calcStrategy.Arrangement.LatticeGirders(47), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(964.75, CType(calcStrategy.Arrangement.LatticeGirders(47), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, CType(calcStrategy.Arrangement.LatticeGirders(47), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0, CType(calcStrategy.Arrangement.LatticeGirders(47), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, CType(calcStrategy.Arrangement.LatticeGirders(47), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(47).IsFrontOfColumn)
        Assert.AreEqual(False, calcStrategy.Arrangement.LatticeGirders(47).IsIncludingDiagonals)
        Assert.AreEqual(400, CType(calcStrategy.Arrangement.LatticeGirders(47), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", calcStrategy.Arrangement.LatticeGirders(47).Name)

        ' The bond-proof values are read from model.Results after the run, not from
        ' calcStrategy. The model instance built above must be the one the calculation wrote
        ' to.
        Dim StrategyTYP As IETAMultipleResults = CType(CType(model.Results, IETAMultipleResults), IETAMultipleResults)

        ' No Count check precedes the indexed access to sections 0 to 6. A shorter list fails
        ' inside the indexer rather than with an assertion message.
        Dim lst As IList(Of IBondProofValues) = StrategyTYP.BoundProofList

        ' Section 0 has the highest ved of the seven. ved falls at every step outward: 2.112,
        ' 1.722, 1.450, 1.249, 0.929, 0.824, 0.719.
        With lst(0)

            ' lu starts at 1.5 × d = 319.5 and b is 0.75 × d = 159.75. Sections 0 to 5 step
            ' outward by exactly b: 319.5, 479.25, 639, 798.75, 958.5, 1118.25.
            Assert.AreEqual(319.5, .lu.Value(Linear.mm), 0.0001)
            ' b stays 159.75 in all seven sections, section 6 included. It equals half of
            ' MaxDistanceZoneD.
            Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)

            ' u = u0 + 2π × lu = 2556 + 2π × 319.5 = 4563.478. uStart and uEnd sit at lu ∓
            ' b/2, so uEnd − uStart = 2π × 159.75 = 1003.74 in every section.
            Assert.AreEqual(4563.47770564388, .u.Value(Linear.mm), 0.0001)
            ' uStart = u − π × b = 4563.478 − 501.869 = 4061.609.
            Assert.AreEqual(4061.60827923291, .uStart.Value(Linear.mm), 0.0001)
            ' uEnd = u + π × b = 4563.478 + 501.869 = 5065.347.
            Assert.AreEqual(5065.34713205485, .uEnd.Value(Linear.mm), 0.0001)

            ' Au = u × b = 4563.478 × 159.75 = 729,015.6 mm². The same product gives Au in every
            ' section, so Au grows by 2π × 159.75² = 160,347 mm² per step on the grid.
            Assert.AreEqual(0.729015563476609, .Au.Value(Surface.m2), 0.0001)

            ' veda, ved and vede fall outward across one section (at uStart, u and uEnd). Each
            ' section's ved lies between its veda and vede.
            Assert.AreEqual(2.37817123155972, .veda.Value(Distributedload.N_mm2), 0.0001)

            ' Multiplied by their perimeters, the three values give about 9659 (veda × uStart),
            ' 9638 (ved × u) and 9614 N/mm (vede × uEnd). So the drop across a section comes
            ' mostly from the longer perimeter.
            Assert.AreEqual(2.11194261085004, .ved.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(1.89797772407093, .vede.Value(Distributedload.N_mm2), 0.0001)

            ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are identical in all seven sections. Only
            ' vRd_sy_HDB and the load values vary with lu.
            Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_sy_HDB by section reads 2.168, 2.306, 1.778, 1.520, 0.267, 0, 0. It rises from
            ' section 0 to 1 before falling. In sections 0 to 3 it alone exceeds ved.
            Assert.AreEqual(2.16753824825915, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

            ' Zero because vRd_c + vRd_sy_HDB + vRd_sy_MT = 0.4533 + 2.1675 + 0.2656 = 2.886
            ' exceeds ved 2.112. The same holds with wide margin for sections 1 to 3.
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)

            ' Zero in every section whose req_vRd_sy_ZT is zero. Only section 5 has both values
            ' nonzero.
            Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)

        End With

        With lst(1)

            ' 319.5 + 159.75 = 479.25.
            Assert.AreEqual(479.25, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)

            ' 2556 + 2π × 479.25 = 2556 + 3011.217 = 5567.217.
            Assert.AreEqual(5567.21655846582, .u.Value(Linear.mm), 0.0001)
            ' uStart equals section 0's uEnd, and veda equals section 0's vede. Sections 0 to
            ' 3 form an unbroken chain outward.
            Assert.AreEqual(5065.34713205485, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(6069.08598487679, .uEnd.Value(Linear.mm), 0.0001)

            ' 5567.217 × 159.75 = 889,362.9 mm², 160,347 more than section 0.
            Assert.AreEqual(0.889362845214914, .Au.Value(Surface.m2), 0.0001)

            Assert.AreEqual(1.89797772407093, .veda.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(1.72214227095167, .ved.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(1.57497716800855, .vede.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' 2.306 is the highest vRd_sy_HDB in the list, above section 0's 2.168.
            Assert.AreEqual(2.30602179396996, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)

        End With

        With lst(2)

            ' 639 = 3 × 213, two steps of 159.75 past 319.5.
            Assert.AreEqual(639, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)

            ' 2556 + 2π × 639 = 2556 + 4014.955 = 6570.955.
            Assert.AreEqual(6570.95541128776, .u.Value(Linear.mm), 0.0001)
            Assert.AreEqual(6069.08598487679, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(7072.82483769872, .uEnd.Value(Linear.mm), 0.0001)

            ' 6570.955 × 159.75 = 1,049,710 mm².
            Assert.AreEqual(1.04971012695322, .Au.Value(Surface.m2), 0.0001)

            Assert.AreEqual(1.57497716800855, .veda.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(1.44991315492982, .ved.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(1.34224552254432, .vede.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' Down from 2.306 to 1.778, still above this section's ved of 1.450.
            Assert.AreEqual(1.77801760715376, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)

        End With

        With lst(3)

            ' 798.75 = 3.75 × 213.
            Assert.AreEqual(798.75, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)

            ' 2556 + 2π × 798.75 = 2556 + 5018.694 = 7574.694.
            Assert.AreEqual(7574.69426410969, .u.Value(Linear.mm), 0.0001)
            Assert.AreEqual(7072.82483769872, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(8076.56369052066, .uEnd.Value(Linear.mm), 0.0001)

            ' 7574.694 × 159.75 = 1,210,057 mm².
            Assert.AreEqual(1.21005740869152, .Au.Value(Surface.m2), 0.0001)

            Assert.AreEqual(1.34224552254432, .veda.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(1.24851642372487, .ved.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(1.16612747971269, .vede.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' 1.520 is the last vRd_sy_HDB that exceeds ved on its own (1.249 here).
            Assert.AreEqual(1.5200007994573, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)

        End With

        ' The veda here (0.99154) does not equal the previous section's vede (1.16613), unlike
        ' sections 1 to 3. vRd_sy_HDB also drops to 0.2672 from 1.52.
        With lst(4)

            ' 958.5 = 4.5 × 213, still on the 159.75 grid.
            Assert.AreEqual(958.5, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)

            ' 2556 + 2π × 958.5 = 2556 + 6022.433 = 8578.433.
            Assert.AreEqual(8578.43311693163, .u.Value(Linear.mm), 0.0001)
            ' uStart still equals section 3's uEnd of 8076.564. The break from section 3 lies in
            ' the load values only, not in the perimeters.
            Assert.AreEqual(8076.56369052066, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(9080.3025433426, .uEnd.Value(Linear.mm), 0.0001)

            ' 8578.433 × 159.75 = 1,370,405 mm², the same 160,347 step as before.
            Assert.AreEqual(1.37040469042983, .Au.Value(Surface.m2), 0.0001)

            Assert.AreEqual(0.991542927455238, .veda.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0.929438728833813, .ved.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0.873966372615169, .vede.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' 0.2672 is far below this section's ved of 0.929, so concrete and vRd_sy_MT are
            ' needed to cover it.
            Assert.AreEqual(0.267207978643474, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

            ' Zero because vRd_c + vRd_sy_HDB + vRd_sy_MT = 0.4533 + 0.2672 + 0.2656 = 0.9861
            ' still covers ved 0.9294.
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)

        End With

        With lst(5)

            ' 1118.25 = 5.25 × 213, the last lu on the grid.
            Assert.AreEqual(1118.25, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)

            ' 2556 + 2π × 1118.25 = 2556 + 7026.172 = 9582.172.
            Assert.AreEqual(9582.17196975357, .u.Value(Linear.mm), 0.0001)
            ' uStart equals section 4's uEnd. ua_req 9182.776 lies between this uStart and uEnd
            ' 10084.041, at lu = (9182.776 − 2556) / 2π = 1054.68, inside this section's span
            ' 1038.375 to 1198.125.
            Assert.AreEqual(9080.3025433426, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(10084.0413961645, .uEnd.Value(Linear.mm), 0.0001)

            ' 9582.172 × 159.75 = 1,530,752 mm².
            Assert.AreEqual(1.53075197216813, .Au.Value(Surface.m2), 0.0001)

            ' veda equals section 4's vede of 0.873966, so the chain that broke between sections 3
            ' and 4 holds again from 4 to 5.
            Assert.AreEqual(0.873966372615169, .veda.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0.824083823980926, .ved.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0.778956490901187, .vede.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' From this section outward vRd_sy_HDB is 0, so only concrete and vRd_sy_MT remain
            ' against ved.
            Assert.AreEqual(0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

            ' ved − vRd_c − vRd_sy_MT = 0.824084 − 0.453333 − 0.265647 = 0.105104. This is the
            ' only section where vRd_sy_HDB is 0 and ved still exceeds vRd_c + vRd_sy_MT, so
            ' it is the only nonzero requirement in the list.
            Assert.AreEqual(0.105103891343244, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)

            ' Section 5 is the only one with a nonzero required distance, matching its nonzero
            ' req_vRd_sy_ZT.
            Assert.AreEqual(600, .req_Distance_ZT.Value(Linear.mm), 0.0001)

        End With

        With lst(6)

            ' This last section is off the 159.75 grid. lu 1317.42 is not a multiple of
            ' 159.75, and uStart 10331.72 leaves a gap after the previous uEnd 10084.04. Its
            ' ved 0.718979 equals vRd_c + vRd_sy_MT = 0.453333 + 0.265647 = 0.718980 to within
            ' 1e-6, so both required values below are 0.
            Assert.AreEqual(1317.42, .lu.Value(Linear.mm), 0.0001)
            ' Same width as the grid sections, although lu is not on the grid.
            Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)

            ' 2556 + 2π × 1317.42 = 2556 + 8277.594 = 10833.594.
            Assert.AreEqual(10833.5939873845, .u.Value(Linear.mm), 0.0001)
            ' 10833.594 − 501.869 = 10331.725. This is 247.683 past section 5's uEnd, which is
            ' 247.683 / 2π = 39.42 mm in lu (1237.545 against 1198.125).
            Assert.AreEqual(10331.7245609736, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(11335.4634137955, .uEnd.Value(Linear.mm), 0.0001)

            ' 10833.594 × 159.75 = 1,730,666.6 mm². Because of the gap, the step from section 5 is
            ' 199,915 mm², not 160,347.
            Assert.AreEqual(1.73066663948468, .Au.Value(Surface.m2), 0.0001)

            ' 0.758 differs from section 5's vede of 0.779, matching the gap in perimeters.
            Assert.AreEqual(0.758225425982521, .veda.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0.718979377631797, .ved.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0.683021727871052, .vede.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' Zero as in section 5, so ved here is set against vRd_c + vRd_sy_MT alone.
            Assert.AreEqual(0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)

            Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)

        End With

    End Sub

End Class
