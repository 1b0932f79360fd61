' Runs one ETAD design case from start to finish and fixes its numeric results so that any drift
' in the calculation shows up. The test builds an HDBPosition from inputs in cm, mm, kN and MN/m²
' and hands it to the class's ViewController. It then starts Me.Calculation and reaches the static
' CalculationEU through two casts on the calculation strategy. The assertions check echoed inputs,
' which now read in mm and N. They also check intermediate values and required against provided
' reinforcement index by index. Last, they check the position, direction, size and name of each of
' the ten lattice girders. Every floating-point comparison allows a tolerance of 0.0001.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports SellaVia.Math
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Contracts
Imports SellaVia.Data


Partial Public Class UnitTest_GHZ_Brack_BKSi

#Region "ETAD"

    ''' <summary>
    ''' The whole model is filled in before it is assigned to the controller, and the calculation is
    ''' started only after that assignment, so every result read below reflects these inputs.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_D_E1_10()
        '#From 0.19beta
        Dim model As HDBPosition = New HDBPosition
        ' The later casts to the ETA MultipleCalculation and CalculationEU types succeed only if
        ' the calculation chosen for this model is of those types; otherwise DirectCast throws and
        ' the test fails before any assertion runs.
        model.Common.DesignCode = "ETAD"
        model.Common.UnitCase = 8
        model.Common.Product = EProduct.Pririra

        model.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        model.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        model.Pririra.JointParallelToFDB = False
        model.Pririra.JointPerpendicularToFDB = False
        ' Inputs in this block use cm, while the results use mm, so a value set here as n cm is
        ' asserted later as 10·n.
        model.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        model.Pririra.VerificationOfShear = True
        model.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        model.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' Every girder asserted at the end is either 600 mm or 400 mm long, and both lengths lie
        ' inside the 40–80 cm given here.
        model.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        model.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80

        model.Pririra.ArrangeFdbIIConstructively = False
        model.Pririra.ArrangementStrategy = EArrangementStrategy.Crosswise
        model.Pririra.ElementStaggering = False
        model.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        model.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
        model.Pririra.JointWidth.Value(Linear.cm) = 4
        model.Pririra.SurfaceRoughness = ESurfaceRoughness.smooth
        model.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual

        ' MN/m² is numerically equal to N/mm², which is why the trailing comments give the unit
        ' that way.
        model.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500  'N/mm2
        model.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500  'N/mm2
        model.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 16  'in mm
        model.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 16

        ' These values come back multiplied by ten in mm: h 32 → 320, dm 24 → d 240, a and b 36 →
        ' 360, and c and e 0 → 0.
        model.Geometry.Slab.h.Value(Linear.cm) = 32
        model.Geometry.Slab.dm.Value(Linear.cm) = 24
        model.Geometry.Column.a.Value(Linear.cm) = 36
        model.Geometry.Column.b.Value(Linear.cm) = 36
        model.Geometry.Column.c.Value(Linear.cm) = 0
        model.Geometry.Column.e.Value(Linear.cm) = 0

        ' Only the left and up edge flags are set; with this combination, the inner and outer
        ' perimeter types asserted at the end turn out the same.
        model.Geometry.Column.IsEdgeLeft = True
        model.Geometry.Column.IsEdgeRight = False
        model.Geometry.Column.IsEdgeUp = True
        model.Geometry.Column.IsEdgeDown = False

        model.Geometry.Column.IsAutoInfluence = True
        model.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        model.Geometry.Slab.LX(Linear.cm) = 600
        model.Geometry.Slab.LY(Linear.cm) = 600

        model.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab
        ' VEd is entered as 400 kN and read back in N, so the assertions divide by 1000.
        ' LoadIncreasePercent 20 appears as BetaFactor 1 + 20/100 = 1.2.
        model.Loads.StaticLoad.VEd.Value(Pointload.kN) = 400
        model.Loads.StaticLoad.LoadIncreasePercent = 20

        model.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' DirectCast throws InvalidCastException if RhoProvider is not a rhoSimple. The ratio 1.63
        ' is asserted unchanged as res.roh.
        DirectCast(model.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.63
        ' Cover values of 3 cm are asserted as co and cu = 30 mm.
        model.Geometry.Slab.Co.Value(Linear.cm) = 3
        model.Geometry.Slab.Cu.Value(Linear.cm) = 3


        model.Geometry.Slab.Concrete = "C30/37"

        model.Arrangement.AnchorChoice = "auto"
        model.Arrangement.Combinations.IsSpecialArrangement = False
        model.Arrangement.Combinations.ElementsArrangement = "auto"

        model.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        ' The perimeter option is looked up by interface type in the static load's calculation
        ' options.
        model.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2

        ' The model reaches the controller through the IController interface, so the assignment
        ' goes through that interface's Model member.
        DirectCast(ViewController, IController).Model = model

        Me.Calculation.Start()

        ' Both casts are DirectCast, so a strategy that is not a MultipleCalculation, or a
        ' StaticCalculation that is not a CalculationEU, throws InvalidCastException here.
        Dim res As Pririra.Calculation.ETA.CalculationEU = DirectCast(DirectCast(Me.Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)

        ' res.VEd is in N; dividing both sides by 1000 compares 400 kN with 400 kN.
        Assert.AreEqual(400000 / 1000, res.VEd / 1000, 0.0001)
        Assert.AreEqual(1.2, res.BetaFactor, 0.0001)
        Assert.AreEqual(320, res.h, 0.0001)
        Assert.AreEqual(240, res.d, 0.0001)
        Assert.AreEqual(360, res.a, 0.0001)
        Assert.AreEqual(360, res.b, 0.0001)
        Assert.AreEqual(0, res.c, 0.0001)
        Assert.AreEqual(0, res.e, 0.0001)
        Assert.AreEqual(30, res.co, 0.0001)
        Assert.AreEqual(30, res.cu, 0.0001)
        ' The concrete grade string passes through to the result unchanged and is compared
        ' exactly, with no tolerance.
        Assert.AreEqual("C30/37", res.Concrete)

        'roh
        Assert.AreEqual(1.63, res.roh, 0.0001)
        'u0, u1,k, ks,vRdc,min VRdc
        Assert.AreEqual(1440, res.u0, 0.0001)
        ' u0 = 1440 mm equals 4 × 360 mm, the column sides a and b. u1 and kappa are pinned to
        ' many digits, so any change in how they are derived fails here.
        Assert.AreEqual(1473.98223686155, res.u1, 0.0001)
        Assert.AreEqual(1.91287092917528, res.kappa, 0.0001)
        Assert.AreEqual(0.12, res.CRdc, 0.0001)
        ' vRdc1_m2 is paired with CRdc 0.12. The matching value at the outer check scales with
        ' CRdc_a: 0.839401741911625 × 0.1 / 0.12 = 0.699501451593021.
        Assert.AreEqual(0.839401741911625, res.vRdc1_m2, 0.0001)
        ' The minimum value at the critical perimeter equals the one asserted later for the outer
        ' perimeter, and vmin_m2 likewise equals vmin_a_m2.
        Assert.AreEqual(121.721813442373, res.min_vRdc_m_crit, 0.0001)
        ' This repeats the VEd assertion made above, in the same units.
        Assert.AreEqual(400000 / 1000, res.VEd / 1000, 0.0001)
        ' VRdmax is in N and is divided by 1000 to compare in kN.
        Assert.AreEqual(623.580681612863, res.VRdmax / 1000, 0.0001)
        Assert.AreEqual(0.507174222676554, res.vmin_m2, 0.0001)
        Assert.AreEqual(2620.91471481528, res.ua_req, 0.0001)
        ' In this case the provided length ls_prov equals the required length ls_req, and the
        ' arrangement reports the same value in mm.
        Assert.AreEqual(850.159635543823, res.ls_req, 0.0001)
        Assert.AreEqual(850.159635543823, res.ls_prov, 0.0001)
        Assert.AreEqual(0.1, res.CRdc_a, 0.0001)
        Assert.AreEqual(0.699501451593021, res.vRdc_a_m2, 0.0001)

        Assert.AreEqual(121.721813442373, res.min_vRdc_m_a, 0.0001)
        ' VRdc_a is in N; after dividing by 1000 it is just above 440 kN.
        Assert.AreEqual(440.000007501391, res.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.507174222676554, res.vmin_a_m2, 0.0001)


        'hdbPlus Longit.
        Assert.AreEqual(0.23, res.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.23, res.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.23, res.MinRhoMomentsY, 0.0001)

        ' As_Req and AsReq are two properties that both hold five entries with identical values.
        ' Entry 0 (1104) is twice each of entries 1–3 (552).
        Assert.AreEqual(5, res.As_Req.Count)
        Assert.AreEqual(1104, res.As_Req(0), 0.0001)
        Assert.AreEqual(552, res.As_Req(1), 0.0001)
        Assert.AreEqual(552, res.As_Req(2), 0.0001)
        Assert.AreEqual(552, res.As_Req(3), 0.0001)
        ' The last entry, 123.156…, is also the first value of AsReqUaDelta1cm.
        Assert.AreEqual(123.156215667725, res.As_Req(4), 0.0001)
        Assert.AreEqual(5, res.AsReq.Count)
        Assert.AreEqual(1104, res.AsReq(0), 0.0001)
        Assert.AreEqual(552, res.AsReq(1), 0.0001)
        Assert.AreEqual(552, res.AsReq(2), 0.0001)
        Assert.AreEqual(552, res.AsReq(3), 0.0001)
        Assert.AreEqual(123.156215667725, res.AsReq(4), 0.0001)
        ' The 14 entries rise by a constant step of about 30.6667. For example, 123.156 + 13 ×
        ' 30.6667 ≈ 521.823, which is entry 13.
        Assert.AreEqual(14, res.AsReqUaDelta1cm.Count)
        Assert.AreEqual(123.156215667725, res.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(153.822882334391, res.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(184.489549001058, res.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(215.156215667725, res.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(245.822882334391, res.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(276.489549001058, res.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(307.156215667725, res.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(337.822882334391, res.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(368.489549001058, res.AsReqUaDelta1cm(8), 0.0001)
        Assert.AreEqual(399.156215667725, res.AsReqUaDelta1cm(9), 0.0001)
        Assert.AreEqual(429.822882334391, res.AsReqUaDelta1cm(10), 0.0001)
        Assert.AreEqual(460.489549001058, res.AsReqUaDelta1cm(11), 0.0001)
        Assert.AreEqual(491.156215667725, res.AsReqUaDelta1cm(12), 0.0001)
        Assert.AreEqual(521.822882334391, res.AsReqUaDelta1cm(13), 0.0001)

        ' Ten girders are placed, and AsProv has five entries that line up index by index with
        ' As_Req.
        Assert.AreEqual(10, res.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(5, res.Arrangement.AsProv.Count)
        ' Each provided value is at least the required value at the same index, for example 1306.4
        ' ≥ 1104 and 126.5 ≥ 123.2. This agrees with IsSufficientReinforcement being True.
        Assert.AreEqual(1306.43668765872, res.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(926.823257339692, res.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(990.092162392863, res.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(1243.16778260555, res.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(126.537810106342, res.Arrangement.AsProv(4), 0.0001)
        Assert.AreEqual(True, res.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, res.Arrangement.IsSuccess)
        Assert.AreEqual(True, res.Arrangement.IsSufficientReinforcement)
        ' ls_prov on the arrangement is a unit-bearing quantity, read here in mm.
        Assert.AreEqual(850.159635543823, res.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0, res.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(400, res.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' The inner and outer perimeters are both expected to have the same PerimeterType value.
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeRandlage, res.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeRandlage, res.OuterPerimeterType)

        ' Girders come in pairs along X: a 600 mm girder starting at X = 180 ends at 780, where
        ' its 400 mm partner starts, so each pair runs from 180 to 1180. Each name repeats
        ' Height/10 and Length/10, for example 250 and 600 give "FDB 25 / 5 - 60".
        Assert.AreEqual(180, res.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-810, res.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(250, res.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' Girders 0 and 1 are the only two with IsFrontOfColumn and IsIncludingDiagonals both
        ' False; in all the others both flags are True.
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", res.Arrangement.LatticeGirders(0).Name)

        Assert.AreEqual(780, res.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-810, res.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(250, res.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", res.Arrangement.LatticeGirders(1).Name)

        ' The X-direction pairs lie in rows at Y = -810, -410, -210 and 0.
        Assert.AreEqual(180, res.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-410, res.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(250, res.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", res.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(780, res.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-410, res.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(250, res.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", res.Arrangement.LatticeGirders(3).Name)

        Assert.AreEqual(180, res.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-210, res.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(250, res.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", res.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(780, res.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-210, res.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(250, res.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", res.Arrangement.LatticeGirders(5).Name)

        ' Girders 6 and 7 run in direction (0, -1) at X = 150. Girder 6 goes from Y = -180 to
        ' -780, where girder 7 starts and runs 400 mm on to -1180.
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-180, res.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        ' These two girders have Height 240 instead of 250, and their names start with 24
        ' accordingly.
        Assert.AreEqual(240, res.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 24 / 5 - 60", res.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(150, res.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-780, res.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(240, res.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 24 / 5 - 40", res.Arrangement.LatticeGirders(7).Name)

        ' The row at Y = 0 repeats the 600 + 400 mm pairing at X = 180 and X = 780.
        Assert.AreEqual(180, res.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(250, res.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", res.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(780, res.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(250, res.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", res.Arrangement.LatticeGirders(9).Name)
    End Sub

#End Region


End Class
