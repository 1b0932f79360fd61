' Runs one complete punching-shear calculation for a single input position and pins its
' intermediate values, required reinforcement and lattice-girder layout as a regression check. The
' test fills an HDBPosition with inputs in mixed units and hands it to the calculation through
' ViewController.Model. It then calls Calculation.Start and reaches the static result by casting
' Calculation.PririraCalculationStrategy to MultipleCalculation, and its StaticCalculation to
' CalculationEU. The model is assigned before Start, and every assert reads results only after
' Start has returned. All numeric checks use an absolute tolerance of 0.0001, so a result that
' moves past the fourth decimal fails.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports RDBFLOW.Settings
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports TW_Contracts = SellaVia.TestWriter.Contracts
Imports TW_Data = SellaVia.TestWriter.Data
Imports TW_Writer = SellaVia.TestWriter.Writer
Imports Pririra.Contracts
Imports Pririra.Calculation.ETA
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Math
Imports SellaVia.Measurement

Partial Public Class TestWriterUnitTest1

#Region "Tests"

#Region "FDB II"


    ''' <summary>
    ''' Tagged with the same category as its region, so it runs together with the other FDB II cases
    ''' under a category filter.
    ''' </summary>
    <TestMethod, TestCategory("FDB II")>
    Public Sub ETADTest_BSP_0007()
        ' Each input is given in the unit named at its Value(...) call. The calculation reports
        ' lengths in mm and forces in N, as the asserts below show: the 21 cm slab comes back as h
        ' = 210.
        Dim p As New HDBPosition
        p.Common.DesignCode = "ETAD"
        p.Common.UnitCase = 1
        p.Common.Product = EProduct.Pririra
        p.Pririra.DirectionOfFDB = 0
        p.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        p.Pririra.JointParallelToFDB = False
        p.Pririra.JointPerpendicularToFDB = False
        p.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5.0
        p.Pririra.VerificationOfShear = False
        p.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        p.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        ' The girder lengths in the resulting arrangement (400, 600 and 800 mm) all fall inside
        ' this 40 to 80 cm window.
        p.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0
        p.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0
        p.Pririra.ArrangeFdbIIConstructively = False
        p.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        p.Pririra.ElementStaggering = False
        p.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        p.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        p.Pririra.JointWidth.Value(Linear.cm) = 4.0
        p.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        p.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Default
        p.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        p.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        p.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8.0
        p.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12.0
        ' h and dm come back as h = 210 and d = 180 mm. d = 180 drives kappa, the 2d band in u1
        ' and the 1.5d offset in ls_req.
        p.Geometry.Slab.h.Value(Linear.cm) = 21
        p.Geometry.Slab.dm.Value(Linear.cm) = 18
        ' c and e are 0 and none of the edge flags is set, so u0 comes out as the full column
        ' perimeter 2·(500 + 500) = 2000 mm.
        p.Geometry.Column.a.Value(Linear.cm) = 50
        p.Geometry.Column.b.Value(Linear.cm) = 50
        p.Geometry.Column.c.Value(Linear.cm) = 0
        p.Geometry.Column.e.Value(Linear.cm) = 0
        p.Geometry.Column.IsEdgeLeft = False
        p.Geometry.Column.IsEdgeRight = False
        p.Geometry.Column.IsEdgeUp = False
        p.Geometry.Column.IsEdgeDown = False
        p.Geometry.Column.IsAutoInfluence = True
        p.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0
        p.Geometry.Slab.LX(Linear.cm) = 600
        p.Geometry.Slab.LY(Linear.cm) = 600
        p.Geometry.Slab.SlabType = SlabTyp.Slab
        ' VEd is stored in N and reads back as 420000, hence the /1000 in the asserts. The 10 %
        ' increase is not applied to VEd itself. It yields BetaFactor = 1 + 10/100 = 1.1, and
        ' β·VEd = 462 kN is the force the outer-perimeter values are sized for.
        p.Loads.StaticLoad.VEd.Value(Pointload.kN) = 420
        p.Loads.StaticLoad.LoadIncreasePercent = 10
        ' The ratio option is selected before the next line, which casts RhoProvider to rhoSimple
        ' with an unchecked CType.
        p.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' Rho is entered in percent. It reads back as roh = 0.5 but enters the resistance
        ' arithmetic as 0.005, e.g. 100·0.005·20 = 10 under the cube root.
        CType(p.Geometry.Slab.RhoProvider, rhoSimple).Rho = 0.5
        ' Covers of 2.5 cm top and bottom reduce the 210 mm slab to the 160 mm girder height
        ' asserted below: 210 − 25 − 25 = 160.
        p.Geometry.Slab.Co.Value(Linear.cm) = 2.5
        p.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' The class string is passed through unchanged. Its characteristic strength of 20 N/mm² is
        ' the fck in vmin and vRdc below.
        p.Geometry.Slab.Concrete = "C20/25"
        p.Arrangement.AnchorChoice = "auto"
        p.Arrangement.Combinations.IsSpecialArrangement = False
        p.Arrangement.Combinations.ElementsArrangement = "auto"
        p.Arrangement.Art = HDBArt.Undefiniert
        p.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0
        ViewController.Model = p
        Calculation.Start()
        ' Both conversions are unchecked CType casts. If the strategy is not a
        ' MultipleCalculation, or its StaticCalculation is not a CalculationEU, the test ends with
        ' an InvalidCastException rather than an assertion failure.
        Dim aa As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' Dividing by 1000 converts N to kN. The expected 420 shows that the load increase is kept
        ' out of VEd.
        Assert.AreEqual(420.0, aa.VEd / 1000.0, 0.0001)

        Assert.AreEqual(1.1, aa.BetaFactor, 0.0001)

        ' Geometry echoes: each length set in cm is returned in mm, e.g. co 2.5 cm becomes 25 and
        ' a 50 cm becomes 500.
        Assert.AreEqual(210.0, aa.h, 0.0001)
        Assert.AreEqual(180.0, aa.d, 0.0001)
        Assert.AreEqual(500.0, aa.a, 0.0001)
        Assert.AreEqual(500.0, aa.b, 0.0001)
        Assert.AreEqual(0.0, aa.c, 0.0001)
        Assert.AreEqual(0.0, aa.e, 0.0001)
        Assert.AreEqual(25.0, aa.co, 0.0001)
        Assert.AreEqual(25.0, aa.cu, 0.0001)
        Assert.AreEqual("C20/25", aa.Concrete)
        Assert.AreEqual(0.5, aa.roh, 0.0001)

        ' u0 is the column perimeter 2·(500 + 500) = 2000. u1 adds a round-cornered band at 2d:
        ' 2000 + 2π·2·180 = 2000 + 2261.947 = 4261.947 mm.
        Assert.AreEqual(2000.0, aa.u0, 0.0001)
        Assert.AreEqual(4261.94671058465, aa.u1, 0.0001)
        ' The asserted 2.0 is the cap: 1 + √(200/180) ≈ 2.054 would exceed it.
        Assert.AreEqual(2.0, aa.kappa, 0.0001)
        Assert.AreEqual(0.12, aa.CRdc, 0.0001)
        ' vRdc1 = CRdc·kappa·(100·ρ·fck)^(1/3) = 0.12·2·10^(1/3) = 0.24·2.1544 ≈ 0.51706 N/mm².
        ' min_vRdc_m_crit is vmin·d = 0.44272·180 ≈ 79.689 N/mm, not vRdc1·d.
        Assert.AreEqual(0.517064325607652, aa.vRdc1_m2, 0.0001)
        Assert.AreEqual(79.6893970362432, aa.min_vRdc_m_crit, 0.0001)

        Assert.AreEqual(420.0, aa.VEd / 1000.0, 0.0001)
        ' VRdmax is 2.1 times the inner-perimeter resistance vRdc1·d·u1. Here 0.51706·180·4261.95
        ' ≈ 396.67 kN, and 2.1·396.67 ≈ 833.0 kN, so the 462 kN design force stays below it.
        Assert.AreEqual(832.998827436629, aa.VRdmax / 1000.0, 0.0001)
        ' vmin = 0.035·kappa^1.5·√fck = 0.035·2.828·4.472 ≈ 0.44272 N/mm².
        Assert.AreEqual(0.442718872423573, aa.vmin_m2, 0.0001)

        ' ua_req is the outer perimeter at which β·VEd meets the resistance per unit length. Here
        ' vmin·d = 79.689 exceeds vRdc_a·d = 0.43089·180 = 77.56, and 462000 / 79.689 ≈ 5797.51
        ' mm. ls_req follows from that perimeter: (5797.51 − 2000)/(2π) − 1.5·180 = 604.39 − 270 =
        ' 334.39 mm. The provided length equals the required one.
        Assert.AreEqual(5797.51007529017, aa.ua_req, 0.0001)
        Assert.AreEqual(334.392113685608, aa.ls_req, 0.0001)
        Assert.AreEqual(334.392113685608, aa.ls_prov, 0.0001)

        ' The outer check uses a lower coefficient than the inner one, giving vRdc_a =
        ' 0.1·2·2.1544 ≈ 0.43089 N/mm².
        Assert.AreEqual(0.1, aa.CRdc_a, 0.0001)
        Assert.AreEqual(0.430886938006377, aa.vRdc_a_m2, 0.0001)
        Assert.AreEqual(79.6893970362432, aa.min_vRdc_m_a, 0.0001)
        ' VRdc_a = 79.689·5797.51 ≈ 462.0 kN is β·VEd again, which shows that ua_req was solved
        ' for exactly that force.
        Assert.AreEqual(461.999888820748, aa.VRdc_a / 1000.0, 0.0001)
        Assert.AreEqual(0.442718872423573, aa.vmin_a_m2, 0.0001)

        Assert.AreEqual(0.42, aa.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.42, aa.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.42, aa.MinRhoMomentsY, 0.0001)
        ' As_Req and AsReq are separate members expected to hold the same two values. The first is
        ' β·VEd over 500/1.15 ≈ 434.78 N/mm²: 462000 / 434.78 ≈ 1062.6 mm².
        Assert.AreEqual(2, aa.As_Req.Count)
        Assert.AreEqual(1062.6, aa.As_Req(0), 0.0001)
        Assert.AreEqual(519.068740749359, aa.As_Req(1), 0.0001)
        Assert.AreEqual(2, aa.AsReq.Count)
        Assert.AreEqual(1062.6, aa.AsReq(0), 0.0001)
        Assert.AreEqual(519.068740749359, aa.AsReq(1), 0.0001)


        ' Only one entry is expected here, and it matches the second required area rather than the
        ' first.
        Assert.AreEqual(1, aa.AsReqUaDelta1cm.Count)
        Assert.AreEqual(519.068740749359, aa.AsReqUaDelta1cm(0), 0.0001)


        ' The list order is part of what is checked. Girders are indexed by position below, so a
        ' layout with identical geometry in another order fails.
        Assert.AreEqual(20, aa.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(2, aa.Arrangement.AsProv.Count)
        ' The provided areas exceed the required ones (3856.98 ≥ 1062.6 and 1858.63 ≥ 519.07),
        ' consistent with IsSufficientReinforcement being True.
        Assert.AreEqual(3856.97900323976, aa.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(1858.63338935124, aa.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(True, aa.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, aa.Arrangement.IsSuccess)
        Assert.AreEqual(True, aa.Arrangement.IsSufficientReinforcement)

        ' On the arrangement, ls_prov is a measured quantity, so it is read explicitly in mm and
        ' must equal the calculation's plain ls_prov of 334.39.
        Assert.AreEqual(334.392113685608, aa.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        Assert.AreEqual(208, aa.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(298, aa.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        ' Both perimeters are expected to be rectangular, which matches the square interior
        ' column. u1 and ua_req above still include the round-cornered 2π terms.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, aa.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, aa.OuterPerimeterType)

        ' Girders come in mirrored pairs. The even index starts at X = +20 and points in +X, and
        ' the odd index starts at X = −20 and points in −X at the same Y. Pairs are ordered by
        ' ascending Y from −617 to 617.
        Assert.AreEqual(20, aa.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-617, aa.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, aa.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Height 160 = 210 − 25 − 25. In the name, the first number is the height in cm and the
        ' last is the length in cm (160 gives 16, 400 gives 40).
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400, aa.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", aa.Arrangement.LatticeGirders(0).Name)

        Assert.AreEqual(-20, aa.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-617, aa.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, aa.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, aa.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", aa.Arrangement.LatticeGirders(1).Name)

        Assert.AreEqual(20, aa.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-537, aa.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, aa.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400, aa.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", aa.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(-20, aa.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-537, aa.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, aa.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400, aa.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", aa.Arrangement.LatticeGirders(3).Name)

        ' Rows nearer the column (Y = ±402 and ±312) use 800 mm girders. The outermost rows (Y =
        ' ±537 and ±617) use 400 mm girders.
        Assert.AreEqual(20, aa.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-402, aa.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, aa.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(800, aa.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", aa.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(-20, aa.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-402, aa.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, aa.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(800, aa.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", aa.Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(20, aa.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-312, aa.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, aa.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(800, aa.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", aa.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(-20, aa.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-312, aa.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, aa.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(800, aa.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", aa.Arrangement.LatticeGirders(7).Name)

        ' The two rows at Y = ±104 start at X = ±250, the faces of the 500 mm column. Only these
        ' four girders are flagged IsFrontOfColumn and IsIncludingDiagonals, and only they use the
        ' 600 mm length.
        Assert.AreEqual(250, aa.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-104, aa.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, aa.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(True, aa.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(True, aa.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600, aa.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", aa.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(-250, aa.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-104, aa.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, aa.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(True, aa.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(True, aa.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600, aa.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", aa.Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(250, aa.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(104, aa.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, aa.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, aa.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, aa.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600, aa.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", aa.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(-250, aa.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(104, aa.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, aa.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, aa.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, aa.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600, aa.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", aa.Arrangement.LatticeGirders(11).Name)

        ' The positive-Y half repeats the negative-Y rows in reverse, so the layout is symmetric
        ' about the X axis as well as about the Y axis.
        Assert.AreEqual(20, aa.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(312, aa.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, aa.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800, aa.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", aa.Arrangement.LatticeGirders(12).Name)

        Assert.AreEqual(-20, aa.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(312, aa.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, aa.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(800, aa.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", aa.Arrangement.LatticeGirders(13).Name)

        Assert.AreEqual(20, aa.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(402, aa.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, aa.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(800, aa.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", aa.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(-20, aa.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(402, aa.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, aa.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(800, aa.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", aa.Arrangement.LatticeGirders(15).Name)

        Assert.AreEqual(20, aa.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(537, aa.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, aa.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(400, aa.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", aa.Arrangement.LatticeGirders(16).Name)

        Assert.AreEqual(-20, aa.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(537, aa.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, aa.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400, aa.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", aa.Arrangement.LatticeGirders(17).Name)

        Assert.AreEqual(20, aa.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(617, aa.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, aa.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(400, aa.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", aa.Arrangement.LatticeGirders(18).Name)

        Assert.AreEqual(-20, aa.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(617, aa.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, aa.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0, aa.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(160, aa.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, aa.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(400, aa.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", aa.Arrangement.LatticeGirders(19).Name)

    End Sub


#End Region
#End Region


End Class
