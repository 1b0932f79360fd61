' Sets up one interior-column punching shear case for the ETAD design code, runs the Pririra
' calculation and pins dozens of its results to fixed reference values. The test first fills an
' HDBPosition project with geometry, material, load and lattice-girder arrangement inputs in mixed
' units. It then publishes the project through ViewController.Model, starts the calculation and
' reads the CalculationEU held inside the MultipleCalculation strategy. Each assertion uses an
' absolute tolerance of 1.0E-04, so changing any input or formula inside the calculation will
' break the matching asserts further down.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Contracts
Imports Pririra.Calculation.ETA
Imports Pririra.Calculation
Imports SellaVia.Common
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports SellaVia.Data
Imports Pririra.Contracts

Partial Public Class TestWriterUnitTest1

    <TestMethod()>
    <TestCategory("FDB II")>
    Public Sub ETADTest_BSP_0004()
        ' Every input below is written into this single project object, and the calculation later
        ' reads all of it from there.
        Dim profiproject As New HDBPosition()

        'Common/System
        profiproject.Common.DesignCode = "ETAD"
        ' The unit case is left at 1; the expected values below fit the inputs as written in cm,
        ' mm, kN and MN/m2 through the explicit unit selectors.
        profiproject.Common.UnitCase = 1
        profiproject.Common.Product = EProduct.Pririra

        profiproject.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        profiproject.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        profiproject.Pririra.JointParallelToFDB = False
        profiproject.Pririra.JointPerpendicularToFDB = False
        ' This 5 cm loop value is paired with the Manual input option set further down. The
        ' asserted girder names "FDB 16 / 5 - 40" carry a 5 next to Height 160 and Length 400.
        profiproject.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        profiproject.Pririra.VerificationOfShear = False
        profiproject.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' A zero distance to the column face together with 3.9 cm beside the column feeds the
        ' girder placement whose coordinates are asserted at the end.
        profiproject.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        ' Girder lengths are bounded to 40 to 80 cm. The arrangement below uses only the 400 mm
        ' and 600 mm pieces, both inside this range.
        profiproject.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        profiproject.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0
        profiproject.Pririra.ArrangeFdbIIConstructively = False
        profiproject.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        profiproject.Pririra.ElementStaggering = False
        profiproject.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        profiproject.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
        profiproject.Pririra.JointWidth.Value(Linear.cm) = 4.0
        profiproject.Pririra.SurfaceRoughness = ESurfaceRoughness.Smooth
        profiproject.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        profiproject.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        profiproject.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        profiproject.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        profiproject.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
        ' Slab height 21 cm and effective depth 18 cm come back from the calculation as 210 and
        ' 180, which shows it works in mm internally.
        profiproject.Geometry.Slab.h.Value(Linear.cm) = 21.0
        profiproject.Geometry.Slab.dm.Value(Linear.cm) = 18.0
        ' The square 40 x 40 cm column gives u0 = 2·(400 + 400) = 1600 mm. All edge flags are
        ' False and c and e are zero, so the column is interior and both perimeters come out
        ' Rectangular.
        profiproject.Geometry.Column.a.Value(Linear.cm) = 40.0
        profiproject.Geometry.Column.b.Value(Linear.cm) = 40.0
        profiproject.Geometry.Column.c.Value(Linear.cm) = 0
        profiproject.Geometry.Column.e.Value(Linear.cm) = 0
        profiproject.Geometry.Column.IsEdgeLeft = False
        profiproject.Geometry.Column.IsEdgeRight = False
        profiproject.Geometry.Column.IsEdgeUp = False
        profiproject.Geometry.Column.IsEdgeDown = False
        profiproject.Geometry.Column.IsAutoInfluence = True
        profiproject.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        ' The spans are written as metres times 100, giving 600 cm in each direction.
        profiproject.Geometry.Slab.LX(Linear.cm) = 6.0 * 100.0
        profiproject.Geometry.Slab.LY(Linear.cm) = 6.0 * 100.0
        profiproject.Geometry.Slab.SlabType = SlabTyp.Slab
        ' 360 kN raised by 10 % is the governing load: BetaFactor = 1 + 10/100 = 1.1, and 1.1 ·
        ' 360 = 396 kN is the value that the outer perimeter and the reinforcement are sized for.
        profiproject.Loads.StaticLoad.VEd.Value(Pointload.kN) = 360.0
        profiproject.Loads.StaticLoad.LoadIncreasePercent = 10
        profiproject.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The ratio input option is set on the line above first. This DirectCast throws
        ' InvalidCastException unless RhoProvider is a rhoSimple at this point. A Rho of 0.5 is a
        ' percentage, used as 0.005 in the traced formulas.
        DirectCast(profiproject.Geometry.Slab.RhoProvider, rhoSimple).Rho = 0.5
        profiproject.Geometry.Slab.Co.Value(Linear.cm) = 2.5
        profiproject.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' The 20 in C20/25 is the concrete strength used in the resistance traces below, for
        ' example 100 · 0.005 · 20 = 10.
        profiproject.Geometry.Slab.Concrete = "C20/25"
        profiproject.Arrangement.AnchorChoice = "auto"
        profiproject.Arrangement.Combinations.IsSpecialArrangement = False
        profiproject.Arrangement.Combinations.ElementsArrangement = "auto"
        profiproject.Arrangement.Art = HDBArt.Undefiniert

        profiproject.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0 'Eurocode

        ' Calculation.Start takes no arguments, so the project reaches it only through this shared
        ' model property. That is why the assignment must come before Start.
        ViewController.Model = profiproject


        Calculation.Start()
        ' Both casts throw InvalidCastException if the strategy is not a MultipleCalculation or
        ' its static part is not a CalculationEU. The ETAD design code with the Pririra product is
        ' the setup under which the test expects this pairing.
        Dim calc As CalculationEU = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)
        ' calc.VEd is held in N, so it is divided by 1000 to compare with the 360 kN input.
        Assert.AreEqual(360.0, calc.VEd / 1000.0, 1.0E-04)
        Assert.AreEqual(1.1, calc.BetaFactor, 1.0E-04)
        Assert.AreEqual(210.0, calc.h, 1.0E-04)
        Assert.AreEqual(180.0, calc.d, 1.0E-04)
        Assert.AreEqual(400.0, calc.a, 1.0E-04)
        Assert.AreEqual(400.0, calc.b, 1.0E-04)
        Assert.AreEqual(0.0, calc.c, 1.0E-04)
        Assert.AreEqual(0.0, calc.e, 1.0E-04)
        Assert.AreEqual(25.0, calc.co, 1.0E-04)
        Assert.AreEqual(25.0, calc.cu, 1.0E-04)
        Assert.AreEqual("C20/25", calc.Concrete)
        Assert.AreEqual(0.5, calc.roh, 1.0E-04)
        ' u0 is the column perimeter, 2·(400 + 400) = 1600 mm. u1 adds a rounded band: 1600 +
        ' 2π·(2·180) = 1600 + 2261.947 = 3861.947 mm.
        Assert.AreEqual(1600.0, calc.u0, 1.0E-04)
        Assert.AreEqual(3861.94671058465, calc.u1, 1.0E-04)
        ' With d = 180 mm, 1 + √(200/180) = 2.054. The asserted 2.0 is that value capped at 2.0.
        Assert.AreEqual(2.0, calc.kappa, 1.0E-04)
        Assert.AreEqual(0.12, calc.CRdc, 1.0E-04)
        ' Traced with the asserted factors: 0.12 · 2.0 · (100 · 0.005 · 20)^(1/3) = 0.24 · 2.1544
        ' = 0.51706.
        Assert.AreEqual(0.517064325607652, calc.vRdc1_m2, 1.0E-04)
        ' This minimum line value is vmin · d = 0.442719 · 180 = 79.689, the same value asserted
        ' for the outer perimeter further down.
        Assert.AreEqual(79.6893970362432, calc.min_vRdc_m_crit, 1.0E-04)
        Assert.AreEqual(360.0, calc.VEd / 1000.0, 1.0E-04)
        ' 0.517064 · 3861.947 · 180 = 359 437 N, and 2.1 times that is 754 819 N, the asserted
        ' 754.8187 kN. The resistance without reinforcement, 359.4 kN, is below the 396 kN
        ' amplified load, which is why punching reinforcement and an outer perimeter are worked
        ' out next.
        Assert.AreEqual(754.818701404752, calc.VRdmax / 1000.0, 1.0E-04)
        ' Traced with kappa 2 and strength 20: 0.035 · 2^1.5 · √20 = 0.035 · 2.8284 · 4.4721 =
        ' 0.44272.
        Assert.AreEqual(0.442718872423573, calc.vmin_m2, 1.0E-04)
        Assert.AreEqual(4969.29538355767, calc.ua_req, 1.0E-04) ' Referenzwert aus Pro_FI2.4 berechnet
        ' The required length follows from the outer perimeter: (4969.295 − 1600) / (2π) = 536.24,
        ' and 536.24 − 1.5 · 180 = 266.24 mm. The provided length equals it exactly here.
        Assert.AreEqual(266.239628791809, calc.ls_req, 1.0E-04)
        Assert.AreEqual(266.239628791809, calc.ls_prov, 1.0E-04)
        ' The outer-perimeter factor 0.1 replaces the 0.12 used at the critical perimeter. vRdc_a
        ' is therefore 0.1 · 2 · 2.1544 = 0.43089, which is 0.1/0.12 of vRdc1_m2.
        Assert.AreEqual(0.1, calc.CRdc_a, 1.0E-04)
        Assert.AreEqual(0.430886938006377, calc.vRdc_a_m2, 1.0E-04)
        Assert.AreEqual(79.6893970362432, calc.min_vRdc_m_a, 1.0E-04)
        ' VRdc_a ≈ 396.0 kN matches 1.1 · 360 kN. The outer perimeter ua_req was therefore sized
        ' so that its resistance just covers the amplified load.
        Assert.AreEqual(395.999959420027, calc.VRdc_a / 1000.0, 1.0E-04)
        Assert.AreEqual(0.442718872423573, calc.vmin_a_m2, 1.0E-04)
        ' The same minimum ratio 0.36 is asserted overall and for X and Y, in line with the square
        ' slab and the square column.
        Assert.AreEqual(0.36, calc.MinRhoMoments, 1.0E-04)
        Assert.AreEqual(0.36, calc.MinRhoMomentsX, 1.0E-04)
        Assert.AreEqual(0.36, calc.MinRhoMomentsY, 1.0E-04)
        ' The first entry is traced as 396 000 N / (500 / 1.15) N/mm2 = 396 000 · 1.15 / 500 =
        ' 910.8 mm2. The second entry, 215.015, also opens the AsReqUaDelta1cm list below.
        Assert.AreEqual(2, calc.As_Req.Count)
        Assert.AreEqual(910.8, calc.As_Req(0), 1.0E-04)
        Assert.AreEqual(215.015014457703, calc.As_Req(1), 1.0E-04)
        ' AsReq is expected to hold the same two values as As_Req.
        Assert.AreEqual(2, calc.AsReq.Count)
        Assert.AreEqual(910.8, calc.AsReq(0), 1.0E-04)
        Assert.AreEqual(215.015014457703, calc.AsReq(1), 1.0E-04)
        ' The eight entries rise by a constant 33.7333 per step, from 215.015 to 215.015 + 7 ·
        ' 33.7333 = 451.148. The first entry equals As_Req(1).
        Assert.AreEqual(8, calc.AsReqUaDelta1cm.Count)
        Assert.AreEqual(215.015014457703, calc.AsReqUaDelta1cm(0), 1.0E-04)
        Assert.AreEqual(248.748347791036, calc.AsReqUaDelta1cm(1), 1.0E-04)
        Assert.AreEqual(282.481681124369, calc.AsReqUaDelta1cm(2), 1.0E-04)
        Assert.AreEqual(316.215014457703, calc.AsReqUaDelta1cm(3), 1.0E-04)
        Assert.AreEqual(349.948347791036, calc.AsReqUaDelta1cm(4), 1.0E-04)
        Assert.AreEqual(383.681681124369, calc.AsReqUaDelta1cm(5), 1.0E-04)
        Assert.AreEqual(417.415014457703, calc.AsReqUaDelta1cm(6), 1.0E-04)
        Assert.AreEqual(451.148347791036, calc.AsReqUaDelta1cm(7), 1.0E-04)
        ' Sixteen girders come in mirrored pairs. Indices 0–5 and 10–15 sit at X = ±20 in rows Y =
        ' ±451.24, ±352 and ±262. Indices 6–9 sit at X = ±200 and Y = ±87.33 in front of the
        ' column. Even indices point in +X and odd indices in −X.
        Assert.AreEqual(16, calc.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(2, calc.Arrangement.AsProv.Count)
        ' Both provided areas exceed their required counterparts, 3357.39 > 910.8 and 1498.76 >
        ' 215.015, which fits the three success flags asserted next.
        Assert.AreEqual(3357.39259976763, calc.Arrangement.AsProv(0), 1.0E-04)
        Assert.AreEqual(1498.7592104164, calc.Arrangement.AsProv(1), 1.0E-04)
        Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calc.Arrangement.IsSuccess)
        Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
        ' ls_prov is read here through Value(Linear.mm) and matches the raw 266.2396 asserted
        ' earlier.
        Assert.AreEqual(266.239628791809, calc.Arrangement.ls_prov.Value(Linear.mm), 1.0E-04)
        ' Zone D exceeds zone C by 90 mm, half of d = 180. The front rows at Y = ±87.333 are
        ' exactly 174.667 apart, which is the zone C maximum.
        Assert.AreEqual(174.666666666667, calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 1.0E-04)
        Assert.AreEqual(264.666666666667, calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 1.0E-04)
        Assert.AreEqual(PerimeterType.Rectangular, calc.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.Rectangular, calc.OuterPerimeterType)
        ' The outermost rows sit at |Y| = 451.2396. That is 185 mm beyond ls_prov = 266.2396, so
        ' moving ls_req shifts this value one for one.
        Assert.AreEqual(20.0, calc.Arrangement.LatticeGirders(0).BasePoint.X, 1.0E-04)
        Assert.AreEqual(-451.239628791809, calc.Arrangement.LatticeGirders(0).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(0).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(0).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(0).Height, 1.0E-04)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(0).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(0).Name)
        Assert.AreEqual(-20.0, calc.Arrangement.LatticeGirders(1).BasePoint.X, 1.0E-04)
        Assert.AreEqual(-451.239628791809, calc.Arrangement.LatticeGirders(1).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(1).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(1).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(1).Height, 1.0E-04)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(1).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(1).Name)
        Assert.AreEqual(20.0, calc.Arrangement.LatticeGirders(2).BasePoint.X, 1.0E-04)
        ' Row spacing outward from the column: 262 − 87.333 = 174.667, the zone C limit, then 352
        ' − 262 = 90, then 451.24 − 352 = 99.24.
        Assert.AreEqual(-352.0, calc.Arrangement.LatticeGirders(2).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(2).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(2).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(2).Height, 1.0E-04)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        ' The inner rows at ±262 and ±352 use the longer 600 mm piece, while the outermost and
        ' front rows use 400 mm. The name suffix "60" or "40" follows the length.
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(2).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(2).Name)
        Assert.AreEqual(-20.0, calc.Arrangement.LatticeGirders(3).BasePoint.X, 1.0E-04)
        Assert.AreEqual(-352.0, calc.Arrangement.LatticeGirders(3).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(3).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(3).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(3).Height, 1.0E-04)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(3).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(3).Name)
        Assert.AreEqual(20.0, calc.Arrangement.LatticeGirders(4).BasePoint.X, 1.0E-04)
        Assert.AreEqual(-262.0, calc.Arrangement.LatticeGirders(4).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(4).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(4).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(4).Height, 1.0E-04)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(4).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(4).Name)
        Assert.AreEqual(-20.0, calc.Arrangement.LatticeGirders(5).BasePoint.X, 1.0E-04)
        Assert.AreEqual(-262.0, calc.Arrangement.LatticeGirders(5).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(5).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(5).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(5).Height, 1.0E-04)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(5).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(5).Name)
        ' The front pieces start at X = ±200, the column half-width of 400/2 mm. They are the only
        ' girders flagged as in front of the column and as including diagonals.
        Assert.AreEqual(200.0, calc.Arrangement.LatticeGirders(6).BasePoint.X, 1.0E-04)
        Assert.AreEqual(-87.3333333333333, calc.Arrangement.LatticeGirders(6).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(6).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(6).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(6).Height, 1.0E-04)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(6).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(6).Name)
        Assert.AreEqual(-200.0, calc.Arrangement.LatticeGirders(7).BasePoint.X, 1.0E-04)
        Assert.AreEqual(-87.3333333333333, calc.Arrangement.LatticeGirders(7).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(7).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(7).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(7).Height, 1.0E-04)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(7).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(7).Name)
        ' Girders 8 and 9 mirror girders 6 and 7 across the X axis at Y = +87.333.
        Assert.AreEqual(200.0, calc.Arrangement.LatticeGirders(8).BasePoint.X, 1.0E-04)
        Assert.AreEqual(87.3333333333333, calc.Arrangement.LatticeGirders(8).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(8).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(8).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(8).Height, 1.0E-04)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(8).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(8).Name)
        Assert.AreEqual(-200.0, calc.Arrangement.LatticeGirders(9).BasePoint.X, 1.0E-04)
        Assert.AreEqual(87.3333333333333, calc.Arrangement.LatticeGirders(9).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(9).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(9).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(9).Height, 1.0E-04)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(9).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(9).Name)
        ' From here the list mirrors indices 2–5 and 0–1 in reverse row order on the positive Y
        ' side, so indices 10–15 run from Y = 262 outward to 451.24.
        Assert.AreEqual(20.0, calc.Arrangement.LatticeGirders(10).BasePoint.X, 1.0E-04)
        Assert.AreEqual(262.0, calc.Arrangement.LatticeGirders(10).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(10).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(10).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(10).Height, 1.0E-04)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(10).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(10).Name)
        Assert.AreEqual(-20.0, calc.Arrangement.LatticeGirders(11).BasePoint.X, 1.0E-04)
        Assert.AreEqual(262.0, calc.Arrangement.LatticeGirders(11).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(11).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(11).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(11).Height, 1.0E-04)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(11).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(11).Name)
        Assert.AreEqual(20.0, calc.Arrangement.LatticeGirders(12).BasePoint.X, 1.0E-04)
        Assert.AreEqual(352.0, calc.Arrangement.LatticeGirders(12).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(12).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(12).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(12).Height, 1.0E-04)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(12).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(12).Name)
        Assert.AreEqual(-20.0, calc.Arrangement.LatticeGirders(13).BasePoint.X, 1.0E-04)
        Assert.AreEqual(352.0, calc.Arrangement.LatticeGirders(13).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(13).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(13).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(13).Height, 1.0E-04)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(13).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(13).Name)
        ' The last pair mirrors girders 0 and 1 at Y = +451.2396, closing the layout symmetrically
        ' about both axes.
        Assert.AreEqual(20.0, calc.Arrangement.LatticeGirders(14).BasePoint.X, 1.0E-04)
        Assert.AreEqual(451.239628791809, calc.Arrangement.LatticeGirders(14).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(14).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(14).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(14).Height, 1.0E-04)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(14).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(14).Name)
        Assert.AreEqual(-20.0, calc.Arrangement.LatticeGirders(15).BasePoint.X, 1.0E-04)
        Assert.AreEqual(451.239628791809, calc.Arrangement.LatticeGirders(15).BasePoint.Y, 1.0E-04)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(15).Direction.X, 1.0E-04)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(15).Direction.Y, 1.0E-04)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(15).Height, 1.0E-04)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(15).Length, 1.0E-04)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(15).Name)

    End Sub

End Class
