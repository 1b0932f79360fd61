Option Strict On
Option Explicit On

Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports Pririra.Contracts
Imports Pririra.Calculation.ETA

Partial Public Class UnitTest_220530_Beispiele_Druckfugen


    '''<summary>
    '''Beispiele Druckfugen
    '''</summary>
    <TestMethod()>
    Public Sub ETADTest_Randstütze_Träger_mittig_vor_Stütze_gelöscht_1()

        '#Region "Set arrangement parameter to default"

        Dim DefaultHDBPosition As New HDBPosition

        ' Reference case for an edge column with a construction joint. Every figure asserted
        ' below is a known reference value, and each is compared with an absolute tolerance of
        ' 0.0001 in the unit the value is read in.
        DefaultHDBPosition.Common.DesignCode = "ETAD"
        ' Like every input in this region, it is set before ViewController.Model is assigned. The
        ' reference figures asserted below hold only for this exact combination of inputs, so
        ' changing any of them means new expected values.
        DefaultHDBPosition.Common.UnitCase = 3

        DefaultHDBPosition.Common.Product = EProduct.Pririra

        ' All 22 girders asserted later have Direction (1, 0), so every one runs along X. The
        ' girders differ only in their Y row, their X start and their length.
        DefaultHDBPosition.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal

        DefaultHDBPosition.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        DefaultHDBPosition.Pririra.JointParallelToFDB = True
        DefaultHDBPosition.Pririra.JointPerpendicularToFDB = False
        ' No assert reads this 4 cm value back, so its effect can be seen only through the
        ' computed results further down.
        DefaultHDBPosition.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        DefaultHDBPosition.Pririra.VerificationOfShear = True

        ' 3.9 cm is 39 mm. Unlike a, b, h and the covers, this input is never read back by an
        ' assert.
        DefaultHDBPosition.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' With a distance of 0, the girders in front of the column start right at X = a/2 =
        ' 120 mm (girders 9 to 12).
        DefaultHDBPosition.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' Every asserted girder length is 400, 600 or 800 mm. These are multiples of 200 mm that
        ' lie between this 40 cm minimum and the 80 cm maximum on the next line.
        DefaultHDBPosition.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        DefaultHDBPosition.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80

        DefaultHDBPosition.Pririra.ArrangeFdbIIConstructively = False
        DefaultHDBPosition.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        DefaultHDBPosition.Pririra.ElementStaggering = False
        DefaultHDBPosition.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Left
        DefaultHDBPosition.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        ' A 6 cm joint width. Like the two joint alignments above it, this value is not read back
        ' by any assert.
        DefaultHDBPosition.Pririra.JointWidth.Value(Linear.cm) = 6
        DefaultHDBPosition.Pririra.SurfaceRoughness = ESurfaceRoughness.Rough

        'Daten aus Programmeinstellung
        DefaultHDBPosition.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual

        'DB1
        DefaultHDBPosition.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        ' Both yield strengths are 500 MN/m², which is 500 N/mm². The 500 / 1.15 ≈ 434.78 used in
        ' the As_Req(0) check comes from this figure.
        DefaultHDBPosition.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500

        DefaultHDBPosition.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        DefaultHDBPosition.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        DefaultHDBPosition.Geometry.Slab.h.Value(Linear.cm) = 21
        ' dm, not h, is the depth that returns as Calc.d = 130 mm. u1, VRdmax, VRdc_a and ls_req
        ' all scale with that 130, while h = 210 mm is read back but appears in none of the worked
        ' figures.
        DefaultHDBPosition.Geometry.Slab.dm.Value(Linear.cm) = 13
        DefaultHDBPosition.Geometry.Column.a.Value(Linear.cm) = 24
        ' b is counted once in 2a + b = 480 + 480 = 960 mm. That 960 mm is the straight part
        ' shared by u1, ua_req and every bond-proof perimeter u.
        DefaultHDBPosition.Geometry.Column.b.Value(Linear.cm) = 48
        ' c and e are zero and are asserted back as 0 mm. The perimeter figures traced below use
        ' only a, b and d.
        DefaultHDBPosition.Geometry.Column.c.Value(Linear.cm) = 0
        DefaultHDBPosition.Geometry.Column.e.Value(Linear.cm) = 0

        ' Only the left edge is free. With a along X and b along Y, u1 and the bond-proof
        ' perimeters keep 2a + b of the column outline.
        DefaultHDBPosition.Geometry.Column.IsEdgeLeft = True
        DefaultHDBPosition.Geometry.Column.IsEdgeRight = False
        DefaultHDBPosition.Geometry.Column.IsEdgeUp = False
        DefaultHDBPosition.Geometry.Column.IsEdgeDown = False

        DefaultHDBPosition.Geometry.Column.IsAutoInfluence = True
        DefaultHDBPosition.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        ' The 6 m by 6 m spans are never asserted. The arranged girders reach at most Y = ±820 mm
        ' and X = 930 mm from the origin used for BasePoint.
        DefaultHDBPosition.Geometry.Slab.LX(Linear.cm) = 600
        DefaultHDBPosition.Geometry.Slab.LY(Linear.cm) = 600

        DefaultHDBPosition.Geometry.Slab.SlabType = SlabTyp.Composite

        ' Entered in kN; Calc.VEd reports the same load in N.
        DefaultHDBPosition.Loads.StaticLoad.VEd.Value(Pointload.kN) = 250

        ' A 40 % increase gives 1.4 · 250 kN = 350 kN. That is the 350,000 N that appears in the
        ' As_Req(0) check.
        DefaultHDBPosition.Loads.StaticLoad.LoadIncreasePercent = 40

        DefaultHDBPosition.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The cast throws InvalidCastException unless RhoProvider is a rhoSimple, which is why
        ' the input option is set on the line above first. Rho is a percentage: 1.41 enters
        ' the resistance as 0.0141.
        CType(DefaultHDBPosition.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.41

        ' Both covers are 3 cm and come back as co = cu = 30 mm.
        DefaultHDBPosition.Geometry.Slab.Co.Value(Linear.cm) = 3
        DefaultHDBPosition.Geometry.Slab.Cu.Value(Linear.cm) = 3
        ' Calc.Concrete compares this string verbatim. Its first strength figure, 25, is the value
        ' used in vRdc1_m2, vRdc_a_m2 and vmin_m2.
        DefaultHDBPosition.Geometry.Slab.Concrete = "C25/30"

        ' No girder positions are supplied anywhere in this test. The 22-girder list asserted
        ' later comes entirely from Calculation.Start working on these settings.
        DefaultHDBPosition.Arrangement.AnchorChoice = "auto"
        DefaultHDBPosition.Arrangement.Combinations.IsSpecialArrangement = False
        DefaultHDBPosition.Arrangement.Combinations.ElementsArrangement = "auto"

        DefaultHDBPosition.Arrangement.Art = HDBArt.Undefiniert

        With DefaultHDBPosition.Pririra.BondProof
            ' A fixed input in kN/m². It is not derived from Slab.h here, so changing h leaves
            ' it unchanged.
            .DeductibleLoad.Value(Distributedload.kN_m2) = 7.0875

            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 6
                .Diagonal.Value(Linear.mm) = 6
                .TopChord.Value(Linear.mm) = 10
                .Height.Value(Linear.mm) = 80
                .Type = ELatticeGirderType.E
            End With

            ' This 500 mm spacing belongs to the BondProof block. None of the Y gaps between the
            ' arranged girder rows equals it.
            .AssemblingGirderDistance.Value(Linear.mm) = 500

            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 7
                .TopChord.Value(Linear.mm) = 5
                .Height.Value(Linear.mm) = 90
                .Type = ELatticeGirderType.EQ
            End With

        End With

        ' GetCalcOption(Of IPerimeterOption) finds the option by interface type on the static
        ' load's options. This is the only perimeter option the test touches, and both
        ' InnerPerimeterType and OuterPerimeterType are later expected as RectangularFk.
        DefaultHDBPosition.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2


        '#End Region


        With ViewController
            ' Every input above is set before the position is handed over, and
            ' Calculation.Start follows only after that.
            .Model = DefaultHDBPosition
        End With

        ' Calc is read on the next line and Results further down, with no waiting in between.
        ' Everything asserted must therefore be complete when Start returns.
        Calculation.Start()
        ' Either CType throws InvalidCastException if the strategy is not a
        ' MultipleCalculation or its StaticCalculation is not a CalculationEU.
        Dim Calc = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' Calc.VEd is in N, hence the division by 1000 to compare with the 250 kN input. The
        ' tolerance then applies in kN.
        Assert.AreEqual(250.0, Calc.VEd / 1000, 0.0001)
        ' BetaFactor = 1 + LoadIncreasePercent / 100 = 1 + 40 / 100.
        Assert.AreEqual(1.4, Calc.BetaFactor, 0.0001)
        ' Calc holds lengths in mm, so the cm inputs come back multiplied by 10 (21 cm → 210,
        ' 13 cm → 130).
        Assert.AreEqual(210.0, Calc.h, 0.0001)
        ' d is not h minus the two covers: 210 − 30 − 30 = 150 mm would differ from the 130
        ' asserted here.
        Assert.AreEqual(130.0, Calc.d, 0.0001)

        Assert.AreEqual(240.0, Calc.a, 0.0001)
        Assert.AreEqual(480.0, Calc.b, 0.0001)
        Assert.AreEqual(0.0, Calc.c, 0.0001)
        Assert.AreEqual(0.0, Calc.e, 0.0001)
        Assert.AreEqual(30.0, Calc.co, 0.0001)
        Assert.AreEqual(30.0, Calc.cu, 0.0001)
        ' This is a plain string comparison with no tolerance, so any change in how the class is
        ' written fails here.
        Assert.AreEqual("C25/30", Calc.Concrete)
        ' roh is read back as the entered 1.41, not as the 0.0141 used inside the resistance
        ' formula.
        Assert.AreEqual(1.41, Calc.roh, 0.0001)
        ' 1440 = 2 · (a + b) = 2 · (240 + 480).
        Assert.AreEqual(1440.0, Calc.u0, 0.0001)
        ' u1 = 2a + b + π·2d = 480 + 480 + π·260 ≈ 1776.81 mm. Only one 480 mm side of the
        ' outline is counted because the left edge is free.
        Assert.AreEqual(1776.81408993335, Calc.u1, 0.0001)

        ' kappa is exactly 2. Both traced formulas use this 2: the 0.12 · 2 = 0.24 in vRdc1_m2 and
        ' the 2^1.5 in vmin_m2.
        Assert.AreEqual(2, Calc.kappa, 0.0001)
        ' The outer checks use CRdc_a = 0.1 instead of this 0.12. That is why vRdc_a_m2 is exactly
        ' 0.1 / 0.12 of vRdc1_m2: 0.786921 · 0.8333 ≈ 0.655767.
        Assert.AreEqual(0.12, Calc.CRdc, 0.0001)
        ' 0.12 · 2 · (100 · 0.0141 · 25)^(1/3) = 0.24 · 35.25^(1/3) ≈ 0.78692. The Rho input
        ' of 1.41 enters here as a percentage.
        Assert.AreEqual(0.786920662340365, Calc.vRdc1_m2, 0.0001)
        ' Equals vmin_m2 · d = 0.49497 · 130 ≈ 64.347. min_vRdc_m_a below has the same value
        ' because vmin_a_m2 and d are the same.
        Assert.AreEqual(64.3467170879758, Calc.min_vRdc_m_crit, 0.0001)

        ' This is the same check as the first assert. VRdmax below, about 381.7 kN, lies above
        ' these 250 kN and also above the 350 kN obtained with BetaFactor 1.4.
        Assert.AreEqual(250.0, Calc.VEd / 1000, 0.0001)
        ' VRdmax is 2.1 times the concrete resistance on u1. That resistance is 0.786921 · 130
        ' · 1776.814 ≈ 181,768 N, and 2.1 times it is ≈ 381,713 N.
        Assert.AreEqual(381.711799698149, Calc.VRdmax / 1000, 0.0001)

        ' 0.035 · 2^1.5 · √25 ≈ 0.49497, using kappa = 2 and the 25 of C25/30.
        Assert.AreEqual(0.494974746830583, Calc.vmin_m2, 0.0001)
        ' ua_req is the outer perimeter at which concrete alone carries the load. vRdc_a · d ·
        ' ua_req = 0.655767 · 130 · 3225.817 ≈ 275,000 N, which is the VRdc_a asserted below.
        Assert.AreEqual(3225.81691115587, Calc.ua_req, 0.0001)
        ' ls_req follows from ua = 2a + b + π·(ls + 1.5·d). With ua = 3225.817 the result is
        ' (3225.817 − 960) / π − 195 ≈ 526.23 mm.
        Assert.AreEqual(526.231644153595, Calc.ls_req, 0.0001)
        ' The provided length equals the required one exactly in this case, and the same holds
        ' for Calc.Arrangement.ls_prov below.
        Assert.AreEqual(526.231644153595, Calc.ls_prov, 0.0001)
        Assert.AreEqual(0.1, Calc.CRdc_a, 0.0001)
        ' This is the same expression as vRdc1_m2 with CRdc_a 0.1 in place of 0.12: 0.2 ·
        ' 35.25^(1/3) ≈ 0.65577.
        Assert.AreEqual(0.655767218616971, Calc.vRdc_a_m2, 0.0001)
        Assert.AreEqual(64.3467170879758, Calc.min_vRdc_m_a, 0.0001)
        ' About 275 kN. This lies above the 250 kN VEd but below the 350 kN design load that
        ' includes BetaFactor.
        Assert.AreEqual(274.99997315921, Calc.VRdc_a / 1000, 0.0001)
        ' vmin_a_m2 repeats vmin_m2 exactly, and that is why min_vRdc_m_a equals min_vRdc_m_crit.
        Assert.AreEqual(0.494974746830583, Calc.vmin_a_m2, 0.0001)
        ' Geometric mean of the two directions: √(0.48 · 0.95) ≈ 0.67528.
        Assert.AreEqual(0.675277720645365, Calc.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.48, Calc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.95, Calc.MinRhoMomentsY, 0.0001)
        ' The count is checked before the indexed reads. A shorter list fails here with a clear
        ' message instead of throwing ArgumentOutOfRangeException at an index.
        Assert.AreEqual(5, Calc.As_Req.Count)
        ' 805 mm² = BetaFactor · VEd / (fyk / 1.15) = 350,000 / 434.78. Entries 1 to 3 are
        ' exactly half of that.
        Assert.AreEqual(805.0, Calc.As_Req(0), 0.0001)
        Assert.AreEqual(402.5, Calc.As_Req(1), 0.0001)
        Assert.AreEqual(402.5, Calc.As_Req(2), 0.0001)
        Assert.AreEqual(402.5, Calc.As_Req(3), 0.0001)
        ' Unlike entries 1 to 3, this entry is not half of 805. It lies about 41.36 mm² below
        ' 402.5.
        Assert.AreEqual(361.142172018687, Calc.As_Req(4), 0.0001)
        ' AsReq holds the same five values as As_Req, and both lists are checked.
        Assert.AreEqual(5, Calc.AsReq.Count)
        Assert.AreEqual(805.0, Calc.AsReq(0), 0.0001)
        Assert.AreEqual(402.5, Calc.AsReq(1), 0.0001)
        Assert.AreEqual(402.5, Calc.AsReq(2), 0.0001)
        Assert.AreEqual(402.5, Calc.AsReq(3), 0.0001)
        Assert.AreEqual(361.142172018687, Calc.AsReq(4), 0.0001)
        ' Again the count comes first, so the two indexed reads below cannot run past the end of
        ' the list.
        Assert.AreEqual(2, Calc.AsReqUaDelta1cm.Count)
        ' The first entry equals As_Req(4), 361.142.
        Assert.AreEqual(361.142172018687, Calc.AsReqUaDelta1cm(0), 0.0001)
        ' 402.424 is only about 0.076 mm² below the 402.5 of As_Req(1) to As_Req(3).
        Assert.AreEqual(402.424223300738, Calc.AsReqUaDelta1cm(1), 0.0001)

        ' 22 girders in total; the per-index checks below cover each one.
        Assert.AreEqual(22, Calc.Arrangement.LatticeGirders.Count)
        ' Five entries, the same count as As_Req. The two lists are compared index by index.
        Assert.AreEqual(5, Calc.Arrangement.AsProv.Count)
        ' Each AsProv entry exceeds the matching As_Req entry (1853.3 > 805, …), which agrees
        ' with IsSufficientReinforcement below.
        Assert.AreEqual(1853.33736566593, Calc.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(1369.00792117016, Calc.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(1231.06103786131, Calc.Arrangement.AsProv(2), 0.0001)
        ' At 995.64 mm², this is the smallest provided value, yet it is still about 2.47 times the
        ' 402.5 mm² required at the same index.
        Assert.AreEqual(995.642124487391, Calc.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(1175.57921395481, Calc.Arrangement.AsProv(4), 0.0001)
        ' All three flags must hold together; any failed arrangement check makes the girder
        ' list below unreliable as a reference.
        Assert.AreEqual(True, Calc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, Calc.Arrangement.IsSuccess)
        Assert.AreEqual(True, Calc.Arrangement.IsSufficientReinforcement)
        ' Unlike Calc.ls_prov, which is a plain number in mm, this is a measurement read through
        ' Value(Linear.mm). Both give 526.2316.
        Assert.AreEqual(526.231644153595, Calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' The ZoneD limit is twice the ZoneC limit: 228 = 2 · 114.
        Assert.AreEqual(114.0, Calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(228.0, Calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        ' Both perimeters are expected as RectangularFk, after the InnerOptions value set before
        ' the calculation.
        Assert.AreEqual(PerimeterType.RectangularFk, Calc.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.RectangularFk, Calc.OuterPerimeterType)

        ' Girders are listed by ascending Y, then ascending X, and the Y values mirror about 0
        ' (−820/820, −740/740, …). The indexes below depend on that order, so a different sort
        ' fails these checks even when the layout itself is unchanged.
        Assert.AreEqual(-70.0, Calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Row −820 is the outermost. Together with its mirror at 820, the rows span 1640 mm in Y,
        ' while b is 480 mm.
        Assert.AreEqual(-820.0, Calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction is a unit vector along X, and Length runs from BasePoint along it. Girder 0
        ' therefore covers X = −70 to 330.
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Height is 150 mm in every row, not the 80 or 90 mm entered for the bond-proof
        ' girders.
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' Length is in mm. In every row the name suffix equals the length in cm, and all
        ' lengths lie between MinLatticeGirderLength 40 cm and MaxLatticeGirderLength 80 cm.
        Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", Calc.Arrangement.LatticeGirders(0).Name)
        Assert.AreEqual(-70.0, Calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        ' −740 lies 80 mm in from −820. The next five gaps, up to −350, are all 97.5 mm, the same
        ' as the bond-proof step b.
        Assert.AreEqual(-740.0, Calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", Calc.Arrangement.LatticeGirders(1).Name)
        Assert.AreEqual(-70.0, Calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        ' Apart from the front-of-column girders 10 and 11, only this girder and its mirror,
        ' girder 19, are 800 mm long. It runs from X = −70 to 730.
        Assert.AreEqual(-642.5, Calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(800.0, Calc.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", Calc.Arrangement.LatticeGirders(2).Name)
        Assert.AreEqual(-70.0, Calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        ' A single 400 mm girder from −70 to 330, like rows 0 and 1.
        Assert.AreEqual(-545.0, Calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", Calc.Arrangement.LatticeGirders(3).Name)
        Assert.AreEqual(-70.0, Calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-447.5, Calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", Calc.Arrangement.LatticeGirders(4).Name)
        ' Starts at X = 530 = −70 + 600, which is where girder 4 ends on the same line Y =
        ' −447.5. Girders 8, 14 and 17 continue their lines the same way.
        Assert.AreEqual(530.0, Calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-447.5, Calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        ' Girder 5 ends at X = 930. The line Y = −447.5 therefore spans 1000 mm, as does Y = −285
        ' with girders 7 and 8, which is the longest reach of any row.
        Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", Calc.Arrangement.LatticeGirders(5).Name)
        Assert.AreEqual(-70.0, Calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        ' A single 600 mm girder ending at X = 530. The gap to the next row at −285 is only 65 mm,
        ' the narrowest in the list.
        Assert.AreEqual(-350.0, Calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", Calc.Arrangement.LatticeGirders(6).Name)
        Assert.AreEqual(-70.0, Calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        ' A two-piece row like −447.5. The 600 mm piece listed here comes first because it has the
        ' smaller X.
        Assert.AreEqual(-285.0, Calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", Calc.Arrangement.LatticeGirders(7).Name)
        Assert.AreEqual(530.0, Calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-285.0, Calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", Calc.Arrangement.LatticeGirders(8).Name)
        ' The four girders in front of the column (9 to 12) start at X = 120 = a/2 and have
        ' both IsFrontOfColumn and IsIncludingDiagonals True. Every other girder has both
        ' flags False.
        Assert.AreEqual(120.0, Calc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        ' The gap from −285 to −171 is 114 mm, exactly the MaxDistanceZoneC asserted above.
        Assert.AreEqual(-171.0, Calc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", Calc.Arrangement.LatticeGirders(9).Name)
        Assert.AreEqual(120.0, Calc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        ' The gap from −171 is 111 mm. The two innermost rows at ±60 are 120 mm apart, the widest
        ' gap in the list.
        Assert.AreEqual(-60.0, Calc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        ' 800 mm from X = 120 reaches X = 920, which is 10 mm short of the 930 reached by the
        ' two-piece rows.
        Assert.AreEqual(800.0, Calc.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", Calc.Arrangement.LatticeGirders(10).Name)
        Assert.AreEqual(120.0, Calc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(60.0, Calc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(800.0, Calc.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", Calc.Arrangement.LatticeGirders(11).Name)
        Assert.AreEqual(120.0, Calc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        ' Mirror of girder 9: the same X, length and flags, with Y negated.
        Assert.AreEqual(171.0, Calc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", Calc.Arrangement.LatticeGirders(12).Name)
        ' From here on, the list mirrors the lower half in reverse row order. On two-piece rows
        ' the piece at X = −70 still comes first, so girder 13 pairs with 7 and girder 14 with 8.
        Assert.AreEqual(-70.0, Calc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(285.0, Calc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", Calc.Arrangement.LatticeGirders(13).Name)
        Assert.AreEqual(530.0, Calc.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(285.0, Calc.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", Calc.Arrangement.LatticeGirders(14).Name)
        Assert.AreEqual(-70.0, Calc.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        ' Mirror of girder 6: a single 600 mm piece from −70 to 530.
        Assert.AreEqual(350.0, Calc.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", Calc.Arrangement.LatticeGirders(15).Name)
        Assert.AreEqual(-70.0, Calc.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        ' Mirror of girder 4. Girder 17 below mirrors girder 5 and completes this 1000 mm row.
        Assert.AreEqual(447.5, Calc.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", Calc.Arrangement.LatticeGirders(16).Name)
        Assert.AreEqual(530.0, Calc.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(447.5, Calc.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", Calc.Arrangement.LatticeGirders(17).Name)
        Assert.AreEqual(-70.0, Calc.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        ' Mirror of girder 3, a single 400 mm piece.
        Assert.AreEqual(545.0, Calc.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", Calc.Arrangement.LatticeGirders(18).Name)
        Assert.AreEqual(-70.0, Calc.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        ' Mirror of girder 2, the second 800 mm girder outside the front-of-column group.
        Assert.AreEqual(642.5, Calc.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(800.0, Calc.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", Calc.Arrangement.LatticeGirders(19).Name)
        Assert.AreEqual(-70.0, Calc.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        ' Mirror of girder 1.
        Assert.AreEqual(740.0, Calc.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", Calc.Arrangement.LatticeGirders(20).Name)
        Assert.AreEqual(-70.0, Calc.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        ' The last entry, mirroring girder 0. Index 21 matches the count of 22 asserted before the
        ' list.
        Assert.AreEqual(820.0, Calc.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, Calc.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", Calc.Arrangement.LatticeGirders(21).Name)

        ' Bond-proof values come from the position's Results, not from Calc. Either cast
        ' throws InvalidCastException if Results does not implement that interface.
        Dim lBondProofValues = CType(CType(DefaultHDBPosition.Results, IETAMultipleResults), IBondProofResults).BoundProofList

        ' The test reads rows 0 to 9 by index and asserts no count. A list with fewer than ten
        ' rows throws ArgumentOutOfRangeException at the first missing index.
        Dim BPV = lBondProofValues(0)
        ' Bond rows advance lu by b = 97.5 mm = 0.75 · d. Row 0 starts at lu = 195 mm = 1.5 ·
        ' d.
        Assert.AreEqual(195.0, BPV.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BPV.b.Value(Linear.mm), 0.0001)
        ' u = 2a + b + π·lu = 960 + π · 195 ≈ 1572.61. uStart and uEnd lie π·b/2 ≈ 153.15 mm
        ' on either side of u, and each row's uStart equals the previous row's uEnd up to row
        ' 8.
        Assert.AreEqual(1572.61056745001, BPV.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1419.45792558751, BPV.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1725.76320931251, BPV.uEnd.Value(Linear.mm), 0.0001)
        ' Au = u · b = 1572.61 · 97.5 ≈ 153,330 mm² = 0.15333 m². Because Au is read in m²,
        ' the 0.0001 tolerance here allows 100 mm², much looser than for the mm values.
        Assert.AreEqual(0.153329530326376, BPV.Au.Value(Surface.m2), 0.0001)
        ' In every row veda > ved > vede, so the value falls from the start of each band, through
        ' its middle, to its end.
        Assert.AreEqual(3.50184294087884, BPV.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(3.15611155602401, BPV.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.87130590970332, BPV.vede.Value(Distributedload.N_mm2), 0.0001)
        ' 0.408 in all ten rows, independent of lu.
        Assert.AreEqual(0.408, BPV.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' Unlike vRd_c, vRd_sy_MT and vRd_sy_ZT_1m, this term changes from row to row. From 4.118
        ' here it drops to 0.198 in row 6 and is 0 from row 7 on.
        Assert.AreEqual(4.1180443788558, BPV.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        ' This value and vRd_sy_ZT_1m on the next line stay the same in all ten rows, so neither
        ' depends on lu.
        Assert.AreEqual(0.232163533334322, BPV.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BPV.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Zero whenever vRd_c + vRd_sy_HDB + vRd_sy_MT reaches ved. In these rows a negative
        ' shortfall is reported as 0, never as a negative number.
        Assert.AreEqual(0, BPV.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' In this list the distance is 0 exactly when req_vRd_sy_ZT is 0, which holds for rows 0
        ' to 5 and row 9.
        Assert.AreEqual(0, BPV.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BPV = lBondProofValues(1)
        ' lu = 195 + 97.5 = 292.5. Each later row adds another 97.5 mm, up to row 8.
        Assert.AreEqual(292.5, BPV.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BPV.b.Value(Linear.mm), 0.0001)
        ' u grows by π · 97.5 ≈ 306.31 mm per row: 1878.92 − 1572.61.
        Assert.AreEqual(1878.91585117501, BPV.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1725.76320931251, BPV.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2032.06849303752, BPV.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 1878.916 · 97.5 ≈ 183,194 mm², which is 0.18319 m².
        Assert.AreEqual(0.183194295489564, BPV.Au.Value(Surface.m2), 0.0001)
        ' veda of a row equals vede of the row before (2.871306 here), so the rows form a
        ' chain. Row 4 and row 9 start from a different value instead.
        Assert.AreEqual(2.87130590970332, BPV.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.63252761600753, BPV.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.42936972653418, BPV.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BPV.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' Slightly below row 0's 4.118. The drop gets much larger from row 2 on.
        Assert.AreEqual(4.0685087581804, BPV.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BPV.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BPV.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BPV.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BPV.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BPV = lBondProofValues(2)
        ' lu = 390 mm, which is 3 · d.
        Assert.AreEqual(390.0, BPV.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BPV.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2185.22113490002, BPV.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2032.06849303752, BPV.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2338.37377676252, BPV.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 2185.221 · 97.5 ≈ 213,059 mm².
        Assert.AreEqual(0.213059060652752, BPV.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.42936972653418, BPV.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.25434280382027, BPV.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.10191950413637, BPV.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BPV.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' This is lower than row 3's 2.849, so vRd_sy_HDB does not fall steadily from row to row.
        Assert.AreEqual(2.63201330608761, BPV.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BPV.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BPV.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BPV.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BPV.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BPV = lBondProofValues(3)
        ' 487.5 mm is still short of ls_prov = 526.23 mm. Row 4's 585 mm is the first lu beyond
        ' it.
        Assert.AreEqual(487.5, BPV.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BPV.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2491.52641862502, BPV.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2338.37377676252, BPV.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2644.67906048753, BPV.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.24292382581594, BPV.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.10191950413637, BPV.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.96793153383306, BPV.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.84917613824673, BPV.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BPV.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.84948003401454, BPV.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BPV.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BPV.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BPV.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BPV.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BPV = lBondProofValues(4)
        Assert.AreEqual(585.0, BPV.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BPV.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2797.83170235003, BPV.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2644.67906048753, BPV.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2950.98434421253, BPV.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.272788590979128, BPV.Au.Value(Surface.m2), 0.0001)
        ' Here the chain of veda values breaks, since row 3 ended at vede 1.84918. The break falls
        ' on the first row whose lu passes ls_prov.
        Assert.AreEqual(1.10634469809633, BPV.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.04291135417032, BPV.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.98590897947347, BPV.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BPV.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.38895891916144, BPV.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BPV.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BPV.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BPV.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BPV.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BPV = lBondProofValues(5)
        ' lu = 195 + 5 · 97.5 = 682.5 mm.
        Assert.AreEqual(682.5, BPV.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BPV.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3104.13698607503, BPV.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2950.98434421253, BPV.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3257.28962793754, BPV.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.302653356142316, BPV.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.98590897947347, BPV.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.934385695981459, BPV.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.88756864890806, BPV.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BPV.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 0.408 + 0.95177 + 0.23216 ≈ 1.592, well above ved 0.934, so no shortfall remains in this
        ' row.
        Assert.AreEqual(0.951765153899749, BPV.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BPV.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BPV.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BPV.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BPV.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BPV = lBondProofValues(6)
        ' lu = 780 mm, which is 6 · d.
        Assert.AreEqual(780.0, BPV.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BPV.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3410.44226980004, BPV.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3257.28962793754, BPV.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3563.59491166254, BPV.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.332518121305504, BPV.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.88756864890806, BPV.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.844823809745777, BPV.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.805626144576395, BPV.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BPV.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' This is the last row with a nonzero HDB term. The sum with vRd_c and vRd_sy_MT is about
        ' 0.8378, just under ved 0.8448.
        Assert.AreEqual(0.197631798700713, BPV.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BPV.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BPV.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Shortfall = ved − vRd_c − vRd_sy_HDB − vRd_sy_MT = 0.844824 − 0.408 − 0.197632 −
        ' 0.232164 ≈ 0.00703. In every row that has a shortfall (rows 6 to 8), the required
        ' distance is 420 mm.
        Assert.AreEqual(0.00702847771074219, BPV.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(420.0, BPV.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BPV = lBondProofValues(7)
        ' lu = 877.5 mm, which is 6.75 · d.
        Assert.AreEqual(877.5, BPV.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BPV.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3716.74755352504, BPV.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3563.59491166254, BPV.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3869.90019538755, BPV.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.362382886468692, BPV.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.805626144576395, BPV.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.769537157865577, BPV.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.736187768530149, BPV.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BPV.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' From this row on, the HDB term is 0, leaving only vRd_c and vRd_sy_MT against ved.
        Assert.AreEqual(0, BPV.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BPV.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        ' The shortfalls in rows 6 to 8 are at most 0.12937, and each stays below this 0.20155.
        Assert.AreEqual(0.201547485837833, BPV.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' With vRd_sy_HDB at 0, the shortfall is 0.769537 − 0.408 − 0.232164 ≈ 0.12937.
        Assert.AreEqual(0.129373624531255, BPV.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' The required distance stays 420 mm even though the shortfall here is about 18 times that
        ' of row 6.
        Assert.AreEqual(420.0, BPV.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BPV = lBondProofValues(8)
        ' lu = 975 mm, which is 7.5 · d and the last value on the regular 97.5 mm step.
        Assert.AreEqual(975.0, BPV.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BPV.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4023.05283725005, BPV.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3869.90019538755, BPV.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4176.20547911255, BPV.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 4023.053 · 97.5 ≈ 392,248 mm².
        Assert.AreEqual(0.39224765163188, BPV.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.736187768530149, BPV.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.705265097326918, BPV.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.676502161492565, BPV.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BPV.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BPV.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BPV.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BPV.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.705265 − (0.408 + 0.232164) ≈ 0.06510.
        Assert.AreEqual(0.0651015639925963, BPV.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' The same 420 mm as rows 6 and 7, for a shortfall about half of row 7's.
        Assert.AreEqual(420.0, BPV.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BPV = lBondProofValues(9)
        ' Row 9 leaves the 97.5 mm step. lu = 1090.59 is not 975 + 97.5, and uStart 4233.04
        ' differs from row 8's uEnd of 4176.21.
        Assert.AreEqual(1090.59, BPV.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, BPV.b.Value(Linear.mm), 0.0001)
        ' u still follows 960 + π · lu: 960 + π · 1090.59 ≈ 4386.19.
        Assert.AreEqual(4386.18953207849, BPV.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4233.03689021599, BPV.uStart.Value(Linear.mm), 0.0001)
        ' uEnd − uStart is still π · 97.5 ≈ 306.31 mm, because b stays 97.5 mm.
        Assert.AreEqual(4539.342173941, BPV.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 4386.19 · 97.5 ≈ 427,653 mm².
        Assert.AreEqual(0.427653479377653, BPV.Au.Value(Surface.m2), 0.0001)
        ' 0.66633 is about 0.0102 below row 8's vede of 0.67650.
        Assert.AreEqual(0.666331177611889, BPV.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.640163314622532, BPV.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.615661568773528, BPV.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, BPV.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BPV.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, BPV.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BPV.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.640163 − 0.640164 is just below zero, so the required value stays 0 and no
        ' distance is given.
        Assert.AreEqual(0, BPV.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' With no shortfall the distance falls back to 0, which ends the run of 420 mm values in
        ' rows 6 to 8.
        Assert.AreEqual(0, BPV.req_Distance_ZT.Value(Linear.mm), 0.0001)


    End Sub

End Class
