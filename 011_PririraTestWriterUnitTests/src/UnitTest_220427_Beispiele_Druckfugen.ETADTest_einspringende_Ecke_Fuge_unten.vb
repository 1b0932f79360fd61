' Runs one complete calculation for a column flagged at its left and upper edges, with the joint
' aligned to the bottom, and pins each intermediate and final value it produces. The test fills an
' HDBPosition with design code, product options, slab and column geometry, loads and lattice
' girder data. It then assigns it to ViewController.Model and calls Calculation.Start. Only after
' that does it read back the static calculation and the bond-proof result list. Expected values
' are recorded results compared with an absolute tolerance of 0.0001, so any change in formulas,
' rounding or step order in the calculation makes this test fail.
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project
Partial Public Class UnitTest_220427_Beispiele_Druckfugen

    ''' <summary>
    ''' Input is given in cm, kN and MN/m² through the unit-aware Value setters, while most asserted
    ''' calc fields come back in mm and N. The comparisons below therefore scale by 10 or by 1000 (h
    ''' 20 cm gives 200, VEd 150 kN gives 150000).
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_einspringende_Ecke_Fuge_unten()

        ' A fresh position is built so that no state from another test leaks into the calculation;
        ' every input the expected values depend on is set explicitly below.
        Dim hdbPosition = New HDBPosition()
        hdbPosition.Common.DesignCode = "ETAD"
        hdbPosition.Common.UnitCase = 8
        hdbPosition.Common.Product = EProduct.Pririra
        hdbPosition.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        hdbPosition.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        hdbPosition.Pririra.JointParallelToFDB = False
        hdbPosition.Pririra.JointPerpendicularToFDB = True
        hdbPosition.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        hdbPosition.Pririra.VerificationOfShear = True
        ' DistanceBesideColumn and DistanceToFaceOfColumn are fed in cm here, and neither is
        ' asserted directly, so their effect shows only through the girder coordinates checked
        ' later.
        hdbPosition.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        hdbPosition.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' The 40 cm and 80 cm bounds match the only two girder lengths that appear in the result,
        ' 400 mm and 800 mm.
        hdbPosition.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        hdbPosition.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        hdbPosition.Pririra.ArrangeFdbIIConstructively = False
        hdbPosition.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        hdbPosition.Pririra.ElementStaggering = False
        ' Together with JointPerpendicularToFDB = True and JointWidth = 4 cm, this alignment fixes
        ' the joint layout. In the result, girder pairs sharing an X sit at Y = -120 and Y = -80,
        ' which leaves a 40 mm gap equal to the 4 cm width.
        hdbPosition.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Left
        hdbPosition.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom
        hdbPosition.Pririra.JointWidth.Value(Linear.cm) = 4
        hdbPosition.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        hdbPosition.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        hdbPosition.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        hdbPosition.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        hdbPosition.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        hdbPosition.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
        hdbPosition.Geometry.Slab.h.Value(Linear.cm) = 20
        hdbPosition.Geometry.Slab.dm.Value(Linear.cm) = 16
        hdbPosition.Geometry.Column.a.Value(Linear.cm) = 24
        hdbPosition.Geometry.Column.b.Value(Linear.cm) = 24
        hdbPosition.Geometry.Column.c.Value(Linear.cm) = 0
        hdbPosition.Geometry.Column.e.Value(Linear.cm) = 0
        ' Only the left and upper edges are flagged. The perimeter values asserted below (u0, u1,
        ' the ua_req band) depend on this combination.
        hdbPosition.Geometry.Column.IsEdgeLeft = True
        hdbPosition.Geometry.Column.IsEdgeRight = False
        hdbPosition.Geometry.Column.IsEdgeUp = True
        hdbPosition.Geometry.Column.IsEdgeDown = False
        hdbPosition.Geometry.Column.IsAutoInfluence = True
        hdbPosition.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        hdbPosition.Geometry.Slab.LX(Linear.cm) = 600
        hdbPosition.Geometry.Slab.LY(Linear.cm) = 600
        hdbPosition.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
        ' With LoadIncreasePercent = 20, the calculation reports BetaFactor 1.2, that is 1 +
        ' 20/100. VEd itself is checked unscaled as 150 kN.
        hdbPosition.Loads.StaticLoad.VEd.Value(Pointload.kN) = 150
        hdbPosition.Loads.StaticLoad.LoadIncreasePercent = 20
        ' The ratio input option is selected first, and only then is rho written through the
        ' provider. CType throws if RhoProvider is not a rhoSimple, and the value 1 reappears as
        ' calc.roh.
        hdbPosition.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        CType(hdbPosition.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1
        hdbPosition.Geometry.Slab.Co.Value(Linear.cm) = 2
        hdbPosition.Geometry.Slab.Cu.Value(Linear.cm) = 2
        hdbPosition.Geometry.Slab.Concrete = "C25/30"
        hdbPosition.Arrangement.AnchorChoice = "auto"
        hdbPosition.Arrangement.Combinations.IsSpecialArrangement = False
        hdbPosition.Arrangement.Combinations.ElementsArrangement = "auto"
        hdbPosition.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        ' Bond-proof input feeds the per-band results read from hdbPosition.Results at the end.
        ' The assembling girder type E and the additional type EQ carry their own chord, diagonal
        ' and height sizes in mm.
        With hdbPosition.Pririra.BondProof
            .DeductibleLoad.Value(Distributedload.kN_m2) = 6.75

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

        ' The perimeter option has to be set before Calculation.Start, because the calculation
        ' reads the model only when it runs.
        hdbPosition.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2
        ' The calculation works on the model assigned here, so hdbPosition must be fully populated
        ' before this line.
        ViewController.Model = hdbPosition
        Calculation.Start()
        ' Both casts throw InvalidCastException if the strategy is not a MultipleCalculation or
        ' its StaticCalculation is not a CalculationEU. That makes this cast chain part of what
        ' the test checks.
        Dim calc As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' VEd is stored in N, so dividing by 1000 compares against the 150 kN input.
        Assert.AreEqual(150, calc.VEd / 1000, 0.0001)
        Assert.AreEqual(1.2, calc.BetaFactor, 0.0001)
        ' Geometry is echoed back in mm: 20 cm slab depth gives 200, 16 cm dm gives d = 160, the
        ' 24 cm sides give 240, and the 2 cm covers give 20.
        Assert.AreEqual(200, calc.h, 0.0001)
        Assert.AreEqual(160, calc.d, 0.0001)
        Assert.AreEqual(240, calc.a, 0.0001)
        Assert.AreEqual(240, calc.b, 0.0001)
        Assert.AreEqual(0, calc.c, 0.0001)
        Assert.AreEqual(0, calc.e, 0.0001)
        Assert.AreEqual(20.0, calc.co, 0.0001)
        Assert.AreEqual(20.0, calc.cu, 0.0001)
        Assert.AreEqual("C25/30", calc.Concrete)
        Assert.AreEqual(1, calc.roh, 0.0001)
        ' u0 of 960 equals 2 × (240 + 240), the full outline of the 240 × 240 column. The edge
        ' flags show up in u1 and the outer perimeter instead.
        Assert.AreEqual(960, calc.u0, 0.0001)
        Assert.AreEqual(982.654824574367, calc.u1, 0.0001)
        Assert.AreEqual(2, calc.kappa, 0.0001)
        Assert.AreEqual(0.12, calc.CRdc, 0.0001)
        Assert.AreEqual(0.701764257171088, calc.vRdc1_m2, 0.0001)
        ' This minimum resistance per metre equals vmin_m2 × d: 0.494974746830583 × 160 ≈
        ' 79.19596. The same pair repeats for the outer section as vmin_a_m2 and min_vRdc_m_a.
        Assert.AreEqual(79.1959594928933, calc.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(150, calc.VEd / 1000, 0.0001)
        ' VRdmax is held in N like VEd; 231.7 kN against 150 kN is the headroom this case is
        ' recorded with.
        Assert.AreEqual(231.702923095733, calc.VRdmax / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, calc.vmin_m2, 0.0001)
        ' ua_req is the perimeter needed outside the reinforced zone. ls_req is the extent derived
        ' from it, and ls_prov below equals it exactly, so the arrangement supplies just the
        ' required length.
        Assert.AreEqual(1763.41257624621, calc.ua_req, 0.0001)
        Assert.AreEqual(577.046165466309, calc.ls_req, 0.0001)
        Assert.AreEqual(577.046165466309, calc.ls_prov, 0.0001)
        ' The outer section uses its own coefficient, 0.1 versus CRdc 0.12. VRdc_a / 1000 is about
        ' 165 kN, above the 150 kN load.
        Assert.AreEqual(0.1, calc.CRdc_a, 0.0001)
        Assert.AreEqual(0.584803547642573, calc.vRdc_a_m2, 0.0001)
        Assert.AreEqual(79.1959594928933, calc.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(165.000039348014, calc.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, calc.vmin_a_m2, 0.0001)
        Assert.AreEqual(0.19, calc.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.19, calc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.19, calc.MinRhoMomentsY, 0.0001)
        ' As_Req and AsReq are both checked and hold the same five values. The first, 414, is
        ' twice each of the three middle entries of 207.
        Assert.AreEqual(5, calc.As_Req.Count)
        Assert.AreEqual(414, calc.As_Req(0), 0.0001)
        Assert.AreEqual(207, calc.As_Req(1), 0.0001)
        Assert.AreEqual(207, calc.As_Req(2), 0.0001)
        Assert.AreEqual(207, calc.As_Req(3), 0.0001)
        Assert.AreEqual(63.9046354293823, calc.As_Req(4), 0.0001)
        Assert.AreEqual(5, calc.AsReq.Count)
        Assert.AreEqual(414, calc.AsReq(0), 0.0001)
        Assert.AreEqual(207, calc.AsReq(1), 0.0001)
        Assert.AreEqual(207, calc.AsReq(2), 0.0001)
        Assert.AreEqual(207, calc.AsReq(3), 0.0001)
        Assert.AreEqual(63.9046354293823, calc.AsReq(4), 0.0001)
        ' Nine entries step by exactly 17.25 each, starting from the last As_Req value. For
        ' example, 63.9046354293823 + 17.25 = 81.1546354293823, and 63.9046354293823 + 8 × 17.25 =
        ' 201.904635429382.
        Assert.AreEqual(9, calc.AsReqUaDelta1cm.Count)
        Assert.AreEqual(63.9046354293823, calc.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(81.1546354293823, calc.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(98.4046354293823, calc.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(115.654635429382, calc.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(132.904635429382, calc.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(150.154635429382, calc.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(167.404635429382, calc.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(184.654635429382, calc.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(201.904635429382, calc.AsReqUaDelta1cm(8), 0.0001)
        ' The arrangement places 11 lattice girders. Its five AsProv values line up with the five
        ' AsReq entries, and each provided value is at least the required one (964.2 ≥ 414 … 249.8
        ' ≥ 63.9). This agrees with IsSufficientReinforcement below.
        Assert.AreEqual(11, calc.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(5, calc.Arrangement.AsProv.Count)
        Assert.AreEqual(964.244750809943, calc.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(714.451549073876, calc.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(624.483004340166, calc.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(527.106647771826, calc.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(249.793201736066, calc.Arrangement.AsProv(4), 0.0001)
        Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calc.Arrangement.IsSuccess)
        Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
        Assert.AreEqual(577.046165466309, calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' The X coordinate of girder 1 equals MaxDistanceZoneC (176), and that of girder 3 equals
        ' MaxDistanceZoneD (256). Girders placed at those limits are not moved inward.
        Assert.AreEqual(176, calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(256, calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' The same perimeter type is expected for both the inner and the outer section.
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeRandlage, calc.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeRandlage, calc.OuterPerimeterType)
        ' Girder 0 is the only one with IsFrontOfColumn and IsIncludingDiagonals set. It starts at
        ' X = 0, Y = -120 and runs in -Y.
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Every girder's Height is 160, equal to d, not to the slab depth of 200.
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' The trailing number in Name is Length in cm (800 mm gives "80", 400 mm gives "40"). The
        ' leading "16" matches d in cm.
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(0).Name)
        ' From here the girders come as pairs at the same X. One starts at Y = -120 running in -Y,
        ' and the other at Y = -80 running in +Y. List order is by X, then by this pair order.
        Assert.AreEqual(176, calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(1).Name)
        Assert.AreEqual(176, calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-80, calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(2).Name)
        Assert.AreEqual(256, calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(3).Name)
        Assert.AreEqual(256, calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-80, calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(4).Name)
        ' Girder 5 at X = 376 has no partner pointing in -Y. The X sequence 0, 176, 256, 376, 496,
        ' 616, 696 has steps of 176, 80, 120, 120, 120 and 80.
        Assert.AreEqual(376, calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-80, calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(5).Name)
        Assert.AreEqual(496, calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(6).Name)
        Assert.AreEqual(496, calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-80, calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(7).Name)
        Assert.AreEqual(616, calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-80, calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(8).Name)
        ' The -Y girders at X = 0, 256 and 496 are 800 mm long, but this one at X = 696 is 400 mm.
        ' The asserted lengths are not uniform per direction.
        Assert.AreEqual(696, calc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, calc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(9).Name)
        Assert.AreEqual(696, calc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-80, calc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(10).Name)
        ' Bond-proof values come from hdbPosition.Results, not from calc. The cast to
        ' IETAMultipleResults throws if the result object has another type. Six bands, indices 0
        ' to 5, are checked in order.
        Dim results As IList(Of IBondProofValues) = CType(hdbPosition.Results, IETAMultipleResults).BoundProofList
        Dim result As IBondProofValues = results(0)
        ' lu grows by 120 mm per band (240, 360, …, 720) while b stays at 120. The last band
        ' breaks this pattern.
        Assert.AreEqual(240, result.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(120, result.b.Value(Linear.mm), 0.0001)
        ' u is the midpoint of the band: (762.743338823081 + 951.238898038469) / 2 =
        ' 856.991118430775. The span uEnd - uStart, 188.4956, equals (π/2) × b for b = 120.
        Assert.AreEqual(856.991118430775, result.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(762.743338823081, result.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(951.238898038469, result.uEnd.Value(Linear.mm), 0.0001)
        ' Au equals u × b converted to m²: 856.991 mm × 120 mm ≈ 102839 mm², which is 0.102839 m².
        Assert.AreEqual(0.102838934211693, result.Au.Value(Surface.m2), 0.0001)
        ' Stresses are checked at the start, middle and end of the band; they fall from veda
        ' through ved to vede as u grows.
        Assert.AreEqual(1.95408931941249, result.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.73599851615121, result.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.56078974993489, result.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m stay the same in every band, so only vRd_sy_HDB varies
        ' per band.
        Assert.AreEqual(0.408, result.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(3.0165350229921, result.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, result.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, result.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' A zero requirement and zero distance for ZT are expected in every band of this case.
        Assert.AreEqual(0, result.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result.req_Distance_ZT.Value(Linear.mm), 0.0001)
        ' The bands are chained. The uStart of this band equals the uEnd of band 0
        ' (951.238898038469), and veda equals the previous vede (1.56078974993489).
        result = results(1)
        Assert.AreEqual(360, result.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(120, result.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1045.48667764616, result.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(951.238898038469, result.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1139.73445725386, result.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.12545840131754, result.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.56078974993489, result.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.41686592384315, result.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.29646592442591, result.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, result.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.86552641203738, result.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, result.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, result.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result.req_Distance_ZT.Value(Linear.mm), 0.0001)
        result = results(2)
        Assert.AreEqual(480, result.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(120, result.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1233.98223686155, result.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1139.73445725386, result.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1328.23001646924, result.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.148077868423386, result.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.29646592442591, result.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.19419971842569, result.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.10620712407224, result.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, result.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.96574106285364, result.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, result.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, result.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result.req_Distance_ZT.Value(Linear.mm), 0.0001)
        result = results(3)
        Assert.AreEqual(600, result.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(120, result.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1422.47779607694, result.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1328.23001646924, result.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1516.72557568463, result.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.170697335529233, result.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.10620712407224, result.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.0296510013939, result.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.962399398350268, result.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, result.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.41068168308393, result.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, result.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, result.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result.req_Distance_ZT.Value(Linear.mm), 0.0001)
        result = results(4)
        Assert.AreEqual(720, result.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(120, result.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1610.97335529233, result.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1516.72557568463, result.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1705.22113490002, result.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.193316802635079, result.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.801999498625224, result.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.752349392153361, result.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.708032173315984, result.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, result.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' In band 4, vRd_sy_HDB (0.6609) drops far below the values of the earlier bands (about 2
        ' to 3).
        Assert.AreEqual(0.660882044540685, result.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, result.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, result.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result.req_Distance_ZT.Value(Linear.mm), 0.0001)
        result = results(5)
        ' The last band is cut short: lu 831.44 and b 102.88 instead of a further 120 step. The
        ' perimeter growth still matches (π/2) × b: 1866.82466 - 1705.22113 ≈ 161.60 ≈ 1.5708 ×
        ' 102.88.
        Assert.AreEqual(831.44, result.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(102.88, result.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1786.02289795035, result.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1705.22113490002, result.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1866.82466100068, result.uEnd.Value(Linear.mm), 0.0001)
        ' Au still equals u × b here: 1786.02289795035 × 102.88 ≈ 183746 mm², which is 0.183746
        ' m².
        Assert.AreEqual(0.183746035741132, result.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.708032173315984, result.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.673643264272388, result.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.642126899084181, result.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, result.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB here (0.1788) is lower than vRd_sy_MT (0.2656) and vRd_sy_ZT_1m (0.2015),
        ' which is the reverse of the earlier bands. The ZT requirement is still expected to be
        ' zero.
        Assert.AreEqual(0.178823325763533, result.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, result.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, result.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result.req_Distance_ZT.Value(Linear.mm), 0.0001)
    End Sub
End Class
