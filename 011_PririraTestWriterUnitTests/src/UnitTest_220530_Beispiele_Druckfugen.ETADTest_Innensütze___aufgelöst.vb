Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Assert = Microsoft.VisualStudio.TestTools.UnitTesting.Assert
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project

Partial Public Class UnitTest_220530_Beispiele_Druckfugen

    ''' <summary>
    ''' Regression test for an interior column with a compression joint running parallel to the
    ''' girders. The inputs below set a punching shear design with lattice girders, and the asserts
    ''' pin the results to reference values. Any input change moves many of the expected numbers at
    ''' once.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_Innensütze___aufgelöst()
        ' All inputs go onto this one HDBPosition. It becomes the controller's model before the
        ' run, and the bond-proof strips are read back from its Results property afterwards, so
        ' the same instance must be used from the first setting to the last read.
        Dim hdbPosition = New HDBPosition()
        hdbPosition.Common.DesignCode = "ETAD"
        hdbPosition.Common.UnitCase = 1
        ' Product Pririra matches the later reads: the result comes from
        ' Calculation.PririraCalculationStrategy, and the inputs below sit in the Pririra section
        ' of the position.
        hdbPosition.Common.Product = EProduct.Pririra
        ' Every girder placed in the result has Direction (±1, 0), that is along X. None point
        ' along Y.
        hdbPosition.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        hdbPosition.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        ' Only one of the two joint flags is True. In the result the side girders come in pairs at
        ' X = +20 and −20 mm, pointing away from each other, so no girder lies in the 40 mm
        ' between them.
        hdbPosition.Pririra.JointParallelToFDB = True
        hdbPosition.Pririra.JointPerpendicularToFDB = False
        hdbPosition.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4.0
        hdbPosition.Pririra.VerificationOfShear = True
        hdbPosition.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        hdbPosition.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        ' The placed girders use only 400, 600 and 800 mm, so the lengths come in 200 mm steps
        ' between this lower bound and the upper bound on the next line.
        hdbPosition.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0
        hdbPosition.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0
        hdbPosition.Pririra.ArrangeFdbIIConstructively = False
        hdbPosition.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        hdbPosition.Pririra.ElementStaggering = False
        ' The joint is centered and 40 mm wide, which is why the side girders start at X = ±20 mm,
        ' half the joint width either side of the axis.
        hdbPosition.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        hdbPosition.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom
        hdbPosition.Pririra.JointWidth.Value(Linear.cm) = 4.0
        hdbPosition.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        hdbPosition.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Default
        ' MN/m² equals N/mm², so both yield strengths are 500 N/mm². That is the same unit the
        ' strip stresses in the bond proof are read in.
        hdbPosition.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500.0
        hdbPosition.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500.0
        ' Each Value accessor names its own unit, so these mm inputs can sit beside the cm inputs
        ' without any conversion by hand.
        hdbPosition.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8.0
        hdbPosition.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12.0
        ' Geometry is entered in cm but read back in mm: h 20 cm gives result.h 200, and dm 16 cm
        ' gives result.d 160.
        hdbPosition.Geometry.Slab.h.Value(Linear.cm) = 20.0
        hdbPosition.Geometry.Slab.dm.Value(Linear.cm) = 16.0
        ' With a at 24 cm and b at 90 cm, the column is long in Y and short in X. The result
        ' reports a as 240 and b as 900.
        hdbPosition.Geometry.Column.a.Value(Linear.cm) = 24.0
        ' Half of b is 450 mm. Every side girder in the result lies at |Y| ≥ 506, beyond that
        ' half-width, and only the front-of-column girders sit inside it.
        hdbPosition.Geometry.Column.b.Value(Linear.cm) = 90.0
        ' c and e are zero and come back as 0.0 in result.c and result.e.
        hdbPosition.Geometry.Column.c.Value(Linear.cm) = 0.0
        hdbPosition.Geometry.Column.e.Value(Linear.cm) = 0.0
        ' All four edge flags are False. The u0 asserted later, 2·(240 + 480), runs round all four
        ' sides of the column.
        hdbPosition.Geometry.Column.IsEdgeLeft = False
        hdbPosition.Geometry.Column.IsEdgeRight = False
        hdbPosition.Geometry.Column.IsEdgeUp = False
        hdbPosition.Geometry.Column.IsEdgeDown = False
        hdbPosition.Geometry.Column.IsAutoInfluence = True
        hdbPosition.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0
        ' The girder layout spans Y from −906 to +906 mm, well inside these 6 m spans in X and Y.
        hdbPosition.Geometry.Slab.LX(Linear.cm) = 600.0
        hdbPosition.Geometry.Slab.LY(Linear.cm) = 600.0
        hdbPosition.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
        ' With the 35 % increase on the next line, β·VEd = 1.35 · 500 = 675 kN.
        hdbPosition.Loads.StaticLoad.VEd.Value(Pointload.kN) = 500.0
        ' The 35 % increase comes back as BetaFactor 1.35, that is 1 + 35 / 100.
        hdbPosition.Loads.StaticLoad.LoadIncreasePercent = 35.0

        hdbPosition.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' CType throws InvalidCastException if RhoProvider is not a rhoSimple at this point, so
        ' the RhoToInput option is set on the line before. Rho 1.0 is in percent: the resistance
        ' checks below use it as 0.01.
        CType(hdbPosition.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.0

        ' Co and Cu are 20 mm each, and h − co − cu = 200 − 20 − 20 = 160 mm. That is the same
        ' figure as result.d and as the Height of every placed girder.
        hdbPosition.Geometry.Slab.Co.Value(Linear.cm) = 2.0
        hdbPosition.Geometry.Slab.Cu.Value(Linear.cm) = 2.0
        ' fck = 25 N/mm² from this class feeds vmin and vRdc, for example the √25 = 5 in vmin_m2.
        hdbPosition.Geometry.Slab.Concrete = "C25/30"
        ' AnchorChoice and ElementsArrangement are left on "auto" and IsSpecialArrangement is
        ' False. The 24-girder layout asserted below is the expected outcome under these settings.
        hdbPosition.Arrangement.AnchorChoice = "auto"

        hdbPosition.Arrangement.Combinations.IsSpecialArrangement = False
        hdbPosition.Arrangement.Combinations.ElementsArrangement = "auto"

        hdbPosition.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
        ' positionPririra names hdbPosition.Pririra so the nested With blocks stay short. The
        ' bond-proof inputs set through it belong to the same position handed to the controller.
        Dim positionPririra = hdbPosition.Pririra
        With positionPririra.BondProof
            .DeductibleLoad.Value(Distributedload.kN_m2) = 6.75
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 6.0
                .Diagonal.Value(Linear.mm) = 6.0
                .TopChord.Value(Linear.mm) = 10.0
                ' The assembling girder is 110 mm high and the additional one 120 mm. Every girder
                ' placed in the result has Height 160, so neither of these heights appears in
                ' result.Arrangement.
                .Height.Value(Linear.mm) = 110.0
                .Type = ELatticeGirderType.E
            End With
            ' AssemblingGirderDistance is 500 mm. It does not match the spacing of the placed
            ' girders, which sit 80 or 120 mm apart in Y.
            .AssemblingGirderDistance.Value(Linear.mm) = 500.0
            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5.0
                .Diagonal.Value(Linear.mm) = 7.0
                .TopChord.Value(Linear.mm) = 5.0
                .Height.Value(Linear.mm) = 120.0
                .Type = ELatticeGirderType.EQ
            End With
        End With
        ' InnerOptions is set after all geometry and loads and before the model goes to the
        ' controller, so it takes part in this run. Both perimeter types later come back as
        ' Rectangular.
        CType(hdbPosition.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)(), IPerimeterOption).InnerOptions = 2

        ' The position goes to the controller before Calculation.Start(), and every later read
        ' comes from that run.
        CType(ViewController, IController).Model = hdbPosition
        ' The asserts read results right after Start returns, with no wait, so they depend on the
        ' calculation being complete by then.
        Calculation.Start()

        ' Both casts throw InvalidCastException if the strategy is not a MultipleCalculation or
        ' its static calculation is not a CalculationEU.
        Dim result = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)
        ' Forces are held in N here, hence the division by 1000 to compare in kN. The delta of
        ' 0.0001 is absolute, so the references carry full precision and any change in rounding or
        ' order of operations fails the test.
        Assert.AreEqual(500.0, result.VEd / 1000, 0.0001)
        Assert.AreEqual(1.35, result.BetaFactor, 0.0001)
        Assert.AreEqual(200.0, result.h, 0.0001)
        Assert.AreEqual(160.0, result.d, 0.0001)
        Assert.AreEqual(240.0, result.a, 0.0001)
        Assert.AreEqual(900.0, result.b, 0.0001)
        Assert.AreEqual(0.0, result.c, 0.0001)
        Assert.AreEqual(0.0, result.e, 0.0001)
        Assert.AreEqual(20.0, result.co, 0.0001)
        Assert.AreEqual(20.0, result.cu, 0.0001)
        ' Concrete is compared as an exact string, so it must come back as "C25/30" with the same
        ' case and characters as the input.
        Assert.AreEqual("C25/30", result.Concrete)
        Assert.AreEqual(1.0, result.roh, 0.0001)
        ' 1440 = 2·(240 + 480), where 480 = 3·d. This is less than 2·(240 + 900) = 2280, so the
        ' 900 mm side does not count at full length.
        Assert.AreEqual(1440.0, result.u0, 0.0001)
        ' u1 = u0 + 2π·2d = 1440 + 2π·320 = 3450.62 mm.
        Assert.AreEqual(3450.61929829747, result.u1, 0.0001)
        ' 1 + √(200 / 160) = 2.118, so kappa is held at its upper bound 2.0.
        Assert.AreEqual(2.0, result.kappa, 0.0001)
        Assert.AreEqual(0.12, result.CRdc, 0.0001)
        ' 0.12 · 2.0 · (100 · 0.01 · 25)^(1/3) = 0.24 · 2.924 = 0.7018 N/mm².
        Assert.AreEqual(0.701764257171088, result.vRdc1_m2, 0.0001)
        ' This is vmin_m2 · d = 0.49497 · 160 = 79.196, a value per unit length.
        Assert.AreEqual(79.1959594928933, result.min_vRdc_m_crit, 0.0001)
        ' VEd is read a second time after the critical-perimeter values and still gives 500 kN.
        Assert.AreEqual(500.0, result.VEd / 1000, 0.0001)
        ' 813.63 kN is 2.1 times vRdc1_m2 · d · u1 = 0.70176 · 160 · 3450.62 = 387.44 kN.
        Assert.AreEqual(813.631152986381, result.VRdmax / 1000, 0.0001)
        ' 0.035 · 2.0^1.5 · √25 = 0.035 · 2.828 · 5 = 0.4950 N/mm².
        Assert.AreEqual(0.494974746830583, result.vmin_m2, 0.0001)
        ' ua_req is the perimeter at which vRdc_a_m2 · d · ua reaches VRdc_a: 0.58480 · 160 ·
        ' 5878.04 ≈ 550000 N.
        Assert.AreEqual(5878.04370700629, result.ua_req, 0.0001)
        ' ls_req = (ua_req − u0) / (2π) − 1.5·d = 4438.04 / 2π − 240 = 466.34 mm. The provided
        ' length equals the required one exactly.
        Assert.AreEqual(466.336250305176, result.ls_req, 0.0001)
        Assert.AreEqual(466.336250305176, result.ls_prov, 0.0001)
        ' The ratio CRdc / CRdc_a = 0.12 / 0.1 = 1.2 reappears as vRdc1_m2 / vRdc_a_m2 = 0.70176 /
        ' 0.58480 = 1.2, because nothing else in the two resistances differs.
        Assert.AreEqual(0.1, result.CRdc_a, 0.0001)
        ' Same formula as vRdc1_m2 with CRdc_a 0.1 instead of 0.12: 0.1 · 2.0 · 2.924 = 0.5848
        ' N/mm².
        Assert.AreEqual(0.584803547642573, result.vRdc_a_m2, 0.0001)
        ' min_vRdc_m_a and vmin_a_m2 equal min_vRdc_m_crit and vmin_m2 exactly. Both pairs rest on
        ' the same d = 160, kappa = 2.0 and fck = 25.
        Assert.AreEqual(79.1959594928933, result.min_vRdc_m_a, 0.0001)
        ' VRdc_a is 549.99993 kN, 1.1 times the 500 kN VEd to within rounding, and below β·VEd of
        ' 675 kN.
        Assert.AreEqual(549.999928246444, result.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, result.vmin_a_m2, 0.0001)
        ' The overall, X and Y minimum ratios are each checked, so a change in only one direction
        ' still fails the test.
        Assert.AreEqual(0.63, result.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.63, result.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.63, result.MinRhoMomentsY, 0.0001)
        ' As_Req(0) = 1552.5 is twice As_Req(1) and As_Req(2), which are both 776.25.
        Assert.AreEqual(4, result.As_Req.Count)
        Assert.AreEqual(1552.5, result.As_Req(0), 0.0001)
        Assert.AreEqual(776.25, result.As_Req(1), 0.0001)
        Assert.AreEqual(776.25, result.As_Req(2), 0.0001)
        Assert.AreEqual(299.737619161606, result.As_Req(3), 0.0001)
        ' AsReq is checked separately from As_Req so that both members keep returning the same
        ' four values.
        Assert.AreEqual(4, result.AsReq.Count)
        Assert.AreEqual(1552.5, result.AsReq(0), 0.0001)
        Assert.AreEqual(776.25, result.AsReq(1), 0.0001)
        Assert.AreEqual(776.25, result.AsReq(2), 0.0001)
        Assert.AreEqual(299.737619161606, result.AsReq(3), 0.0001)
        ' Entry 0 equals As_Req(3), and each later entry adds 64.6875 for one more cm of
        ' perimeter. Entry 7 is 299.7376 + 7·64.6875 = 752.55.
        Assert.AreEqual(8, result.AsReqUaDelta1cm.Count)
        Assert.AreEqual(299.737619161606, result.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(364.425119161606, result.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(429.112619161606, result.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(493.800119161606, result.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(558.487619161606, result.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(623.175119161606, result.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(687.862619161606, result.AsReqUaDelta1cm(6), 0.0001)
        ' The list stops at index 7, so the Count of 8 above and the last index read here must
        ' change together.
        Assert.AreEqual(752.550119161606, result.AsReqUaDelta1cm(7), 0.0001)
        ' The 24 girders come in mirrored pairs ordered by ascending Y. Even indices point along
        ' +X and odd indices along −X, with the same Y, length and name.
        Assert.AreEqual(24, result.Arrangement.LatticeGirders.Count)
        ' Each provided area covers its required counterpart: 2608.0 ≥ 1552.5, 2108.4 ≥ 776.25,
        ' 2497.9 ≥ 776.25 and 499.6 ≥ 299.7. AsProv(2) is exactly 5·AsProv(3).
        Assert.AreEqual(4, result.Arrangement.AsProv.Count)
        ' The margins differ widely: 2608.01 / 1552.5 = 1.68 here, 2108.43 / 776.25 = 2.72 and
        ' 2497.93 / 776.25 = 3.22 next. The last, 499.59 / 299.74 = 1.67, is the tightest.
        Assert.AreEqual(2608.01299455944, result.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(2108.42659108731, result.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(2497.93201736066, result.Arrangement.AsProv(2), 0.0001)
        ' AsProv(3), 499.59, lies between AsReqUaDelta1cm(3) of 493.80 and AsReqUaDelta1cm(4) of
        ' 558.49.
        Assert.AreEqual(499.586403472133, result.Arrangement.AsProv(3), 0.0001)
        ' The three flags are checked as booleans beside the areas above, so a flag turning False
        ' fails the test even while every AsProv value still matches.
        Assert.AreEqual(True, result.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, result.Arrangement.IsSuccess)
        Assert.AreEqual(True, result.Arrangement.IsSufficientReinforcement)
        ' result.Arrangement.ls_prov is a unit-bearing value, read here in mm. It matches
        ' result.ls_prov and ls_req at 466.336 mm.
        Assert.AreEqual(466.336250305176, result.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' Zone C's maximum distance is half of zone D's: 337.333 / 2 = 168.667 mm. The
        ' front-of-column girders sit at Y = ±337.333, the zone D value.
        Assert.AreEqual(168.666666666667, result.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(337.333333333333, result.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        Assert.AreEqual(PerimeterType.Rectangular, result.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.Rectangular, result.OuterPerimeterType)
        ' Side girders start at X = ±20 mm, half the 40 mm joint, and run outward.
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Girder 0 is the outermost on the −Y side, 906 mm from the axis and 456 mm beyond the
        ' column side at 450.
        Assert.AreEqual(-906.0, result.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Height 160 equals result.d, not the 110 or 120 mm heights given for the assembling and
        ' additional girders.
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' All lengths are 400, 600 or 800 mm, inside the 40 to 80 cm range set by
        ' MinLatticeGirderLength and MaxLatticeGirderLength.
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The name encodes height and length in cm: 160 mm becomes 16 and 400 mm becomes 40.
        Assert.AreEqual("FDB 16 / 4 - 40", result.Arrangement.LatticeGirders(0).Name)
        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-906.0, result.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", result.Arrangement.LatticeGirders(1).Name)
        ' From −906 to −826 is an 80 mm step. The next steps, to −706 and to −586, are 120 mm
        ' each.
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-826.0, result.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", result.Arrangement.LatticeGirders(2).Name)
        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-826.0, result.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", result.Arrangement.LatticeGirders(3).Name)
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-706.0, result.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", result.Arrangement.LatticeGirders(4).Name)
        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-706.0, result.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", result.Arrangement.LatticeGirders(5).Name)
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-586.0, result.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 80", result.Arrangement.LatticeGirders(6).Name)
        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-586.0, result.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 80", result.Arrangement.LatticeGirders(7).Name)
        ' At −506 the step back to 80 mm brings the last side pair on this half. It lies 506 − 450
        ' = 56 mm outside the column side.
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-506.0, result.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        ' On the −Y half the side girder lengths run 400, 600, 400, 800, 600 from the outside in.
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", result.Arrangement.LatticeGirders(8).Name)
        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-506.0, result.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", result.Arrangement.LatticeGirders(9).Name)
        ' The four girders in front of the column start at X = ±120 mm, which is a / 2, so they
        ' begin at the column face. They are the only ones flagged IsFrontOfColumn and
        ' IsIncludingDiagonals.
        Assert.AreEqual(120.0, result.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        ' From the side pair at −506 to this front pair at −337.333 is 168.667 mm, the
        ' MaxDistanceZoneC value.
        Assert.AreEqual(-337.333333333333, result.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        ' This front pair is 600 mm long, while the matching front pair at +337.333 is 400 mm, so
        ' the lengths are not mirrored in Y.
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", result.Arrangement.LatticeGirders(10).Name)
        Assert.AreEqual(-120.0, result.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-337.333333333333, result.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", result.Arrangement.LatticeGirders(11).Name)
        ' The two front pairs are 2 · 337.333 = 674.667 mm apart across the column, with no girder
        ' between them.
        Assert.AreEqual(120.0, result.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(337.333333333333, result.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", result.Arrangement.LatticeGirders(12).Name)
        Assert.AreEqual(-120.0, result.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(337.333333333333, result.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", result.Arrangement.LatticeGirders(13).Name)
        ' The +Y side resumes 168.667 mm beyond the front pair, at 506. Here the length is 800 mm,
        ' against 600 mm at −506.
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(506.0, result.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 80", result.Arrangement.LatticeGirders(14).Name)
        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(506.0, result.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 80", result.Arrangement.LatticeGirders(15).Name)
        ' From the inside out, the +Y lengths run 800, 600, 800, 400, 400, a different sequence
        ' from the −Y half.
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(586.0, result.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", result.Arrangement.LatticeGirders(16).Name)
        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(586.0, result.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", result.Arrangement.LatticeGirders(17).Name)
        ' The Y steps 506 → 586 → 706 → 826 → 906 are 80, 120, 120 and 80 mm. They mirror the −Y
        ' half exactly; only the lengths differ.
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(706.0, result.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 80", result.Arrangement.LatticeGirders(18).Name)
        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(706.0, result.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 80", result.Arrangement.LatticeGirders(19).Name)
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(826.0, result.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", result.Arrangement.LatticeGirders(20).Name)
        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(826.0, result.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", result.Arrangement.LatticeGirders(21).Name)
        ' Girders 22 and 23 close the list at +906. Counting both halves, each direction has five
        ' 400, four 600 and three 800 mm girders, 6800 mm of girder per direction.
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(906.0, result.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", result.Arrangement.LatticeGirders(22).Name)
        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(906.0, result.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", result.Arrangement.LatticeGirders(23).Name)

        ' This cast throws InvalidCastException if Results does not implement IETAMultipleResults.
        ' The list holds six strips stepping outward from the column.
        Dim boundProof = CType(hdbPosition.Results, IETAMultipleResults).BoundProofList
        ' Each With block reads one strip by index, so the list must keep its order from the
        ' column outward. Any reordering would shift every check below.
        With boundProof(0)
            ' lu grows by the strip width b = 120 mm per strip: 240, 360, 480, 600, 720.
            Assert.AreEqual(240.0, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(120.0, .b.Value(Linear.mm), 0.0001)
            ' u is the mid-strip perimeter: (2570.97 + 3324.96) / 2 = 2947.96 mm.
            Assert.AreEqual(2947.9644737231, .u.Value(Linear.mm), 0.0001)
            ' uStart = u0 + 2π·(lu − b/2) = 1440 + 2π·180 = 2570.97 mm, which ties the strips to
            ' the critical perimeter u0.
            Assert.AreEqual(2570.97335529233, .uStart.Value(Linear.mm), 0.0001)
            ' uEnd − uStart = 2π · 120 = 753.98 mm. Each strip's uEnd is the next strip's uStart,
            ' so the strips join without gap or overlap.
            Assert.AreEqual(3324.95559215388, .uEnd.Value(Linear.mm), 0.0001)
            ' Au = u · b = 2947.96 · 120 = 353756 mm², which is 0.35376 m².
            Assert.AreEqual(0.353755736846772, .Au.Value(Surface.m2), 0.0001)
            ' Shear stress falls from veda at the inner edge, through ved, to vede at the outer
            ' edge.
            Assert.AreEqual(2.17746887024907, .veda.Value(Distributedload.N_mm2), 0.0001)
            ' ved lies between veda and vede but is not their mean. (2.17747 + 1.67771) / 2 =
            ' 1.92759, which is above 1.89585.
            Assert.AreEqual(1.89585094719406, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.67771133556031, .vede.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_c stays at 0.408 N/mm² in every strip. vRd_sy_MT and vRd_sy_ZT_1m also stay the
            ' same in every strip.
            Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' Here vRd_sy_HDB alone, 3.291, is well above ved of 1.896.
            Assert.AreEqual(3.29134163651198, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            ' No extra girders are needed while the lattice girder resistance vRd_sy_HDB still
            ' contributes.
            Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            ' In every strip of this test, req_Distance_ZT is zero exactly when req_vRd_sy_ZT is
            ' zero.
            Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With
        With boundProof(1)
            Assert.AreEqual(360.0, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(120.0, .b.Value(Linear.mm), 0.0001)
            ' u = u0 + 2π·lu = 1440 + 2π·360 = 3701.95 mm. The same formula gives u for every
            ' strip here, for example 1440 + 2π·839.13 = 6712.41 for strip 5.
            Assert.AreEqual(3701.94671058465, .u.Value(Linear.mm), 0.0001)
            Assert.AreEqual(3324.95559215388, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(4078.93782901543, .uEnd.Value(Linear.mm), 0.0001)
            Assert.AreEqual(0.444233605270158, .Au.Value(Surface.m2), 0.0001)
            ' This strip starts with the previous strip's vede, 1.67771.
            Assert.AreEqual(1.67771133556031, .veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.50365692019273, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.36146413102727, .vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_sy_HDB falls only slightly between the first two strips, from 3.291 to 3.237.
            Assert.AreEqual(3.23707489323113, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With
        With boundProof(2)
            Assert.AreEqual(480.0, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(120.0, .b.Value(Linear.mm), 0.0001)
            Assert.AreEqual(4455.9289474462, .u.Value(Linear.mm), 0.0001)
            Assert.AreEqual(4078.93782901543, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(4832.92006587698, .uEnd.Value(Linear.mm), 0.0001)
            Assert.AreEqual(0.534711473693544, .Au.Value(Surface.m2), 0.0001)
            Assert.AreEqual(1.36146413102727, .veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.24304606840375, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.14283910166374, .vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_sy_HDB drops more sharply here, to 2.239. Even so, 0.408 + 2.239 = 2.647 stays
            ' far above ved of 1.243.
            Assert.AreEqual(2.23894403233245, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With
        With boundProof(3)
            Assert.AreEqual(600.0, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(120.0, .b.Value(Linear.mm), 0.0001)
            Assert.AreEqual(5209.91118430775, .u.Value(Linear.mm), 0.0001)
            Assert.AreEqual(4832.92006587698, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(5586.90230273853, .uEnd.Value(Linear.mm), 0.0001)
            Assert.AreEqual(0.625189342116931, .Au.Value(Surface.m2), 0.0001)
            ' Unlike strips 1 and 2, veda here is not the previous strip's vede of 1.14284. The
            ' stress starts lower, at 0.95237.
            Assert.AreEqual(0.952365918053114, .veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.880741621429457, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.818593624370838, .vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_sy_HDB drops to 0.514 here. Even so, 0.408 + 0.514 + 0.266 = 1.188 exceeds ved
            ' of 0.881.
            Assert.AreEqual(0.51382091842056, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With
        With boundProof(4)
            Assert.AreEqual(720.0, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(120.0, .b.Value(Linear.mm), 0.0001)
            Assert.AreEqual(5963.8934211693, .u.Value(Linear.mm), 0.0001)
            Assert.AreEqual(5586.90230273853, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(6340.88453960008, .uEnd.Value(Linear.mm), 0.0001)
            Assert.AreEqual(0.715667210540316, .Au.Value(Surface.m2), 0.0001)
            ' veda here equals strip 3's vede, 0.818594, so from strip 3 outward each strip again
            ' starts where the last one ended.
            Assert.AreEqual(0.818593624370838, .veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.764124872242314, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.715965678945601, .vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' From this strip outward vRd_sy_HDB is zero, so only vRd_c and vRd_sy_MT remain.
            Assert.AreEqual(0.0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            ' req_vRd_sy_ZT = ved − vRd_c − vRd_sy_MT = 0.764125 − 0.408 − 0.265647 = 0.090478
            ' N/mm².
            Assert.AreEqual(0.0904782729379653, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            ' req_Distance_ZT of 400 mm is the only nonzero spacing in the list, paired with the
            ' only nonzero req_vRd_sy_ZT.
            Assert.AreEqual(400.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With
        With boundProof(5)
            ' The last strip is narrower, with b = 118.26 mm. Its perimeter growth is 2π · 118.26
            ' = 743.05 mm, and Au = 6712.41 · 118.26 = 0.79381 m².
            Assert.AreEqual(839.13, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(118.26, .b.Value(Linear.mm), 0.0001)
            Assert.AreEqual(6712.40928681361, .u.Value(Linear.mm), 0.0001)
            ' uStart = 1440 + 2π·(839.13 − 59.13) = 1440 + 2π·780 = 6340.88, matching the end of
            ' strip 4. uEnd = 1440 + 2π·898.26 = 7083.93.
            Assert.AreEqual(6340.88453960008, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(7083.93403402713, .uEnd.Value(Linear.mm), 0.0001)
            Assert.AreEqual(0.793809522258577, .Au.Value(Surface.m2), 0.0001)
            ' veda again takes over the previous strip's vede, 0.715966.
            Assert.AreEqual(0.715965678945601, .veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.673642723748891, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.635613750992944, .vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            ' Here ved is 0.673643, just below 0.408 + 0.265647 = 0.673647, so nothing further is
            ' required. A small change in load or geometry can push this strip into needing extra
            ' girders.
            Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            ' As in every strip but strip 4, req_Distance_ZT is zero here alongside a zero
            ' req_vRd_sy_ZT.
            Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With
    End Sub

End Class
