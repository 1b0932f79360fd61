Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia.Measurement
Imports Pririra.Calculation.ETA
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.Common

''' <summary>
''' Regression test for the punching-shear design of an inner column under a 1500 kN load. Every
''' expected value is an exact result of the current calculation, checked to an absolute tolerance
''' of 0.0001, so even a small change in constants or rounding fails the test.
''' </summary>
<TestClass> Public Class UnitTest_180920_Staffelung
    ''' <summary>
    ''' Both services come from the shared ApplicationServices instance when the test class is
    ''' created. Setting the model in the view controller and starting the calculation therefore act
    ''' on that shared application state.
    ''' </summary>
    Dim ViewController As ProFi.Contracts.IViewController = ProFi.Project.ApplicationServices.GetInstance.GetService(GetType(ProFi.Contracts.IViewController))
    ''' <summary>
    ''' Both fields are assigned when MSTest constructs the test class, which happens before each
    ''' test method runs. If a lookup returns Nothing, nothing fails here: for Calculation the first
    ''' use is Start, which then throws a NullReferenceException. The THEN block reads
    ''' PririraCalculationStrategy through this same reference, so the asserts inspect the
    ''' calculation that Start just ran.
    ''' </summary>
    Dim Calculation As ICalculationService = ProFi.Project.ApplicationServices.GetInstance.GetService(GetType(ICalculationService))

    ''' <summary>
    ''' GIVEN sets every input explicitly, so defaults in HDBPosition do not influence the expected
    ''' numbers. The THEN block asserts the intermediate values in calculation order, which makes
    ''' the first failing assert point to the stage that changed.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_1()
        'GIVEN
        Dim HDB As New ProFi.Project.HDBPosition()
        ' The design code is a plain string, so the compiler does not catch a misspelling. Every
        ' expected number in the THEN block was produced with exactly this value, including the
        ' coefficients CRdc = 0.12 and CRdc_a = 0.1 and everything derived from them.
        HDB.Common.DesignCode = "ETAD"
        HDB.Common.UnitCase = 1
        HDB.Common.Product = EProduct.Pririra
        HDB.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        HDB.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        ' Both joint flags are False. The expected layout fits this: the X rows sit symmetrically
        ' about Y = 0 at ±180, ±380, ±780 and ±1180, plus one row at Y = 0, and none is offset
        ' against its mirror row.
        HDB.Pririra.JointParallelToFDB = False
        HDB.Pririra.JointPerpendicularToFDB = False
        ' The 5 cm here reappears as the "/ 5" in every lattice girder name asserted below.
        HDB.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        HDB.Pririra.VerificationOfShear = True
        HDB.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' The expected Y-direction girders start exactly at the column faces Y = ±150, with no gap
        ' between face and girder. This matches the zero entered here.
        HDB.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        ' These bounds produce the only two girder lengths in the result, 400 mm and 800 mm, named
        ' "- 40" and "- 80".
        HDB.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        ' Each side of the column gets 800 + 400 = 1200 mm of girder. That is 136.31 mm more than
        ' the provided length ls_prov = 1063.69 mm asserted later.
        HDB.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        HDB.Pririra.ArrangeFdbIIConstructively = False
        ' With MaxLength, each row starts at the column with an 800 mm girder and continues with a
        ' 400 mm girder.
        HDB.Pririra.ArrangementStrategy = EArrangementStrategy.Crosswise
        ' The expected layout repeats the same base points, X = ±250 and X = ±1050, on all nine X
        ' rows. No row is shifted along X against its neighbour.
        HDB.Pririra.ElementStaggering = False
        HDB.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.left
        HDB.Pririra.JointVerticalAlignment = EJointVerticalAlignment.top
        HDB.Pririra.JointWidth.Value(Linear.cm) = 4.0
        HDB.Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.smooth
        ' UpperLoopOfDiagonals is assigned above, before this input option. The " / 5" in every
        ' asserted girder name must stay in step with that 5 cm value.
        HDB.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
        ' fyk = 500 MN/m² gives the required steel areas: 1.1 · 1500 kN · 1.15 / 500 = 3795 mm²,
        ' as asserted for As_Req(0).
        HDB.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500.0
        ' Both yield strengths are set to 500 MN/m². The 1.15 / 500 factor traced for As_Req(0)
        ' therefore divides by one and the same strength.
        HDB.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500.0
        ' Entered in cm and read back in mm: h = 320. The girder height of 270 mm equals 320 minus
        ' the 25 mm top and 25 mm bottom cover set below.
        HDB.Geometry.Slab.h.Value(Linear.cm) = 32.0
        ' d = 280 mm drives kappa, u1 and every resistance below. For example, kappa = 1 +
        ' sqrt(200 / 280) = 1.845.
        HDB.Geometry.Slab.dm.Value(Linear.cm) = 28.0
        ' Column a = 500 mm along X and b = 300 mm along Y. These give u0 = 2 · (500 + 300) = 1600
        ' mm and put the girder start points at X = ±250 and Y = ±150.
        HDB.Geometry.Column.a.Value(Linear.cm) = 50
        ' The Y-direction girders are expected at X = −220, 0 and 220, which lies inside the 500
        ' mm column width with edges at ±250. The X rows nearest the column start at Y = ±180, 30
        ' mm beyond the faces of the 300 mm side.
        HDB.Geometry.Column.b.Value(Linear.cm) = 30.0
        HDB.Geometry.Column.c.Value(Linear.cm) = 0.0
        HDB.Geometry.Column.e.Value(Linear.cm) = 0.0
        ' With all four edge flags False the column is treated as interior, and the expected
        ' layout is the same on every side. X rows reach out to Y = ±1180, Y runs start from both
        ' faces at ±150, and X girders leave from both edges at ±250.
        HDB.Geometry.Column.IsEdgeLeft = False
        HDB.Geometry.Column.IsEdgeRight = False
        HDB.Geometry.Column.IsEdgeUp = False
        HDB.Geometry.Column.IsEdgeDown = False
        HDB.Geometry.Column.IsAutoInfluence = True
        HDB.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0
        ' The slab is 6000 mm in each direction. The farthest expected girder ends are X = ±1450
        ' (250 + 800 + 400) and Y = ±1350 (150 + 800 + 400), well inside half the span of 3000 mm.
        HDB.Geometry.Slab.LX(Linear.cm) = 600.0
        HDB.Geometry.Slab.LY(Linear.cm) = 600.0
        HDB.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab
        ' The 10 % increase gives the beta factor of 1.1, so the design load is 1.1 · 1500 = 1650
        ' kN.
        HDB.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1500.0
        HDB.Loads.StaticLoad.LoadIncreasePercent = 10.0
        ' The CType to rhoSimple below throws InvalidCastException unless RhoProvider is a
        ' rhoSimple when that line runs. This input option is set first, so it is in place before
        ' the cast.
        HDB.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' Rho is entered in percent. The resistance uses 100 · 0.01 · fck = 25, whose cube root is
        ' 2.924.
        CType(HDB.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.0
        HDB.Geometry.Slab.Co.Value(Linear.cm) = 2.5
        HDB.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' fck = 25 N/mm² is taken from this name. It enters the resistances as 25^(1/3) and
        ' sqrt(25).
        HDB.Geometry.Slab.Concrete = "C25/30"
        HDB.Arrangement.AnchorChoice = "auto"
        HDB.Arrangement.Combinations.IsSpecialArrangement = False
        HDB.Arrangement.Combinations.ElementsArrangement = "auto"
        HDB.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
        ' The perimeter option is fetched through the generic GetCalcOption accessor, and its
        ' InnerOptions is set to 0. Under this setting the THEN block expects both
        ' InnerPerimeterType and OuterPerimeterType to be Rectangular.
        HDB.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0

        'WHEN
        ViewController.Model = HDB
        ' The model is assigned before Start so the calculation runs on this configuration. The
        ' cast on the next line throws if the strategy is not a MultipleCalculation.
        Calculation.Start()

        'THEN
        Dim Calc As CalculationEU = CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation
        ' The calculation keeps forces in N and lengths in mm, hence the division by 1000 to
        ' compare against kN.
        Assert.AreEqual(1500, Calc.VEd / 1000, 0.0001)
        ' On a factor near 1, the 0.0001 tolerance pins the load increase tightly. A 10.02 %
        ' increase would give 1.1002 and fail, while 10.01 % gives 1.1001 and sits exactly on the
        ' tolerance.
        Assert.AreEqual(1.1, Calc.BetaFactor, 0.0001) 'beta factor
        ' h comes back in mm: 32 cm · 10 = 320. The same cm-to-mm factor applies to d, a, b, co
        ' and cu in the next asserts, so a change in unit handling fails here first.
        Assert.AreEqual(320, Calc.h, 0.0001) 'h
        Assert.AreEqual(280, Calc.d, 0.0001) 'd
        ' a and b come back as 500 and 300 mm from the 50 and 30 cm inputs. Both u0 and the girder
        ' base points at X = ±250 and Y = ±150 rest on them.
        Assert.AreEqual(500, Calc.a, 0.0001) 'a
        Assert.AreEqual(300, Calc.b, 0.0001) 'b
        ' c and e are asserted as 0, as entered. None of the perimeters traced below includes
        ' them.
        Assert.AreEqual(0, Calc.c, 0.0001) 'c
        Assert.AreEqual(0, Calc.e, 0.0001) 'e
        Assert.AreEqual(25, Calc.co, 0.0001) 'co
        Assert.AreEqual(25, Calc.cu, 0.0001) 'cu
        ' Assert.AreEqual on strings compares them with ordinal, case-sensitive equality. The
        ' concrete name must come back exactly as entered; "c25/30" would fail.
        Assert.AreEqual("C25/30", Calc.Concrete)
        ' roh keeps the percent value 1 as entered on the rhoSimple. It is not turned into the
        ' ratio 0.01 on the result object.
        Assert.AreEqual(1, Calc.roh, 0.0001) 'ro,h
        ' u0 = 2 · (500 + 300) = 1600 mm, the column perimeter.
        Assert.AreEqual(1600, Calc.u0, 0.0001) 'u0
        ' u1 = u0 + 2π · 2d = 1600 + 4π · 280 = 5118.58 mm.
        Assert.AreEqual(5118.58377202057, Calc.u1, 0.0001) 'u1
        ' kappa = 1 + sqrt(200 / d) = 1 + sqrt(200 / 280) = 1.84515.
        Assert.AreEqual(1.84515425472852, Calc.kappa, 0.0001) 'kappa
        ' CRdc = 0.12 is 1.2 times CRdc_a = 0.1, asserted further down. The same factor separates
        ' vRdc1 from vRdc_a: 0.647432 / 0.539526 = 1.2.
        Assert.AreEqual(0.12, Calc.CRdc, 0.0001) 'CRdc
        ' vRdc1 = CRdc · kappa · (100 · rho · fck)^(1/3) = 0.12 · 1.84515 · 2.92402 = 0.64743.
        Assert.AreEqual(0.647431652467815, Calc.vRdc1_m2, 0.0001) 'vRdc1
        ' This is vmin · d = 0.438619 · 280 = 122.81.
        Assert.AreEqual(122.813214450518, Calc.min_vRdc_m_crit, 0.0001) 'minvRdc
        ' This repeats the first assert of the block with the same expected 1500 kN. If VEd
        ' changes, both fail together.
        Assert.AreEqual(1500, Calc.VEd / 1000, 0.0001) 'VEd
        ' The values satisfy VRdmax = 2.1 · vRdc1 · u1 · d = 2.1 · 0.64743 · 5118.58 · 280 ≈
        ' 1948.59 kN. VEd = 1500 kN stays below this limit.
        Assert.AreEqual(1948.59269209076, Calc.VRdmax / 1000, 0.0001) 'VRdmax
        ' vmin = 0.035 · kappa^1.5 · sqrt(fck) = 0.035 · 2.50640 · 5 = 0.43862.
        Assert.AreEqual(0.438618623037564, Calc.vmin_m2, 0.0001)
        ' ua_req = beta · VEd / (vRdc_a · d) = 1650000 / (0.539526 · 280) = 10922.28 mm.
        Assert.AreEqual(10922.2780236552, Calc.ua_req, 0.0001)
        ' ls_req follows from ua = u0 + 2π · (ls + 1.5d): (10922.28 − 1600) / 2π − 420 = 1063.69
        ' mm.
        Assert.AreEqual(1063.68692874908, Calc.ls_req, 0.0001)
        ' Provided length equals required length here. A difference would show that the
        ' arrangement rounded ls.
        Assert.AreEqual(1063.68692874908, Calc.ls_prov, 0.0001)
        ' CRdc_a is 5/6 of CRdc, so vRdc_a is 5/6 of vRdc1: 0.647432 · 5 / 6 = 0.539526. Every
        ' quantity around ua below is built on this lower coefficient.
        Assert.AreEqual(0.1, Calc.CRdc_a, 0.0001)
        ' Same formula as vRdc1 with CRdc_a = 0.1: 0.1 · 1.84515 · 2.92402 = 0.53953.
        Assert.AreEqual(0.539526377056512, Calc.vRdc_a_m2, 0.0001)
        ' This equals min_vRdc_m_crit because both are vmin · d with the same vmin and d: 0.438619
        ' · 280 = 122.81. For comparison, vRdc_a · d = 0.539526 · 280 = 151.07, which is above it.
        Assert.AreEqual(122.813214450518, Calc.min_vRdc_m_a, 0.0001)
        ' VRdc_a ends up at the design load 1.1 · 1500 = 1650 kN, up to 0.0003 kN. This is
        ' consistent with ua_req being sized to reach it.
        Assert.AreEqual(1650.00027070789, Calc.VRdc_a / 1000, 0.0001)
        ' This is the same value as vmin_m2. Both come from 0.035 · kappa^1.5 · sqrt(fck) with
        ' identical kappa and fck.
        Assert.AreEqual(0.438618623037564, Calc.vmin_a_m2, 0.0001)
        ' The overall value and the X and Y values are all 0.62. Because they are equal, this test
        ' cannot tell which direction governs.
        Assert.AreEqual(0.62, Calc.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.62, Calc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.62, Calc.MinRhoMomentsY, 0.0001)
        ' Five entries, matching the five AsProv entries below. Entries 1–3 are half of entry 0,
        ' and entry 4 is a separate value.
        Assert.AreEqual(5, Calc.As_Req.Count)
        ' 3795 = 1650000 N · 1.15 / 500 N/mm².
        Assert.AreEqual(3795, Calc.As_Req(0), 0.0001)
        ' Entries 1 to 3 are each 3795 / 2 = 1897.5. Together they sum to 5692.5, which is 1.5
        ' times entry 0.
        Assert.AreEqual(1897.5, Calc.As_Req(1), 0.0001)
        Assert.AreEqual(1897.5, Calc.As_Req(2), 0.0001)
        Assert.AreEqual(1897.5, Calc.As_Req(3), 0.0001)
        ' This value is also the first entry of AsReqUaDelta1cm.
        Assert.AreEqual(1072.42117762566, Calc.As_Req(4), 0.0001)
        ' AsReq is expected to match As_Req entry by entry.
        Assert.AreEqual(5, Calc.AsReq.Count)
        ' AsReq is checked value by value against the same numbers as As_Req. A change that
        ' updates one list but not the other fails here.
        Assert.AreEqual(3795, Calc.AsReq(0), 0.0001)
        Assert.AreEqual(1897.5, Calc.AsReq(1), 0.0001)
        Assert.AreEqual(1897.5, Calc.AsReq(2), 0.0001)
        Assert.AreEqual(1897.5, Calc.AsReq(3), 0.0001)
        Assert.AreEqual(1072.42117762566, Calc.AsReq(4), 0.0001)

        'Arrangements
        Assert.AreEqual(10, Calc.AsReqUaDelta1cm.Count)
        ' Ten entries starting at As_Req(4). Each step adds about 90.357 mm².
        Assert.AreEqual(1072.42117762566, Calc.AsReqUaDelta1cm(0), 0.0001)
        ' The step from entry 0 is 1162.778 − 1072.421 = 90.357 mm². Every following entry adds
        ' the same amount.
        Assert.AreEqual(1162.7783204828, Calc.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(1253.13546333994, Calc.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(1343.49260619709, Calc.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(1433.84974905423, Calc.AsReqUaDelta1cm(4), 0.0001)
        ' The middle entry checks the constant step: 1072.421 + 5 · 90.357 = 1524.207.
        Assert.AreEqual(1524.20689191137, Calc.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(1614.56403476851, Calc.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(1704.92117762566, Calc.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(1795.2783204828, Calc.AsReqUaDelta1cm(8), 0.0001)
        ' The last entry is 1072.421 + 9 · 90.357 = 1885.635. That stays 11.865 mm² below
        ' As_Req(1) = 1897.5.
        Assert.AreEqual(1885.63546333994, Calc.AsReqUaDelta1cm(9), 0.0001)

        ' 48 girders in total: 9 rows of 4 along X (36) plus 2 groups of 6 along Y (12).
        ' Individual girders are checked by index, so reordering the list fails the test even if
        ' the layout is unchanged.
        Assert.AreEqual(48, Calc.Arrangement.LatticeGirders.Count) 'number frames
        ' AsProv has five entries, the same count as AsReq. The test compares them index by index,
        ' as the comment above entry 0 lays out.
        Assert.AreEqual(5, Calc.Arrangement.AsProv.Count) 'Number of moments
        ' Each provided area is at least the matching AsReq entry: 6790 ≥ 3795, 3989 / 5216 / 4709
        ' ≥ 1897.5, and 3296 ≥ 1072. This is what IsSufficientReinforcement reports below.
        Assert.AreEqual(6790.24637427201, Calc.Arrangement.AsProv(0), 0.0001) 'Mx,Ed,pos
        ' Entry 1 exceeds its requirement of 1897.5 by 3988.78 − 1897.5 = 2091.28 mm².
        Assert.AreEqual(3988.78364719681, Calc.Arrangement.AsProv(1), 0.0001)
        ' AsReq(2) and AsReq(3) are equal, yet AsProv(2) and AsProv(3) differ by 5216.19 − 4709.19
        ' = 507.00 mm². The provided areas are therefore not a fixed multiple of the required
        ' ones.
        Assert.AreEqual(5216.1941349989, Calc.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(4709.19411280586, Calc.Arrangement.AsProv(3), 0.0001)
        ' 3295.50 is about 3.07 times As_Req(4) = 1072.42. It also exceeds the largest
        ' AsReqUaDelta1cm entry, 1885.64.
        Assert.AreEqual(3295.50014425476, Calc.Arrangement.AsProv(4), 0.0001)
        ' This flag is asserted True together with a MaxDistanceZoneD of 400 mm and a
        ' MaxDistanceZoneC of 0, both checked just below.
        Assert.AreEqual(True, Calc.Arrangement.IsAllowableDistanceMaintained)
        ' IsSuccess and IsSufficientReinforcement are asserted separately. A layout that is built
        ' but falls short on area fails the second assert while still passing this one.
        Assert.AreEqual(True, Calc.Arrangement.IsSuccess)
        Assert.AreEqual(True, Calc.Arrangement.IsSufficientReinforcement)
        ' The same 1063.69 as Calc.ls_prov, read here through a unit-aware value in mm.
        Assert.AreEqual(1063.68692874908, Calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' Zone C reports a maximum distance of 0 mm for this layout, checked to the same tolerance
        ' as the other lengths.
        Assert.AreEqual(0, Calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' 400 mm matches the row spacing of the outer X rows (−1180, −780, −380 and mirrored).
        ' Rows nearer the column are 200 mm apart.
        Assert.AreEqual(400, Calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Both perimeter types are expected to be Rectangular. The inner and outer types are read
        ' from the result object itself, not from Arrangement.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, Calc.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, Calc.OuterPerimeterType)

        'Detailed Arrangement results
        Assert.AreEqual(-250, Calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' X rows are listed from Y = −1180 upward. Within each row the order is: −X 800, −X 400,
        ' +X 800, +X 400.
        Assert.AreEqual(-1180, Calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction is a unit vector pointing away from the column. Girders on the negative-X side
        ' point in −X.
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        ' For girders along X, Direction.Y is 0 and Direction.X is ±1. From index 16 the
        ' Y-direction girders swap these roles.
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' 270 mm = h 320 − 25 − 25.
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' The outermost rows (|Y| = 1180 and 780) have both flags False. Rows with |Y| ≤ 380 have
        ' both flags True.
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' The first girder of each X row has the longer length, 800, and spans X from −250 to
        ' −1050.
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' Name pattern as asserted: "FDB <height in cm> / <upper loop 5 cm> - <length in cm>".
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(0).Name)

        ' The 400 mm girder continues the row where the 800 mm one ends: −250 − 800 = −1050.
        Assert.AreEqual(-1050, Calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        ' The Y is the same as girder 0 because the 400 mm piece continues that row. Only
        ' BasePoint.X and Length differ.
        Assert.AreEqual(-1180, Calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(1).Length, 0.0001)
        ' The last number in the name is the length in cm, so 400 mm gives "- 40".
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(1).Name)

        ' The +X side starts at +250, the opposite column edge, so each row is mirrored about X =
        ' 0.
        Assert.AreEqual(250, Calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-1180, Calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        ' Girders on the positive-X side point in +X, mirroring girders 0 and 1.
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(2).Name)

        ' 1050 = 250 + 800 is where girder 2 ends.
        Assert.AreEqual(1050, Calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-1180, Calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(3).Name)

        ' The second X row lies 400 mm from the first: −1180 + 400 = −780.
        Assert.AreEqual(-250, Calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-780, Calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(4).Height, 0.0001)
        ' The row at Y = −780 still belongs to the outer rows, so both flags stay False.
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(-1050, Calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-780, Calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(250, Calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-780, Calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(1050, Calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-780, Calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(7).Name)

        ' The third row lies at −780 + 400 = −380. From here to Y = +380 the flags are True.
        Assert.AreEqual(-250, Calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-380, Calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(8).Height, 0.0001)
        ' First row with IsFrontOfColumn and diagonals. From here to Y = 380 the rows are 200 mm
        ' apart.
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(-1050, Calc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-380, Calc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(250, Calc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-380, Calc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(1050, Calc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-380, Calc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(-250, Calc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        ' Y = −180 lies 30 mm outside the column face at −150.
        Assert.AreEqual(-180, Calc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(12).Name)

        ' The run ends at −1050 − 400 = −1450, 1200 mm beyond the column edge at −250.
        Assert.AreEqual(-1050, Calc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-180, Calc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(13).Name)

        Assert.AreEqual(250, Calc.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-180, Calc.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(14).Name)

        ' This is the last girder before the Y-direction block; the next index switches to
        ' Direction.Y = −1. The Y-direction girders sit between the X rows at Y = −180 and Y = 0
        ' in the list, not at its end.
        Assert.AreEqual(1050, Calc.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(-180, Calc.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(15).Name)

        ' Girders 16–21 run along −Y from the column face at Y = −150. They are inserted between
        ' the X rows at Y = −180 and Y = 0, in X order −220, 0, 220, each as an 800 followed by a
        ' 400.
        Assert.AreEqual(-220, Calc.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        ' −150 = −b / 2 = −300 / 2, the column face on the −Y side.
        Assert.AreEqual(-150, Calc.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        ' For Y-direction girders Direction.X is 0, the reverse of the X rows.
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        ' These girders are 10 mm lower than the X rows (260 vs 270), and their names change to
        ' "FDB 26" accordingly.
        Assert.AreEqual(260, Calc.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        ' As in the X rows, the 800 mm piece comes first and starts at the column face.
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(16).Length, 0.0001)
        ' "26" is the height of 260 mm in cm, the same rule that turns 270 into "27".
        Assert.AreEqual("FDB 26 / 5 - 80", Calc.Arrangement.LatticeGirders(16).Name)

        Assert.AreEqual(-220, Calc.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        ' −150 − 800 = −950, the start of the continuing 400 mm girder.
        Assert.AreEqual(-950, Calc.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(260, Calc.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 40", Calc.Arrangement.LatticeGirders(17).Name)

        ' X = 0 is the column centre line. The three Y runs at −220, 0 and 220 are each 220 mm
        ' apart.
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(-150, Calc.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(260, Calc.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 80", Calc.Arrangement.LatticeGirders(18).Name)

        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        ' This is the continuation of girder 18, which starts at the column face.
        Assert.AreEqual(-950, Calc.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(260, Calc.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 40", Calc.Arrangement.LatticeGirders(19).Name)

        ' +220 mirrors −220 about X = 0. Both lie 30 mm inside the column edges at ±250.
        Assert.AreEqual(220, Calc.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(-150, Calc.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(260, Calc.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 80", Calc.Arrangement.LatticeGirders(20).Name)

        Assert.AreEqual(220, Calc.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        ' This run ends at −950 − 400 = −1350, 1200 mm from the column face.
        Assert.AreEqual(-950, Calc.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(260, Calc.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 40", Calc.Arrangement.LatticeGirders(21).Name)

        Assert.AreEqual(-250, Calc.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        ' The X row through the column centre line, Y = 0.
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(22).Name)

        ' The row at Y = 0 lies 180 mm from the rows at Y = ±180, less than the 200 mm step
        ' between ±180 and ±380.
        Assert.AreEqual(-1050, Calc.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(23).Name)

        ' The +X half of the centre row mirrors girders 22 and 23.
        Assert.AreEqual(250, Calc.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(24).Name)

        Assert.AreEqual(1050, Calc.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(25).Name)

        ' Girders 26–31 mirror 16–21 on the +Y side, starting at the column face Y = +150 and
        ' pointing +Y.
        Assert.AreEqual(-220, Calc.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        ' +150 = b / 2, the column face on the +Y side; the Direction.Y below is +1.
        Assert.AreEqual(150, Calc.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(260, Calc.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 80", Calc.Arrangement.LatticeGirders(26).Name)

        Assert.AreEqual(-220, Calc.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        ' 950 = 150 + 800 is where girder 26 ends.
        Assert.AreEqual(950, Calc.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(260, Calc.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 40", Calc.Arrangement.LatticeGirders(27).Name)

        ' This Y run follows the column centre line, mirroring girder 18 on the −Y side.
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        Assert.AreEqual(150, Calc.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(260, Calc.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 80", Calc.Arrangement.LatticeGirders(28).Name)

        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(950, Calc.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(260, Calc.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 40", Calc.Arrangement.LatticeGirders(29).Name)

        ' This Y run mirrors girder 20 across Y = 0.
        Assert.AreEqual(220, Calc.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(150, Calc.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(260, Calc.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 80", Calc.Arrangement.LatticeGirders(30).Name)

        ' This is the last Y-direction girder. It ends at 950 + 400 = 1350, the same reach as the
        ' −Y side.
        Assert.AreEqual(220, Calc.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(950, Calc.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(260, Calc.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 40", Calc.Arrangement.LatticeGirders(31).Name)

        Assert.AreEqual(-250, Calc.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
        ' From here the X rows mirror those at negative Y: 180, 380, 780, 1180.
        Assert.AreEqual(180, Calc.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(32).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(32).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(32).Name)

        ' The row at Y = 180 mirrors the row at −180 held by girders 12 to 15.
        Assert.AreEqual(-1050, Calc.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
        Assert.AreEqual(180, Calc.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(33).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(33).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(33).Name)

        Assert.AreEqual(250, Calc.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
        Assert.AreEqual(180, Calc.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(34).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(34).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(34).Name)

        Assert.AreEqual(1050, Calc.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
        Assert.AreEqual(180, Calc.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(35).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(35).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(35).Name)

        Assert.AreEqual(-250, Calc.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
        ' 380 = 180 + 200, mirroring the row of girders 8 to 11.
        Assert.AreEqual(380, Calc.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(36).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(36).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(36).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(36).Name)

        Assert.AreEqual(-1050, Calc.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
        Assert.AreEqual(380, Calc.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(37).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(37).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(37).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(37).Name)

        Assert.AreEqual(250, Calc.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
        Assert.AreEqual(380, Calc.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(38).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(38).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(38).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(38).Name)

        Assert.AreEqual(1050, Calc.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
        Assert.AreEqual(380, Calc.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(39).Height, 0.0001)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(39).IsFrontOfColumn)
        Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(39).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(39).Name)

        Assert.AreEqual(-250, Calc.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
        ' 780 = 380 + 400, a spacing equal to the asserted MaxDistanceZoneD.
        Assert.AreEqual(780, Calc.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(40).Height, 0.0001)
        ' Outer rows at |Y| ≥ 780 again have both flags False, mirroring girders 0–7.
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(40).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(40).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(40).Name)

        Assert.AreEqual(-1050, Calc.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
        Assert.AreEqual(780, Calc.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(41).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(41).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(41).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(41).Name)

        Assert.AreEqual(250, Calc.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
        Assert.AreEqual(780, Calc.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(42).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(42).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(42).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(42).Name)

        Assert.AreEqual(1050, Calc.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
        Assert.AreEqual(780, Calc.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(43).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(43).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(43).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(43).Name)

        Assert.AreEqual(-250, Calc.Arrangement.LatticeGirders(44).BasePoint.X, 0.0001)
        ' This is the outermost row, 1180 = 780 + 400, mirroring girders 0 to 3.
        Assert.AreEqual(1180, Calc.Arrangement.LatticeGirders(44).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(44).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(44).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(44).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(44).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(44).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(44).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(44).Name)

        Assert.AreEqual(-1050, Calc.Arrangement.LatticeGirders(45).BasePoint.X, 0.0001)
        ' As in every row, the 400 mm piece starts where the 800 mm one ends: −250 − 800 = −1050.
        Assert.AreEqual(1180, Calc.Arrangement.LatticeGirders(45).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Calc.Arrangement.LatticeGirders(45).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(45).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(45).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(45).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(45).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(45).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(45).Name)

        Assert.AreEqual(250, Calc.Arrangement.LatticeGirders(46).BasePoint.X, 0.0001)
        ' +250 is the column edge on the +X side, the same start as in every other X row.
        Assert.AreEqual(1180, Calc.Arrangement.LatticeGirders(46).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(46).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(46).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(46).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(46).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(46).IsIncludingDiagonals)
        Assert.AreEqual(800, Calc.Arrangement.LatticeGirders(46).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", Calc.Arrangement.LatticeGirders(46).Name)

        ' Last girder (index 47). Together with the Count assert above, this pins the full list.
        Assert.AreEqual(1050, Calc.Arrangement.LatticeGirders(47).BasePoint.X, 0.0001)
        ' The girder reaches X = 1050 + 400 = 1450, mirroring girder 45, which ends at −1450.
        Assert.AreEqual(1180, Calc.Arrangement.LatticeGirders(47).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Calc.Arrangement.LatticeGirders(47).Direction.X, 0.0001)
        Assert.AreEqual(0, Calc.Arrangement.LatticeGirders(47).Direction.Y, 0.0001)
        Assert.AreEqual(270, Calc.Arrangement.LatticeGirders(47).Height, 0.0001)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(47).IsFrontOfColumn)
        Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(47).IsIncludingDiagonals)
        Assert.AreEqual(400, Calc.Arrangement.LatticeGirders(47).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", Calc.Arrangement.LatticeGirders(47).Name)

    End Sub
End Class
