Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia.Common, SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Contracts
Imports SellaVia.TestWriter.Contracts
Imports SellaVia.Data

Partial Public Class UnitTest_DS4

    ''' <summary>
    ''' Pins one full run for an edge column with a free edge on one side only: design values, the
    ''' layout of all 36 lattice girders, and twelve bond-proof perimeters. Inputs are given in cm,
    ''' but the assertions read mm, N/mm² and kN, so each expected value shows the unit conversion.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_DS4_5()

        ' Geometry is entered in cm through Value(Linear.cm). The calculation reports it in mm, so
        ' h = 30 cm is asserted as 300 and dm = 21.3 cm as d = 213.
        Dim hdbPosition = New ProFi.Project.HDBPosition
        ' The Act section casts the calculation strategy to the ETA MultipleCalculation and its
        ' static part to CalculationEU. This run therefore needs the model to produce that
        ' strategy. With any other strategy type those DirectCast calls throw before a single
        ' assertion runs.
        hdbPosition.Common.DesignCode = "ETAD"
        hdbPosition.Common.UnitCase = 2
        ' All product-specific input in this test goes into the Pririra block of the position. The
        ' casts after Start also name the Pririra calculation namespace, so product and
        ' calculation type have to match.
        hdbPosition.Common.Product = EProduct.Pririra
        ' Every placed girder below has Direction.X = 0, so all of them run along Y.
        hdbPosition.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        ' Compression goes with the VEd of 800 kN entered under StaticLoad. VEd is asserted back
        ' as a positive 800 after dividing by 1000.
        hdbPosition.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        ' Both joint flags are True. The asserted layout shows a 40 mm gap between Y = -20 and Y =
        ' +20 that no side girder crosses: rows on one side start at -20 and run -Y, rows on the
        ' other start at +20 and run +Y.
        hdbPosition.Pririra.JointParallelToFDB = True
        hdbPosition.Pririra.JointPerpendicularToFDB = True
        ' This goes with UpperLoopOfDiagonalsInputOption = Manual, set further down. When changing
        ' one of the two settings, check the other as well.
        hdbPosition.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        ' With shear verification on, the run produces the bond-proof perimeter list read near the
        ' end. Twelve entries are asserted there, each with its own stresses, resistances and ZT
        ' requirement.
        hdbPosition.Pririra.VerificationOfShear = True
        ' 3.9 cm is 39 mm once converted. Keep it apart from the 4.1 cm DistanceToFaceOfColumn
        ' entered next, which is the value visible in the -291 start of the front-of-column
        ' girders.
        hdbPosition.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        hdbPosition.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 4.1
        ' Every asserted girder length equals one of these two bounds, 600 or 800 mm. No girder in
        ' this run takes an in-between length, so both bounds are pinned by the layout assertions.
        hdbPosition.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 60
        hdbPosition.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        ' With this off, every asserted girder carries the same name stem, FDB 22 / 5, and the
        ' same 220 mm height. Only the trailing length number differs.
        hdbPosition.Pririra.ArrangeFdbIIConstructively = False
        ' Under this strategy the asserted X steps are 229.6 between front-of-column girders,
        ' 106.5 from 574 to 680.5, then 159.75 out to 1159.75, and a shorter 143.42 to the
        ' outermost X of 1303.17.
        hdbPosition.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        ' With staggering off, every side row is asserted to start at Y = -20 or Y = +20. Every
        ' front-of-column row starts at Y = -291, at each X where it appears.
        hdbPosition.Pririra.ElementStaggering = False
        ' Alongside this setting, the asserted layout is not mirror-symmetric in X. There is one
        ' front girder at -344.4 and two at +344.4, and two at -114.8 against one at +114.8.
        hdbPosition.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Right
        ' With Center, the 40 mm joint is asserted symmetric about Y = 0, running from Y = -20 to
        ' Y = +20.
        hdbPosition.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        ' The girders beside the column start at Y = -20 and Y = +20 and run away from each other.
        ' The 40 mm between them equals this 4 cm width.
        hdbPosition.Pririra.JointWidth.Value(Linear.cm) = 4
        hdbPosition.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        ' Manual pairs with the 5 cm UpperLoopOfDiagonals entered above.
        hdbPosition.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        ' 500 MN/m² equals 500 N/mm².
        hdbPosition.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        ' The second yield strength is set to the same 500 N/mm² as YieldStrengthFyk. A change to
        ' one of them separates the two values.
        hdbPosition.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        ' Both bar diameters are entered in mm, unlike the cm geometry around them, so 8 and 12
        ' are already the mm values.
        hdbPosition.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        hdbPosition.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
        hdbPosition.Geometry.Slab.h.Value(Linear.cm) = 30
        ' d = 213 sets every d-multiple asserted later: 1.5d = 319.5, 0.75d = 159.75, 0.5d =
        ' 106.5, 2d = 426, 3d = 639 and 9d = 1917. Changing dm moves the perimeters, the girder X
        ' steps and the resistances together.
        hdbPosition.Geometry.Slab.dm.Value(Linear.cm) = 21.3
        ' a = 1000 mm lies along X. Front-of-column girders stay within |X| ≤ a/2 = 500, and the
        ' nearest side rows sit at X = ±574, 74 mm beyond that.
        hdbPosition.Geometry.Column.a.Value(Linear.cm) = 100
        ' b = 500 mm lies along Y. Half of it, 250, plus the 41 mm DistanceToFaceOfColumn gives
        ' the -291 start of every front-of-column girder.
        hdbPosition.Geometry.Column.b.Value(Linear.cm) = 50
        hdbPosition.Geometry.Column.c.Value(Linear.cm) = 45
        hdbPosition.Geometry.Column.e.Value(Linear.cm) = 45
        ' Only the up edge is free. With this setting the inner and outer perimeters are both
        ' asserted as type U, and front-of-column girders appear only on the -Y side.
        hdbPosition.Geometry.Column.IsEdgeLeft = False
        hdbPosition.Geometry.Column.IsEdgeRight = False
        hdbPosition.Geometry.Column.IsEdgeUp = True
        hdbPosition.Geometry.Column.IsEdgeDown = False
        hdbPosition.Geometry.Column.IsAutoInfluence = True
        hdbPosition.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        ' LX and LY are set through an indexer that takes the unit, not through .Value. Both spans
        ' are 600 cm, that is 6000 mm.
        hdbPosition.Geometry.Slab.LX(Linear.cm) = 600
        hdbPosition.Geometry.Slab.LY(Linear.cm) = 600
        ' The slab is composite, which goes with the lattice-girder input given under BondProof
        ' further down.
        hdbPosition.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
        ' The load increase of 50 % below gives BetaFactor = 1 + 50/100 = 1.5, so 800 kN is
        ' carried as 1200 kN.
        hdbPosition.Loads.StaticLoad.VEd.Value(Pointload.kN) = 800
        ' Written as a percentage, not as a factor. 50.0 gives BetaFactor = 1 + 50/100 = 1.5,
        ' whereas entering 0.5 here would give 1 + 0.5/100 = 1.005.
        hdbPosition.Loads.StaticLoad.LoadIncreasePercent = 50.0
        hdbPosition.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The input option is set to rho just above. This cast throws InvalidCastException if
        ' RhoProvider is of any other type. The value is a percentage: 1.26 enters the formulas as
        ' 0.0126.
        CType(hdbPosition.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
        ' co = 55 mm and cu = 25 mm. Numerically, h − co − cu = 300 − 55 − 25 = 220, the same
        ' number as the height asserted for every placed girder.
        hdbPosition.Geometry.Slab.Co.Value(Linear.cm) = 5.5
        hdbPosition.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' The worked numbers below use fck = 30 N/mm² from this grade.
        hdbPosition.Geometry.Slab.Concrete = "C30/37"
        ' No girder position is entered anywhere in this test. With the anchor choice and element
        ' arrangement set to "auto", all 36 asserted girders come out of the calculation itself.
        hdbPosition.Arrangement.AnchorChoice = "auto"
        hdbPosition.Arrangement.Combinations.IsSpecialArrangement = False
        hdbPosition.Arrangement.Combinations.ElementsArrangement = "auto"
        hdbPosition.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        '... BondProof
        With hdbPosition.Pririra.BondProof
            ' This is given in kN/m², unlike the N/mm² of the bond-proof stresses asserted at the
            ' end.
            .DeductibleLoad.Value(Distributedload.kN_m2) = 10.125

            ' This 160 mm set and the 170 mm set below both differ from the 220 mm height asserted
            ' for every placed girder.
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 5
                .TopChord.Value(Linear.mm) = 8
                .Height.Value(Linear.mm) = 160
                ' Type E here and type EQ for the additional girders below. The placed girders'
                ' names show neither letter.
                .Type = ELatticeGirderType.E
            End With

            ' No X or Y step among the asserted girders equals this 625 mm. The X steps are 229.6,
            ' 106.5, 159.75 and 143.42, and the Y steps along a row are 600 or 800.
            .AssemblingGirderDistance.Value(Linear.mm) = 625

            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 7
                .TopChord.Value(Linear.mm) = 5
                .Height.Value(Linear.mm) = 170
                .Type = ELatticeGirderType.EQ
            End With
        End With

        ' GetCalcOption(Of IPerimeterOption) has to return an instance here, or this assignment
        ' throws NullReferenceException.
        hdbPosition.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 0

        'Act
        DirectCast(ViewController, IController).Model = hdbPosition
        ' The model is assigned just above, so this run uses every input set so far.
        Calculation.Start()
        ' DirectCast throws InvalidCastException if the strategy is not a MultipleCalculation or
        ' if its StaticCalculation is not a CalculationEU. This line has to follow Start.
        Dim etaCalc = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)

        'Assert

        'Nachweis der Querkrafttragfaehigkeit:
        Assert.AreEqual(800, etaCalc.VEd / 1000.0, 0.0001)
        ' 1 + LoadIncreasePercent / 100 = 1 + 50/100 = 1.5.
        Assert.AreEqual(1.5, etaCalc.BetaFactor, 0.0001)
        Assert.AreEqual(300, etaCalc.h, 0.0001)
        Assert.AreEqual(213, etaCalc.d, 0.0001)
        Assert.AreEqual(1000, etaCalc.a, 0.0001)
        Assert.AreEqual(500, etaCalc.b, 0.0001)
        Assert.AreEqual(450, etaCalc.c, 0.0001)
        Assert.AreEqual(450, etaCalc.e, 0.0001)
        Assert.AreEqual(55, etaCalc.co, 0.0001)
        Assert.AreEqual(25, etaCalc.cu, 0.0001)
        ' Compared as an exact string, so "C30/37" has to come back unchanged. The fck = 30 used
        ' in the worked numbers comes from this grade.
        Assert.AreEqual("C30/37", etaCalc.Concrete)
        ' This is asserted as the entered percentage, not as the fraction 0.0126.
        Assert.AreEqual(1.26, etaCalc.roh, 0.0001)
        ' Numerically, 2556 equals 12 × d = 12 × 213.
        Assert.AreEqual(2556.0, etaCalc.u0, 0.0001)
        ' 4016.318 = 2678 + π × 2d = 2678 + π × 426. The same straight part of 2678 mm appears in
        ' every bond-proof perimeter u and in ua_req.
        Assert.AreEqual(4016.31847042925, etaCalc.u1, 0.0001)
        ' 1 + √(200/d) = 1 + √(200/213) = 1 + 0.96900 = 1.96900.
        Assert.AreEqual(1.96900316622302, etaCalc.kappa, 0.0001)
        ' CRdc = 0.12 and CRdc_a = 0.1 below have a ratio of 1.2. That same ratio carries through
        ' to the two stresses built from them.
        Assert.AreEqual(0.12, etaCalc.CRdc, 0.0001)
        ' CRdc × kappa × (100 × ρ × fck)^(1/3) = 0.12 × 1.96900 × (100 × 0.0126 × 30)^(1/3) =
        ' 0.23628 × 37.8^(1/3) ≈ 0.23628 × 3.356 ≈ 0.79297.
        Assert.AreEqual(0.792972744831702, etaCalc.vRdc1_m2, 0.0001)
        ' vmin × d = 0.529661 × 213 = 112.818 N/mm.
        Assert.AreEqual(112.81787023501, etaCalc.min_vRdc_m_crit, 0.0001)
        ' VEd is held in N: 800,000 / 1000 = 800 kN. It is the unfactored input; BetaFactor = 1.5
        ' is kept as its own value rather than multiplied into VEd.
        Assert.AreEqual(800, etaCalc.VEd / 1000.0, 0.0001)
        ' 2.1 × vRdc1 × u1 × d = 2.1 × 0.792973 × 4016.318 × 213 ≈ 1,424,575 N. Changing u1, d or
        ' vRdc1 shifts this value too.
        Assert.AreEqual(1424.57494280619, etaCalc.VRdmax / 1000.0, 0.0001)
        ' 0.035 × kappa^1.5 × √fck = 0.035 × 1.96900^1.5 × √30 ≈ 0.035 × 2.7629 × 5.4772 ≈
        ' 0.52966.
        Assert.AreEqual(0.529661362605679, etaCalc.vmin_m2, 0.0001)

        ' 2678 + π × (ls_req + 1.5d) = 2678 + π × (818.172 + 319.5) = 2678 + π × 1137.672 ≈
        ' 6252.10.
        Assert.AreEqual(6252.10014112226, etaCalc.ua_req, 0.0001)
        ' ls_req feeds ua_req = 2678 + π × (ls_req + 1.5d). It reappears as ls_prov, as the
        ' arrangement's ls_prov and as the fraction of the outermost girder X, so changing it
        ' moves all of these assertions.
        Assert.AreEqual(818.171866178513, etaCalc.ls_req, 0.0001)
        ' The provided length is asserted equal to the required one, to full precision.
        Assert.AreEqual(818.171866178513, etaCalc.ls_prov, 0.0001)

        ' Because 0.1 / 0.12 = 1/1.2, vRdc_a_m2 is exactly vRdc1_m2 / 1.2: 0.792973 / 1.2 =
        ' 0.660811.
        Assert.AreEqual(0.1, etaCalc.CRdc_a, 0.0001)
        ' This uses the same product as vRdc1 with CRdc_a = 0.1: 0.1 × 1.96900 × 37.8^(1/3) ≈
        ' 0.66081.
        Assert.AreEqual(0.660810620693085, etaCalc.vRdc_a_m2, 0.0001)
        ' Equal to min_vRdc_m_crit, because vmin_a_m2 equals vmin_m2 and both are multiplied by
        ' the same d = 213: 0.529661 × 213 = 112.818.
        Assert.AreEqual(112.81787023501, etaCalc.min_vRdc_m_a, 0.0001)
        ' vRdc_a × ua_req × d = 0.660811 × 6252.100 × 213 ≈ 880,000 N, which gives the 879.99994
        ' kN asserted here.
        Assert.AreEqual(879.999941352749, etaCalc.VRdc_a / 1000.0, 0.0001)
        ' The same 0.529661 as vmin_m2. By the formula shown for vmin, it depends only on kappa
        ' and fck, and both are shared.
        Assert.AreEqual(0.529661362605679, etaCalc.vmin_a_m2, 0.0001)

        ' 0.802558 = √(1.13 × 0.57) = √0.6441, the geometric mean of the X and Y values asserted
        ' next.
        Assert.AreEqual(0.802558409089332, etaCalc.MinRhoMoments, 0.0001)
        Assert.AreEqual(1.13, etaCalc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.57, etaCalc.MinRhoMomentsY, 0.0001)
        ' As_Req and AsReq are asserted with identical contents. A change that updates only one of
        ' them fails here.
        Assert.AreEqual(5, etaCalc.As_Req.Count)
        ' 2760 = 2 × 1380, twice each of the next three entries.
        Assert.AreEqual(2760, etaCalc.As_Req(0), 0.0001)
        ' The three middle entries are all 1380, so these assertions cannot tell them apart if
        ' their order changes.
        Assert.AreEqual(1380, etaCalc.As_Req(1), 0.0001)
        Assert.AreEqual(1380, etaCalc.As_Req(2), 0.0001)
        Assert.AreEqual(1380, etaCalc.As_Req(3), 0.0001)
        ' As_Req(4) = 857.776 is also the first AsReqUaDelta1cm entry asserted below.
        Assert.AreEqual(857.775745391846, etaCalc.As_Req(4), 0.0001)
        Assert.AreEqual(5, etaCalc.AsReq.Count)
        Assert.AreEqual(2760, etaCalc.AsReq(0), 0.0001)
        Assert.AreEqual(1380, etaCalc.AsReq(1), 0.0001)
        Assert.AreEqual(1380, etaCalc.AsReq(2), 0.0001)
        Assert.AreEqual(1380, etaCalc.AsReq(3), 0.0001)
        Assert.AreEqual(857.775745391846, etaCalc.AsReq(4), 0.0001)
        ' Seven entries of the form 857.776 + k × 86.385, for k = 0 to 6. The last one is 857.776
        ' + 6 × 86.385 = 857.776 + 518.310 = 1376.086.
        Assert.AreEqual(7, etaCalc.AsReqUaDelta1cm.Count)
        ' The first entry equals As_Req(4). Each following entry adds the same 86.385: 857.776,
        ' 944.161, 1030.546, and so on.
        Assert.AreEqual(857.775745391846, etaCalc.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(944.160721917667, etaCalc.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(1030.54569844349, etaCalc.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(1116.93067496931, etaCalc.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(1203.31565149513, etaCalc.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(1289.70062802095, etaCalc.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(1376.08560454678, etaCalc.AsReqUaDelta1cm(6), 0.0001)
        ' Every assertion from here down reads the girders by index. The list has to keep this
        ' order, ascending X with a fixed order inside each X, or the test fails even when the
        ' layout itself is the same.
        Assert.AreEqual(36, etaCalc.Arrangement.LatticeGirders.Count)
        ' AsProv has five entries, the same count as As_Req, and the two lists are compared index
        ' by index in the comment that follows.
        Assert.AreEqual(5, etaCalc.Arrangement.AsProv.Count)
        ' Each provided area exceeds the matching As_Req entry: 3079 > 2760, 2700 > 1380, 2210 >
        ' 1380 and 1918 > 858. This agrees with IsSufficientReinforcement being True.
        Assert.AreEqual(3079.07983903071, etaCalc.Arrangement.AsProv(0), 0.0001)
        ' AsProv(1) and AsProv(2) are equal at 2700.223, while AsProv(3) drops to 2210.001, even
        ' though As_Req(1) to As_Req(3) are all 1380.
        Assert.AreEqual(2700.22257468314, etaCalc.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(2700.22257468314, etaCalc.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(2210.00070869415, etaCalc.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(1918.39718386292, etaCalc.Arrangement.AsProv(4), 0.0001)
        ' Each of the three result flags is asserted True on its own. A change that flips any one
        ' of them fails here, even if every layout assertion further down would still pass.
        Assert.AreEqual(True, etaCalc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, etaCalc.Arrangement.IsSuccess)
        Assert.AreEqual(True, etaCalc.Arrangement.IsSufficientReinforcement)
        ' The arrangement's ls_prov is expected to equal the calculation's ls_prov, read in mm.
        Assert.AreEqual(818.171866178513, etaCalc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' 229.6 is the X spacing of the front-of-column girders: ±114.8, ±344.4 and then 574.
        ' 114.8 is half of it.
        Assert.AreEqual(229.6, etaCalc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' 459.2 = 2 × 229.6.
        Assert.AreEqual(459.2, etaCalc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Both perimeters are U-shaped because only one edge is free.
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, etaCalc.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, etaCalc.OuterPerimeterType)

        ' 1303.171866 − 818.171866 = 485, so this X carries the same fraction as ls_prov. Some
        ' expected values here are written with one digit fewer (…1785 against …17851). The 0.0001
        ' tolerance absorbs the difference.
        Assert.AreEqual(-1303.17186617851, DirectCast(etaCalc.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' Girders at Y = -20 point toward -Y and girders at Y = +20 point toward +Y, leaving the
        ' 40 mm joint free between them.
        Assert.AreEqual(-20, DirectCast(etaCalc.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Direction.Y, 0.0001)
        ' Every girder in this arrangement is asserted at 220 mm.
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' Lengths stay inside the 60 to 80 cm range set as MinLatticeGirderLength and
        ' MaxLatticeGirderLength. The number at the end of the name equals the length in cm: 600
        ' mm gives "- 60" and 800 mm gives "- 80".
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(0).Name)
        ' Girder 1 shares girder 0's X, written with one digit fewer, but starts at +20 and points
        ' +Y. The outermost X therefore carries exactly one girder on each side of the joint.
        Assert.AreEqual(-1303.1718661785, DirectCast(etaCalc.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20, DirectCast(etaCalc.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, DirectCast(etaCalc.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(1).Name)
        ' From 680.5 outward the X positions step by 159.75 = 0.75d: 680.5, 840.25, 1000, 1159.75.
        Assert.AreEqual(-1159.75, DirectCast(etaCalc.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(etaCalc.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(2).Name)
        ' Girder 3 shares X = -1159.75 with girder 2. At this X the -Y side has two 600 mm girders
        ' back to back, reaching Y = -1220.
        Assert.AreEqual(-1159.75, DirectCast(etaCalc.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' -620 = -20 − 600, so this girder starts where the 600 mm girder at the same X ends.
        Assert.AreEqual(-620, DirectCast(etaCalc.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(3).Name)
        ' The third girder at X = -1159.75 points +Y. At every X with three girders (±1159.75,
        ' ±840.25 and ±574), two run -Y and one runs +Y, listed -Y first, then the -Y
        ' continuation, then +Y.
        Assert.AreEqual(-1159.75, DirectCast(etaCalc.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20, DirectCast(etaCalc.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, DirectCast(etaCalc.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(4).Name)
        ' At X = -1000 there are only two girders, one each way. The -Y reach therefore
        ' alternates: Y = -1220 at -1159.75, -620 here, and -1220 again at -840.25.
        Assert.AreEqual(-1000, DirectCast(etaCalc.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(etaCalc.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(5).Name)
        ' Every girder pointing +Y in this layout starts at Y = 20, is 600 mm long and ends at Y =
        ' 620. No +Y girder is followed by a second one.
        Assert.AreEqual(-1000, DirectCast(etaCalc.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20, DirectCast(etaCalc.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, DirectCast(etaCalc.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(6).Name)
        ' -840.25 = -1000 + 159.75. Like -1159.75, this X carries three girders.
        Assert.AreEqual(-840.25, DirectCast(etaCalc.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(etaCalc.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(7).Name)
        ' -620 = -20 − 600, so girder 8 continues the -Y row that girder 7 starts.
        Assert.AreEqual(-840.25, DirectCast(etaCalc.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-620, DirectCast(etaCalc.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(8).Name)
        Assert.AreEqual(-840.25, DirectCast(etaCalc.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20, DirectCast(etaCalc.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, DirectCast(etaCalc.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(9).Name)
        ' 680.5 = 574 + 106.5, where 106.5 = 0.5d. At this X the -Y girder is 800 mm long and the
        ' +Y girder is 600 mm.
        Assert.AreEqual(-680.5, DirectCast(etaCalc.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(etaCalc.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        ' 800 mm here, so the name ends in "80". The +Y girder at the same X stays at 600 mm.
        Assert.AreEqual(800, DirectCast(etaCalc.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", etaCalc.Arrangement.LatticeGirders(10).Name)
        Assert.AreEqual(-680.5, DirectCast(etaCalc.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20, DirectCast(etaCalc.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, DirectCast(etaCalc.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(11).Name)
        ' X = -574 lies 74 mm outside a/2 = 500. The girders here are asserted as not
        ' front-of-column, even though they are the side rows closest to the column.
        Assert.AreEqual(-574, DirectCast(etaCalc.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(etaCalc.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        ' The -Y run at this X is 800 + 600 = 1400 mm, from Y = -20 to -1420, the longest of the
        ' side runs. The mirrored X = 574 repeats it.
        Assert.AreEqual(800, DirectCast(etaCalc.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", etaCalc.Arrangement.LatticeGirders(12).Name)
        Assert.AreEqual(-574, DirectCast(etaCalc.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' -820 = -20 − 800, so this girder follows on from the 800 mm girder at the same X.
        Assert.AreEqual(-820, DirectCast(etaCalc.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(13).Name)
        ' The +Y girder at X = -574 is the last side girder before the front-of-column block,
        ' which takes indices 15 to 20.
        Assert.AreEqual(-574, DirectCast(etaCalc.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20, DirectCast(etaCalc.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, DirectCast(etaCalc.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(14).Name)
        ' Girders 15 to 20 are the only ones in front of the column and the only ones that include
        ' diagonals. They sit within |X| ≤ 344.4, inside a/2 = 500, and all point toward -Y. -291
        ' = -(b/2 + 41) = -(250 + 41), where 41 mm is the 4.1 cm DistanceToFaceOfColumn.
        Assert.AreEqual(-344.4, DirectCast(etaCalc.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-291, DirectCast(etaCalc.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, etaCalc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(True, etaCalc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        ' Front girders are 600 mm each: a single one ends at Y = -891, and two in a row end at
        ' -1491.
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(15).Name)
        ' At X = -114.8 the front row has two girders, starting at -291 and -891, while X = -344.4
        ' had only one.
        Assert.AreEqual(-114.8, DirectCast(etaCalc.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-291, DirectCast(etaCalc.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, etaCalc.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(True, etaCalc.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(16).Name)
        Assert.AreEqual(-114.8, DirectCast(etaCalc.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' -891 = -291 − 600, the second girder in the same row.
        Assert.AreEqual(-891, DirectCast(etaCalc.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, etaCalc.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(True, etaCalc.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(17).Name)
        ' Girder 18 is the only front girder at +114.8; no second girder follows it at -891. This
        ' is the reverse of the two girders at -114.8.
        Assert.AreEqual(114.8, DirectCast(etaCalc.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-291, DirectCast(etaCalc.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, etaCalc.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(True, etaCalc.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(18).Name)
        ' Two front girders stand at +344.4 (indices 19 and 20), against one at -344.4. The front
        ' block has six girders in total.
        Assert.AreEqual(344.4, DirectCast(etaCalc.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-291, DirectCast(etaCalc.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, etaCalc.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(True, etaCalc.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(19).Name)
        Assert.AreEqual(344.4, DirectCast(etaCalc.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-891, DirectCast(etaCalc.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, etaCalc.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, etaCalc.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(20).Name)
        ' 574 = 344.4 + 229.6, which continues the zone C spacing past the column corner.
        Assert.AreEqual(574, DirectCast(etaCalc.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(etaCalc.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        ' 800 mm on the -Y side, as at X = -574, and a further 600 mm girder follows from -820.
        Assert.AreEqual(800, DirectCast(etaCalc.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", etaCalc.Arrangement.LatticeGirders(21).Name)
        Assert.AreEqual(574, DirectCast(etaCalc.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' -820 = -20 − 800, matching girder 13 at X = -574.
        Assert.AreEqual(-820, DirectCast(etaCalc.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(22).Name)
        ' The +Y girder at X = 574 comes after both -Y girders, the same order within this X as at
        ' -574.
        Assert.AreEqual(574, DirectCast(etaCalc.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20, DirectCast(etaCalc.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, DirectCast(etaCalc.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(23).Name)
        ' 680.5 = 574 + 106.5, mirroring -680.5. Again the girder is 800 mm on the -Y side and 600
        ' mm on the +Y side, with no continuation on either.
        Assert.AreEqual(680.5, DirectCast(etaCalc.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(etaCalc.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(800, DirectCast(etaCalc.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", etaCalc.Arrangement.LatticeGirders(24).Name)
        Assert.AreEqual(680.5, DirectCast(etaCalc.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20, DirectCast(etaCalc.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, DirectCast(etaCalc.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(25).Name)
        ' 840.25 = 680.5 + 159.75. There are three girders, two on the -Y side ending at Y =
        ' -1220.
        Assert.AreEqual(840.25, DirectCast(etaCalc.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(etaCalc.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(26).Name)
        Assert.AreEqual(840.25, DirectCast(etaCalc.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-620, DirectCast(etaCalc.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(27).Name)
        Assert.AreEqual(840.25, DirectCast(etaCalc.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20, DirectCast(etaCalc.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, DirectCast(etaCalc.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(28).Name)
        ' 1000 = 840.25 + 159.75. Only two girders stand here, as at X = -1000.
        Assert.AreEqual(1000, DirectCast(etaCalc.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(etaCalc.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(29).Name)
        Assert.AreEqual(1000, DirectCast(etaCalc.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20, DirectCast(etaCalc.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, DirectCast(etaCalc.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(30).Name)
        ' 1159.75 = 1000 + 159.75, the last full 0.75d step. This X carries three girders.
        Assert.AreEqual(1159.75, DirectCast(etaCalc.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(etaCalc.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(31).Name)
        Assert.AreEqual(1159.75, DirectCast(etaCalc.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-620, DirectCast(etaCalc.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(32).Name)
        Assert.AreEqual(1159.75, DirectCast(etaCalc.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20, DirectCast(etaCalc.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, DirectCast(etaCalc.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(33).Name)
        ' The last step is 1303.17 − 1159.75 = 143.42, shorter than 159.75. At this X the +Y
        ' girder (index 34) comes before the -Y one (index 35), the reverse of the order at X =
        ' -1303.17.
        Assert.AreEqual(1303.1718661785, DirectCast(etaCalc.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20, DirectCast(etaCalc.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1, DirectCast(etaCalc.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(34).Name)
        ' 1303.17186617851 = 818.171866 + 485, which mirrors girder 0's X and again carries the
        ' ls_prov fraction.
        Assert.AreEqual(1303.17186617851, DirectCast(etaCalc.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(etaCalc.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(etaCalc.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(etaCalc.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220, DirectCast(etaCalc.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, etaCalc.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(etaCalc.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", etaCalc.Arrangement.LatticeGirders(35).Name)

        '... Shear Perimeters and Shear Forces
        Dim bondProofs As IList(Of IBondProofValues) = DirectCast(DirectCast(hdbPosition.Results, IETAMultipleResults), IBondProofResults).BoundProofList

        'Perimeter 1
        Dim values As IBondProofValues = bondProofs(0)
        ' The first perimeter lies at lu = 1.5d = 319.5. Each following perimeter adds b = 0.75d =
        ' 159.75, up to perimeter 11.
        Assert.AreEqual(319.5, values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, values.b.Value(Linear.mm), 0.0001)
        ' u = 2678 + π × lu = 2678 + π × 319.5 ≈ 3681.739. uStart and uEnd are u ∓ π × b / 2 (∓
        ' 250.935). Each perimeter's uEnd equals the next perimeter's uStart.
        Assert.AreEqual(3681.73885282194, values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3430.80413961645, values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3932.67356602742, values.uEnd.Value(Linear.mm), 0.0001)
        ' Au is asserted in m². From perimeter 3 through 11 it grows by a constant 0.080174 m² per
        ' perimeter, which equals π × b² = π × 159.75² ≈ 80,174 mm².
        Assert.AreEqual(0.524556422607457, values.Au.Value(Surface.m2), 0.0001)
        ' On every perimeter veda > ved > vede, so the stress falls from the uStart side of each
        ' strip to its uEnd side.
        Assert.AreEqual(2.12863534254846, values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.97938343421403, values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.84870347870696, values.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m have the same value on every perimeter.
        Assert.AreEqual(0.453333333333333, values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB does not fall steadily: it is 2.4238 here, 2.4618 next, then 1.8611 and
        ' 2.0910, before dropping to 0.4753 on perimeter 5.
        Assert.AreEqual(2.42381886227451, values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' The requirement is zero whenever vRd_c + vRd_sy_HDB + vRd_sy_MT reaches ved. Here 0.4533
        ' + 2.4238 + 0.1390 = 3.016 > 1.979.
        Assert.AreEqual(0, values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' With no ZT requirement the distance is asserted as 0, not as a spacing.
        Assert.AreEqual(0, values.req_Distance_ZT.Value(Linear.mm), 0.0001)
        'Perimeter 2
        values = bondProofs(1)
        ' lu = 319.5 + 159.75 = 479.25.
        Assert.AreEqual(479.25, values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, values.b.Value(Linear.mm), 0.0001)
        ' u = 2678 + π × 479.25 = 2678 + 1505.608 ≈ 4183.608.
        Assert.AreEqual(4183.60827923291, values.u.Value(Linear.mm), 0.0001)
        ' uStart equals perimeter 1's uEnd, 3932.674, so the two strips meet without a gap.
        Assert.AreEqual(3932.67356602742, values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4434.54299243839, values.uEnd.Value(Linear.mm), 0.0001)
        ' Au rises by 0.644817 − 0.524556 = 0.120260 m² from perimeter 1, more than the 0.080174
        ' step seen from perimeter 3 on.
        Assert.AreEqual(0.644816883911186, values.Au.Value(Surface.m2), 0.0001)
        ' veda equals the vede of the perimeter before it (1.848703). The same chaining holds from
        ' perimeter 6 through perimeter 11.
        Assert.AreEqual(1.84870347870696, values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.73325361368355, values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.63044839230466, values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 2.4618 is the largest vRd_sy_HDB asserted in this run.
        Assert.AreEqual(2.46179920630362, values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.4533 + 2.4618 + 0.1390 = 3.054, well above ved = 1.733, so no ZT resistance is
        ' required.
        Assert.AreEqual(0, values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, values.req_Distance_ZT.Value(Linear.mm), 0.0001)
        'Perimeter 3
        values = bondProofs(2)
        ' lu = 479.25 + 159.75 = 639 = 3d.
        Assert.AreEqual(639, values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4685.47770564388, values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4434.54299243839, values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4936.41241884936, values.uEnd.Value(Linear.mm), 0.0001)
        ' Au rises by 0.748505 − 0.644817 = 0.103688 m², the last step before the constant
        ' 0.080174.
        Assert.AreEqual(0.74850506347661, values.Au.Value(Surface.m2), 0.0001)
        ' veda equals perimeter 2's vede, 1.630448.
        Assert.AreEqual(1.63044839230466, values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.53825623088179, values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.45505863509337, values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 1.8611 falls from 2.4618 on perimeter 2. The sum with vRd_c and vRd_sy_MT is still
        ' 0.4533 + 1.8611 + 0.1390 = 2.4534 > ved = 1.5383.
        Assert.AreEqual(1.86107438571634, values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, values.req_Distance_ZT.Value(Linear.mm), 0.0001)
        'Perimeter 4
        values = bondProofs(3)
        ' lu = 798.75 = 3.75d.
        Assert.AreEqual(798.75, values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5187.34713205485, values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4936.41241884936, values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5438.28184526033, values.uEnd.Value(Linear.mm), 0.0001)
        ' 0.828679 − 0.748505 = 0.080174 m², the constant step.
        Assert.AreEqual(0.828678704345762, values.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.45505863509337, values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.37955028526995, values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.31066678343482, values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 2.0910 rises again from 1.8611. The sum is 0.4533 + 2.0910 + 0.1390 = 2.6833 > ved =
        ' 1.3796, so the requirement stays zero.
        Assert.AreEqual(2.09102700585791, values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, values.req_Distance_ZT.Value(Linear.mm), 0.0001)
        'Perimeter 5
        values = bondProofs(4)
        ' lu = 958.5 = 4.5d.
        Assert.AreEqual(958.5, values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5689.21655846582, values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5438.28184526033, values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5940.1512716713, values.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.908852345214914, values.Au.Value(Surface.m2), 0.0001)
        ' Here veda (1.11444) does not equal the vede of perimeter 4 (1.31067). This is also the
        ' first perimeter where vRd_sy_HDB falls below 0.5.
        Assert.AreEqual(1.11444280490284, values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.0607597183721, values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.01134486550303, values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 0.453333 + 0.475335 + 0.138963 = 1.067631, just above ved = 1.060760, so the requirement
        ' is still zero, by a margin of only about 0.0069.
        Assert.AreEqual(0.475335139824084, values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, values.req_Distance_ZT.Value(Linear.mm), 0.0001)
        'Perimeter 6
        values = bondProofs(5)
        ' lu = 1118.25 = 5.25d, the first perimeter with a nonzero ZT requirement.
        Assert.AreEqual(1118.25, values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6191.08598487679, values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5940.1512716713, values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6442.02069808227, values.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.989025986084066, values.Au.Value(Surface.m2), 0.0001)
        ' veda again equals the previous perimeter's vede, 1.011345.
        Assert.AreEqual(1.01134486550303, values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.965679251085864, values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.923324745167404, values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 0.273586 is the last nonzero vRd_sy_HDB; it is 0 from perimeter 7 on.
        Assert.AreEqual(0.273585650607132, values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' ved − vRd_c − vRd_sy_HDB − vRd_sy_MT = 0.965679 − 0.453333 − 0.273586 − 0.138963 =
        ' 0.099798.
        Assert.AreEqual(0.0997975253235354, values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' In this run the distance is 600 on every perimeter with a nonzero requirement and 0 on
        ' the others. It stays 600 even where the requirement (0.2916) exceeds vRd_sy_ZT_1m
        ' (0.2044).
        Assert.AreEqual(600, values.req_Distance_ZT.Value(Linear.mm), 0.0001)
        'Perimeter 7
        values = bondProofs(6)
        ' lu = 1278 = 6d.
        Assert.AreEqual(1278, values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6692.95541128776, values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6442.02069808227, values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6943.89012449324, values.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.06919962695322, values.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.923324745167404, values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.883908923903266, values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.847113197290852, values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' From this perimeter on vRd_sy_HDB is 0. Its strip, lu ± b/2 = 1198.1 to 1357.9, lies
        ' wholly beyond ls_prov + 1.5d = 1137.67. The strip of perimeter 6 (1038.4 to 1198.1)
        ' still spans that point.
        Assert.AreEqual(0, values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.883909 − 0.453333 − 0 − 0.138963 = 0.291613.
        Assert.AreEqual(0.29161284874807, values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(600, values.req_Distance_ZT.Value(Linear.mm), 0.0001)
        'Perimeter 8
        values = bondProofs(7)
        ' lu = 1437.75 = 6.75d.
        Assert.AreEqual(1437.75, values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7194.82483769872, values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6943.89012449324, values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7445.75955090421, values.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.14937326782237, values.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.847113197290852, values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.812663421324646, values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.780981791760921, values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.812663 − 0.453333 − 0 − 0.138963 = 0.220367, still above vRd_sy_ZT_1m = 0.204410. From
        ' perimeter 9 on the requirement falls below it.
        Assert.AreEqual(0.220367346169449, values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(600, values.req_Distance_ZT.Value(Linear.mm), 0.0001)
        'Perimeter 9
        values = bondProofs(8)
        ' lu = 1597.5 = 7.5d.
        Assert.AreEqual(1597.5, values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7696.69426410969, values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7445.75955090421, values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7947.62897731518, values.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.22954690869153, values.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.780981791760921, values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.75136952607524, values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.723493987155801, values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.751370 − 0.592296 = 0.159074. With vRd_sy_HDB at 0, the subtracted 0.592296 is just
        ' vRd_c + vRd_sy_MT.
        Assert.AreEqual(0.159073450920044, values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(600, values.req_Distance_ZT.Value(Linear.mm), 0.0001)
        'Perimeter 10
        values = bondProofs(9)
        ' lu = 1757.25 = 8.25d.
        Assert.AreEqual(1757.25, values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8198.56369052066, values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7947.62897731518, values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8449.49840372615, values.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.30972054956068, values.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.723493987155801, values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.697195706204365, values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.67233415815414, values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.697196 − 0.592296 = 0.104900.
        Assert.AreEqual(0.104899631049169, values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(600, values.req_Distance_ZT.Value(Linear.mm), 0.0001)
        'Perimeter 11
        values = bondProofs(10)
        ' lu = 1917 = 9d, the last value on the 159.75 step.
        Assert.AreEqual(1917, values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8700.43311693163, values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8449.49840372615, values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8951.36783013712, values.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.38989419042983, values.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.67233415815414, values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.64878502982887, values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.626437947593978, values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.648785 − 0.592296 = 0.056489, the smallest nonzero requirement in the run.
        Assert.AreEqual(0.0564889546736741, values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(600, values.req_Distance_ZT.Value(Linear.mm), 0.0001)
        'Perimeter 12
        values = bondProofs(11)
        ' lu breaks the 159.75 step here: 1917 + 159.75 would be 2076.75. uStart (9109.99) does
        ' not join perimeter 11's uEnd (8951.37), and veda (0.61289) does not equal its vede
        ' (0.62644). u still follows 2678 + π × 2127.24 ≈ 9360.92.
        Assert.AreEqual(2127.24, values.lu.Value(Linear.mm), 0.0001)
        ' b stays 159.75 here, even though lu jumped by 2127.24 − 1917 = 210.24 from perimeter 11.
        Assert.AreEqual(159.75, values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9360.92155642235, values.u.Value(Linear.mm), 0.0001)
        ' uStart = u − π × b / 2 = 9360.922 − 250.935 = 9109.987, the same offset as on every
        ' other perimeter.
        Assert.AreEqual(9109.98684321687, values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9611.85626962784, values.uEnd.Value(Linear.mm), 0.0001)
        ' Au rises by 1.495407 − 1.389894 = 0.105513 m² here, not by the 0.080174 step of the
        ' earlier perimeters.
        Assert.AreEqual(1.49540721863847, values.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.612887181020101, values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.592295539455725, values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.572668923195437, values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' ved here (0.592296) equals vRd_c + vRd_sy_MT = 0.453333 + 0.138963 to six places, so no
        ' ZT resistance is required and the distance is 0.
        Assert.AreEqual(0, values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, values.req_Distance_ZT.Value(Linear.mm), 0.0001)

    End Sub

End Class
