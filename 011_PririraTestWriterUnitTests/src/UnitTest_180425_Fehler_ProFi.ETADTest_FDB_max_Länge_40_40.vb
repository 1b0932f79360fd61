Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia.Common.Controller
Imports Pririra.Calculation.ETA
Imports ProFi.Project
Imports ProFi.Contracts
Imports SellaVia.Measurement
Imports SellaVia.Data
Imports Pririra.Contracts

Partial Public Class UnitTest_180425_Fehler_ProFi

#Region "ProFi"


    ''' <summary>
    ''' Builds a centred interior column in an element slab, runs the design, and checks every
    ''' intermediate value against fixed reference numbers. The arrangement is mirror-symmetric
    ''' about both axes, so girder positions come in ± pairs. All lengths asserted from calc are in
    ''' mm and forces in N.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_FDB_max_Länge_40_40()
        ' A new model is built for each run, so no input carries over from another test.
        Dim model As New HDBPosition()
        ' Every reference number in the asserts below belongs to this exact combination of inputs.
        ' A changed setting here generally means working out the expected values again, not
        ' adjusting a single assert.
        model.Common.DesignCode = "ETAD"
        model.Common.UnitCase = 1
        model.Common.Product = EProduct.Pririra
        ' Every girder asserted below has Direction (±1, 0), so all of them run along X, as this
        ' horizontal setting implies. The rows differ only in their Y position.
        model.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        model.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        ' Both joint flags are False, while JointWidth and the two joint alignments still get
        ' values further down.
        model.Pririra.JointParallelToFDB = False
        model.Pririra.JointPerpendicularToFDB = False
        ' Only used as given because UpperLoopOfDiagonalsInputOption is set to Manual further
        ' down.
        model.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5.0
        model.Pririra.VerificationOfShear = True
        model.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' With this distance at 0, the girders of the column row start exactly at the column
        ' faces, x = ±250 = a / 2, as girders 14 and 16 assert.
        model.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        ' Min and max length are both 40 cm, so every girder in the arrangement is 400 mm long, as
        ' asserted for all 32 of them.
        model.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0
        ' Both bounds show up in the 400 mm Length and the "- 40" of every girder Name. The base
        ' points 20, 420 and 820 in the longer rows are spaced by this same length.
        model.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 40.0
        model.Pririra.ArrangeFdbIIConstructively = True
        model.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        ' With staggering off, the +X and −X girders of each row share one y value and sit at
        ' mirrored x positions, as every asserted pair below shows.
        model.Pririra.ElementStaggering = False
        model.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        model.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        ' 4 cm becomes 40 mm in the calculation. Each Value setter names its unit, so every mm
        ' value read back from calc below is converted from a cm input in this way.
        model.Pririra.JointWidth.Value(Linear.cm) = 4.0
        model.Pririra.SurfaceRoughness = ESurfaceRoughness.Rough
        model.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        ' MN/m² equals N/mm², so this is 500 N/mm².
        model.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500.0
        ' Kept equal to YieldStrengthFyk, so both strength inputs enter the calculation as 500
        ' N/mm².
        model.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500.0
        ' Asserted back as h = 320 mm. dm comes back as calc.d = 280 mm, and most derived values
        ' below scale with it.
        model.Geometry.Slab.h.Value(Linear.cm) = 32.0
        ' h − dm = 40 mm. Values built on d below use 280: kappa through 200 / 280, u1 through 2 ×
        ' 280, ls_req through 1.5 × 280 = 420, and the bond-proof strip width through 0.75 × 280 =
        ' 210.
        model.Geometry.Slab.dm.Value(Linear.cm) = 28.0
        ' a runs along X. The girders in front of the column start at x = ±250 = a / 2.
        model.Geometry.Column.a.Value(Linear.cm) = 50.0
        ' b spans y = −150 to 150. Of the nine girder rows asserted below, only the one at y = 0
        ' meets the column; the nearest others lie at ±248.
        model.Geometry.Column.b.Value(Linear.cm) = 30.0
        ' With c and e at 0 and no edge flags, the column sits at the origin, which gives the
        ' mirror-symmetric layout.
        model.Geometry.Column.c.Value(Linear.cm) = 0.0
        model.Geometry.Column.e.Value(Linear.cm) = 0.0
        ' All four edge flags are False, so no column side is marked as a slab edge. The
        ' arrangement asserted below reaches out on both sides in X and in Y.
        model.Geometry.Column.IsEdgeLeft = False
        model.Geometry.Column.IsEdgeRight = False
        model.Geometry.Column.IsEdgeUp = False
        model.Geometry.Column.IsEdgeDown = False
        model.Geometry.Column.IsAutoInfluence = True
        model.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0
        ' LX and LY are set through the indexer form, not .Value. 600 cm gives a 6000 mm square
        ' slab, and the farthest asserted girder end, 820 + 400 = 1220 mm from the centre, lies
        ' well inside it.
        model.Geometry.Slab.LX(Linear.cm) = 600.0
        model.Geometry.Slab.LY(Linear.cm) = 600.0
        model.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
        ' Entered in kN. calc.VEd holds it in N, hence the division by 1000 in the asserts.
        model.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1000.0
        ' Gives BetaFactor = 1 + 10 / 100 = 1.1, so the design load is 1.1 × 1000 = 1100 kN.
        model.Loads.StaticLoad.LoadIncreasePercent = 10.0
        model.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' Set after switching the input option to Rho. DirectCast throws InvalidCastException if
        ' RhoProvider is not rhoSimple. The value is a percentage: 1.0 enters the resistance
        ' formulas as 0.01.
        DirectCast(model.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.0
        ' Top and bottom cover of 25 mm each leave 320 − 25 − 25 = 270 mm, the girder height
        ' asserted below.
        model.Geometry.Slab.Co.Value(Linear.cm) = 2.5
        model.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' The 25 in this class name is the strength value that appears below as √25 = 5 in vmin
        ' and as 100 × 0.01 × 25 in vRdc1. calc echoes the string back unchanged.
        model.Geometry.Slab.Concrete = "C25/30"
        ' With anchor choice and element arrangement left on "auto", the calculation itself
        ' chooses the 32 girders checked below. None of their positions is entered in this setup.
        model.Arrangement.AnchorChoice = "auto"
        model.Arrangement.Combinations.IsSpecialArrangement = False
        model.Arrangement.Combinations.ElementsArrangement = "auto"
        model.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
        ' DeductibleLoad of 0 means the bond proof works with the full load.
        Dim bondProof As IBondProofPririra = model.Pririra.BondProof
        bondProof.DeductibleLoad.Value(Distributedload.kN_m2) = 0.0
        ' The assembling and additional girders are given identical dimensions, so the bond proof
        ' does not depend on which of the two is used.
        Dim assemblingProperties As ILatticeGirderProperties = bondProof.AssemblingLatticeGirderProperties
        ' The girder properties switch to mm while the slab inputs above use cm. Each Value(...)
        ' setter names its unit, so both can be mixed in one model.
        assemblingProperties.BottomChord.Value(Linear.mm) = 5.0
        assemblingProperties.Diagonal.Value(Linear.mm) = 5.0
        assemblingProperties.TopChord.Value(Linear.mm) = 8.0
        assemblingProperties.Height.Value(Linear.mm) = 90.0
        assemblingProperties.Type = ELatticeGirderType.E
        bondProof.AssemblingGirderDistance.Value(Linear.mm) = 625.0
        Dim additionalProperties As ILatticeGirderProperties = bondProof.AdditionalLatticeGirderProperties
        additionalProperties.BottomChord.Value(Linear.mm) = 5.0
        additionalProperties.Diagonal.Value(Linear.mm) = 5.0
        additionalProperties.TopChord.Value(Linear.mm) = 8.0
        additionalProperties.Height.Value(Linear.mm) = 90.0
        additionalProperties.Type = ELatticeGirderType.E
        ' GetCalcOption(Of IPerimeterOption) fetches the option by its interface type. With
        ' InnerOptions at 0, the asserts further down expect Rectangular for both
        ' InnerPerimeterType and OuterPerimeterType.
        model.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 0
        ' Calculation.Start takes no arguments, so the model has to be assigned here before the
        ' start.
        ViewController.Model = model

        ' Every assert below reads results right after this call returns. The test therefore
        ' relies on Start finishing the whole design, including the arrangement and the bond
        ' proof, before returning.
        Calculation.Start()
        ' Both CType casts throw InvalidCastException if the strategy is not a MultipleCalculation
        ' or its static calculation is not a CalculationEU.
        Dim calc = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)


        ' The unfactored 1000 kN comes back unchanged. The 10 % increase appears only in
        ' BetaFactor, and the later checks work with 1.1 × 1,000,000 = 1,100,000 N.
        Assert.AreEqual(1000.0, calc.VEd / 1000, 0.0001)
        Assert.AreEqual(1.1, calc.BetaFactor, 0.0001)
        ' Lengths come back converted from the cm inputs: 32 → 320, 28 → 280, 50 → 500, 30 → 300,
        ' and the 2.5 cm covers → 25.
        Assert.AreEqual(320.0, calc.h, 0.0001)
        Assert.AreEqual(280.0, calc.d, 0.0001)
        Assert.AreEqual(500.0, calc.a, 0.0001)
        Assert.AreEqual(300.0, calc.b, 0.0001)
        Assert.AreEqual(0.0, calc.c, 0.0001)
        Assert.AreEqual(0.0, calc.e, 0.0001)
        Assert.AreEqual(25.0, calc.co, 0.0001)
        Assert.AreEqual(25.0, calc.cu, 0.0001)
        Assert.AreEqual("C25/30", calc.Concrete)
        ' roh stays in percent as 1.0, not the 0.01 that enters vRdc1.
        Assert.AreEqual(1.0, calc.roh, 0.0001)
        ' u0 = 2 × (500 + 300) = 1600 mm, the column perimeter.
        Assert.AreEqual(1600.0, calc.u0, 0.0001)
        ' u1 = 1600 + 2π × 560 = 1600 + 3518.58 mm, a perimeter at 2 × d = 560 mm from the column
        ' face.
        Assert.AreEqual(5118.58377202057, calc.u1, 0.0001)

        ' kappa = 1 + √(200 / 280) = 1 + 0.84515.
        Assert.AreEqual(1.84515425472852, calc.kappa, 0.0001)

        ' CRdc multiplies kappa and the cube-root term in vRdc1. For the outer perimeter, CRdc_a =
        ' 0.1 takes its place.
        Assert.AreEqual(0.12, calc.CRdc, 0.0001)
        ' 0.12 × 1.84515 × (100 × 0.01 × 25)^(1/3) = 0.12 × 1.84515 × 2.92402 ≈ 0.6474 N/mm².
        Assert.AreEqual(0.647431652467815, calc.vRdc1_m2, 0.0001)
        ' Equals vmin × d = 0.438619 × 280 ≈ 122.81. The same value is expected for min_vRdc_m_a.
        Assert.AreEqual(122.813214450518, calc.min_vRdc_m_crit, 0.0001)

        ' Repeats the first VEd check, here next to VRdmax. Both the 1000 kN load and the 1100 kN
        ' design load lie below 1948.59 kN.
        Assert.AreEqual(1000.0, calc.VEd / 1000, 0.0001) 'VEd
        ' Matches 2.1 × vRdc1 × u1 × d = 2.1 × 0.647432 × 5118.58 × 280 N ≈ 1948.59 kN.
        Assert.AreEqual(1948.59269209076, calc.VRdmax / 1000, 0.0001)
        ' 0.035 × 1.84515^1.5 × √25 = 0.035 × 2.50636 × 5 ≈ 0.4386 N/mm².
        Assert.AreEqual(0.438618623037564, calc.vmin_m2, 0.0001)
        ' 1,100,000 N / (vRdc_a × d) = 1,100,000 / (0.539526 × 280) ≈ 7281.5 mm.
        Assert.AreEqual(7281.51747556953, calc.ua_req, 0.0001)
        ' Solves ua = u0 + 2π × (ls + 1.5d): (7281.52 − 1600) / 2π = 904.24, and 904.24 − 420 =
        ' 484.24 mm.
        Assert.AreEqual(484.241890907288, calc.ls_req, 0.0001)
        ' Equal to ls_req in every asserted digit, so ls_prov is not rounded up to a multiple of
        ' the 400 mm girder length.
        Assert.AreEqual(484.241890907288, calc.ls_prov, 0.0001)
        ' This factor is the only difference between vRdc1 and vRdc_a. 0.1 / 0.12 = 0.8333, and
        ' 0.539526 / 0.647432 gives the same ratio.
        Assert.AreEqual(0.1, calc.CRdc_a, 0.0001)
        ' Same form as vRdc1 with 0.1 in place of 0.12: 0.1 × 1.84515 × 2.92402.
        Assert.AreEqual(0.539526377056512, calc.vRdc_a_m2, 0.0001)
        Assert.AreEqual(122.813214450518, calc.min_vRdc_m_a, 0.0001)
        ' vRdc_a × ua_req × d lands on the 1100 kN design load. The trailing 0.00009 is below the
        ' 0.0001 tolerance.
        Assert.AreEqual(1100.00009320098, calc.VRdc_a / 1000, 0.0001)
        ' Equals vmin_m2 because the same kappa and the same concrete strength go into it.
        Assert.AreEqual(0.438618623037564, calc.vmin_a_m2, 0.0001)
        Assert.AreEqual(0.41, calc.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.41, calc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.41, calc.MinRhoMomentsY, 0.0001)

        ' The count is checked first, so a list that is too short fails with a count mismatch
        ' rather than an exception at the indexed reads that follow.
        Assert.AreEqual(2, calc.As_Req.Count)
        Assert.AreEqual(2530.0, calc.As_Req(0), 0.0001)
        ' As_Req and AsReq below are expected to hold identical values.
        Assert.AreEqual(1019.48091427485, calc.As_Req(1), 0.0001)


        ' Asserting the same count and values again keeps AsReq and As_Req in step: a change that
        ' alters only one of them fails here.
        Assert.AreEqual(2, calc.AsReq.Count)
        Assert.AreEqual(2530.0, calc.AsReq(0), 0.0001)
        Assert.AreEqual(1019.48091427485, calc.AsReq(1), 0.0001)

        ' The five entries rise in equal steps of about 60.238. The first equals AsReq(1).
        Assert.AreEqual(5, calc.AsReqUaDelta1cm.Count)
        Assert.AreEqual(1019.48091427485, calc.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(1079.71900951295, calc.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(1139.95710475104, calc.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(1200.19519998914, calc.AsReqUaDelta1cm(3), 0.0001)
        ' 1260.43 = 1019.48 + 4 × 60.238, so the five entries grow linearly with their index.
        Assert.AreEqual(1260.43329522723, calc.AsReqUaDelta1cm(4), 0.0001)


        ' 32 girders in nine rows at y = −678, −598, −388, −248, 0, 248, 388, 598, 678. They hold
        ' 2, 2, 6, 4, 4, 4, 6, 2 and 2 girders. Rows are listed from lowest to highest y. Within a
        ' row the +X girders come first, then the −X girders, each ordered outward from the
        ' centre.
        Assert.AreEqual(32, calc.Arrangement.LatticeGirders.Count)
        ' Same count check before indexing as for As_Req, with the two provided areas paired to
        ' the two required ones by index.
        Assert.AreEqual(2, calc.Arrangement.AsProv.Count)
        ' Both provided areas exceed the required ones (3975.8 > 2530 and 2281.5 > 1019.5), which
        ' fits IsSufficientReinforcement being True.
        Assert.AreEqual(3975.82104218331, calc.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(2281.50009986868, calc.Arrangement.AsProv(1), 0.0001)
        ' These flags are checked before the per-girder asserts. An arrangement that fails its own
        ' checks is reported here rather than at a coordinate further down.
        Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calc.Arrangement.IsSuccess)
        Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
        ' Provided length equals the required 484.24 mm exactly.
        Assert.AreEqual(484.241890907288, calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)

        ' The rows at y = ±248 and y = ±388 sit exactly at these two distances.
        Assert.AreEqual(248.0, calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' The two zone limits are 388 − 248 = 140 mm apart, the same as the spacing between those
        ' two girder rows.
        Assert.AreEqual(388.0, calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)


        ' Expected for the InnerOptions = 0 setting made on the perimeter option before the run.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, calc.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, calc.OuterPerimeterType)

        ' In rows away from the column the girders start at x = ±20, a 40 mm gap across x = 0.
        ' Each next girder starts 400 mm further out (20, 420, 820), so girders in one direction
        ' are placed end to end.
        Assert.AreEqual(20.0, calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' y = −678 is the lowest row. Girders 0 and 1 are the only ones in it, one per side.
        Assert.AreEqual(-678.0, calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The 27 and 40 in the name match the 270 mm height and the 400 mm length in cm.
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(0).Name)

        ' BasePoint is the end nearer the centre and Direction points outward. Girder 1 therefore
        ' covers x = −20 to −420, the mirror of girder 0's 20 to 420.
        Assert.AreEqual(-20.0, calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-678.0, calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(1).Name)

        ' Rows −678 and −598 lie 80 mm apart. This row also holds one girder per side, reaching x
        ' = ±420.
        Assert.AreEqual(20.0, calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-598.0, calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(-20.0, calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-598.0, calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(3).Name)

        ' Row −388 holds three girders per side, placed end to end: 20 to 420, 420 to 820 and 820
        ' to 1220.
        Assert.AreEqual(20.0, calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(4).Name)

        ' Starts at 20 + 400 = 420, exactly where girder 4 ends, with no gap between the two.
        Assert.AreEqual(420.0, calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(5).Name)

        ' 420 + 400 = 820. This row and its mirror at y = 388 are the only ones reaching 1220 mm
        ' from the centre.
        Assert.AreEqual(820.0, calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(6).Name)

        ' The −X side of row −388 starts here and repeats girders 4 to 6 with X and Direction.X
        ' negated.
        Assert.AreEqual(-20.0, calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(7).Name)

        Assert.AreEqual(-420.0, calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(-820.0, calc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, calc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(9).Name)

        ' Row −248 has two girders per side, covering 20 to 820 on +X and −20 to −820 on −X.
        Assert.AreEqual(20.0, calc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-248.0, calc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(420.0, calc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-248.0, calc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(-20.0, calc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-248.0, calc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(12).Name)

        Assert.AreEqual(-420.0, calc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-248.0, calc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(13).Name)

        ' The row through the column axis starts at the column faces x = ±250 and continues at
        ' ±650 = 250 + 400. These four are the only girders flagged IsFrontOfColumn and
        ' IsIncludingDiagonals.
        Assert.AreEqual(250.0, calc.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        ' Row y = 0 runs through the column centre. Its girders begin at the faces, not at ±20, so
        ' the span from x = −250 to 250 holds no girder.
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(14).Name)

        ' 650 + 400 = 1050 is the far end of the column row on the +X side, shorter than the 1220
        ' reached by rows ±388.
        Assert.AreEqual(650.0, calc.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(15).Name)

        ' Mirror of girder 14: the base sits on the left column face with direction −1, covering
        ' −250 to −650.
        Assert.AreEqual(-250.0, calc.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(16).Name)

        ' Ends at −650 − 400 = −1050, closing the column row on the −X side.
        Assert.AreEqual(-650.0, calc.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(17).Name)

        ' From here each row above the centre repeats a row below with Y negated and the same
        ' girder order, so girders 18 to 21 mirror 10 to 13.
        Assert.AreEqual(20.0, calc.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(248.0, calc.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(18).Name)

        Assert.AreEqual(420.0, calc.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(248.0, calc.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(19).Name)

        Assert.AreEqual(-20.0, calc.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(248.0, calc.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(20).Name)

        Assert.AreEqual(-420.0, calc.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(248.0, calc.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(21).Name)

        ' Girders 22 to 27 mirror 4 to 9 in row y = 388, again three per side out to ±1220.
        Assert.AreEqual(20.0, calc.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, calc.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(22).Name)

        Assert.AreEqual(420.0, calc.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, calc.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(23).Name)

        Assert.AreEqual(820.0, calc.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, calc.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(24).Name)

        Assert.AreEqual(-20.0, calc.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, calc.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(25).Name)

        Assert.AreEqual(-420.0, calc.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, calc.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(26).Name)

        Assert.AreEqual(-820.0, calc.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, calc.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(27).Name)

        ' Girders 28 and 29 mirror 2 and 3, one girder per side.
        Assert.AreEqual(20.0, calc.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        Assert.AreEqual(598.0, calc.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(28).Name)

        Assert.AreEqual(-20.0, calc.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(598.0, calc.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(29).Name)

        ' Girders 30 and 31 mirror 0 and 1 and close the list at the outermost row, y = 678.
        Assert.AreEqual(20.0, calc.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(678.0, calc.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(30).Name)

        Assert.AreEqual(-20.0, calc.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(678.0, calc.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calc.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calc.Arrangement.LatticeGirders(31).Name)


        ' Bond proof results are read from model.Results, not from calc. Both casts throw
        ' InvalidCastException if the result object does not implement those interfaces.
        Dim lbp = CType(CType(model.Results, IETAMultipleResults), IBondProofResults).BoundProofList

        ' lbp is indexed 0 to 3 below without a count check, so a list with fewer than four
        ' entries ends the test with an exception rather than a failed assert. The entries run
        ' outward from the column.
        Dim bpv = lbp(0)

        ' lu = 420 = 1.5 × 280. The later rows use 630 = 2.25d and 840 = 3d.
        Assert.AreEqual(420.0, bpv.lu.Value(Linear.mm), 0.0001)
        ' Each strip is b = 210 = 0.75d wide, centred on lu. uStart and uEnd are taken at lu ∓ b /
        ' 2.
        Assert.AreEqual(210.0, bpv.b.Value(Linear.mm), 0.0001)
        ' u = u0 + 2π × lu = 1600 + 2π × 420 ≈ 4238.94 mm. uStart uses 315 and uEnd uses 525 in
        ' the same formula.
        Assert.AreEqual(4238.93782901543, bpv.u.Value(Linear.mm), 0.0001)
        ' uStart = 1600 + 2π × 315 = 1600 + 1979.20 ≈ 3579.20 mm.
        Assert.AreEqual(3579.20337176157, bpv.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4898.67228626928, bpv.uEnd.Value(Linear.mm), 0.0001)
        ' Au = u × b = 4238.94 × 210 ≈ 890,177 mm² ≈ 0.890 m².
        Assert.AreEqual(0.89017694409324, bpv.Au.Value(Surface.m2), 0.0001)
        ' Within a strip the three stresses scale inversely with uStart, u and uEnd: 1.33622 /
        ' 1.12826 ≈ 4238.94 / 3579.20.
        Assert.AreEqual(1.33622155516084, bpv.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved = 1,100,000 / (4238.94 × 230) ≈ 1.1283. In this first strip all three stresses fit
        ' 230 where lbp(1) to lbp(3) fit 252.
        Assert.AreEqual(1.12825639076736, bpv.ved.Value(Distributedload.N_mm2), 0.0001)
        ' vede = 1,100,000 / (4898.67 × 230) ≈ 0.9763, and veda = 1,100,000 / (3579.20 × 230) ≈
        ' 1.3362.
        Assert.AreEqual(0.97630713306901, bpv.vede.Value(Distributedload.N_mm2), 0.0001)

        Assert.AreEqual(0.408, bpv.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m stay the same in all four strips. Only vRd_sy_HDB
        ' changes, falling from 2.19 to 0 by the last strip.
        Assert.AreEqual(2.19473579747603, bpv.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, bpv.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, bpv.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Zero in every strip, so no additional requirement is expected from this configuration.
        Assert.AreEqual(0.0, bpv.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' bpv is reassigned to each strip in turn, and each block below checks the same fields in
        ' the same order.
        bpv = lbp(1)

        Assert.AreEqual(630.0, bpv.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(210.0, bpv.b.Value(Linear.mm), 0.0001)
        ' u = 1600 + 2π × 630 = 1600 + 3958.41 ≈ 5558.41 mm.
        Assert.AreEqual(5558.40674352314, bpv.u.Value(Linear.mm), 0.0001)
        ' Each strip starts where the previous one ends, so uStart here equals lbp(0).uEnd.
        Assert.AreEqual(4898.67228626928, bpv.uStart.Value(Linear.mm), 0.0001)
        ' uEnd lies at 630 + 105 = 735: 1600 + 2π × 735 ≈ 6218.14 mm.
        Assert.AreEqual(6218.141200777, bpv.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 5558.41 × 210 ≈ 1,167,265 mm² ≈ 1.167 m².
        Assert.AreEqual(1.16726541613986, bpv.Au.Value(Surface.m2), 0.0001)
        ' 1,100,000 N / (4898.67 × 252) ≈ 0.891 N/mm², where 252 = 0.9 × 280. lbp(2) and lbp(3)
        ' follow the same pattern.
        Assert.AreEqual(0.891073970658223, bpv.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved = 1,100,000 / (5558.41 × 252) ≈ 0.7853.
        Assert.AreEqual(0.785311253115062, bpv.ved.Value(Distributedload.N_mm2), 0.0001)
        ' vede = 1,100,000 / (6218.14 × 252) ≈ 0.7020, which lbp(2) repeats as veda.
        Assert.AreEqual(0.701991033033139, bpv.vede.Value(Distributedload.N_mm2), 0.0001)

        Assert.AreEqual(0.408, bpv.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' Falls from 2.195 in the first strip to 0.797 here, while vRd_c stays at 0.408.
        Assert.AreEqual(0.797213969850866, bpv.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, bpv.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, bpv.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Third strip, centred on 840 mm and running from 735 to 945.
        bpv = lbp(2)

        Assert.AreEqual(840.0, bpv.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(210.0, bpv.b.Value(Linear.mm), 0.0001)
        ' u = 1600 + 2π × 840 ≈ 6877.88. uEnd uses 945: 1600 + 2π × 945 ≈ 7537.61.
        Assert.AreEqual(6877.87565803085, bpv.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6218.141200777, bpv.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7537.61011528471, bpv.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 6877.88 × 210 ≈ 1,444,354 mm².
        Assert.AreEqual(1.44435388818648, bpv.Au.Value(Surface.m2), 0.0001)
        ' Repeats lbp(1).vede because uStart here equals lbp(1).uEnd.
        Assert.AreEqual(0.701991033033139, bpv.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved = 1,100,000 / (6877.88 × 252) ≈ 0.6347.
        Assert.AreEqual(0.634655172921386, bpv.ved.Value(Distributedload.N_mm2), 0.0001)
        ' vede = 1,100,000 / (7537.61 × 252) ≈ 0.5791, repeated as veda in lbp(3).
        Assert.AreEqual(0.579106546812217, bpv.vede.Value(Distributedload.N_mm2), 0.0001)

        Assert.AreEqual(0.408, bpv.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' Down to 0.236 from 0.797 in lbp(1), on the way to 0 in the last strip.
        Assert.AreEqual(0.236124705398764, bpv.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, bpv.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, bpv.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' The fourth and last strip read by the test.
        bpv = lbp(3)

        ' The last strip is narrower: b = 142.42. It spans 1016.21 ± 71.21, and uEnd = 1600 + 2π ×
        ' 1087.42 ≈ 8432.46 mm.
        Assert.AreEqual(1016.21, bpv.lu.Value(Linear.mm), 0.0001)
        ' 142.42 / 2 = 71.21, so the strip starts at 1016.21 − 71.21 = 945, where lbp(2) ends.
        Assert.AreEqual(142.42, bpv.b.Value(Linear.mm), 0.0001)
        ' u = 1600 + 2π × 1016.21 = 1600 + 6385.04 ≈ 7985.04 mm.
        Assert.AreEqual(7985.03574100897, bpv.u.Value(Linear.mm), 0.0001)
        ' Equals lbp(2).uEnd because both lie at 945 mm from the column face.
        Assert.AreEqual(7537.61011528471, bpv.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8432.46136673323, bpv.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 7985.04 × 142.42 ≈ 1,137,229 mm².
        Assert.AreEqual(1.1372287902345, bpv.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.579106546812217, bpv.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved = 1,100,000 / (7985.04 × 252) ≈ 0.5467.
        Assert.AreEqual(0.546657461113356, bpv.ved.Value(Distributedload.N_mm2), 0.0001)
        ' vede = 1,100,000 / (8432.46 × 252) ≈ 0.5177, the lowest of the design stresses in the
        ' four strips.
        Assert.AreEqual(0.517651866428938, bpv.vede.Value(Distributedload.N_mm2), 0.0001)

        ' The same 0.408 as in the three inner strips.
        Assert.AreEqual(0.408, bpv.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' No lattice girder contribution is expected in this outermost strip.
        Assert.AreEqual(0.0, bpv.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, bpv.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, bpv.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, bpv.req_Distance_ZT.Value(Linear.mm), 0.0001)

    End Sub
#End Region


End Class
