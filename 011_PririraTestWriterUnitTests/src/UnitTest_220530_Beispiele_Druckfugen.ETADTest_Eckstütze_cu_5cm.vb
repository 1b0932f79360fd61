Option Strict Off

Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Pririra.Contracts
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports Pririra.Calculation
Imports SellaVia.Common
Imports ProFi.Project

Partial Public Class UnitTest_220530_Beispiele_Druckfugen

#Region "ETA-D"

    ''' <summary>
    ''' Corner-column case with 5 cm bottom cover. Every intermediate value of the ETA-D run is
    ''' compared against reference numbers with an absolute tolerance of 0.0001 in the asserted
    ''' unit, so even small formula changes fail here.
    ''' </summary>
    <TestMethod>
    Public Sub ETADTest_Eckstütze_cu_5cm()

        ' The position object holds every input. The run only reads it after it is assigned to
        ' ViewController.Model further down, so all settings must be made on this one instance
        ' before Calculation.Start.
        Dim hdb As New HDBPosition

        ' The ETAD code is what the later double cast relies on: the strategy must be a
        ' MultipleCalculation whose static part is an ETA.CalculationEU. With any other code the
        ' cast throws before a single value is compared.
        hdb.Common.DesignCode = "ETAD"
        hdb.Common.UnitCase = 4
        hdb.Common.Product = EProduct.Pririra

        ' Matches every asserted girder Direction of (0, −1). All ten girders run along −Y,
        ' parallel to each other.
        hdb.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        hdb.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        ' Both joint flags stay off. The joint width, alignment and roughness set below are inputs
        ' only, and no assertion reads them back.
        hdb.Pririra.JointParallelToFDB = False
        hdb.Pririra.JointPerpendicularToFDB = False
        hdb.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4.0
        hdb.Pririra.VerificationOfShear = True
        hdb.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        hdb.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        ' The asserted girders are 400, 600 and 800 mm long, all inside this 40–80 cm band. The
        ' two girders in front of the column use the 80 cm maximum.
        hdb.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0
        hdb.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0
        hdb.Pririra.ArrangeFdbIIConstructively = False
        ' With staggering off, the two chained girder pairs at X = 256 and X = 496 are asserted to
        ' break at the same Y = −520.
        hdb.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        hdb.Pririra.ElementStaggering = False
        hdb.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        hdb.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        hdb.Pririra.JointWidth.Value(Linear.cm) = 4.0
        hdb.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        ' Paired with the 4 cm UpperLoopOfDiagonals value entered above.
        hdb.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
        ' Both yield strengths are 500 MN/m², which is the same as 500 N/mm².
        hdb.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500.0
        hdb.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500.0
        hdb.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8.0
        hdb.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12.0

        ' Comes back as h = 200 mm. Together with co = 20 and cu = 50 it fixes the 130 mm height
        ' of every asserted girder.
        hdb.Geometry.Slab.h.Value(Linear.cm) = 20.0
        ' Inputs here are in cm, while the calculation reports mm. dm 16 cm is asserted as d = 160
        ' and gives kappa = 1 + sqrt(200/160) = 2.118, which is capped to the 2.0 asserted below.
        hdb.Geometry.Slab.dm.Value(Linear.cm) = 16.0
        ' a and b of 24 cm come back as 240 mm and feed every perimeter. u0 = 4 × 240 = 960, and a
        ' + b = 480 is the straight part of u1, ua and each bond strip u.
        hdb.Geometry.Column.a.Value(Linear.cm) = 24.0
        hdb.Geometry.Column.b.Value(Linear.cm) = 24.0
        hdb.Geometry.Column.c.Value(Linear.cm) = 0.0
        hdb.Geometry.Column.e.Value(Linear.cm) = 0.0
        ' Left and top edges set with right and bottom free makes this a corner column. That
        ' choice drives every perimeter below: two column faces plus a quarter circle.
        hdb.Geometry.Column.IsEdgeLeft = True
        hdb.Geometry.Column.IsEdgeRight = False
        hdb.Geometry.Column.IsEdgeUp = True
        hdb.Geometry.Column.IsEdgeDown = False
        hdb.Geometry.Column.IsAutoInfluence = True
        hdb.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0
        ' The slab is 6000 × 6000 mm. The outermost asserted girder at X = 696 and the deepest
        ' girder end at Y = −920 lie well inside it.
        hdb.Geometry.Slab.LX(Linear.cm) = 600.0
        hdb.Geometry.Slab.LY(Linear.cm) = 600.0
        hdb.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
        hdb.Loads.StaticLoad.VEd.Value(Pointload.kN) = 150.0
        ' The 50 % increase is asserted as BetaFactor 1.5. Beta × VEd = 225 kN stays just under
        ' VRdmax ≈ 231.7 kN, so a larger increase or load would change the outcome of this case.
        hdb.Loads.StaticLoad.LoadIncreasePercent = 50.0
        ' The ratio entered below is asserted back as roh = 1.0, above the 0.75 asserted for
        ' MinRhoMoments in both directions.
        hdb.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The CType throws InvalidCastException unless RhoProvider is a rhoSimple. It therefore
        ' follows the SimpleRho selection. The value is in percent: 1.0 enters the shear formula
        ' as 100·0.01·25 = 25.
        CType(hdb.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.0
        ' The top cover of 2 cm is asserted as co = 20 mm and enters the 130 mm girder height.
        hdb.Geometry.Slab.Co.Value(Linear.cm) = 2.0
        ' The 5 cm bottom cover is what this test is about. With h = 200 and co = 20 it leaves
        ' girder height 200 − 20 − 50 = 130 mm, which shows up as "FDB 13" in the girder names.
        hdb.Geometry.Slab.Cu.Value(Linear.cm) = 5.0
        ' C25/30 gives fck = 25 N/mm². That 25 appears in 25^(1/3) for vRdc and as sqrt(25) = 5
        ' for vmin.
        hdb.Geometry.Slab.Concrete = "C25/30"

        ' The test enters no girder positions. The ten girders asserted below, with their
        ' positions and lengths, all come out of the run under these auto settings.
        hdb.Arrangement.AnchorChoice = "auto"
        hdb.Arrangement.Combinations.IsSpecialArrangement = False
        hdb.Arrangement.Combinations.ElementsArrangement = "auto"
        hdb.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        ' These bond-proof inputs describe two girder types and their spacing. The strip results
        ' at the end are read back through hdb.Results, not from etad.
        With hdb.Pririra.BondProof
            .DeductibleLoad.Value(Distributedload.kN_m2) = 6.75
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 6.0
                .Diagonal.Value(Linear.mm) = 6.0
                .TopChord.Value(Linear.mm) = 10.0
                .Height.Value(Linear.mm) = 80.0
                ' The assembling girder is type E, 80 mm high, with 6, 6 and 10 mm bars. It is
                ' spaced 500 mm as set next.
                .Type = ELatticeGirderType.E
            End With
            .AssemblingGirderDistance.Value(Linear.mm) = 500.0
            ' The additional girder is type EQ, 90 mm high, with 5, 7 and 5 mm bars.
            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5.0
                .Diagonal.Value(Linear.mm) = 7.0
                .TopChord.Value(Linear.mm) = 5.0
                .Height.Value(Linear.mm) = 90.0
                .Type = ELatticeGirderType.EQ
            End With
        End With

        ' GetCalcOption(Of IPerimeterOption) picks the option by interface type from the load's
        ' calc options. InnerOptions must be set before the run, and both perimeter types then
        ' come out as RectangularDk.
        Dim perimeterOption = hdb.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)()
        perimeterOption.InnerOptions = 2

        ' Calculation.Start takes no model argument, so the position and its calc options must be
        ' complete and assigned here before the run.
        ViewController.Model = hdb

        ' Shared call with no arguments. Its results are read afterwards from
        ' Calculation.PririraCalculationStrategy and from hdb.Results.
        Calculation.Start()

        ' Both casts throw if the ETAD design code did not produce a MultipleCalculation with a
        ' CalculationEU static part.
        Dim etad = CType(CType(Calculation.PririraCalculationStrategy, ETA.MultipleCalculation).StaticCalculation, ETA.CalculationEU)

        ' VEd is held in N, hence the division by 1000 to compare in kN.
        Assert.AreEqual(150.0, etad.VEd / 1000, 0.0001)
        Assert.AreEqual(1.5, etad.BetaFactor, 0.0001)
        ' Every length entered in cm comes back ×10 in mm: h 20→200, d 16→160, a and b 24→240, c
        ' and e 0→0, co 2→20, cu 5→50.
        Assert.AreEqual(200.0, etad.h, 0.0001)
        Assert.AreEqual(160.0, etad.d, 0.0001)
        Assert.AreEqual(240.0, etad.a, 0.0001)
        Assert.AreEqual(240.0, etad.b, 0.0001)
        Assert.AreEqual(0.0, etad.c, 0.0001)
        Assert.AreEqual(0.0, etad.e, 0.0001)
        Assert.AreEqual(20.0, etad.co, 0.0001)
        Assert.AreEqual(50.0, etad.cu, 0.0001)
        Assert.AreEqual("C25/30", etad.Concrete)
        ' roh keeps the percent value 1.0 as entered, not 0.01.
        Assert.AreEqual(1.0, etad.roh, 0.0001)
        ' 960 = 4 × 240, the whole column outline. u1 below uses only a + b = 480 of it plus the
        ' arc.
        Assert.AreEqual(960.0, etad.u0, 0.0001)
        ' For the corner column u1 = a + b + quarter circle at 2d = 240 + 240 + (π/2)·320 = 982.65
        ' mm.
        Assert.AreEqual(982.654824574367, etad.u1, 0.0001)
        Assert.AreEqual(2.0, etad.kappa, 0.0001)
        ' CRdc 0.12 and CRdc_a 0.1 are the only difference between vRdc1 and vRdc_a: 0.70176 /
        ' 0.58480 = 1.2 = 0.12 / 0.1.
        Assert.AreEqual(0.12, etad.CRdc, 0.0001)
        ' vRdc = CRdc·kappa·(100·rho·fck)^(1/3) = 0.12·2·25^(1/3) = 0.7018 N/mm². This is above
        ' vmin, so vmin does not govern.
        Assert.AreEqual(0.701764257171088, etad.vRdc1_m2, 0.0001)
        ' Equals vmin × d = 0.49497 × 160 = 79.196 N/mm.
        Assert.AreEqual(79.1959594928933, etad.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(150.0, etad.VEd / 1000.0, 0.0001)
        ' Worked number: 2.1 × 0.70176 × 160 × 982.65 ≈ 231 703 N.
        Assert.AreEqual(231.702923095733, etad.VRdmax / 1000.0, 0.0001)
        ' vmin = 0.035·kappa^1.5·sqrt(fck) = 0.035·2.828·5 = 0.49497 N/mm².
        Assert.AreEqual(0.494974746830583, etad.vmin_m2, 0.0001)

        ' ua_req is the perimeter at which vRdc_a·d·ua reaches VRdc_a: 0.5848 × 160 × 1763.41 ≈
        ' 165 000 N.
        Assert.AreEqual(1763.41257624621, etad.ua_req, 0.0001)
        ' From ua = a + b + (π/2)(ls + 1.5d): (1763.41 − 480)/(π/2) = 817.05, and 817.05 − 240 =
        ' 577.05 mm. The provided length matches the required one exactly.
        Assert.AreEqual(577.046165466309, etad.ls_req, 0.0001)
        Assert.AreEqual(577.046165466309, etad.ls_prov, 0.0001)
        Assert.AreEqual(0.1, etad.CRdc_a, 0.0001)
        ' Same formula as vRdc1 with CRdc_a: 0.1·2·25^(1/3) = 0.5848 N/mm².
        Assert.AreEqual(0.584803547642573, etad.vRdc_a_m2, 0.0001)
        ' min_vRdc_m_a and vmin_a_m2 equal their critical-perimeter counterparts, since vmin
        ' depends on kappa and fck, not on CRdc.
        Assert.AreEqual(79.1959594928933, etad.min_vRdc_m_a, 0.0001)
        ' The ua_req comment reproduces 0.5848 × 160 × 1763.41 ≈ 165 000 N. The tolerance here is
        ' 0.0001 kN, that is 0.1 N, so a drift of a fraction of a newton already fails.
        Assert.AreEqual(165.000039348014, etad.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, etad.vmin_a_m2, 0.0001)
        ' The minimum ratios are 0.75 in X, in Y and combined, all below the entered roh of 1.0.
        Assert.AreEqual(0.75, etad.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.75, etad.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.75, etad.MinRhoMomentsY, 0.0001)
        ' As_Req and AsReq are separate properties asserted to the same five values. Entry 0 is
        ' twice each of entries 1 to 3 (517.5 = 2 × 258.75).
        Assert.AreEqual(5, etad.As_Req.Count)
        Assert.AreEqual(517.5, etad.As_Req(0), 0.0001)
        Assert.AreEqual(258.75, etad.As_Req(1), 0.0001)
        Assert.AreEqual(258.75, etad.As_Req(2), 0.0001)
        Assert.AreEqual(258.75, etad.As_Req(3), 0.0001)
        ' This last entry, 79.88, is the starting value of AsReqUaDelta1cm and is the entry that
        ' AsProv(4) = 184.35 has to cover.
        Assert.AreEqual(79.8807942867279, etad.As_Req(4), 0.0001)
        Assert.AreEqual(5, etad.AsReq.Count)
        Assert.AreEqual(517.5, etad.AsReq(0), 0.0001)
        Assert.AreEqual(258.75, etad.AsReq(1), 0.0001)
        Assert.AreEqual(258.75, etad.AsReq(2), 0.0001)
        Assert.AreEqual(258.75, etad.AsReq(3), 0.0001)
        Assert.AreEqual(79.8807942867279, etad.AsReq(4), 0.0001)
        ' The series starts at As_Req(4) = 79.88 and grows by exactly 21.5625 per entry, nine
        ' entries in all.
        Assert.AreEqual(9, etad.AsReqUaDelta1cm.Count)
        Assert.AreEqual(79.8807942867279, etad.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(101.443294286728, etad.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(123.005794286728, etad.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(144.568294286728, etad.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(166.130794286728, etad.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(187.693294286728, etad.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(209.255794286728, etad.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(230.818294286728, etad.AsReqUaDelta1cm(7), 0.0001)
        ' Last entry: 79.88 + 8 × 21.5625 = 252.38.
        Assert.AreEqual(252.380794286728, etad.AsReqUaDelta1cm(8), 0.0001)
        ' Two girders sit in front of the column with diagonals and eight lie outside it without,
        ' as the per-girder assertions below show.
        Assert.AreEqual(10, etad.Arrangement.LatticeGirders.Count)
        ' There is one AsProv entry per AsReq entry, compared index by index.
        Assert.AreEqual(5, etad.Arrangement.AsProv.Count)
        ' Each AsProv entry must be at least the matching AsReq entry, e.g. 184.35 ≥ 79.88 for the
        ' last one. This holds for all five entries, consistent with IsSufficientReinforcement
        ' asserted True.
        Assert.AreEqual(917.332245857392, etad.Arrangement.AsProv(0), 0.0001)
        ' AsProv(0) and AsProv(1) are equal at 917.33, while AsReq(0) is twice AsReq(1). The
        ' margin at entry 0 is 917.33 − 517.5 = 399.83.
        Assert.AreEqual(917.332245857392, etad.Arrangement.AsProv(1), 0.0001)
        ' Entries 2 and 3 provide 614.50 and 610.08 against 258.75 required each.
        Assert.AreEqual(614.495963658309, etad.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(610.084264028237, etad.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(184.348789097493, etad.Arrangement.AsProv(4), 0.0001)
        ' All three flags must hold for this case. A failing spacing or reinforcement check would
        ' show up here even if every numeric value above still matched.
        Assert.AreEqual(True, etad.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, etad.Arrangement.IsSuccess)
        Assert.AreEqual(True, etad.Arrangement.IsSufficientReinforcement)
        ' The arrangement's ls_prov carries a unit. Read in mm it equals etad.ls_prov and ls_req,
        ' 577.05 mm.
        Assert.AreEqual(577.046165466309, etad.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        Assert.AreEqual(117.333333333333, etad.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' 240 mm equals 1.5 × d. The girders outside the column front are 80 to 120 mm apart in X,
        ' well inside it.
        Assert.AreEqual(240, etad.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Both perimeter types are RectangularDk with InnerOptions = 2 set before the run.
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularDk, etad.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularDk, etad.OuterPerimeterType)

        ' The two girders in front of the column are 98.67 mm apart in X (−40 to 58.67), within
        ' MaxDistanceZoneC of 117.33 mm. They alone carry diagonals.
        Assert.AreEqual(-40.0, etad.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Y = −120 is −b/2 for b = 240. Girders 0 and 1 start there and, running 800 mm along −Y,
        ' end at Y = −920.
        Assert.AreEqual(-120.0, etad.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, etad.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, etad.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(130.0, etad.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' 800 mm is the 80 cm MaxLatticeGirderLength entered above.
        Assert.AreEqual(800.0, etad.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The last number in each name is the length in cm. The 600 and 400 mm girders further
        ' down are named "- 60" and "- 40".
        Assert.AreEqual("FDB 13 / 4 - 80", etad.Arrangement.LatticeGirders(0).Name)
        Assert.AreEqual(58.6666666666667, etad.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-120.0, etad.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, etad.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, etad.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(130.0, etad.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(800.0, etad.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 80", etad.Arrangement.LatticeGirders(1).Name)
        ' Girder 2 starts at Y = 80, 200 mm ahead of the front girders' start at −120. At X = 176
        ' it stands alone: its 600 mm run ends at Y = −520 with no girder continuing it.
        Assert.AreEqual(176.0, etad.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(80.0, etad.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, etad.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, etad.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(130.0, etad.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0, etad.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 60", etad.Arrangement.LatticeGirders(2).Name)
        ' X positions outside the column front are 176, 256, 376, 496, 616 and 696, giving gaps of
        ' 80, 120, 120, 120 and 80 mm.
        Assert.AreEqual(256.0, etad.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(80.0, etad.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, etad.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, etad.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(130.0, etad.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600.0, etad.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 60", etad.Arrangement.LatticeGirders(3).Name)
        Assert.AreEqual(256.0, etad.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        ' This girder starts where girder 3 ends: 80 − 600 = −520 along the −Y direction, so the
        ' two butt end to end. Girders 6 and 7 repeat the same pattern at X = 496.
        Assert.AreEqual(-520.0, etad.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, etad.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, etad.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(130.0, etad.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        ' The chain of 600 + 400 mm runs from Y = 80 to −920. It ends at the same Y as the two 800
        ' mm front girders.
        Assert.AreEqual(400.0, etad.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 40", etad.Arrangement.LatticeGirders(4).Name)
        ' Girder 5 at X = 376 is a single 400 mm girder ending at Y = −320, shorter than the
        ' chains on both sides.
        Assert.AreEqual(376.0, etad.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(80.0, etad.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, etad.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, etad.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(130.0, etad.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400.0, etad.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 40", etad.Arrangement.LatticeGirders(5).Name)
        Assert.AreEqual(496.0, etad.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(80.0, etad.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, etad.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, etad.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(130.0, etad.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, etad.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 60", etad.Arrangement.LatticeGirders(6).Name)
        Assert.AreEqual(496.0, etad.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-520.0, etad.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, etad.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, etad.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(130.0, etad.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.0, etad.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 40", etad.Arrangement.LatticeGirders(7).Name)
        ' Girders 8 and 9, at X = 616 and 696, are single 400 mm girders ending at Y = −320 like
        ' girder 5.
        Assert.AreEqual(616.0, etad.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(80.0, etad.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, etad.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, etad.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(130.0, etad.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400.0, etad.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 40", etad.Arrangement.LatticeGirders(8).Name)
        ' Index 9 is the last girder, matching the count of ten asserted above.
        Assert.AreEqual(696.0, etad.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(80.0, etad.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, etad.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, etad.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(130.0, etad.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400.0, etad.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 13 / 4 - 40", etad.Arrangement.LatticeGirders(9).Name)

        ' Bond results are read from hdb.Results, not from etad. The casts throw if the results
        ' object lacks those interfaces.
        With CType(CType(hdb.Results, IETAMultipleResults), IBondProofResults).BoundProofList
            ' Items are asserted in order of increasing lu and u, from item 0 to item 8.
            With .Item(0)
                ' Strips are 120 mm wide (b) with midlines lu = 240, 360, … mm. u = a + b +
                ' (π/2)·lu = 480 + 1.5708·240 = 856.99 mm. uStart and uEnd use lu ∓ b/2, and Au =
                ' b·u = 120 × 856.99 mm² = 0.1028 m².
                Assert.AreEqual(240.0, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(120.0, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(856.991118430775, .u.Value(Linear.mm), 0.0001)
                ' uStart = 480 + (π/2)·(240 − 60) = 480 + 282.74 = 762.74 mm.
                Assert.AreEqual(762.743338823081, .uStart.Value(Linear.mm), 0.0001)
                ' uEnd of each strip equals uStart of the next, so the strips cover the zone
                ' without gaps or overlap. uEnd − uStart = (π/2)·120 = 188.50 mm.
                Assert.AreEqual(951.238898038469, .uEnd.Value(Linear.mm), 0.0001)
                Assert.AreEqual(0.102838934211693, .Au.Value(Surface.m2), 0.0001)
                ' veda of each strip equals vede of the previous one for items 0–3 and 4–8.
                ' Between items 3 and 4 it drops from 1.814 to 1.008.
                Assert.AreEqual(3.66897446768884, .veda.Value(Distributedload.N_mm2), 0.0001)
                ' ved lies between veda and vede. Stress × perimeter barely changes across the
                ' strip: 3.669 × 762.74 ≈ 2799, 3.260 × 856.99 ≈ 2794 and 2.933 × 951.24 ≈ 2790
                ' N/mm.
                Assert.AreEqual(3.26036396974817, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.93251872736589, .vede.Value(Distributedload.N_mm2), 0.0001)
                ' vRd_c 0.408, vRd_sy_MT 0.2322 and vRd_sy_ZT_1m 0.2015 are the same in all nine
                ' strips. Only the stresses and vRd_sy_HDB change from strip to strip.
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                ' Worked number: 3.260 − 0.408 − 4.057 − 0.232 = −1.437. The result is negative,
                ' so the asserted shortfall is 0.
                Assert.AreEqual(4.05654615158096, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                ' req_vRd_sy_ZT = ved − vRd_c − vRd_sy_HDB − vRd_sy_MT when positive, else 0. Here
                ' the girders cover the stress with a wide margin.
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                ' A zero shortfall comes with a zero required distance in every strip where it
                ' occurs.
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            With .Item(1)
                Assert.AreEqual(360.0, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(120.0, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1045.48667764616, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(951.238898038469, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1139.73445725386, .uEnd.Value(Linear.mm), 0.0001)
                ' Au = 120 × 1045.49 = 125 458 mm² = 0.12546 m².
                Assert.AreEqual(0.12545840131754, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(2.93251872736589, .veda.Value(Distributedload.N_mm2), 0.0001)
                ' Worked number: 2.663 − 0.408 − 2.836 − 0.232 = −0.813, so the shortfall is 0.
                Assert.AreEqual(2.66332582769231, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.43823489971627, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.83645350096587, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            With .Item(2)
                Assert.AreEqual(480.0, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(120.0, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1233.98223686155, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1139.73445725386, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1328.23001646924, .uEnd.Value(Linear.mm), 0.0001)
                Assert.AreEqual(0.148077868423386, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(2.43823489971627, .veda.Value(Distributedload.N_mm2), 0.0001)
                ' Worked number: 2.247 − 0.408 − 2.392 − 0.232 = −0.785, so the shortfall is 0.
                Assert.AreEqual(2.24714082332019, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.08280661153193, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.39229329800818, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            With .Item(3)
                Assert.AreEqual(600.0, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(120.0, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1422.47779607694, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1328.23001646924, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1516.72557568463, .uEnd.Value(Linear.mm), 0.0001)
                Assert.AreEqual(0.170697335529233, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(2.08280661153193, .veda.Value(Distributedload.N_mm2), 0.0001)
                ' Worked number: 1.940 − 0.408 − 2.024 − 0.232 = −0.724, so the shortfall is 0.
                Assert.AreEqual(1.93991325446148, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.81446381360701, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.02370648988776, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            With .Item(4)
                Assert.AreEqual(720.0, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(120.0, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1610.97335529233, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1516.72557568463, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1705.22113490002, .uEnd.Value(Linear.mm), 0.0001)
                Assert.AreEqual(0.193316802635079, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(1.0080354520039, .veda.Value(Distributedload.N_mm2), 0.0001)
                ' Worked number: 0.946 − 0.408 − 0.742 − 0.232 = −0.436. The margin is smaller
                ' than in earlier strips but still gives a shortfall of 0.
                Assert.AreEqual(0.94633149556518, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.891292862269574, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                ' From this strip on vRd_sy_HDB falls off: 0.742 here, 0.152 next, then 0.
                Assert.AreEqual(0.742093559528584, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            With .Item(5)
                Assert.AreEqual(840.0, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(120.0, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1799.46891450771, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1705.22113490002, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1893.71669411541, .uEnd.Value(Linear.mm), 0.0001)
                Assert.AreEqual(0.215936269740925, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(0.891292862269574, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.84187225660415, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.797230873115753, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.152165623896886, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                ' Worked number: 0.84187 − (0.408 + 0.15217 + 0.23216) = 0.04954 N/mm². A 400 mm
                ' distance is reported only where this shortfall is positive (items 5 to 7).
                Assert.AreEqual(0.0495430993729421, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                ' The positive shortfalls 0.0495, 0.1165 and 0.0456 all stay below vRd_sy_ZT_1m =
                ' 0.2015, and each reports the same 400 mm distance.
                Assert.AreEqual(400.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            With .Item(6)
                Assert.AreEqual(960.0, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(120.0, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1987.9644737231, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1893.71669411541, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(2082.21225333079, .uEnd.Value(Linear.mm), 0.0001)
                Assert.AreEqual(0.238555736846772, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(0.797230873115753, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.756688974689774, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.719689892767498, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                ' With no girder contribution left: 0.75669 − 0.408 − 0.23216 = 0.11653 N/mm².
                Assert.AreEqual(0.116525441355453, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(400.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            With .Item(7)
                Assert.AreEqual(1080.0, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(120.0, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(2176.46003293849, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(2082.21225333079, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(2270.70781254618, .uEnd.Value(Linear.mm), 0.0001)
                ' Au = 120 × 2176.46 = 261 175 mm² = 0.26118 m².
                Assert.AreEqual(0.261175203952619, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(0.719689892767498, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.685773381007648, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.65455560483007, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                ' Worked number: 0.68577 − 0.408 − 0.23216 = 0.04561 N/mm². It is smaller than in
                ' item 6 because ved keeps falling.
                Assert.AreEqual(0.0456098476733263, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(400.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            With .Item(8)
                ' The last strip is narrower, b = 58.72 mm around lu = 1169.36, so uEnd − uStart =
                ' (π/2)·58.72 = 92.24 mm and Au shrinks accordingly.
                Assert.AreEqual(1169.36, .lu.Value(Linear.mm), 0.0001)
                ' b = 58.72 ends the last strip at lu + b/2 = 1198.72 mm, and 480 + (π/2)·1198.72
                ' = 2362.94 mm is its uEnd.
                Assert.AreEqual(58.7199999999998, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(2316.82639270088, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(2270.70781254618, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(2362.94497285558, .uEnd.Value(Linear.mm), 0.0001)
                ' Au = 58.72 × 2316.83 = 136 044 mm² = 0.13604 m².
                Assert.AreEqual(0.136044045779395, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(0.65455560483007, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.6401635156312, .ved.Value(Distributedload.N_mm2), 0.0001)
                ' This vede has no following strip to hand its value on to.
                Assert.AreEqual(0.626306358374125, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                ' ved 0.64016 equals 0.408 + 0.23216 to the last digit, so the shortfall is zero
                ' right at the limit. A tiny rise in load or perimeter change would give a
                ' positive value and a 400 mm distance here.
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
        End With
    End Sub

#End Region

End Class
