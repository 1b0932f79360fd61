Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports ProFi.Project
Imports ProFi.Contracts
Imports Pririra.Contracts

Partial Public Class UnitTest_220530_Beispiele_Druckfugen

    ''' <summary>
    ''' End-to-end check of one left edge column (24 × 48 cm) in a 21 cm slab with lattice
    ''' girders and a compression joint. Every double is compared with an absolute tolerance of
    ''' 0.0001, so for large values such as 3225.8 almost any change to the calculation breaks
    ''' the test, and the related expectations have to be updated together.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_Randstütze_Träger_mittig_vor_Stütze_gelöscht_3()

        ' All inputs go onto this one position object, and the calculation only receives it
        ' through ViewController.Model once every setting is made. The same object is read again
        ' at the end: its Results property supplies the bond proof list. It therefore carries both
        ' the inputs and part of the output of this test.
        Dim hdb As New HDBPosition()

        'Berechnungsgrundlage
        hdb.Common.DesignCode = "ETAD"
        hdb.Common.UnitCase = 3
        hdb.Common.Product = EProduct.Pririra

        'Vorberechnung

        '1.Pririraträger (FGT)
        hdb.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        ' The load direction is compression and the joint runs only parallel to the girders, with
        ' the perpendicular flag False. Every girder, reinforcement and bond value asserted below
        ' is pinned for this one combination.
        hdb.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        hdb.Pririra.JointParallelToFDB = True
        hdb.Pririra.JointPerpendicularToFDB = False
        ' The 4 cm loop height is typed in by hand, which matches the Manual input option set
        ' further down. Changing either setting can shift the results asserted at the end.
        hdb.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        hdb.Pririra.VerificationOfShear = True
        hdb.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' With zero distance to the column face, the girders in front of the column start at X
        ' = 120, which is a/2 for a = 240 mm.
        hdb.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' These bounds show up in the layout: every girder length is 400, 600 or 800 mm, all
        ' inside 40–80 cm.
        hdb.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        ' The longest girders asserted below, 800 mm, sit exactly at this maximum: the outer rows
        ' at Y = ±642.5 and the front-of-column girders at Y = −170 and 57. Lowering the maximum
        ' would break those length and name asserts.
        hdb.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80

        hdb.Pririra.ArrangeFdbIIConstructively = False
        hdb.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        ' The layout bears out the lack of staggering. Every outer row starts at X = −70 and every
        ' follow-on girder starts at X = 530, so the rows are not offset against each other.
        hdb.Pririra.ElementStaggering = False
        hdb.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Left
        hdb.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom
        hdb.Pririra.JointWidth.Value(Linear.cm) = 4
        hdb.Pririra.SurfaceRoughness = Contracts.ESurfaceRoughness.rough
        hdb.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        ' MN/m² equals N/mm², so both yield strengths are 500 N/mm². That is the same unit the
        ' bond proof resistances at the end are read in.
        hdb.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        hdb.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        ' Every input goes through Value with an explicit unit, so mm, cm, MN/m² and kN/m² can be
        ' mixed here. The number must match its unit argument, because the setter does the
        ' conversion and a wrong unit silently scales the input.
        hdb.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        hdb.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        'Geometrie
        hdb.Geometry.Slab.h.Value(Linear.cm) = 21
        ' dm gives d = 130 mm, and many expectations below follow from it. The bond bands
        ' start at lu = 195 = 1.5·d and step by 97.5 = 0.75·d. kappa is capped at 2.0 because
        ' 1 + √(200/130) ≈ 2.24.
        hdb.Geometry.Slab.dm.Value(Linear.cm) = 13

        ' a and b set the perimeters. u0 = 1440 = 2·(240 + 480). With the left edge, u1 =
        ' 2·240 + 480 + 2π·130 = 1776.81.
        hdb.Geometry.Column.a.Value(Linear.cm) = 24
        hdb.Geometry.Column.b.Value(Linear.cm) = 48
        ' With c and e at zero, no extra term enters the perimeters. u0 = 1440 and u1 = 1776.81
        ' are fully explained by a, b and d, and both c and e are asserted back as 0.
        hdb.Geometry.Column.c.Value(Linear.cm) = 0
        hdb.Geometry.Column.e.Value(Linear.cm) = 0
        ' Only the left edge is set, so each perimeter below has the form 960 + π·r with 960 =
        ' 2a + b. For example, bond band 0 has u = 960 + π·195 = 1572.61.
        hdb.Geometry.Column.IsEdgeLeft = True
        hdb.Geometry.Column.IsEdgeRight = False
        hdb.Geometry.Column.IsEdgeUp = False
        hdb.Geometry.Column.IsEdgeDown = False
        hdb.Geometry.Column.IsAutoInfluence = True
        hdb.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        'Geometrie
        hdb.Geometry.Slab.LX(Linear.cm) = 600
        ' The slab is 6000 × 6000 mm. The arranged girders stay within X = −70 to 930 and Y = −820
        ' to 820, a span of 1000 × 1640 mm.
        hdb.Geometry.Slab.LY(Linear.cm) = 600
        hdb.Geometry.slab.SlabType = EnumDictionary.SlabTyp.Composite

        'Belastung
        hdb.Loads.StaticLoad.VEd.Value(Pointload.kN) = 250
        ' The 40 % increase is asserted as BetaFactor = 1.4.
        hdb.Loads.StaticLoad.LoadIncreasePercent = 40
        ' The ratio option makes the reinforcement a single percentage. The 1.41 set through
        ' rhoSimple comes back unchanged as roh.
        hdb.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The DirectCast only succeeds if RhoProvider is a rhoSimple, so the SimpleInput line
        ' stays above it. Rho is in percent: 1.41 % at fck 25 gives 100·ρ·fck = 35.25, which
        ' is used in vRdc1.
        DirectCast(hdb.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.41
        ' The covers set the girder height: 210 − 30 − 30 = 150 mm, as asserted for every
        ' girder.
        hdb.Geometry.Slab.Co.Value(Linear.cm) = 3
        hdb.Geometry.Slab.Cu.Value(Linear.cm) = 3
        ' fck = 25 from this class feeds vmin and vRdc below.
        hdb.Geometry.Slab.Concrete = "C25/30"

        'Arrangement
        hdb.Arrangement.AnchorChoice = "auto"
        ' With no special arrangement and automatic element choice, the 22 girders asserted below
        ' come from the calculation's own layout rules. Any change to those rules shows up first
        ' in the position, length and name asserts.
        hdb.Arrangement.Combinations.IsSpecialArrangement = False
        hdb.Arrangement.Combinations.ElementsArrangement = "auto"
        hdb.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        'Verbundprüfung des zuzulegenden Lastfalls
        With hdb.Pririra.BondProof
            ' The load is given in kN/m², which is 0.0070875 N/mm² in the unit of the bond proof
            ' stresses further down.
            .DeductibleLoad.Value(Distributedload.kN_m2) = 7.0875

            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 6
                .Diagonal.Value(Linear.mm) = 6
                .TopChord.Value(Linear.mm) = 10
                ' This 80 mm height, like the 90 mm of the additional girders below, is only a
                ' bond proof input. Every arranged girder is asserted at 150 mm instead, so
                ' neither value appears in the layout.
                .Height.Value(Linear.mm) = 80
                .Type = ELatticeGirderType.E
            End With

            ' The spacing is set in mm, while the slab and column geometry above is in cm.
            .AssemblingGirderDistance.Value(Linear.mm) = 500

            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 7
                .TopChord.Value(Linear.mm) = 5
                .Height.Value(Linear.mm) = 90
                .Type = ELatticeGirderType.EQ
            End With
        End With

        'Option
        hdb.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2

        'Berechnung
        'Vorsetzen der Berechnung
        ViewController.Model = hdb
        ' Every input the asserts depend on is set above this call; nothing after it changes
        ' the model.
        Calculation.Start()

        ' Both DirectCasts throw an InvalidCastException if the strategy is not a
        ' MultipleCalculation or its StaticCalculation is not a CalculationEU.
        Dim StaticCalculation = DirectCast(DirectCast(calculation.PririraCalculationStrategy, Calculation.ETA.MultipleCalculation).StaticCalculation, Calculation.ETA.CalculationEU)


        '####TEST####

        'Last
        Assert.AreEqual(250, StaticCalculation.VEd / 1000, 0.0001)

        'punchingShear
        Assert.AreEqual(1.4, StaticCalculation.BetaFactor, 0.0001)
        ' StaticCalculation reports lengths in mm and forces in N, which is why the cm inputs
        ' appear ×10 and VEd is divided by 1000.
        Assert.AreEqual(210, StaticCalculation.h, 0.0001)
        Assert.AreEqual(130, StaticCalculation.d, 0.0001)
        ' a and b come back as 240 and 480 mm. a is the side counted twice in 2a + b = 960, the
        ' straight part of every edge perimeter below.
        Assert.AreEqual(240, StaticCalculation.a, 0.0001)
        Assert.AreEqual(480, StaticCalculation.b, 0.0001)
        Assert.AreEqual(0, StaticCalculation.c, 0.0001)
        Assert.AreEqual(0, StaticCalculation.e, 0.0001)
        Assert.AreEqual(30, StaticCalculation.co, 0.0001)
        Assert.AreEqual(30, StaticCalculation.cu, 0.0001)
        ' The concrete class is compared as the exact string given in the input.
        Assert.AreEqual("C25/30", StaticCalculation.Concrete)
        ' roh stays in percent, matching the 1.41 entered, and not as the fraction 0.0141.
        Assert.AreEqual(1.41, StaticCalculation.roh, 0.0001)
        ' 1440 = 2·(240 + 480).
        Assert.AreEqual(1440, StaticCalculation.u0, 0.0001)
        ' 1776.81 = 2·240 + 480 + 2π·130.
        Assert.AreEqual(1776.81408993335, StaticCalculation.u1, 0.0001)
        ' 1 + √(200/130) ≈ 2.24, capped at 2.0.
        Assert.AreEqual(2.0, StaticCalculation.kappa, 0.0001)
        ' 0.12 equals 0.18/1.5.
        Assert.AreEqual(0.12, StaticCalculation.CRdc, 0.0001)
        ' 0.12 · 2.0 · 35.25^(1/3) = 0.12 · 2 · 3.2788 ≈ 0.7869.
        Assert.AreEqual(0.786920662340365, StaticCalculation.vRdc1_m2, 0.0001)
        ' vmin·d = 0.49497 · 130 = 64.35, a per-length value.
        Assert.AreEqual(64.3467170879758, StaticCalculation.min_vRdc_m_crit, 0.0001)
        ' Against this VEd, β·VEd = 1.4 · 250 = 350 kN, which stays below VRdmax = 381.71 kN.
        Assert.AreEqual(250, StaticCalculation.VEd / 1000, 0.0001)
        ' 381.71 kN = 2.1 · vRdc1 · u1 · d = 2.1 · 0.78692 · 1776.81 · 130 N.
        Assert.AreEqual(381.711799698149, StaticCalculation.VRdmax / 1000, 0.0001)
        ' 0.035 · 2.0^1.5 · √25 = 0.035 · 2.828 · 5 = 0.49497.
        Assert.AreEqual(0.494974746830583, StaticCalculation.vmin_m2, 0.0001)
        ' ua_req = 960 + π·(ls_req + 195) = 960 + π·721.23 = 3225.82. It therefore moves
        ' together with ls_req.
        Assert.AreEqual(3225.81691115587, StaticCalculation.ua_req, 0.0001)
        ' ls_req and ls_prov are equal in this case, and the arrangement reports the same
        ' ls_prov.
        Assert.AreEqual(526.231644153595, StaticCalculation.ls_req, 0.0001)
        Assert.AreEqual(526.231644153595, StaticCalculation.ls_prov, 0.0001)
        ' vRdc_a uses 0.1 where vRdc1 uses 0.12, so it is 0.1/0.12 = 5/6 of vRdc1: 0.78692 · 5/6 =
        ' 0.65577, as asserted just below.
        Assert.AreEqual(0.1, StaticCalculation.CRdc_a, 0.0001)
        ' 0.1 · 2.0 · 3.2788 ≈ 0.6558.
        Assert.AreEqual(0.655767218616971, StaticCalculation.vRdc_a_m2, 0.0001)
        ' Both minima are 64.35 because vmin_a equals vmin and d is unchanged. They lie below
        ' vRdc_a·d = 0.65577 · 130 = 85.25 and vRdc1·d = 0.78692 · 130 = 102.30.
        Assert.AreEqual(64.3467170879758, StaticCalculation.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a · ua_req · d = 0.65577 · 3225.82 · 130 ≈ 275,000 N.
        Assert.AreEqual(274.99997315921, StaticCalculation.VRdc_a / 1000, 0.0001)
        ' vmin_a repeats vmin exactly, so a change to kappa or fck moves both of these asserts
        ' together.
        Assert.AreEqual(0.494974746830583, StaticCalculation.vmin_a_m2, 0.0001)

        ''Biegebemessung 
        Assert.AreEqual(0.675277720645365, StaticCalculation.MinRhoMoments, 0.0001)
        ' MinRhoMoments is the geometric mean of X and Y: √(0.48 · 0.95) = 0.67528.
        Assert.AreEqual(0.48, StaticCalculation.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.95, StaticCalculation.MinRhoMomentsY, 0.0001)

        'AsReq
        Assert.AreEqual(5, StaticCalculation.As_Req.Count)
        ' Values 1–3 are half of value 0 (805 / 2 = 402.5), and the last entry is smaller at
        ' 361.14.
        Assert.AreEqual(805, StaticCalculation.As_Req.Item(0), 0.0001)
        Assert.AreEqual(402.5, StaticCalculation.As_Req.Item(1), 0.0001)
        Assert.AreEqual(402.5, StaticCalculation.As_Req.Item(2), 0.0001)
        Assert.AreEqual(402.5, StaticCalculation.As_Req.Item(3), 0.0001)
        Assert.AreEqual(361.142172018687, StaticCalculation.As_Req.Item(4), 0.0001)

        ' AsReq is asserted with exactly the same five values as As_Req, so the two
        ' collections have to stay equal.
        Assert.AreEqual(5, StaticCalculation.AsReq.Count)
        Assert.AreEqual(805, StaticCalculation.AsReq(0), 0.0001)
        Assert.AreEqual(402.5, StaticCalculation.AsReq(1), 0.0001)
        Assert.AreEqual(402.5, StaticCalculation.AsReq(2), 0.0001)
        Assert.AreEqual(402.5, StaticCalculation.AsReq(3), 0.0001)
        Assert.AreEqual(361.142172018687, StaticCalculation.AsReq(4), 0.0001)

        Assert.AreEqual(2, StaticCalculation.AsReqUaDelta1cm.Count)
        ' The first entry equals As_Req(4), 361.142.
        Assert.AreEqual(361.142172018687, StaticCalculation.AsReqUaDelta1cm(0), 0.0001)
        ' The second entry, 402.424, sits 0.076 below the 402.5 of As_Req items 1–3.
        Assert.AreEqual(402.424223300738, StaticCalculation.AsReqUaDelta1cm(1), 0.0001)

        'FDB Anordnung
        Assert.AreEqual(22, StaticCalculation.Arrangement.LatticeGirders.Count)
        ' There are five provided areas, index for index against the five required ones.
        Assert.AreEqual(5, StaticCalculation.Arrangement.AsProv.Count)

        'AsProv
        Assert.AreEqual(1853.33736566593, StaticCalculation.Arrangement.AsProv(0), 0.0001)
        ' The ratios of provided to required area are: item 0 ≈ 2.30, item 1 ≈ 3.40, item 2 ≈
        ' 3.06, item 3 ≈ 2.47 and item 4 ≈ 3.26. Item 0 has the smallest margin.
        Assert.AreEqual(1369.00792117016, StaticCalculation.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(1231.06103786131, StaticCalculation.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(995.642124487391, StaticCalculation.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(1175.57921395481, StaticCalculation.Arrangement.AsProv(4), 0.0001)

        Assert.AreEqual(True, StaticCalculation.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, StaticCalculation.Arrangement.IsSuccess)
        ' Every provided area exceeds the required one at the same index, from 1853.3 ≥ 805
        ' down to 1175.6 ≥ 361.1.
        Assert.AreEqual(True, StaticCalculation.Arrangement.IsSufficientReinforcement)
        ' The arrangement's ls_prov, read in mm, matches StaticCalculation.ls_prov.
        Assert.AreEqual(526.231644153595, StaticCalculation.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' The front-of-column girders are 113 mm apart in Y (−170 to −57) and 114 mm apart (−57 to
        ' 57 and 57 to 171), so none of the gaps is above this 114.
        Assert.AreEqual(114, StaticCalculation.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' Zone D's maximum distance is twice zone C's: 228 = 2 · 114.
        Assert.AreEqual(228, StaticCalculation.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Both perimeters are rectangular. With the left edge, 960 + π·r matches an outline along
        ' the sides a, b and a with two quarter-circle corners of radius r. u1 is the case r = 2d
        ' = 260, since π·260 = 2π·130.
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, StaticCalculation.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, StaticCalculation.OuterPerimeterType)

        ''First Lattice Girder
        Assert.AreEqual(-70, StaticCalculation.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' The girder list is ordered by Y ascending and then X ascending, and every assert
        ' below depends on that order. The rows are at ±820, ±740, ±642.5, ±545, ±447.5, ±350,
        ' ±285 and around the column axis.
        Assert.AreEqual(-820, StaticCalculation.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' DirectionOfFDB is Horizontal, and each of the 22 girders is asserted with direction (1,
        ' 0). All girders therefore run in +X from their base point.
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' 150 = slab h 210 minus both 30 mm covers.
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' Outer-row girders lie at |Y| ≥ 285, beyond b/2 = 240, so none of them is in front of the
        ' column.
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' The name suffix is the length in cm: 400 mm gives "- 40", 600 gives "- 60", 800
        ' gives "- 80".
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' "15" in the name is the 150 mm height in cm.
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(0).Name)

        ''Second Lattice Girder
        Assert.AreEqual(-70, StaticCalculation.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        ' The first two rows are only 80 mm apart. From −740 to −350 the rows step by 97.5 mm, the
        ' same as the bond band width. The steps are then 65 mm to −285 and 115 mm to the first
        ' front girder at −170.
        Assert.AreEqual(-740, StaticCalculation.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        ' With no follow-on girder, this row ends at X = −70 + 400 = 330.
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(1).Name)

        ''Third Lattice Girder
        Assert.AreEqual(-70, StaticCalculation.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-642.5, StaticCalculation.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        ' The rows at ±642.5 are the only outer rows with 800 mm girders, reaching X = −70 + 800 =
        ' 730.
        Assert.AreEqual(800, StaticCalculation.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", StaticCalculation.Arrangement.LatticeGirders(2).Name)

        ''Fourth Lattice Girder
        Assert.AreEqual(-70, StaticCalculation.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        ' Like the rows at ±740 and ±820, this row holds a single 400 mm girder, but it sits 97.5
        ' mm from both of its neighbours.
        Assert.AreEqual(-545, StaticCalculation.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(3).Name)

        ''Fiveth Lattice Girder
        Assert.AreEqual(-70, StaticCalculation.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        ' This row is split in two: a 600 mm girder from X = −70 to 530, then a 400 mm girder from
        ' 530 to 930, 1000 mm in total.
        Assert.AreEqual(-447.5, StaticCalculation.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, StaticCalculation.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", StaticCalculation.Arrangement.LatticeGirders(4).Name)

        ''Sixth Lattice Girder
        Assert.AreEqual(530, StaticCalculation.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        ' This girder starts at X = 530, which is where girder 4 ends (−70 + 600), on the same
        ' Y row. The same pairing holds at Y = −285, 285 and 447.5.
        Assert.AreEqual(-447.5, StaticCalculation.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        ' 530 + 400 = 930 is the largest X end of any girder. The follow-on girders at Y = −285,
        ' 285 and 447.5 end there too.
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(5).Name)

        ''Sevens Lattice Girder
        Assert.AreEqual(-70, StaticCalculation.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        ' The −350 row holds a single 600 mm girder ending at X = 530 with no follow-on, unlike
        ' the neighbouring rows at −447.5 and −285.
        Assert.AreEqual(-350, StaticCalculation.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600, StaticCalculation.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", StaticCalculation.Arrangement.LatticeGirders(6).Name)

        ''Eigth Lattice Girder
        Assert.AreEqual(-70, StaticCalculation.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        ' The −285 row is 65 mm from −350 and 115 mm from the first front girder at −170.
        Assert.AreEqual(-285, StaticCalculation.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600, StaticCalculation.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", StaticCalculation.Arrangement.LatticeGirders(7).Name)

        ''Nineth Lattice Girder
        Assert.AreEqual(530, StaticCalculation.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        ' This is the follow-on girder of the −285 row, with the same X = 530 and 400 mm length as
        ' the one at −447.5.
        Assert.AreEqual(-285, StaticCalculation.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(8).Name)

        ''Tents Lattice Girder
        Assert.AreEqual(120, StaticCalculation.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        ' Girders 9–12 start at the column face, X = 120 = a/2, and lie within ±240 = b/2 in
        ' Y. Only these four have IsFrontOfColumn and IsIncludingDiagonals set.
        Assert.AreEqual(-170, StaticCalculation.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        ' From X = 120, this 800 mm girder ends at 920. The front girders alternate 800, 400, 800
        ' and 400 mm from Y = −170 to 171, so they are not mirror-symmetric in length.
        Assert.AreEqual(800, StaticCalculation.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", StaticCalculation.Arrangement.LatticeGirders(9).Name)

        ''Eleven Lattice Girder
        Assert.AreEqual(120, StaticCalculation.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        ' This row is 113 mm above −170. The next two steps, to 57 and to 171, are 114 mm each.
        Assert.AreEqual(-57, StaticCalculation.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(10).Name)

        ''Twelth Lattice Girder
        Assert.AreEqual(120, StaticCalculation.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        ' 57 mirrors −57 in position, but the lengths differ: 800 mm here against 400 mm there.
        Assert.AreEqual(57, StaticCalculation.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(800, StaticCalculation.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", StaticCalculation.Arrangement.LatticeGirders(11).Name)

        ''Thireen Lattice Girder
        Assert.AreEqual(120, StaticCalculation.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        ' 171 is not the mirror of −170. The gap from here to the 285 row is 114 mm, while the gap
        ' from −170 down to −285 is 115 mm. From X = 120, this 400 mm girder ends at 520.
        Assert.AreEqual(171, StaticCalculation.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(12).Name)

        ''Fourtheen Lattice Girder
        Assert.AreEqual(-70, StaticCalculation.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        ' From here on, the list mirrors girders 0–8 in reverse order, with the same X, length and
        ' name and Y negated. Girder 13 at (−70, 285, 600) matches girder 7 at (−70, −285, 600),
        ' and girder 21 matches girder 0.
        Assert.AreEqual(285, StaticCalculation.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600, StaticCalculation.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", StaticCalculation.Arrangement.LatticeGirders(13).Name)

        ''Fivteen Lattice Girder
        Assert.AreEqual(530, StaticCalculation.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(285, StaticCalculation.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(14).Name)

        ''Sixteen Lattice Girder
        Assert.AreEqual(-70, StaticCalculation.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(350, StaticCalculation.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(600, StaticCalculation.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", StaticCalculation.Arrangement.LatticeGirders(15).Name)

        ''Seventeen Lattice Girder
        Assert.AreEqual(-70, StaticCalculation.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(447.5, StaticCalculation.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, StaticCalculation.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", StaticCalculation.Arrangement.LatticeGirders(16).Name)

        ''Eighteen Lattice Girder
        Assert.AreEqual(530, StaticCalculation.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(447.5, StaticCalculation.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(17).Name)

        ''Neinteen Lattice Girder
        Assert.AreEqual(-70, StaticCalculation.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(545, StaticCalculation.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(18).Name)

        ''Twenty Lattice Girder
        Assert.AreEqual(-70, StaticCalculation.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(642.5, StaticCalculation.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(800, StaticCalculation.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", StaticCalculation.Arrangement.LatticeGirders(19).Name)

        ''Twenty-One Lattice Girder
        Assert.AreEqual(-70, StaticCalculation.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(740, StaticCalculation.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(20).Name)

        ''Twenty-Two Lattice Girder
        Assert.AreEqual(-70, StaticCalculation.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        ' The last entry has the largest Y, 820, which fits the ascending-Y order. Its mirror is
        ' the first entry at −820.
        Assert.AreEqual(820, StaticCalculation.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, StaticCalculation.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(21).Name)

        'BondProof
        Dim HDB_Values = DirectCast(hdb.Results, Contracts.IETAMultipleResults).BoundProofList

        ' The bond proof list is read by index in order of increasing lu, and all ten entries
        ' are pinned.
        Dim BondProofinZone = HDB_Values.Item(0)

        ' lu runs from 195 (1.5·d) upward in steps of b = 97.5 (0.75·d) through item 8.
        Assert.AreEqual(195, BondProofinZone.lu.Value(Linear.mm), 0.0001)
        ' b is 97.5 in every band, including the off-grid last one, so each Au is u · 97.5.
        Assert.AreEqual(97.5, BondProofinZone.b.Value(Linear.mm), 0.0001)
        ' u = 960 + π·lu, and uStart and uEnd use lu ∓ b/2. Each band therefore spans π·97.5 =
        ' 306.31 of perimeter, and for items 0–8 each band's uEnd equals the next band's
        ' uStart.
        Assert.AreEqual(1572.61056745001, BondProofinZone.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1419.45792558751, BondProofinZone.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1725.76320931251, BondProofinZone.uEnd.Value(Linear.mm), 0.0001)
        ' Au = u·b = 1572.61 · 97.5 ≈ 153,330 mm², which is 0.1533 m².
        Assert.AreEqual(0.153329530326376, BondProofinZone.Au.Value(Surface.m2), 0.0001)
        ' Within each band veda ≥ ved ≥ vede. For items 1–3 and 5–8, veda equals the previous
        ' band's vede.
        Assert.AreEqual(3.50184294087884, BondProofinZone.veda.Value(Distributedload.N_mm2), 0.0001)
        ' Across bands, ved falls as u grows: 3.156 here at u = 1572.6, and 2.633 in the next band
        ' at u = 1878.9.
        Assert.AreEqual(3.15611155602401, BondProofinZone.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.87130590970332, BondProofinZone.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are the same in every band; only vRd_sy_HDB
        ' varies.
        Assert.AreEqual(0.408, BondProofinZone.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' In this band the girder share alone, 4.118, exceeds ved 3.156, so the requirement stays
        ' 0.
        Assert.AreEqual(4.1180443788558, BondProofinZone.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BondProofinZone.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_ZT_1m, 0.2015, is larger than every non-zero requirement asserted below (0.0070,
        ' 0.1294 and 0.0651).
        Assert.AreEqual(0.201547485837833, BondProofinZone.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' The required value equals ved − vRd_c − vRd_sy_HDB − vRd_sy_MT, floored at 0. Here
        ' 3.156 − 0.408 − 4.118 − 0.232 is negative, and the spacing is 0 whenever the
        ' requirement is 0.
        Assert.AreEqual(0, BondProofinZone.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BondProofinZone.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Each band is checked with the same fifteen properties. From one grid band to the next,
        ' lu grows by 97.5, u by π · 97.5 = 306.31 and Au by 306.31 · 97.5 ≈ 29,865 mm².
        BondProofinZone = HDB_Values.Item(1)

        ' 292.5 = 195 + 97.5, the second step on the 0.75·d grid.
        Assert.AreEqual(292.5, BondProofinZone.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BondProofinZone.b.Value(Linear.mm), 0.0001)
        ' 960 + π · 292.5 = 960 + 918.92 = 1878.92.
        Assert.AreEqual(1878.91585117501, BondProofinZone.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1725.76320931251, BondProofinZone.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2032.06849303752, BondProofinZone.uEnd.Value(Linear.mm), 0.0001)
        ' 1878.92 · 97.5 ≈ 183,194 mm², which is 0.18319 m².
        Assert.AreEqual(0.183194295489564, BondProofinZone.Au.Value(Surface.m2), 0.0001)
        ' veda repeats band 0's vede, 2.8713, so the stress is continuous across the shared edge
        ' at u = 1725.76.
        Assert.AreEqual(2.87130590970332, BondProofinZone.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.63252761600753, BondProofinZone.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.42936972653418, BondProofinZone.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BondProofinZone.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 4.0685 + 0.408 + 0.2322 = 4.709, well above ved 2.633, so the requirement stays 0.
        Assert.AreEqual(4.0685087581804, BondProofinZone.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BondProofinZone.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BondProofinZone.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BondProofinZone.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BondProofinZone.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BondProofinZone = HDB_Values.Item(2)

        ' lu = 390 is 3·d.
        Assert.AreEqual(390, BondProofinZone.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BondProofinZone.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2185.22113490002, BondProofinZone.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2032.06849303752, BondProofinZone.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2338.37377676252, BondProofinZone.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.213059060652752, BondProofinZone.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.42936972653418, BondProofinZone.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.25434280382027, BondProofinZone.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.10191950413637, BondProofinZone.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BondProofinZone.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The girder share drops to 2.632 here, yet band 3 below has a higher 2.849. vRd_sy_HDB
        ' therefore does not fall steadily with lu.
        Assert.AreEqual(2.63201330608761, BondProofinZone.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BondProofinZone.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BondProofinZone.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BondProofinZone.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BondProofinZone.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BondProofinZone = HDB_Values.Item(3)

        Assert.AreEqual(487.5, BondProofinZone.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BondProofinZone.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2491.52641862502, BondProofinZone.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2338.37377676252, BondProofinZone.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2644.67906048753, BondProofinZone.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.24292382581594, BondProofinZone.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.10191950413637, BondProofinZone.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.96793153383306, BondProofinZone.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.84917613824673, BondProofinZone.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BondProofinZone.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' This is higher than band 2's 2.632. The sum 0.408 + 2.849 + 0.232 = 3.489 still far
        ' exceeds ved 1.968.
        Assert.AreEqual(2.84948003401454, BondProofinZone.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BondProofinZone.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BondProofinZone.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BondProofinZone.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BondProofinZone.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BondProofinZone = HDB_Values.Item(4)

        ' 585 = 4.5·d, and the band covers lu 536.25 to 633.75.
        Assert.AreEqual(585, BondProofinZone.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BondProofinZone.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2797.83170235003, BondProofinZone.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2644.67906048753, BondProofinZone.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2950.98434421253, BondProofinZone.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.272788590979128, BondProofinZone.Au.Value(Surface.m2), 0.0001)
        ' veda does not carry over here. Band 3 ended at a vede of 1.849, while this band starts
        ' at 1.106, a step down of about 0.743.
        Assert.AreEqual(1.10634469809633, BondProofinZone.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.04291135417032, BondProofinZone.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.98590897947347, BondProofinZone.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BondProofinZone.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 0.408 + 2.389 + 0.232 = 3.029, against ved 1.043.
        Assert.AreEqual(2.38895891916144, BondProofinZone.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BondProofinZone.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BondProofinZone.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BondProofinZone.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BondProofinZone.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BondProofinZone = HDB_Values.Item(5)

        ' 682.5 = 195 + 5 · 97.5.
        Assert.AreEqual(682.5, BondProofinZone.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BondProofinZone.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3104.13698607503, BondProofinZone.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2950.98434421253, BondProofinZone.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3257.28962793754, BondProofinZone.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.302653356142316, BondProofinZone.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.98590897947347, BondProofinZone.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.934385695981459, BondProofinZone.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.88756864890806, BondProofinZone.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BondProofinZone.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 0.408 + 0.952 + 0.232 = 1.592, still above ved 0.934. This is the last of bands 0–5,
        ' whose requirement is 0; band 6 is the first with a positive requirement.
        Assert.AreEqual(0.951765153899749, BondProofinZone.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BondProofinZone.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BondProofinZone.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BondProofinZone.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BondProofinZone.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BondProofinZone = HDB_Values.Item(6)

        ' 780 = 6·d, and the band covers lu 731.25 to 828.75.
        Assert.AreEqual(780, BondProofinZone.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BondProofinZone.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3410.44226980004, BondProofinZone.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3257.28962793754, BondProofinZone.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3563.59491166254, BondProofinZone.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.332518121305504, BondProofinZone.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.88756864890806, BondProofinZone.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.844823809745777, BondProofinZone.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.805626144576395, BondProofinZone.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BondProofinZone.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 0.408 + 0.1976 + 0.2322 = 0.8378, which is below ved 0.8448. That leaves 0.00703 to
        ' cover, with a 420 mm spacing.
        Assert.AreEqual(0.197631798700713, BondProofinZone.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BondProofinZone.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BondProofinZone.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00702847771074219, BondProofinZone.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' The spacing is 420 mm here and in bands 7 and 8, although the requirement ranges from
        ' 0.0070 to 0.1294. In the bands shown, a non-zero requirement gives 420 and a zero one
        ' gives 0.
        Assert.AreEqual(420, BondProofinZone.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BondProofinZone = HDB_Values.Item(7)

        ' 877.5 = 195 + 7 · 97.5.
        Assert.AreEqual(877.5, BondProofinZone.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BondProofinZone.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3716.74755352504, BondProofinZone.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3563.59491166254, BondProofinZone.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3869.90019538755, BondProofinZone.uEnd.Value(Linear.mm), 0.0001)
        ' 3716.75 · 97.5 ≈ 362,383 mm², which is 0.36238 m².
        Assert.AreEqual(0.362382886468692, BondProofinZone.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.805626144576395, BondProofinZone.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.769537157865577, BondProofinZone.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.736187768530149, BondProofinZone.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BondProofinZone.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' From this band on, vRd_sy_HDB is 0. Its lu of 877.5 is the first beyond the
        ' outermost girder rows at Y = ±820.
        Assert.AreEqual(0, BondProofinZone.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BondProofinZone.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BondProofinZone.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.76954 − 0.408 − 0.23216 = 0.12937.
        Assert.AreEqual(0.129373624531255, BondProofinZone.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(420, BondProofinZone.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BondProofinZone = HDB_Values.Item(8)

        ' 975 = 7.5·d, the last value on the 97.5 grid; the next band leaves the grid.
        Assert.AreEqual(975, BondProofinZone.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BondProofinZone.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4023.05283725005, BondProofinZone.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3869.90019538755, BondProofinZone.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4176.20547911255, BondProofinZone.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.39224765163188, BondProofinZone.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.736187768530149, BondProofinZone.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.705265097326918, BondProofinZone.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.676502161492565, BondProofinZone.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BondProofinZone.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BondProofinZone.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BondProofinZone.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BondProofinZone.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.70527 − 0.408 − 0.23216 = 0.06510. This is smaller than band 7's 0.12937 because ved
        ' keeps falling while vRd_c and vRd_sy_MT stay fixed.
        Assert.AreEqual(0.0651015639925963, BondProofinZone.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(420, BondProofinZone.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BondProofinZone = HDB_Values.Item(9)

        ' The last band sits at lu = 1090.59, off the 97.5 grid. Its uStart = 960 + π·(1090.59
        ' − 48.75) = 4233.04 therefore does not equal item 8's uEnd of 4176.21.
        Assert.AreEqual(1090.59, BondProofinZone.lu.Value(Linear.mm), 0.0001)
        ' b stays 97.5 even off the grid, so uEnd − uStart is again π · 97.5 = 306.31: 4539.34 −
        ' 4233.04.
        Assert.AreEqual(97.5, BondProofinZone.b.Value(Linear.mm), 0.0001)
        ' 960 + π · 1090.59 = 960 + 3426.19 = 4386.19.
        Assert.AreEqual(4386.18953207849, BondProofinZone.u.Value(Linear.mm), 0.0001)
        ' The gap to band 8 is 1041.84 − 1023.75 = 18.09 in lu, which is π · 18.09 = 56.83 in u:
        ' 4233.04 − 4176.21.
        Assert.AreEqual(4233.03689021599, BondProofinZone.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4539.342173941, BondProofinZone.uEnd.Value(Linear.mm), 0.0001)
        ' 4386.19 · 97.5 ≈ 427,653 mm², which is 0.42765 m².
        Assert.AreEqual(0.427653479377653, BondProofinZone.Au.Value(Surface.m2), 0.0001)
        ' veda, 0.66633, does not equal band 8's vede of 0.67650, so this is the second band where
        ' the carry-over does not hold.
        Assert.AreEqual(0.666331177611889, BondProofinZone.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved 0.640163 equals vRd_c + vRd_sy_MT = 0.408 + 0.232164, so the requirement below
        ' comes out at exactly 0 with no HDB share.
        Assert.AreEqual(0.640163314622532, BondProofinZone.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.615661568773528, BondProofinZone.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BondProofinZone.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BondProofinZone.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BondProofinZone.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BondProofinZone.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' A zero requirement gives the zero spacing below, as in bands 0 to 5.
        Assert.AreEqual(0, BondProofinZone.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BondProofinZone.req_Distance_ZT.Value(Linear.mm), 0.0001)

    End Sub

End Class
