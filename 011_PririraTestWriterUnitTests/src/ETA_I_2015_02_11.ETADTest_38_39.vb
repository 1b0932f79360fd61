Imports ProFi.Contracts
Imports ProFi.Project
Imports ProFi.Calculation
Imports SellaVia
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports SellaVia.Common.Tests
Imports ProFi.Contracts.Tests
Imports ProFi.Project.Tests
Imports Pririra.Common
Imports Pririra.Contracts
Imports Pririra.Calculation.ETA
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts.EnumDictionary


Partial Public Class ETA_I_2015_02_11


    ''' <summary>
    ''' ETADTest_38 builds a new HDBPosition from common, FDB, geometry, load and reinforcement
    ''' inputs, runs the shared Calculation on it, then reads the results from the static
    ''' CalculationEU part of the strategy. The expected numbers are tied to these exact inputs, so
    ''' changing one input usually means recomputing many asserts.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_38()
        ' The model is created inside the method and handed to ViewController only at the end, so
        ' no inputs from other tests in the class reach this case.
        Dim testModel As New HDBPosition

        '------------------------------------------------------------------------------------- 1. Common
        testModel.Common.DesignCode = "ETAD"
        ' Each test sets its own UnitCase: 8 here, 9 in test 39 and 4 in test 4.
        testModel.Common.UnitCase = 8
        testModel.Common.Product = EProduct.Pririra

        '-------------------------------------------------------------------------------- 2. FDB (input)
        testModel.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        ' With the vertical FDB direction above, all three girders in the result are asserted with
        ' Direction (0, −1). Test 39 uses a horizontal direction and Tension instead.
        testModel.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        testModel.Pririra.JointParallelToFDB = False
        testModel.Pririra.JointPerpendicularToFDB = False
        testModel.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        testModel.Pririra.VerificationOfShear = True
        ' Tests 38, 39 and 4 all use 3.9 cm beside the column and 0 cm to its face.
        testModel.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        testModel.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        testModel.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        testModel.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        testModel.Pririra.ArrangeFdbIIConstructively = False
        testModel.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        testModel.Pririra.ElementStaggering = False
        testModel.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        testModel.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        testModel.Pririra.JointWidth.Value(Linear.cm) = 4
        testModel.Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.smooth
        testModel.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
        ' 500 MN/m² is 500 N/mm². Stresses such as vRdc1_m2 also come back in N/mm², because
        ' multiplying them by lengths in mm gives the asserted forces in N.
        testModel.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        testModel.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        ' Bar diameters are entered directly in mm, unlike the cm inputs around them.
        testModel.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        testModel.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        '--------------------------------------------------------------------------- 3. Geometry (input)
        testModel.Geometry.Slab.h.Value(Linear.cm) = 20
        ' This input becomes d = 170 mm. Any d up to 200 mm keeps kappa at its cap of 2, since 1 +
        ' √(200 / d) ≥ 2 there. A larger d lowers kappa and every value built on it.
        testModel.Geometry.Slab.dm.Value(Linear.cm) = 17
        ' Half of b, 112.5 mm, becomes the Y of the first two girder base points, with opposite
        ' signs.
        testModel.Geometry.Column.a.Value(Linear.cm) = 22.5
        testModel.Geometry.Column.b.Value(Linear.cm) = 22.5
        testModel.Geometry.Column.c.Value(Linear.cm) = 30
        testModel.Geometry.Column.e.Value(Linear.cm) = 12
        ' This case flags the right and upper edges. Test 39 flags only the lower one.
        testModel.Geometry.Column.IsEdgeLeft = False
        testModel.Geometry.Column.IsEdgeRight = True
        testModel.Geometry.Column.IsEdgeUp = True
        testModel.Geometry.Column.IsEdgeDown = False
        testModel.Geometry.Column.IsAutoInfluence = False
        testModel.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        ' The slab spans are inputs only, and none of the asserts read them back.
        testModel.Geometry.Slab.LX(Linear.cm) = 800
        testModel.Geometry.Slab.LY(Linear.cm) = 1100
        testModel.Geometry.Slab.SlabType = SlabTyp.Slab

        '------------------------------------------------------------------------ 4. Actions (input)
        testModel.Loads.StaticLoad.VEd.Value(Pointload.kN) = 80
        ' The percent increase becomes the asserted BetaFactor: 1 + 20 / 100 = 1.2. Test 39 uses
        ' 35, which gives 1.35.
        testModel.Loads.StaticLoad.LoadIncreasePercent = 20
        ' In Ratio mode ρ is a single value. It comes back unchanged as roh = 1.315, with no unit
        ' conversion, unlike the lengths.
        testModel.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The cast to rhoSimple comes after InputOptionB1 is chosen. It throws if the provider is
        ' of another type.
        CType(testModel.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.315
        testModel.Geometry.Slab.Co.Value(Linear.cm) = 2
        testModel.Geometry.Slab.Cu.Value(Linear.cm) = 2
        ' The grade is read back as the same string, and its 30 is the fck used in vRdc1_m2 and
        ' vmin_m2.
        testModel.Geometry.Slab.Concrete = "C30/37"
        ' With "auto" anchor and element choices and no special arrangement, the calculation picks
        ' the girders asserted below. They are not given as input.
        testModel.Arrangement.AnchorChoice = "auto"
        testModel.Arrangement.Combinations.IsSpecialArrangement = False
        testModel.Arrangement.Combinations.ElementsArrangement = "auto"
        testModel.Arrangement.Art = HDBArt.Undefiniert

        ' The list is cleared first so it holds exactly the one opening below, which all asserted
        ' perimeters depend on.
        testModel.Geometry.OpeningsList.Clear()
        Dim m_Opening As New Opening()
        m_Opening.xs(Linear.cm) = -40.000
        m_Opening.ys(Linear.cm) = -10
        m_Opening.dx(Linear.cm) = 25.000
        m_Opening.dy(Linear.cm) = 25.000
        testModel.Geometry.OpeningsList.Add(m_Opening)

        ' InnerOptions is set to the literal 0 here and in test 39. Test 4 sets the same option
        ' from a named enum member.
        testModel.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 0

        ' Start runs on the model assigned here, so every input above must be set before this
        ' line.
        Me.ViewController.Model = testModel
        ' Every result below is read as soon as Start returns, so Start must complete the whole
        ' calculation, arrangement included, before it returns.
        Calculation.Start()

        ' Both CType casts throw InvalidCastException unless the strategy is a MultipleCalculation
        ' whose StaticCalculation is a CalculationEU.
        Dim cal = CType(CType(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, CalculationEU)

        ' Deltas are absolute, so 0.0001 on a kN value allows 0.1 N. The mm values get the same
        ' absolute tolerance.
        Assert.AreEqual(80, cal.VEd / 1000, 0.0001, "VEd")
        Assert.AreEqual(1.2, cal.BetaFactor, 0.0001, "BetaFactor")

        ' The calculation works in mm and N. The 20 cm input comes back as 200, and VEd is divided
        ' by 1000 to compare in kN.
        Assert.AreEqual(200.000, cal.h, 0.0001, "h")
        ' d is asserted separately from h. The 30 mm difference comes from the dm input, not from
        ' the covers.
        Assert.AreEqual(170.000, cal.d, 0.0001, "d")
        Assert.AreEqual(225.000, cal.a, 0.0001, "a")
        Assert.AreEqual(225.000, cal.b, 0.0001, "b")
        ' c and e are entered as 30 and 12 cm, but the calculation is expected to report 0 here.
        ' Test 39 expects the same.
        Assert.AreEqual(0.000, cal.c, 0.0001, "c")
        Assert.AreEqual(0.000, cal.e, 0.0001, "e")
        Assert.AreEqual(20.000, cal.co, 0.0001, "co")
        Assert.AreEqual(20.000, cal.cu, 0.0001, "cu")
        Assert.AreEqual("C30/37", cal.Concrete, "Concrete")

        ' roh feeds vRdc1_m2 and, through it, vRdc_a_m2, ua_req and VRdc_a.
        Assert.AreEqual(1.315, cal.roh, 0.0001, "roh")
        ' Here u1 = 613.12 is below u0 = 797.73. u1, not u0, is the perimeter that reproduces
        ' VRdmax below.
        Assert.AreEqual(797.727177619934, cal.u0, 0.0001, "u0")
        Assert.AreEqual(613.123402774874, cal.u1, 0.0001, "u1")
        ' kappa is 1 + sqrt(200 / d) with d in mm, capped at 2. Here 1 + sqrt(200 / 170) = 2.085,
        ' so the cap gives 2.0.
        Assert.AreEqual(2.000, cal.kappa, 0.0001, "kappa")
        ' CRdc is 0.12 and CRdc_a is 0.1 in this test, in test 39 and in test 4.
        Assert.AreEqual(0.12, cal.CRdc, 0.0001, "CRdc")
        ' vRdc1_m2 = CRdc × kappa × (roh × fck)^(1/3), with roh in percent: 0.12 × 2 × (1.315 ×
        ' 30)^(1/3) = 0.24 × 3.4036 = 0.8170.
        Assert.AreEqual(0.817009132133311, cal.vRdc1_m2, 0.0001, "vRdc1_m2")
        ' min_vRdc_m_crit is vmin_m2 × d: 0.542218 × 170 = 92.177. Test 39 gives 0.575108 × 210 =
        ' 120.773.
        Assert.AreEqual(92.1770036397365, cal.min_vRdc_m_crit, 0.0001, "min_vRdc_m_crit")
        ' VEd is asserted a second time, with the same expected 80 kN.
        Assert.AreEqual(80, cal.VEd / 1000, 0.0001, "VEd")
        ' VRdmax follows 2.1 × vRdc1_m2 × u1 × d = 2.1 × 0.817009 × 613.1234 × 170 ≈ 178831 N, the
        ' asserted 178.831 kN.
        Assert.AreEqual(178.831088651445, cal.VRdmax / 1000, 0.0001, "VRdmax")
        ' vmin = 0.035 × kappa^1.5 × sqrt(fck): 0.035 × 2.8284 × 5.4772 = 0.54222.
        Assert.AreEqual(0.542217668469038, cal.vmin_m2, 0.0001, "vmin_m2")

        ' ua_req = 1.1 × VEd / (vRdc_a_m2 × d) = 88000 / (0.680841 × 170) = 88000 / 115.743 =
        ' 760.31 mm. The factor is 1.1 even though BetaFactor here is 1.2.
        Assert.AreEqual(760.30527704338, cal.ua_req, 0.0001, "ua_req")
        ' ls_prov equals ls_req to the last digit. The same value is read again further down
        ' through Arrangement.ls_prov in mm.
        Assert.AreEqual(270.330302715302, cal.ls_req, 0.0001, "ls_req")
        Assert.AreEqual(270.330302715302, cal.ls_prov, 0.0001, "ls_prov")
        Assert.AreEqual(0.1, cal.CRdc_a, 0.0001, "CRdc_a")
        ' vRdc_a_m2 is vRdc1_m2 scaled by CRdc_a / CRdc: 0.817009 × 0.1 / 0.12 = 0.680841.
        Assert.AreEqual(0.680840943444426, cal.vRdc_a_m2, 0.0001, "vRdc_a_m2")
        ' d and kappa do not change between the critical and the outer perimeter, so this equals
        ' min_vRdc_m_crit, and vmin_a_m2 equals vmin_m2.
        Assert.AreEqual(92.1770036397365, cal.min_vRdc_m_a, 0.0001, "min_vRdc_m_a")
        ' VRdc_a matches ua_req × d × vRdc_a_m2: 760.305 × 170 × 0.680841 ≈ 88000 N. Changing any
        ' of these three moves the others.
        Assert.AreEqual(88.0000130544792, cal.VRdc_a / 1000, 0.0001, "VRdc_a")
        Assert.AreEqual(0.542217668469038, cal.vmin_a_m2, 0.0001, "vmin_a_m2")

        Assert.AreEqual(0.09, cal.MinRhoMoments, 0.0001, "MinRhoMoments")
        Assert.AreEqual(0.09, cal.MinRhoMomentsX, 0.0001, "MinRhoMomentsX")
        Assert.AreEqual(0.09, cal.MinRhoMomentsY, 0.0001, "MinRhoMomentsY")

        ' This case has two required areas, against five in test 4. The Count check guards the
        ' indexed reads that follow.
        Assert.AreEqual(2, cal.As_Req.Count, "As_Req")
        Assert.AreEqual(220.8, cal.As_Req(0), 0.0001, "As_Req(0)")        'largest element
        Assert.AreEqual(68.4742385864258, cal.As_Req(1), 0.0001, "As_Req(1)")

        ' AsReq holds the same two values as As_Req. Both are pinned, so a change to either is
        ' caught.
        Assert.AreEqual(2, cal.AsReq.Count, "AsReq")
        Assert.AreEqual(220.8, cal.AsReq(0), 0.0001, "AsReq(0)")        'largest element
        Assert.AreEqual(68.4742385864258, cal.AsReq(1), 0.0001, "AsReq(1)")

        ' AsReqUaDelta1cm has five entries, as in test 4, although As_Req has only two here.
        Assert.AreEqual(5, cal.AsReqUaDelta1cm.Count, "AsReqUaDelta1cm")
        ' Consecutive entries differ by a constant 8.65882. The first entry equals AsReq(1).
        Assert.AreEqual(68.4742385864258, cal.AsReqUaDelta1cm(0), 0.0001, "AsReqUaDelta1cm(0)")
        Assert.AreEqual(77.1330621158375, cal.AsReqUaDelta1cm(1), 0.0001, "AsReqUaDelta1cm(1)")
        Assert.AreEqual(85.7918856452493, cal.AsReqUaDelta1cm(2), 0.0001, "AsReqUaDelta1cm(2)")
        Assert.AreEqual(94.4507091746611, cal.AsReqUaDelta1cm(3), 0.0001, "AsReqUaDelta1cm(3)")
        ' The last entry is 68.4742 + 4 × 8.65882 = 103.1095.
        Assert.AreEqual(103.109532704073, cal.AsReqUaDelta1cm(4), 0.0001, "AsReqUaDelta1cm(4)")

        Assert.AreEqual(3, cal.Arrangement.LatticeGirders.Count, "Arrangement.LatticeGirders")
        ' AsProv has one entry per AsReq entry, while the girder list has three.
        Assert.AreEqual(2, cal.Arrangement.AsProv.Count, "Arrangement.AsProv")
        ' Each provided area exceeds the matching required one: 464.66 ≥ 220.8 and 249.79 ≥ 68.47.
        ' This agrees with IsSufficientReinforcement below.
        Assert.AreEqual(464.65834733781, cal.Arrangement.AsProv(0), 0.0001, "Arrangement.AsProv(0)")        'largest element
        Assert.AreEqual(249.793201736066, cal.Arrangement.AsProv(1), 0.0001, "Arrangement.AsProv(1)")
        ' All three arrangement flags are expected to be True for this case.
        Assert.AreEqual(True, cal.Arrangement.IsAllowableDistanceMaintained, "Arrangement.IsAllowableDistanceMaintained")
        Assert.AreEqual(True, cal.Arrangement.IsSuccess, "Arrangement.IsSuccess")
        Assert.AreEqual(True, cal.Arrangement.IsSufficientReinforcement, "Arrangement.IsSufficientReinforcement")

        ' Arrangement.ls_prov is a unit-aware quantity read back in mm, and it must match
        ' cal.ls_prov asserted above.
        Assert.AreEqual(270.330302715302, cal.Arrangement.ls_prov.Value(Linear.mm), 0.0001, "Arrangement.ls_prov")
        ' The two zone distances reappear below as the negated X of girders 1 and 2.
        Assert.AreEqual(171.5, cal.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001, "Arrangement.MaxDistanceZoneC")
        Assert.AreEqual(256.5, cal.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001, "Arrangement.MaxDistanceZoneD")
        ' Inner and outer perimeters share one type here. Test 4 has RectangularDk for both.
        Assert.AreEqual(PerimeterType.RundstuetzeRandlage, cal.InnerPerimeterType, "cal.InnerPerimeterType")
        Assert.AreEqual(PerimeterType.RundstuetzeRandlage, cal.OuterPerimeterType, "cal.OuterPerimeterType")
        ' Y = −112.5 is −b / 2 = −225 / 2.
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001, "Arrangement.LatticeGirders.BasePoint.X")
        Assert.AreEqual(-112.5, cal.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001, "Arrangement.LatticeGirders.BasePoint.Y")
        ' (0, −1) is the unit vector along −Y.
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(0).Direction.X, 0.0001, "Arrangement.LatticeGirders.Direction.X")
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(0).Direction.Y, 0.0001, "Arrangement.LatticeGirders.Direction.Y")
        ' The girder height 160 mm equals h − co − cu = 200 − 20 − 20.
        Assert.AreEqual(160.0, cal.Arrangement.LatticeGirders(0).Height, 0.0001, "Arrangement.LatticeGirders.Height")
        ' Of the three girders, only girder 0 is in front of the column and carries diagonals.
        ' Girders 1 and 2 are asserted False for both.
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(0).IsFrontOfColumn, "Arrangement.LatticeGirders.IsFrontOfColumn")
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(0).IsIncludingDiagonals, "Arrangement.LatticeGirders.IsIncludingDiagonals")
        ' The girder lengths of 400 and 600 mm lie within the 40–80 cm limits set in section 2.
        Assert.AreEqual(400.0, cal.Arrangement.LatticeGirders(0).Length, 0.0001, "Arrangement.LatticeGirders.Length")
        ' In the name, 16 is the height and 40 the length, both in cm. The second girder, 600 mm
        ' long, is named "- 60".
        Assert.AreEqual("FDB 16 / 4 - 40", cal.Arrangement.LatticeGirders(0).Name, "Arrangement.LatticeGirders.Name")

        ' This X equals −MaxDistanceZoneC, and girder 2's X equals −MaxDistanceZoneD.
        Assert.AreEqual(-171.5, cal.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001, "Arrangement.LatticeGirders(1).BasePoint.X")
        ' Girder 1 lies at Y = +112.5, the positive counterpart of girder 0's −112.5.
        Assert.AreEqual(112.5, cal.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001, "Arrangement.LatticeGirders(1).BasePoint.Y")
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(1).Direction.X, 0.0001, "Arrangement.LatticeGirders(1).Direction.X")
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(1).Direction.Y, 0.0001, "Arrangement.LatticeGirders(1).Direction.Y")
        Assert.AreEqual(160.0, cal.Arrangement.LatticeGirders(1).Height, 0.0001, "Arrangement.LatticeGirders(1).Height")
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(1).IsFrontOfColumn, "Arrangement.LatticeGirders(1).IsFrontOfColumn")
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(1).IsIncludingDiagonals, "Arrangement.LatticeGirders(1).IsIncludingDiagonals")
        Assert.AreEqual(600.0, cal.Arrangement.LatticeGirders(1).Length, 0.0001, "Arrangement.LatticeGirders(1).Length")
        ' The name follows the same pattern, with the 600 mm length giving the trailing 60.
        Assert.AreEqual("FDB 16 / 4 - 60", cal.Arrangement.LatticeGirders(1).Name, "Arrangement.LatticeGirders(1).Name")

        Assert.AreEqual(-256.5, cal.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001, "Arrangement.LatticeGirders(2).BasePoint.X")
        Assert.AreEqual(-287.5, cal.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001, "Arrangement.LatticeGirders(2).BasePoint.Y")
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(2).Direction.X, 0.0001, "Arrangement.LatticeGirders(2).Direction.X")
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(2).Direction.Y, 0.0001, "Arrangement.LatticeGirders(2).Direction.Y")
        Assert.AreEqual(160.0, cal.Arrangement.LatticeGirders(2).Height, 0.0001, "Arrangement.LatticeGirders(2).Height")
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(2).IsFrontOfColumn, "Arrangement.LatticeGirders(2).IsFrontOfColumn")
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(2).IsIncludingDiagonals, "Arrangement.LatticeGirders(2).IsIncludingDiagonals")
        Assert.AreEqual(400.0, cal.Arrangement.LatticeGirders(2).Length, 0.0001, "Arrangement.LatticeGirders(2).Length")
        Assert.AreEqual("FDB 16 / 4 - 40", cal.Arrangement.LatticeGirders(2).Name, "Arrangement.LatticeGirders(2).Name")

    End Sub


    ''' <summary>
    ''' Pririra zueinander parallel, c,e = 0
    ''' </summary>
    <TestMethod()>
    <TestCategory("FDB II")>
    Public Sub ETADTest_39()
        ' ETADTest_39 follows the same steps as test 38 with a larger slab and column, C35/45,
        ' tension and a horizontal FDB direction. It asserts only calculated values, not the
        ' girder arrangement.
        Dim testModel As New HDBPosition

        '------------------------------------------------------------------------------------- 1. Common
        testModel.Common.DesignCode = "ETAD"
        testModel.Common.UnitCase = 9
        testModel.Common.Product = EProduct.Pririra

        '-------------------------------------------------------------------------------- 2. FDB (input)
        testModel.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        testModel.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension
        testModel.Pririra.JointParallelToFDB = False
        testModel.Pririra.JointPerpendicularToFDB = False
        testModel.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        testModel.Pririra.VerificationOfShear = True
        testModel.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        testModel.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        testModel.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        ' The remaining FDB inputs that test 38 sets are not set here: arrangement strategy,
        ' staggering, joint alignment and width, roughness, steel strengths and bar diameters.
        ' They keep the values a new HDBPosition starts with.
        testModel.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80

        '--------------------------------------------------------------------------- 3. Geometry (input)
        testModel.Geometry.Slab.h.Value(Linear.cm) = 26
        ' d = 210 mm is above 200, so kappa falls below its cap of 2 in this case.
        testModel.Geometry.Slab.dm.Value(Linear.cm) = 21
        ' a = b = 36 cm come back as 360 mm.
        testModel.Geometry.Column.a.Value(Linear.cm) = 36
        testModel.Geometry.Column.b.Value(Linear.cm) = 36
        testModel.Geometry.Column.c.Value(Linear.cm) = 30
        testModel.Geometry.Column.e.Value(Linear.cm) = 12
        testModel.Geometry.Column.IsEdgeLeft = False
        testModel.Geometry.Column.IsEdgeRight = False
        testModel.Geometry.Column.IsEdgeUp = False
        testModel.Geometry.Column.IsEdgeDown = True
        testModel.Geometry.Column.IsAutoInfluence = False
        testModel.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        testModel.Geometry.Slab.LX(Linear.cm) = 1200
        testModel.Geometry.Slab.LY(Linear.cm) = 1000
        testModel.Geometry.Slab.SlabType = SlabTyp.Slab

        '------------------------------------------------------------------------ 4. Actions (input)
        testModel.Loads.StaticLoad.VEd.Value(Pointload.kN) = 410
        testModel.Loads.StaticLoad.LoadIncreasePercent = 35
        testModel.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' ρ of 1.07 percent enters vRdc1_m2 as 1.07 × 35 = 37.45.
        CType(testModel.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.07
        ' Covers of 4 cm come back as 40 mm each.
        testModel.Geometry.Slab.Co.Value(Linear.cm) = 4
        testModel.Geometry.Slab.Cu.Value(Linear.cm) = 4
        ' The grade changes fck from 30 in test 38 to 35, which feeds vRdc1_m2 and vmin_m2.
        testModel.Geometry.Slab.Concrete = "C35/45"
        testModel.Arrangement.AnchorChoice = "auto"
        testModel.Arrangement.Combinations.IsSpecialArrangement = False
        testModel.Arrangement.Combinations.ElementsArrangement = "auto"
        testModel.Arrangement.Art = HDBArt.Undefiniert

        ' The list is cleared and refilled with one opening, as in test 38.
        testModel.Geometry.OpeningsList.Clear()
        Dim m_Opening As New Opening()
        m_Opening.xs(Linear.cm) = 60.000
        m_Opening.ys(Linear.cm) = 80
        m_Opening.dx(Linear.cm) = 80.000
        ' dy is 0, so this opening has no extent in y.
        m_Opening.dy(Linear.cm) = 0.000
        testModel.Geometry.OpeningsList.Add(m_Opening)

        testModel.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 0

        ' The new model replaces whatever the ViewController held, so Start works only on the
        ' inputs above.
        Me.ViewController.Model = testModel
        Calculation.Start()

        ' This is the same two-step cast as in test 38, and a different strategy type fails the
        ' test here.
        Dim cal = CType(CType(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, CalculationEU)

        Assert.AreEqual(410, cal.VEd / 1000, 0.0001, "VEd")
        Assert.AreEqual(1.35, cal.BetaFactor, 0.0001, "BetaFactor")

        Assert.AreEqual(260.000, cal.h, 0.0001, "h")
        Assert.AreEqual(210.000, cal.d, 0.0001, "d")
        Assert.AreEqual(360.000, cal.a, 0.0001, "a")
        Assert.AreEqual(360.000, cal.b, 0.0001, "b")
        Assert.AreEqual(0.000, cal.c, 0.0001, "c")
        Assert.AreEqual(0.000, cal.e, 0.0001, "e")
        Assert.AreEqual(40.000, cal.co, 0.0001, "co")
        Assert.AreEqual(40.000, cal.cu, 0.0001, "cu")
        Assert.AreEqual("C35/45", cal.Concrete, "Concrete")

        ' roh returns the entered 1.07 unchanged.
        Assert.AreEqual(1.070, cal.roh, 0.0001, "roh")
        ' Unlike test 38, u1 here is larger than u0: 1849.99 against 1224.58.
        Assert.AreEqual(1224.57720879561, cal.u0, 0.0001, "u0")
        Assert.AreEqual(1849.98690990145, cal.u1, 0.0001, "u1")
        ' No cap applies here: 1 + sqrt(200 / 210) = 1.97590, the asserted kappa.
        Assert.AreEqual(1.97590007294853, cal.kappa, 0.0001, "kappa")
        Assert.AreEqual(0.12, cal.CRdc, 0.0001, "CRdc")
        ' vRdc1_m2 = 0.12 × 1.97590 × (1.07 × 35)^(1/3) = 0.237108 × 3.3457 = 0.79329.
        Assert.AreEqual(0.793286683359061, cal.vRdc1_m2, 0.0001, "vRdc1_m2")
        Assert.AreEqual(120.772714360085, cal.min_vRdc_m_crit, 0.0001, "min_vRdc_m_crit")
        ' VEd is checked a second time, as in test 38.
        Assert.AreEqual(410, cal.VEd / 1000, 0.0001, "VEd")
        ' Here the factor is 1.5 rather than test 38's 2.1: 1.5 × 0.793287 × 1849.987 × 210 ≈
        ' 462285 N.
        Assert.AreEqual(462.284543704221, cal.VRdmax / 1000, 0.0001, "VRdmax")
        ' vmin = 0.035 × 1.97590^1.5 × sqrt(35) = 0.035 × 2.7775 × 5.9161 = 0.57511.
        Assert.AreEqual(0.575108163619451, cal.vmin_m2, 0.0001, "vmin_m2")

        ' These outer values are expected to be 0. They come with beta × VEd = 1.35 × 410 = 553.5
        ' kN, which exceeds VRdmax = 462.3 kN. No arrangement values are asserted in this test.
        Assert.AreEqual(0, cal.ua_req, 0.0001, "ua_req")
        Assert.AreEqual(0, cal.ls_req, 0.0001, "ls_req")
        Assert.AreEqual(0, cal.ls_prov, 0.0001, "ls_prov")
        Assert.AreEqual(0.1, cal.CRdc_a, 0.0001, "CRdc_a")
        ' vRdc_a_m2 is still computed, 0.793287 × 0.1 / 0.12 = 0.661072, even though ua_req and
        ' VRdc_a are 0.
        Assert.AreEqual(0.661072236132551, cal.vRdc_a_m2, 0.0001, "vRdc_a_m2")
        ' min_vRdc_m_a equals min_vRdc_m_crit, since d and kappa are unchanged.
        Assert.AreEqual(120.772714360085, cal.min_vRdc_m_a, 0.0001, "min_vRdc_m_a")
        ' VRdc_a is 0 along with ua_req, so it no longer equals 1.1 × VEd as it does in test 38.
        Assert.AreEqual(0, cal.VRdc_a / 1000, 0.0001, "VRdc_a")
        Assert.AreEqual(0.575108163619451, cal.vmin_a_m2, 0.0001, "vmin_a_m2")

        ' MinRhoMoments is the geometric mean of the X and Y values: sqrt(0.6 × 0.3) = 0.42426. In
        ' test 38, sqrt(0.09 × 0.09) = 0.09.
        Assert.AreEqual(0.424264068711929, cal.MinRhoMoments, 0.0001, "MinRhoMoments")
        ' Unlike test 38, the X and Y minimum ratios differ here, 0.6 against 0.3.
        Assert.AreEqual(0.6, cal.MinRhoMomentsX, 0.0001, "MinRhoMomentsX")
        Assert.AreEqual(0.3, cal.MinRhoMomentsY, 0.0001, "MinRhoMomentsY")

    End Sub

End Class
