Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project

Partial Public Class UnitTest_DS4


    ''' <summary>
    ''' Regression test for an interior column of 1000 × 500 mm in a 300 mm slab carrying 1148 kN.
    ''' The expected numbers are this calculation's own results for these inputs, checked to 1e-4,
    ''' so changing almost any input shifts many of them at once.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_DS4_3()
        ' All inputs are written into this one object. It becomes the controller's model just
        ' before Calculation.Start(), and after the run the bond-proof values are read back from
        ' its Results. The same instance therefore carries both the inputs and part of the outputs
        ' that are asserted.
        Dim connection As New ProFi.Project.HDBPosition


#Region "Input"
        ' Inputs are given in cm or kN, but most results are read back in mm or N. For example, h
        ' = 30 cm is asserted as calc.h = 300.
        connection.Common.DesignCode = "ETAD"
        connection.Common.UnitCase = 10
        connection.Common.Product = EProduct.Pririra

        ' With this direction, each of the 44 girders asserted later has Direction.X = 0 and
        ' Direction.Y = ±1. Every girder therefore runs parallel to the Y axis, and the rows of
        ' girders are spaced along X.
        connection.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        connection.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        connection.Pririra.JointParallelToFDB = True
        connection.Pririra.JointPerpendicularToFDB = True
        ' Entered in cm, like the other geometry lengths. It goes together with the Manual input
        ' option that is set further down.
        connection.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        ' Shear verification is switched on. The BoundProofList asserted at the end holds the
        ' per-perimeter shear values (ved, vRd_c, the resistance shares and req_vRd_sy_ZT) for
        ' this case.
        connection.Pririra.VerificationOfShear = True

        connection.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        connection.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 4.1

        ' Together with MaxLatticeGirderLength, this bounds the girder lengths. The length in cm
        ' ends each girder Name, so changing either bound changes both the Length and the Name
        ' asserts.
        connection.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 60
        connection.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        ' With constructive arrangement off and the Standard strategy, the coordinates asserted
        ' below are the ones this combination produces. Any other combination needs a new set of
        ' expected positions, all checked to 1e-4 mm.
        connection.Pririra.ArrangeFdbIIConstructively = False
        connection.Pririra.ArrangementStrategy = EArrangementStrategy.Standard

        ' Staggering is off. In the beside-column rows, the girders at Y = −20 and Y = +20 share
        ' one X value, so they appear as pairs with identical BasePoint.X.
        connection.Pririra.ElementStaggering = False
        connection.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Right
        connection.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        connection.Pririra.JointWidth.Value(Linear.cm) = 4
        connection.Pririra.SurfaceRoughness = ESurfaceRoughness.rough

        connection.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
        ' MN/m² is the same unit as N/mm², so both yield strengths are 500 N/mm². These give the
        ' fyd of 434.78 used in AsReq(0).
        connection.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        connection.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500

        'declare local joint
        connection.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        connection.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        ' h comes back as 300 mm. Every girder is asserted with Height 220, which matches h − co −
        ' cu = 300 − 55 − 25 with the covers entered further down.
        connection.Geometry.Slab.h.Value(Linear.cm) = 30
        ' d = 213 mm drives most derived values below. Examples: kappa = 1 + √(200/213), the
        ' perimeter spacing 0.75d = 159.75 mm, and u1 at 2d = 426 mm.
        connection.Geometry.Slab.dm.Value(Linear.cm) = 21.3
        ' a = 1000 mm lies along X. The front-of-column girders keep |X| ≤ 382.667, inside a/2 =
        ' 500, while their Y = ±291 lies just outside b/2 = 250.
        connection.Geometry.Column.a.Value(Linear.cm) = 100
        connection.Geometry.Column.b.Value(Linear.cm) = 50
        connection.Geometry.Column.c.Value(Linear.cm) = 0
        connection.Geometry.Column.e.Value(Linear.cm) = 0
        ' All four edge flags are False, which matches the interior slab type set below.
        connection.Geometry.Column.IsEdgeLeft = False
        connection.Geometry.Column.IsEdgeRight = False
        connection.Geometry.Column.IsEdgeUp = False
        connection.Geometry.Column.IsEdgeDown = False

        connection.Geometry.Column.IsAutoInfluence = True

        connection.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        ' LX and LY are set through a property that takes the unit as an argument, not through
        ' .Value(...) as the other lengths are. Both spans are 600 cm, so they are equal in X and
        ' Y.
        connection.Geometry.Slab.LX(Linear.cm) = 600
        connection.Geometry.Slab.LY(Linear.cm) = 600
        connection.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite

        ' calc.VEd later comes back in N, which is why the asserts divide it by 1000.
        connection.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1148
        ' 35 % gives BetaFactor = 1.35, so the increased load is 1.35 · 1148 = 1549.8 kN. That
        ' figure reappears in AsReq(0) and in the check against VRdmax.
        connection.Loads.StaticLoad.LoadIncreasePercent = 35

        ' Selects the rho input path. It stays before the cast on the next statement.
        connection.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio

        ' CType throws InvalidCastException unless RhoProvider is a rhoSimple at this point. Rho
        ' is in percent: 1.26 means ρ = 0.0126, so 100ρ·fck = 1.26 · 30 = 37.8 in the concrete
        ' resistance.
        CType(connection.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1.26

        ' These covers come back as calc.co = 55 and calc.cu = 25 mm. They are the two values
        ' taken off h in the 220 mm girder height.
        connection.Geometry.Slab.Co.Value(Linear.cm) = 5.5
        connection.Geometry.Slab.Cu.Value(Linear.cm) = 2.5

        ' Passed as text. Assert.AreEqual later compares the strings exactly, so calc.Concrete
        ' must return this spelling unchanged.
        connection.Geometry.Slab.Concrete = "C30/37"

        ' With these set to "auto" and no special arrangement, the girder list asserted later
        ' comes from the run rather than from girders entered here.
        connection.Arrangement.AnchorChoice = "auto"
        connection.Arrangement.Combinations.IsSpecialArrangement = False
        connection.Arrangement.Combinations.ElementsArrangement = "auto"

        ' HDBArt is instantiated only so that its Undefiniert member can be read. That member is
        ' then assigned as the arrangement type.
        Dim PosArt = New ProFi.Contracts.EnumDictionary.HDBArt
        connection.Arrangement.Art = PosArt.Undefiniert

        ' Bond-proof settings are written through this interface variable. The assembling and
        ' additional girder property sets below are taken from it in turn.
        Dim LatticeGirder1 As IBondProofPririra
        LatticeGirder1 = connection.Pririra.BondProof

        ' 10.125 kN/m² is 0.010125 N/mm².
        LatticeGirder1.DeductibleLoad.Value(Distributedload.kN_m2) = 10.125

        Dim LatticeGirderAssembling As ILatticeGirderProperties
        LatticeGirderAssembling = LatticeGirder1.AssemblingLatticeGirderProperties

        LatticeGirderAssembling.BottomChord.Value(Linear.mm) = 5
        LatticeGirderAssembling.Diagonal.Value(Linear.mm) = 5
        LatticeGirderAssembling.TopChord.Value(Linear.mm) = 8
        ' The girders asserted after the run all report Height 220, not the 160 mm entered here or
        ' the 170 mm of the additional set.
        LatticeGirderAssembling.Height.Value(Linear.mm) = 160

        LatticeGirderAssembling.Type = ProFi.Contracts.ELatticeGirderType.E

        ' Given in mm, like the other girder properties, whereas the slab and column geometry
        ' above is entered in cm.
        LatticeGirder1.AssemblingGirderDistance.Value(Linear.mm) = 625

        Dim LatticeGirderAddition As ILatticeGirderProperties
        LatticeGirderAddition = LatticeGirder1.AdditionalLatticeGirderProperties

        LatticeGirderAddition.BottomChord.Value(Linear.mm) = 5
        LatticeGirderAddition.Diagonal.Value(Linear.mm) = 7
        LatticeGirderAddition.TopChord.Value(Linear.mm) = 5
        LatticeGirderAddition.Height.Value(Linear.mm) = 170

        LatticeGirderAddition.Type = ProFi.Contracts.ELatticeGirderType.EQ

        ' The perimeter option is fetched from the load's calc options and its InnerOptions set to
        ' InputLoadIncreaseFactor. CType throws InvalidCastException if the returned object is not
        ' an IPerimeterOption. A Nothing result would fail on the property assignment instead.
        CType(connection.Loads.StaticLoad.CalcOptions.GetCalcOption(Of ProFi.Project.IPerimeterOption), ProFi.Project.IPerimeterOption).InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor

        ' All inputs must be set before this model assignment and the Calculation.Start() call
        ' that follows. Every assert after that reads values produced by that run.
        DirectCast(ViewController, IController).Model = connection

#End Region
        ' calc is taken from PririraCalculationStrategy only after this call returns, so every
        ' value read from it belongs to this run and these inputs.
        Calculation.Start()

        ' Both DirectCasts throw InvalidCastException unless the strategy is a MultipleCalculation
        ' and its StaticCalculation is a CalculationEU.
        Dim calc = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

#Region "Statik"
        ' VEd is stored in N: 1,148,000 N / 1000 = 1148 kN.
        Assert.AreEqual(1148.0, calc.VEd / 1000.0, 0.0001)

        'check beta
        Assert.AreEqual(1.35, calc.BetaFactor, 0.0001)

        ' Geometry is returned in mm, converted from the cm inputs above.
        Assert.AreEqual(300.0, calc.h, 0.0001)
        ' calc.d equals the entered dm of 21.3 cm exactly. It matches neither h − co = 245 nor h −
        ' cu = 275.
        Assert.AreEqual(213.0, calc.d, 0.0001)

        Assert.AreEqual(1000.0, calc.a, 0.0001)
        Assert.AreEqual(500.0, calc.b, 0.0001)
        Assert.AreEqual(0.0, calc.c, 0.0001)
        Assert.AreEqual(0.0, calc.e, 0.0001)

        Assert.AreEqual(55.0, calc.co, 0.0001)
        Assert.AreEqual(25.0, calc.cu, 0.0001)

        Assert.AreEqual("C30/37", calc.Concrete)

        ' Percent, as entered.
        Assert.AreEqual(1.26, calc.roh, 0.0001)
        ' u0 is the base of every perimeter below. u1 = u0 + 2π · 2d, ua_req = u0 + 2π · (ls_req +
        ' 1.5d), and each BoundProof u = u0 + 2π · lu. Any change here shifts all of them by the
        ' same amount.
        Assert.AreEqual(2126.7963267949, calc.u0, 0.0001)
        ' u1 = u0 + 2π · 2d = 2126.80 + 2π · 426 = 2126.80 + 2676.64 = 4803.43 mm.
        Assert.AreEqual(4803.4332676534, calc.u1, 0.0001)

        ' kappa = 1 + √(200 / 213) = 1 + 0.96900 = 1.96900.
        Assert.AreEqual(1.96900316622302, calc.kappa, 0.0001)
        ' CRdc multiplies kappa and the cube-root term in vRdc1. CRdc_a below is 0.1, and the
        ' ratio 0.1 / 0.12 links vRdc_a to vRdc1.
        Assert.AreEqual(0.12, calc.CRdc, 0.0001)
        ' Matches 0.12 · 1.969 · (1.26 · 30)^(1/3) = 0.12 · 1.969 · 3.3561 ≈ 0.79297 N/mm², with
        ' fck = 30 taken from C30/37.
        Assert.AreEqual(0.792972744831702, calc.vRdc1_m2, 0.0001)
        ' Equals vmin · d = 0.52966 · 213 ≈ 112.818 N/mm. min_vRdc_m_a below has the same value
        ' because both use the same vmin and d.
        Assert.AreEqual(112.81787023501, calc.min_vRdc_m_crit, 0.0001)
        ' Asserted a second time with the same value. calc.VEd stays the unincreased 1148 kN,
        ' while the 1.35 factor shows up in derived values such as AsReq(0).
        Assert.AreEqual(1148.0, calc.VEd / 1000.0, 0.0001)
        ' Equals 2.1 · vRdc1 · u1 · d = 2.1 · 0.79297 · 4803.43 · 213 ≈ 1,703,762 N. The increased
        ' load of 1549.8 kN stays below this.
        Assert.AreEqual(1703.76197080042, calc.VRdmax / 1000.0, 0.0001)
        ' Matches 0.035 · kappa^1.5 · √fck = 0.035 · 2.7630 · 5.4772 ≈ 0.52966 N/mm².
        Assert.AreEqual(0.529661362605679, calc.vmin_m2, 0.0001)
        ' Matches u0 + 2π · (ls_req + 1.5d) = 2126.80 + 2π · (769.91 + 319.5) ≈ 8971.77 mm.
        Assert.AreEqual(8971.76596210345, calc.ua_req, 0.0001)
        ' The inverse of the ua_req relation gives the same value: (8971.766 − 2126.796) / 2π =
        ' 6844.970 / 6.28319 = 1089.411, and 1089.411 − 319.5 = 769.911 mm.
        Assert.AreEqual(769.911209821701, calc.ls_req, 0.0001)
        ' ls_prov equals ls_req here, and the arrangement reports the same value below.
        Assert.AreEqual(769.911209821701, calc.ls_prov, 0.0001)
        Assert.AreEqual(0.1, calc.CRdc_a, 0.0001)
        ' This is vRdc1 scaled by CRdc_a / CRdc = 0.1 / 0.12, giving 0.79297 · 0.8333 ≈ 0.66081
        ' N/mm².
        Assert.AreEqual(0.660810620693085, calc.vRdc_a_m2, 0.0001)
        Assert.AreEqual(112.81787023501, calc.min_vRdc_m_a, 0.0001)
        ' Equals vRdc_a · ua_req · d = 0.66081 · 8971.77 · 213 ≈ 1,262,800 N.
        Assert.AreEqual(1262.80034807205, calc.VRdc_a / 1000.0, 0.0001)
        ' Matches vmin_m2 to every digit, so the outer check uses the same minimum stress as the
        ' critical perimeter.
        Assert.AreEqual(0.529661362605679, calc.vmin_a_m2, 0.0001)

        ' The combined minimum and its X and Y values are all 0.81. A change that made X and Y
        ' differ would break the two asserts that follow.
        Assert.AreEqual(0.81, calc.MinRhoMoments, 0.0001)

        Assert.AreEqual(0.81, calc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.81, calc.MinRhoMomentsY, 0.0001)

        ' As_Req and AsReq are asserted with identical values. Both lists must keep the same count
        ' and contents.
        Assert.AreEqual(5, calc.As_Req.Count)
        ' Matches 1549.8 kN / fyd with fyd = 500 / 1.15 = 434.78 N/mm², giving 1,549,800 / 434.78
        ' ≈ 3564.54 mm². Entries 1 to 3 are exactly half of it (1782.27).
        Assert.AreEqual(3564.54, calc.As_Req(0), 0.0001)
        Assert.AreEqual(1782.27, calc.As_Req(1), 0.0001)
        Assert.AreEqual(1782.27, calc.As_Req(2), 0.0001)
        Assert.AreEqual(1782.27, calc.As_Req(3), 0.0001)
        ' The last entry equals AsReqUaDelta1cm(0).
        Assert.AreEqual(569.391584844589, calc.As_Req(4), 0.0001)

        Assert.AreEqual(5, calc.AsReq.Count)
        Assert.AreEqual(3564.54, calc.AsReq(0), 0.0001)
        Assert.AreEqual(1782.27, calc.AsReq(1), 0.0001)
        Assert.AreEqual(1782.27, calc.AsReq(2), 0.0001)
        Assert.AreEqual(1782.27, calc.AsReq(3), 0.0001)
        Assert.AreEqual(569.391584844589, calc.AsReq(4), 0.0001)

        ' There are 11 entries, one per centimetre step, and each exceeds the previous one by
        ' about 111.566 mm². For example, 569.39 + 10 · 111.566 ≈ 1685.05 for the last entry.
        Assert.AreEqual(11, calc.AsReqUaDelta1cm.Count)
        Assert.AreEqual(569.391584844589, calc.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(680.957782027688, calc.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(792.523979210786, calc.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(904.090176393885, calc.AsReqUaDelta1cm(3), 0.0001)
        ' A worked step: 569.3916 + 4 · 111.5662 = 1015.6564, the value checked here for index 4.
        Assert.AreEqual(1015.65637357698, calc.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(1127.22257076008, calc.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(1238.78876794318, calc.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(1350.35496512628, calc.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(1461.92116230938, calc.AsReqUaDelta1cm(8), 0.0001)
        Assert.AreEqual(1573.48735949248, calc.AsReqUaDelta1cm(9), 0.0001)
        Assert.AreEqual(1685.05355667558, calc.AsReqUaDelta1cm(10), 0.0001)

#End Region

#Region "Arrangement"

        ' 44 girders in total. Indices 16 to 29 lie in front of the column, and the rest lie
        ' beside it along the joint.
        Assert.AreEqual(44, calc.Arrangement.LatticeGirders.Count)
        ' Five entries, the same count as As_Req and AsReq, so the indices line up one to one.
        Assert.AreEqual(5, calc.Arrangement.AsProv.Count)
        ' Each AsProv entry covers the AsReq entry at the same index. The tightest is index 0:
        ' 3580.40 against 3564.54, a margin of about 15.9 mm².
        Assert.AreEqual(3580.40189538938, calc.Arrangement.AsProv(0), 0.0001)
        ' The margins at indices 1 to 3 are much wider than at index 0: 4085.54 − 1782.27 =
        ' 2303.27, 4338.12 − 1782.27 = 2555.85 and 3157.14 − 1782.27 = 1374.87 mm².
        Assert.AreEqual(4085.54491451948, calc.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(4338.11642408452, calc.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(3157.14386956308, calc.Arrangement.AsProv(3), 0.0001)
        ' 1990.73 also exceeds the largest AsReqUaDelta1cm value, 1685.05.
        Assert.AreEqual(1990.72977023816, calc.Arrangement.AsProv(4), 0.0001)
        ' All three flags are True. IsSufficientReinforcement agrees with each AsProv entry
        ' exceeding the AsReq entry at the same index.
        Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calc.Arrangement.IsSuccess)
        Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
        ' The arrangement returns ls_prov as a unit-aware value read here in mm, while
        ' calc.ls_prov is a plain number. Both equal ls_req = 769.9112.
        Assert.AreEqual(769.911209821701, calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' 191.333 = 574 / 3. The front-of-column girders sit at X = ±191.333 and ±382.667, and the
        ' girders beside the column start at ±574 = 3 · 191.333.
        Assert.AreEqual(191.3333333334, calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' Exactly twice MaxDistanceZoneC.
        Assert.AreEqual(382.6666666667, calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.Rectangular, calc.InnerPerimeterType)
        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.Rectangular, calc.OuterPerimeterType)

        'check LatticeGirders
        Assert.AreEqual(-1254.9112098217, calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Y = ±20 mm is half of the 40 mm joint width. Direction.Y always points away from Y = 0:
        ' −1 for negative Y, +1 for positive.
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' On every girder in this layout, IsFrontOfColumn and IsIncludingDiagonals have the same
        ' value.
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' Length 600 with BasePoint Y = −20 and Direction.Y = −1, so this girder spans Y = −20 to
        ' −620.
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The name ends in the length in cm (600 mm gives "60", 800 mm gives "80"). The "22"
        ' matches the 220 mm height.
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(0).Name)

        ' Index 1 mirrors index 0 across Y = 0, with the same X, Y = +20 and Direction.Y = +1.
        ' Indices 0 to 5 follow this pairing, two girders per X value.
        Assert.AreEqual(-1254.9112098217, calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(1).Name)

        ' The X step 1159.75 − 1000 = 159.75 mm is 0.75d. It repeats through 1000, 840.25 and
        ' 680.5.
        Assert.AreEqual(-1159.75, calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(-1159.75, calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(3).Name)

        ' X positions mirror about X = 0, but lengths do not. At X = −1000 the girders are 600 mm,
        ' while at X = +1000 (indices 38 and 39) they are 800 mm, so each side has its own
        ' expectations.
        Assert.AreEqual(-1000, calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(-1000, calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(5).Name)

        ' Four girders stand at X = −840.25: at Y = −20, −620, +20 and +620. Each side of the
        ' joint carries two 600 mm girders end to end, reaching |Y| = 1220.
        Assert.AreEqual(-840.25, calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(6).Name)

        ' −620 = −20 − 600, so this girder starts where the 600 mm girder at Y = −20 ends.
        Assert.AreEqual(-840.25, calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-620, calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(7).Name)

        ' Index 8 starts the positive-Y half of the four girders at −840.25. Index 9 continues it
        ' from Y = 620.
        Assert.AreEqual(-840.25, calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(-840.25, calc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(620, calc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(9).Name)

        ' At X = −680.5 only the two girders at Y = ±20 exist, each 800 mm long, reaching |Y| =
        ' 820. No second girder continues them.
        Assert.AreEqual(-680.5, calc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        ' 800 mm equals MaxLatticeGirderLength, and 600 mm equals MinLatticeGirderLength. No other
        ' lengths occur.
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(-680.5, calc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(11).Name)

        ' The step from 680.5 to 574 is 106.5 mm, or 0.5d, unlike the 0.75d steps further out.
        Assert.AreEqual(-574, calc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(12).Name)

        ' As at −840.25, four girders stand at X = −574, and the outer two start at Y = ±620.
        Assert.AreEqual(-574, calc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-620, calc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(13).Name)

        Assert.AreEqual(-574, calc.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(-574, calc.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(620, calc.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(15).Name)

        ' Y = ±291 = 250 + 41: half of b = 500 plus DistanceToFaceOfColumn of 4.1 cm.
        Assert.AreEqual(-382.6666666667, calc.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(-291, calc.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(16).Name)

        ' Only two girders stand at X = −382.667, while X = +382.667 later has four. The front
        ' rows are not mirror images in X, yet 22 girders lie at negative X and 22 at positive X.
        Assert.AreEqual(-382.6666666667, calc.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(291, calc.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(17).Name)

        ' X = −191.333 sits 191.333 mm from its neighbour at −382.667 and the same distance from X
        ' = 0.
        Assert.AreEqual(-191.3333333333, calc.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(-291, calc.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(18).Name)

        ' ±891 = ±(291 + 600), so this girder continues end to end from the one at ±291.
        Assert.AreEqual(-191.3333333333, calc.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(-891, calc.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(19).Name)

        Assert.AreEqual(-191.3333333333, calc.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(291, calc.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(20).Name)

        Assert.AreEqual(-191.3333333333, calc.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(891, calc.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(21).Name)

        ' The gap between X = −191.333 and +191.333 is 382.667 mm, which equals MaxDistanceZoneD.
        Assert.AreEqual(191.3333333333, calc.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(-291, calc.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(22).Name)

        Assert.AreEqual(191.3333333333, calc.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(-891, calc.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(23).Name)

        Assert.AreEqual(191.3333333333, calc.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(291, calc.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(24).Name)

        Assert.AreEqual(191.3333333333, calc.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(891, calc.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(25).Name)

        ' Four girders stand at X = +382.667 (Y = −291, −891, +291, +891), two more than at
        ' −382.667. The front-of-column girders span |Y| from 291 to 1491 here.
        Assert.AreEqual(382.6666666667, calc.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(-291, calc.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(26).Name)

        Assert.AreEqual(382.6666666667, calc.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(-891, calc.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(27).Name)

        Assert.AreEqual(382.6666666667, calc.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        Assert.AreEqual(291, calc.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(28).Name)

        Assert.AreEqual(382.6666666667, calc.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(891, calc.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(29).Name)

        ' At X = +574 the girders form one 800 mm pair with no continuation, while −574 had four
        ' 600 mm girders. Counts and lengths at ±574 and ±680.5 are swapped between the two sides.
        Assert.AreEqual(574, calc.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(30).Name)

        Assert.AreEqual(574, calc.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(31).Name)

        ' X = +680.5 carries four 600 mm girders, the counterpart of the single 800 mm pair at
        ' −680.5.
        Assert.AreEqual(680.5, calc.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(32).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(32).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(32).Name)

        Assert.AreEqual(680.5, calc.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
        Assert.AreEqual(-620, calc.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(33).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(33).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(33).Name)

        Assert.AreEqual(680.5, calc.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(34).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(34).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(34).Name)

        Assert.AreEqual(680.5, calc.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
        Assert.AreEqual(620, calc.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(35).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(35).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(35).Name)

        ' At +840.25 only the pair at Y = ±20 exists, 600 mm each, whereas −840.25 had four
        ' girders.
        Assert.AreEqual(840.25, calc.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(36).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(36).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(36).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(36).Name)

        Assert.AreEqual(840.25, calc.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(37).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(37).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(37).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(37).Name)

        Assert.AreEqual(1000, calc.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(38).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(38).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(38).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(38).Name)

        Assert.AreEqual(1000, calc.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(39).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(39).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(39).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(39).Name)

        ' 1159.75 = 1000 + 0.75d, the same step as on the negative side.
        Assert.AreEqual(1159.75, calc.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(40).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(40).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(40).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(40).Name)

        Assert.AreEqual(1159.75, calc.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(41).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(41).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(41).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(41).Name)

        ' The outermost girders sit at ±1254.9112, only 95.16 mm beyond ±1159.75, which is less
        ' than the 159.75 mm step. The fractional part matches ls_req = 769.9112, since 1254.9112
        ' − 769.9112 = 485.
        Assert.AreEqual(1254.9112098217, calc.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(42).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(42).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(42).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(42).Name)

        Assert.AreEqual(1254.9112098217, calc.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
        Assert.AreEqual(220, calc.Arrangement.LatticeGirders(43).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(43).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(43).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(43).Name)

        ' One entry per perimeter, outward from the column. BoundProof is the current entry.
        Dim BoundProofList As IList(Of IBondProofValues)
        ' The list is read from connection.Results, the model object filled with the inputs at the
        ' start, not from calc.
        Dim BoundProof As IBondProofValues
        ' DirectCast throws InvalidCastException unless Results implements IETAMultipleResults.
        BoundProofList = DirectCast(connection.Results, Pririra.Contracts.IETAMultipleResults).BoundProofList

        ' Perimeter relations in this data:
        BoundProof = BoundProofList(0)
        ' lu = (1.5 + 0.75i) · d for indices 0 to 7, so 319.5 here. Each step adds b = 159.75 =
        ' 0.75d.
        Assert.AreEqual(319.5, BoundProof.lu.Value(Linear.mm), 0.0001)
        ' b = 159.75 = 0.75d in all nine entries, index 8 included. It is the band width that
        ' enters uStart, uEnd and Au.
        Assert.AreEqual(159.75, BoundProof.b.Value(Linear.mm), 0.0001)
        ' u = u0 + 2π · lu = 2126.796 + 2π · 319.5 = 2126.796 + 2007.478 = 4134.274 mm. The same
        ' relation holds for every entry checked below.
        Assert.AreEqual(4134.27403243877, BoundProof.u.Value(Linear.mm), 0.0001)
        ' uStart = u0 + 2π · (lu − b/2) = 2126.796 + 2π · 239.625 = 2126.796 + 1505.608 = 3632.405
        ' mm.
        Assert.AreEqual(3632.40460602781, BoundProof.uStart.Value(Linear.mm), 0.0001)
        ' uEnd = u0 + 2π · (lu + b/2) = 2126.796 + 2π · 399.375 = 4636.143 mm. The band therefore
        ' spans 2π · b = 1003.74 mm of perimeter.
        Assert.AreEqual(4636.14345884974, BoundProof.uEnd.Value(Linear.mm), 0.0001)
        ' Au = b · u = 159.75 · 4134.274 = 660,450 mm², read here in m² as 0.66045.
        Assert.AreEqual(0.660450276682094, BoundProof.Au.Value(Surface.m2), 0.0001)
        ' v · u · d across the band gives about 2,011.6 kN at uStart, 2,007.5 kN at u and 2,002.9
        ' kN at uEnd (2.60000 · 3632.40 · 213, 2.27973 · 4134.27 · 213, 2.02825 · 4636.14 · 213).
        ' The product falls outward, and veda > ved > vede holds in all nine entries.
        Assert.AreEqual(2.60000847553949, BoundProof.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.27972680693476, BoundProof.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.02824997620719, BoundProof.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c is 0.453333 in all nine entries and does not vary with lu.
        Assert.AreEqual(0.453333333333333, BoundProof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB alone, at 2.9246, exceeds ved = 2.2797 here. The same holds for entries 1 to
        ' 3, which is why their req_vRd_sy_ZT is 0.
        Assert.AreEqual(2.92456798738118, BoundProof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_MT and vRd_sy_ZT_1m keep the same values in all nine entries.
        Assert.AreEqual(0.138962741821863, BoundProof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, BoundProof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Zero here because ved − vRd_c − vRd_sy_HDB − vRd_sy_MT is negative.
        Assert.AreEqual(0, BoundProof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundProof = BoundProofList(1)
        Assert.AreEqual(479.25, BoundProof.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, BoundProof.b.Value(Linear.mm), 0.0001)
        ' Each step in lu of 159.75 adds 2π · 159.75 = 1003.74 to u: 4134.274 + 1003.739 =
        ' 5138.013.
        Assert.AreEqual(5138.01288526071, BoundProof.u.Value(Linear.mm), 0.0001)
        ' uStart equals the previous entry's uEnd for indices 1 to 7. The bands touch without
        ' gaps.
        Assert.AreEqual(4636.14345884974, BoundProof.uStart.Value(Linear.mm), 0.0001)
        ' uEnd − uStart = 5639.882 − 4636.143 = 1003.739, the same band length as in entry 0.
        Assert.AreEqual(5639.88231167168, BoundProof.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 159.75 · 5138.013 ≈ 820,798 mm². Each entry adds 159.75 · 1003.739 ≈ 160,347 mm²,
        ' matching 0.820798 − 0.660450.
        Assert.AreEqual(0.820797558420399, BoundProof.Au.Value(Surface.m2), 0.0001)
        ' veda equals the previous entry's vede for indices 1 to 3 and 5 to 7.
        Assert.AreEqual(2.02824997620719, BoundProof.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved = 1.8254 stays well below vRd_sy_HDB = 2.9118.
        Assert.AreEqual(1.82541588258504, BoundProof.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.6582389877781, BoundProof.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, BoundProof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB is not monotonic over the list: index 3 (2.1341) exceeds index 2 (1.8470)
        ' before the values drop at index 4.
        Assert.AreEqual(2.91175124367491, BoundProof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, BoundProof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, BoundProof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundProof = BoundProofList(2)
        ' lu = 3d = 639. lu stays below ls_req = 769.91 up to this entry and exceeds it from index
        ' 3 on.
        Assert.AreEqual(639, BoundProof.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, BoundProof.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6141.75173808265, BoundProof.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5639.88231167168, BoundProof.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6643.62116449362, BoundProof.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.981144840158704, BoundProof.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.6582389877781, BoundProof.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved = 1.5180 is still below vRd_sy_HDB = 1.8470, so the ZT share stays zero.
        Assert.AreEqual(1.51797817426161, BoundProof.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.39853359470353, BoundProof.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, BoundProof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.84699882718349, BoundProof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, BoundProof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, BoundProof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundProof = BoundProofList(3)
        Assert.AreEqual(798.75, BoundProof.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, BoundProof.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7145.49059090459, BoundProof.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6643.62116449362, BoundProof.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7647.36001731556, BoundProof.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.14149212189701, BoundProof.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.39853359470353, BoundProof.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.29551911300984, BoundProof.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.20569998002302, BoundProof.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, BoundProof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' Here vRd_sy_HDB rises to 2.1341 against ved = 1.2955.
        Assert.AreEqual(2.13411903483667, BoundProof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, BoundProof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, BoundProof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundProof = BoundProofList(4)
        ' lu = 4.5d = 958.5.
        Assert.AreEqual(958.5, BoundProof.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, BoundProof.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8149.22944372653, BoundProof.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7647.36001731556, BoundProof.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8651.0988701375, BoundProof.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.30183940363531, BoundProof.Au.Value(Surface.m2), 0.0001)
        ' Here veda (1.02519) does not equal the previous vede (1.20570). The chain restarts at
        ' this entry.
        Assert.AreEqual(1.02519090633152, BoundProof.veda.Value(Distributedload.N_mm2), 0.0001)
        ' From this entry on, vRd_sy_HDB no longer covers ved on its own.
        Assert.AreEqual(0.957965789306688, BoundProof.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.898295689416877, BoundProof.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, BoundProof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The sum vRd_c + vRd_sy_HDB + vRd_sy_MT = 0.453333 + 0.464650 + 0.138963 = 1.056946
        ' exceeds ved = 0.957966 by about 0.0990, so req_vRd_sy_ZT stays 0.
        Assert.AreEqual(0.464650094555907, BoundProof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, BoundProof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, BoundProof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundProof = BoundProofList(5)
        Assert.AreEqual(1118.25, BoundProof.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, BoundProof.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9152.96829654847, BoundProof.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8651.0988701375, BoundProof.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9654.83772295944, BoundProof.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.46218668537362, BoundProof.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.898295689416877, BoundProof.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.844937851745901, BoundProof.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.796907920623569, BoundProof.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, BoundProof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' Still positive here. From index 6 onward it is 0.
        Assert.AreEqual(0.339519138589725, BoundProof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, BoundProof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, BoundProof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' ved − vRd_c − vRd_sy_HDB − vRd_sy_MT = 0.844938 − 0.453333 − 0.339519 − 0.138963 =
        ' −0.086877, which is below zero, so the required ZT resistance is 0.
        Assert.AreEqual(0, BoundProof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundProof = BoundProofList(6)
        ' lu = 6d = 1278.
        Assert.AreEqual(1278, BoundProof.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, BoundProof.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(10156.7071493704, BoundProof.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9654.83772295944, BoundProof.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(10658.5765757814, BoundProof.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 159.75 · 10156.707 ≈ 1,622,534 mm², that is 1.62253 m².
        Assert.AreEqual(1.62253396711192, BoundProof.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.796907920623569, BoundProof.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.753416098717671, BoundProof.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.71382134219278, BoundProof.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, BoundProof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' With no HDB share, the load not covered by concrete and vRd_sy_MT becomes required ZT
        ' resistance.
        Assert.AreEqual(0, BoundProof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, BoundProof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, BoundProof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Matches ved − vRd_c − vRd_sy_MT = 0.753416 − 0.453333 − 0.138963 = 0.161120 N/mm². This
        ' stays below vRd_sy_ZT_1m = 0.20441.
        Assert.AreEqual(0.161120023562475, BoundProof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' 600 mm appears only where req_vRd_sy_ZT is above zero.
        Assert.AreEqual(600, BoundProof.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundProof = BoundProofList(7)
        ' lu = 6.75d = 1437.75, the last value in the 0.75d sequence.
        Assert.AreEqual(1437.75, BoundProof.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, BoundProof.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(11160.4460021923, BoundProof.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(10658.5765757814, BoundProof.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(11662.3154286033, BoundProof.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.78288124885023, BoundProof.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.71382134219278, BoundProof.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.677597914541484, BoundProof.ved.Value(Distributedload.N_mm2), 0.0001)
        ' vede = 0.644311, which is not carried over as veda into entry 8.
        Assert.AreEqual(0.644310576235648, BoundProof.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, BoundProof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, BoundProof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, BoundProof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Same relation: 0.677598 − 0.453333 − 0.138963 = 0.085302 N/mm².
        Assert.AreEqual(0.0853018393862877, BoundProof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(600, BoundProof.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Last entry checked. Its b, vRd_c, vRd_sy_MT and vRd_sy_ZT_1m keep the values of the
        ' other eight entries.
        BoundProof = BoundProofList(8)
        ' This entry breaks the 0.75d step: 1656.74 is not 7.5d = 1597.5. Its uStart of 12034.53
        ' is also not the previous uEnd of 11662.32.
        Assert.AreEqual(1656.74, BoundProof.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, BoundProof.b.Value(Linear.mm), 0.0001)
        ' u still follows u0 + 2π · lu: 2126.796 + 2π · 1656.74 = 2126.796 + 10409.605 = 12536.401
        ' mm.
        Assert.AreEqual(12536.4007526116, BoundProof.u.Value(Linear.mm), 0.0001)
        ' uStart = u0 + 2π · (1656.74 − 79.875) = 2126.796 + 2π · 1576.865 ≈ 12034.53, so the band
        ' formula holds even where lu breaks the 0.75d step.
        Assert.AreEqual(12034.5313262006, BoundProof.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(13038.2701790226, BoundProof.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 159.75 · 12536.401 ≈ 2,002,690 mm², that is 2.00269 m².
        Assert.AreEqual(2.0026900202297, BoundProof.Au.Value(Surface.m2), 0.0001)
        ' veda = 0.621302 differs from the previous vede of 0.644311, so the chain restarts here
        ' as it does at index 4.
        Assert.AreEqual(0.62130221414869, BoundProof.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.592295332279453, BoundProof.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.565359129443401, BoundProof.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, BoundProof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, BoundProof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, BoundProof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Here ved − vRd_c − vRd_sy_MT = 0.592295 − 0.453333 − 0.138963 is below zero by less than
        ' 1e-6. This zero therefore sits right at the threshold.
        Assert.AreEqual(0, BoundProof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' With req_vRd_sy_ZT at 0, the required ZT distance is 0 as well, as in entries 0 to 5.
        Assert.AreEqual(0, BoundProof.req_Distance_ZT.Value(Linear.mm), 0.0001)


#End Region


    End Sub

End Class
