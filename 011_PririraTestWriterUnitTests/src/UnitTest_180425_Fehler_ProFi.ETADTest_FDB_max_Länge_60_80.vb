Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports ProFi.Contracts


Partial Public Class UnitTest_180425_Fehler_ProFi

    ''' <summary>
    ''' Builds an ETAD punching-shear model for an interior 500 × 300 mm column in a 320 mm
    ''' composite slab and runs the calculation. It then pins the punching results, the 22-girder
    ''' layout with 60 and 80 cm girder limits, and four bond-proof sections. Any change in a
    ''' formula, rounding step or list order breaks the asserts.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_FDB_max_Länge_60_80()

        '  ETAD ---------------------

        Dim hdb = New ProFi.Project.HDBPosition

        ' Picks the calculation that the strategy cast after Start expects. The bond-proof list at
        ' the end is read through the ETA result interface IETAMultipleResults, so that read also
        ' depends on this choice.
        hdb.Common.DesignCode = "ETAD"
        hdb.Common.UnitCase = 1

        hdb.Common.Product = EProduct.Pririra


        ' With a horizontal FDB direction, every one of the 22 asserted girders has Direction.Y =
        ' 0 and Direction.X = ±1.
        hdb.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        hdb.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension
        hdb.Pririra.JointParallelToFDB = False
        hdb.Pririra.JointPerpendicularToFDB = False
        hdb.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        hdb.Pririra.VerificationOfShear = True
        hdb.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        hdb.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0

        ' These limits show up as girder lengths of 600 and 800 mm and as the "- 60" and "- 80"
        ' suffix of the girder names; no other lengths occur.
        hdb.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 60
        hdb.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80

        hdb.Pririra.ArrangeFdbIIConstructively = True
        hdb.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        hdb.Pririra.ElementStaggering = False
        hdb.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        hdb.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
        ' With Center alignment, the 4 cm joint puts the girder starts at x = ±20 mm, half the
        ' joint width on each side of the axis.
        hdb.Pririra.JointWidth.Value(Linear.cm) = 4

        hdb.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        hdb.Pririra.UpperLoopOfDiagonalsInputOption = Contracts.UpperLoopOfDiagonalsInputOption.Default
        ' MN/m² equals N/mm², the unit in which the bond-proof stresses further down are read.
        hdb.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        hdb.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500

        ' The slab depth comes back as results.h = 320 mm. Together with both 25 mm covers it
        ' gives the 270 mm girder height asserted for every girder.
        hdb.Geometry.Slab.h.Value(Linear.cm) = 32
        ' d is entered directly and is not derived from h minus cover: 320 − 25 = 295 would differ
        ' from the 280 mm that kappa, u1, vmin · d, ua_req and the 1.5d and 0.75d bond-proof
        ' offsets all use.
        hdb.Geometry.Slab.dm.Value(Linear.cm) = 28
        ' a lies along x: the girders in front of the column start at x = ±a/2 = ±250 mm, and the
        ' 2(a + b) = 1600 mm term appears in every perimeter asserted below.
        hdb.Geometry.Column.a.Value(Linear.cm) = 50
        hdb.Geometry.Column.b.Value(Linear.cm) = 30
        hdb.Geometry.Column.c.Value(Linear.cm) = 0
        hdb.Geometry.Column.e.Value(Linear.cm) = 0

        ' With no edge flag set the column is interior, so every perimeter below is a closed ring
        ' around all four faces.
        hdb.Geometry.Column.IsEdgeLeft = False
        hdb.Geometry.Column.IsEdgeRight = False
        hdb.Geometry.Column.IsEdgeUp = False
        hdb.Geometry.Column.IsEdgeDown = False

        hdb.Geometry.Column.IsAutoInfluence = True
        hdb.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0

        ' The asserted girders stay within |x| ≤ 1220 mm and |y| ≤ 678 mm, far less than these
        ' 6000 mm spans.
        hdb.Geometry.Slab.LX(Linear.cm) = 600
        hdb.Geometry.Slab.LY(Linear.cm) = 600

        hdb.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

        hdb.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1000
        ' Produces BetaFactor 1 + 10/100 = 1.1, which scales VEd to 1100 kN in every derived value
        ' below.
        hdb.Loads.StaticLoad.LoadIncreasePercent = 10

        hdb.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' Rho is entered in percent: the resistance values below only match with 100 · rho = 1 ·
        ' 0.01 · 100. The DirectCast throws if the provider set up by the option above is not
        ' rhoSimple.
        DirectCast(hdb.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1

        hdb.Geometry.Slab.Co.Value(Linear.cm) = 2.5
        hdb.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' The concrete string is passed through to results.Concrete unchanged. The 25 in it is the
        ' fck used in the cube root 25^(1/3) = 2.924 and in the square root √25 = 5 behind vRdc
        ' and vmin.
        hdb.Geometry.Slab.Concrete = "C25/30"

        ' With these arrangement choices left on auto, the 22-girder layout checked below is
        ' produced entirely by the calculation.
        hdb.Arrangement.AnchorChoice = "auto"
        hdb.Arrangement.Combinations.IsSpecialArrangement = False
        hdb.Arrangement.Combinations.ElementsArrangement = "auto"
        hdb.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        With hdb.Pririra.BondProof
            ' With no deductible load, the bond-proof stresses use the full 1100 kN. For example,
            ' veda of the first section is 1 100 000 N / (3579.20 · 230 mm) = 1.33622 N/mm².
            .DeductibleLoad.Value(Distributedload.kN_m2) = 0.0

            ' The 90 mm height given here does not show up in the arranged girders: each of them
            ' asserts Height 270 and carries "27" in its name.
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 5
                .TopChord.Value(Linear.mm) = 8
                .Height.Value(Linear.mm) = 90
                .Type = ELatticeGirderType.E
            End With

            .AssemblingGirderDistance.Value(Linear.mm) = 625

            ' Identical to the assembling girder values above, so none of the asserts can tell
            ' which of the two property sets a girder was built from.
            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 5
                .TopChord.Value(Linear.mm) = 8
                .Height.Value(Linear.mm) = 90
                .Type = ELatticeGirderType.E
            End With

        End With

        ' Set on the static load's calculation options before the model is handed to the
        ' controller, so the calculation started below runs with it.
        hdb.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0

        ' The model must be assigned before Start; the asserts then read the results right after
        ' Start returns, so they take the calculation as complete at that point.
        DirectCast(ViewController, IController).Model = hdb
        Me.Calculation.Start()

        ' Both casts throw InvalidCastException unless the design code "ETAD" leads to a
        ' MultipleCalculation whose static part is CalculationEU.
        Dim results = DirectCast(DirectCast(Me.Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)

        ' results.VEd is in N, hence the division by 1000. The 0.0001 tolerance is absolute in
        ' each asserted unit, so even large values such as u1 are pinned to four decimals and any
        ' change in a formula or a rounding step breaks these asserts.
        Assert.AreEqual(1000.0, results.VEd / 1000, 0.0001)
        ' BetaFactor is pinned separately from VEd: the 1000 kN check confirms that results.VEd
        ' stays unscaled, and the 1.1 factor is applied only where a value is derived.
        Assert.AreEqual(1.1, results.BetaFactor, 0.0001)
        ' Inputs were given in cm; all results come back in mm (32 cm → 320 mm, 2.5 cm cover → 25
        ' mm).
        Assert.AreEqual(320.0, results.h, 0.0001)
        ' Confirms that d keeps the entered dm of 28 cm rather than a value recomputed from h and
        ' cover.
        Assert.AreEqual(280.0, results.d, 0.0001)
        Assert.AreEqual(500.0, results.a, 0.0001)
        Assert.AreEqual(300.0, results.b, 0.0001)
        Assert.AreEqual(0.0, results.c, 0.0001)
        Assert.AreEqual(0.0, results.e, 0.0001)
        Assert.AreEqual(25.0, results.co, 0.0001)
        Assert.AreEqual(25.0, results.cu, 0.0001)
        Assert.AreEqual("C25/30", results.Concrete)
        ' roh is read back as the percent value 1 that was entered through rhoSimple, not as the
        ' fraction 0.01.
        Assert.AreEqual(1, results.roh, 0.0001)
        ' u0 = 2(a + b) = 2(500 + 300) = 1600 mm, the full column perimeter, since no edge flag is
        ' set.
        Assert.AreEqual(1600, results.u0, 0.0001)
        ' u1 = 2(a+b) + 2π · 2d = 1600 + 4π · 280 = 5118.58 mm, i.e. rounded corners at 2d from
        ' the column faces.
        Assert.AreEqual(5118.58377202057, results.u1, 0.0001)
        ' kappa = 1 + sqrt(200 / d) = 1 + sqrt(200 / 280) = 1.84515.
        Assert.AreEqual(1.84515425472852, results.kappa, 0.0001)
        ' CRdc here is 0.12, while CRdc_a further down is 0.1. The outer resistance therefore
        ' scales by 0.1/0.12: 0.64743 · 0.8333 = 0.53953 = vRdc_a.
        Assert.AreEqual(0.12, results.CRdc, 0.0001)
        ' vRdc1 = CRdc · kappa · (100 · rho · fck)^(1/3) with rho 1 % and fck 25: 0.12 · 1.84515 ·
        ' 25^(1/3) = 0.64743 N/mm²; vRdc_a below uses 0.1 in place of 0.12 and gives 0.53953.
        Assert.AreEqual(0.647431652467815, results.vRdc1_m2, 0.0001)
        ' Equals vmin · d = 0.43862 · 280 = 122.81, a resistance per unit length of perimeter.
        Assert.AreEqual(122.813214450518, results.min_vRdc_m_crit, 0.0001)

        Assert.AreEqual(1000.0, results.VEd / 1000, 0.0001)
        ' VRdmax is 1.5 times the critical-perimeter resistance: 0.64743 · u1 5118.58 · d 280 =
        ' 927.90 kN, times 1.5 gives 1391.85 kN.
        Assert.AreEqual(1391.85192292197, results.VRdmax / 1000, 0.0001)
        ' vmin = 0.035 · kappa^1.5 · fck^0.5 = 0.035 · 2.5064 · 5 = 0.43862 N/mm².
        Assert.AreEqual(0.438618623037564, results.vmin_m2, 0.0001)

        ' ua_req is the perimeter at which the outer resistance carries the increased load: 1000
        ' kN · 1.1 = 1 100 000 N / (vRdc_a 0.53953 · d 280) = 7281.52 mm.
        Assert.AreEqual(7281.51747556953, results.ua_req, 0.0001)
        ' ls_req comes from ua_req = 2(a+b) + 2π·(1.5d + ls): (7281.52 − 1600)/(2π) = 904.24,
        ' minus 1.5·280 = 420, gives 484.24 mm.
        Assert.AreEqual(484.241890907288, results.ls_req, 0.0001)
        ' The provided length equals the required 484.24 mm to all asserted digits, so it is not
        ' rounded up to a girder or spacing step at this level.
        Assert.AreEqual(484.241890907288, results.ls_prov, 0.0001)
        ' The outer check uses the smaller coefficient 0.1. Together with ua_req, this is what
        ' makes VRdc_a land on 1100 kN.
        Assert.AreEqual(0.1, results.CRdc_a, 0.0001)
        Assert.AreEqual(0.539526377056512, results.vRdc_a_m2, 0.0001)
        ' Same as min_vRdc_m_crit because both are vmin · d, and kappa, fck and d do not change
        ' between the critical and outer perimeters.
        Assert.AreEqual(122.813214450518, results.min_vRdc_m_a, 0.0001)
        ' VRdc_a matches VEd · beta = 1100 kN to within 0.0001 kN because ua_req was sized to make
        ' the two equal.
        Assert.AreEqual(1100.00009320098, results.VRdc_a / 1000, 0.0001)
        ' Identical to vmin_m2 for the same reason: vmin depends only on kappa and fck, and both
        ' are shared by the two checks.
        Assert.AreEqual(0.438618623037564, results.vmin_a_m2, 0.0001)
        ' The overall value and the separate X and Y values are all pinned to 0.41, so a change to
        ' only one direction fails exactly one of these three asserts.
        Assert.AreEqual(0.41, results.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.41, results.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.41, results.MinRhoMomentsY, 0.0001)

        ' As_Req and AsReq are expected to hold the same two values.
        Assert.AreEqual(2, results.As_Req.Count)
        ' Index 0 is an exact round 2530 while index 1 is not. Both indices line up with AsProv(0)
        ' and AsProv(1), which are compared against them further down.
        Assert.AreEqual(2530, results.As_Req(0), 0.0001)
        Assert.AreEqual(1019.48091427485, results.As_Req(1), 0.0001)

        Assert.AreEqual(2, results.AsReq.Count)
        Assert.AreEqual(2530, results.AsReq(0), 0.0001)
        Assert.AreEqual(1019.48091427485, results.AsReq(1), 0.0001)

        ' Five values stepping by a constant 60.238 mm², starting from As_Req(1).
        Assert.AreEqual(5, results.AsReqUaDelta1cm.Count)
        ' The first entry repeats As_Req(1). The last one is 1019.48 + 4 · 60.238 = 1260.43, so
        ' the list grows linearly with its index.
        Assert.AreEqual(1019.48091427485, results.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(1079.71900951295, results.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(1139.95710475104, results.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(1200.19519998914, results.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(1260.43329522723, results.AsReqUaDelta1cm(4), 0.0001)

        ' 22 girders: 2 starting at the column faces at y = 0, plus 10 per side in rows at y =
        ' ±248, ±388, ±598 and ±678 (2, 4, 2 and 2 girders per row).
        Assert.AreEqual(22, results.Arrangement.LatticeGirders.Count)
        ' Two provided areas, one per entry of As_Req, matching the two-element required lists
        ' above.
        Assert.AreEqual(2, results.Arrangement.AsProv.Count)
        ' Both provided areas exceed the required ones (3549 ≥ 2530 and 2535 ≥ 1019.48), in line
        ' with IsSufficientReinforcement below.
        Assert.AreEqual(3549.00015535128, results.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(2535.0001109652, results.Arrangement.AsProv(1), 0.0001)
        ' All three flags are asserted True. A layout that fails the spacing check, the
        ' reinforcement check or the overall result makes this test fail even if every number
        ' above still matches.
        Assert.AreEqual(True, results.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, results.Arrangement.IsSuccess)
        Assert.AreEqual(True, results.Arrangement.IsSufficientReinforcement)

        ' The provided length equals the required 484.24 mm exactly.
        Assert.AreEqual(484.241890907288, results.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' Both zone distances are read in mm from Linear quantities, and each equals the y offset
        ' of a girder row in the list below.
        Assert.AreEqual(248, results.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(388, results.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        ' Both perimeter types are pinned to Rectangular. Every perimeter value checked in this
        ' test has the form 2(a + b) + 2π · r, with 2(a + b) = 1600 mm.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, results.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, results.OuterPerimeterType)

        ' The asserts depend on list order: rows by ascending Y, and within a row the +X girder
        ' before its −X mirror, then the second pair at ±620.
        Assert.AreEqual(20.0, results.Arrangement.LatticeGirders.Item(0).BasePoint.X, 0.0001)
        ' −678 is the outermost row on the negative side, and it comes first because the list runs
        ' by ascending Y. Items 20 and 21 mirror it at +678.
        Assert.AreEqual(-678.0, results.Arrangement.LatticeGirders.Item(0).BasePoint.Y, 0.0001)
        ' All girders run along x because DirectionOfFDB is x; the −X ones point in −x, so each
        ' row is mirrored about the column axis.
        Assert.AreEqual(1.0, results.Arrangement.LatticeGirders.Item(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(0).Direction.Y, 0.0001)
        ' The girder height follows from the slab: h 320 − co 25 − cu 25 = 270 mm, which is also
        ' the "27" in the girder names.
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(0).Height, 0.0001)
        ' Items 10 and 11 are the only girders with IsFrontOfColumn True. All other girders,
        ' including this one, are in rows off the column axis.
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(0).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(0).IsIncludingDiagonals)
        ' 600 mm is the minimum girder length, so this girder spans x = 20 to 620.
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(0).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(0).Name)

        ' Mirror of item 0 about the column axis: it starts at −20 and runs in −x, so it ends at
        ' −620.
        Assert.AreEqual(-20.0, results.Arrangement.LatticeGirders.Item(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-678.0, results.Arrangement.LatticeGirders.Item(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, results.Arrangement.LatticeGirders.Item(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(1).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(1).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(1).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(1).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(1).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(1).Name)

        ' The −598 row holds a single pair, 80 mm closer to the axis than the −678 row.
        Assert.AreEqual(20.0, results.Arrangement.LatticeGirders.Item(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-598.0, results.Arrangement.LatticeGirders.Item(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, results.Arrangement.LatticeGirders.Item(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(2).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(2).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(2).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(2).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(2).Name)

        Assert.AreEqual(-20.0, results.Arrangement.LatticeGirders.Item(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-598.0, results.Arrangement.LatticeGirders.Item(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, results.Arrangement.LatticeGirders.Item(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(3).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(3).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(3).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(3).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(3).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(3).Name)

        ' First of the four girders in the −388 row. The order is +20 and +620 (items 4 and 5),
        ' then −20 and −620 (items 6 and 7).
        Assert.AreEqual(20.0, results.Arrangement.LatticeGirders.Item(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, results.Arrangement.LatticeGirders.Item(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, results.Arrangement.LatticeGirders.Item(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(4).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(4).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(4).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(4).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(4).Name)

        ' X 620 = 20 + 600: the second girder in this row starts exactly where the first 600 mm
        ' girder ends, with no gap.
        Assert.AreEqual(620.0, results.Arrangement.LatticeGirders.Item(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, results.Arrangement.LatticeGirders.Item(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, results.Arrangement.LatticeGirders.Item(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(5).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(5).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(5).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(5).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(5).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(5).Name)

        ' Mirror of item 4, starting at −20 and pointing in −x.
        Assert.AreEqual(-20.0, results.Arrangement.LatticeGirders.Item(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, results.Arrangement.LatticeGirders.Item(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, results.Arrangement.LatticeGirders.Item(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(6).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(6).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(6).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(6).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(6).Name)

        ' Mirror of item 5. Running in −x from −620, it ends at −1220, the farthest x reached by
        ' any girder apart from its +1220 counterpart in item 15.
        Assert.AreEqual(-620.0, results.Arrangement.LatticeGirders.Item(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, results.Arrangement.LatticeGirders.Item(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, results.Arrangement.LatticeGirders.Item(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(7).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(7).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(7).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(7).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(7).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(7).Name)

        ' The −248 row uses 800 mm girders, the maximum length, so this girder runs from x = 20 to
        ' 820.
        Assert.AreEqual(20.0, results.Arrangement.LatticeGirders.Item(8).BasePoint.X, 0.0001)
        ' Only the rows at y = ±248 use 800 mm girders; 248 is the asserted MaxDistanceZoneC, and
        ' 388 for the next rows is MaxDistanceZoneD.
        Assert.AreEqual(-248.0, results.Arrangement.LatticeGirders.Item(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, results.Arrangement.LatticeGirders.Item(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(8).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(8).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(8).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(8).IsIncludingDiagonals)
        Assert.AreEqual(800.0, results.Arrangement.LatticeGirders.Item(8).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", results.Arrangement.LatticeGirders.Item(8).Name)

        ' Mirror of item 8, ending at x = −820.
        Assert.AreEqual(-20.0, results.Arrangement.LatticeGirders.Item(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-248.0, results.Arrangement.LatticeGirders.Item(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, results.Arrangement.LatticeGirders.Item(9).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(9).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(9).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(9).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(9).IsIncludingDiagonals)
        Assert.AreEqual(800.0, results.Arrangement.LatticeGirders.Item(9).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", results.Arrangement.LatticeGirders.Item(9).Name)

        ' With DistanceToFaceOfColumn 0, girders in front of the column start exactly at the face,
        ' x = ±a/2 = ±250 mm.
        Assert.AreEqual(250.0, results.Arrangement.LatticeGirders.Item(10).BasePoint.X, 0.0001)
        ' Y = 0 places this pair on the column axis, between the rows at −248 and +248 in the
        ' ascending-Y order.
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, results.Arrangement.LatticeGirders.Item(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(10).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(10).Height, 0.0001)
        Assert.AreEqual(True, results.Arrangement.LatticeGirders.Item(10).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(10).IsIncludingDiagonals)
        ' The face girder covers x = 250 to 850 at the 600 mm minimum, even though the
        ' neighbouring rows at ±248 use 800 mm girders.
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(10).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(10).Name)

        ' Mirror of item 10, starting at the opposite column face and running from −250 to −850.
        Assert.AreEqual(-250.0, results.Arrangement.LatticeGirders.Item(11).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, results.Arrangement.LatticeGirders.Item(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(11).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(11).Height, 0.0001)
        Assert.AreEqual(True, results.Arrangement.LatticeGirders.Item(11).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(11).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(11).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(11).Name)

        ' From here on, items mirror the negative side in y with the rows reversed: 12–13 mirror
        ' 8–9, 14–17 mirror 4–7, 18–19 mirror 2–3, and 20–21 mirror 0–1.
        Assert.AreEqual(20.0, results.Arrangement.LatticeGirders.Item(12).BasePoint.X, 0.0001)
        Assert.AreEqual(248.0, results.Arrangement.LatticeGirders.Item(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, results.Arrangement.LatticeGirders.Item(12).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(12).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(12).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(12).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(12).IsIncludingDiagonals)
        Assert.AreEqual(800.0, results.Arrangement.LatticeGirders.Item(12).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", results.Arrangement.LatticeGirders.Item(12).Name)

        Assert.AreEqual(-20.0, results.Arrangement.LatticeGirders.Item(13).BasePoint.X, 0.0001)
        Assert.AreEqual(248.0, results.Arrangement.LatticeGirders.Item(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, results.Arrangement.LatticeGirders.Item(13).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(13).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(13).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(13).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(13).IsIncludingDiagonals)
        Assert.AreEqual(800.0, results.Arrangement.LatticeGirders.Item(13).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", results.Arrangement.LatticeGirders.Item(13).Name)

        ' First girder of the +388 row, again ordered +20, +620, −20, −620 as in items 4 to 7.
        Assert.AreEqual(20.0, results.Arrangement.LatticeGirders.Item(14).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, results.Arrangement.LatticeGirders.Item(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, results.Arrangement.LatticeGirders.Item(14).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(14).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(14).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(14).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(14).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(14).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(14).Name)

        ' Starts where item 14 ends (20 + 600) and reaches x = 1220.
        Assert.AreEqual(620.0, results.Arrangement.LatticeGirders.Item(15).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, results.Arrangement.LatticeGirders.Item(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, results.Arrangement.LatticeGirders.Item(15).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(15).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(15).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(15).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(15).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(15).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(15).Name)

        Assert.AreEqual(-20.0, results.Arrangement.LatticeGirders.Item(16).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, results.Arrangement.LatticeGirders.Item(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, results.Arrangement.LatticeGirders.Item(16).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(16).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(16).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(16).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(16).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(16).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(16).Name)

        ' Ends at −1220, mirroring item 15 about the axis.
        Assert.AreEqual(-620.0, results.Arrangement.LatticeGirders.Item(17).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, results.Arrangement.LatticeGirders.Item(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, results.Arrangement.LatticeGirders.Item(17).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(17).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(17).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(17).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(17).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(17).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(17).Name)

        ' Single pair in the +598 row, mirroring items 2 and 3.
        Assert.AreEqual(20.0, results.Arrangement.LatticeGirders.Item(18).BasePoint.X, 0.0001)
        Assert.AreEqual(598.0, results.Arrangement.LatticeGirders.Item(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, results.Arrangement.LatticeGirders.Item(18).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(18).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(18).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(18).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(18).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(18).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(18).Name)

        Assert.AreEqual(-20.0, results.Arrangement.LatticeGirders.Item(19).BasePoint.X, 0.0001)
        Assert.AreEqual(598.0, results.Arrangement.LatticeGirders.Item(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, results.Arrangement.LatticeGirders.Item(19).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(19).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(19).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(19).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(19).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(19).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(19).Name)

        ' Outermost positive row. Items 20 and 21 close the list at index 21, which matches the
        ' count of 22 asserted earlier.
        Assert.AreEqual(20.0, results.Arrangement.LatticeGirders.Item(20).BasePoint.X, 0.0001)
        Assert.AreEqual(678.0, results.Arrangement.LatticeGirders.Item(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, results.Arrangement.LatticeGirders.Item(20).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(20).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(20).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(20).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(20).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(20).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(20).Name)

        ' Last girder, the mirror of item 20 and the y-mirror of item 1.
        Assert.AreEqual(-20.0, results.Arrangement.LatticeGirders.Item(21).BasePoint.X, 0.0001)
        Assert.AreEqual(678.0, results.Arrangement.LatticeGirders.Item(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, results.Arrangement.LatticeGirders.Item(21).Direction.X, 0.0001)
        Assert.AreEqual(0.0, results.Arrangement.LatticeGirders.Item(21).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, results.Arrangement.LatticeGirders.Item(21).Height, 0.0001)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(21).IsFrontOfColumn)
        Assert.AreEqual(False, results.Arrangement.LatticeGirders.Item(21).IsIncludingDiagonals)
        Assert.AreEqual(600.0, results.Arrangement.LatticeGirders.Item(21).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", results.Arrangement.LatticeGirders.Item(21).Name)

        ' The bond-proof values are read from the model's Results, not from the calculation object
        ' used above, and the cast throws if those results are not IETAMultipleResults.
        Dim bondProList = DirectCast(hdb.Results, IETAMultipleResults).BoundProofList

        ' Four sections follow, ordered outward from the column; each one starts at the previous
        ' one's uEnd.
        With bondProList.Item(0)
            ' lu = 1.5 · d = 1.5 · 280 = 420 mm, the centre of the first section.
            Assert.AreEqual(420.0, .lu.Value(Linear.mm), 0.0001)
            ' The width is 0.75 · d = 210 mm, so the section spans 315 to 525 mm.
            Assert.AreEqual(210.0, .b.Value(Linear.mm), 0.0001)
            ' For each section u = 2(a+b) + 2π·lu, and uStart and uEnd use lu ∓ b/2: 1600 + 2π·420
            ' = 4238.94, 1600 + 2π·315 = 3579.20 and 1600 + 2π·525 = 4898.67.
            Assert.AreEqual(4238.93782901543, .u.Value(Linear.mm), 0.0001)
            Assert.AreEqual(3579.20337176157, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(4898.67228626928, .uEnd.Value(Linear.mm), 0.0001)
            ' Au = b · u: 210 · 4238.94 mm² = 0.8902 m².
            Assert.AreEqual(0.89017694409324, .Au.Value(Surface.m2), 0.0001)
            ' The three stresses equal 1 100 000 N / (u · 230 mm) for uStart, u and uEnd in turn:
            ' 1 100 000 / (3579.20 · 230) = 1.33622, / (4238.94 · 230) = 1.12826 and / (4898.67 ·
            ' 230) = 0.97631.
            Assert.AreEqual(1.33622155516084, .veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.12825639076736, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.97630713306901, .vede.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_c is the same 0.408 N/mm² in all four sections. Only the stresses and vRd_sy_HDB
            ' change from section to section.
            Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            '04.08.2021 -> ETAD: für CRdc 2C
            Assert.AreEqual(2.49030223813025, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_sy_MT and vRd_sy_ZT_1m keep the same values in every section, while vRd_sy_HDB
            ' falls from 2.490 to 1.010 to 0.236 to 0.
            Assert.AreEqual(0.138657924283936, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0866612026774597, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            ' Both required values are zero in every section, so none of the four sections asks
            ' for extra reinforcement here.
            Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With
        With bondProList.Item(1)
            ' lu grows by exactly b = 210 mm (0.75d), so each section starts where the previous
            ' one ends; uEnd of item 0 equals uStart of item 1 (4898.67).
            Assert.AreEqual(630.0, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(210.0, .b.Value(Linear.mm), 0.0001)
            ' u = 1600 + 2π · 630 = 5558.41 mm, and Au = 210 · 5558.41 mm² = 1.16727 m².
            Assert.AreEqual(5558.40674352314, .u.Value(Linear.mm), 0.0001)
            Assert.AreEqual(4898.67228626928, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(6218.141200777, .uEnd.Value(Linear.mm), 0.0001)
            Assert.AreEqual(1.16726541613986, .Au.Value(Surface.m2), 0.0001)
            ' From this section on, the divisor is 252 mm = 0.9 · 280: 1 100 000 / (4898.67 · 252)
            ' = 0.89107. So veda here differs from item 0's vede of 0.97631, even though the two
            ' share u = 4898.67.
            Assert.AreEqual(0.891073970658223, .veda.Value(Distributedload.N_mm2), 0.0001)
            ' ved = 1 100 000 / (5558.41 · 252) = 0.78531, and vede = 1 100 000 / (6218.14 · 252)
            ' = 0.70199, which carries over to item 2's veda.
            Assert.AreEqual(0.785311253115062, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.701991033033139, .vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            '04.08.2021 -> ETAD: für CRdc 2C 
            Assert.AreEqual(1.01007474697641, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.138657924283936, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0866612026774597, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With
        With bondProList.Item(2)
            ' lu = 630 + 210 = 840 mm, so the section spans 735 to 945 mm.
            Assert.AreEqual(840.0, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(210.0, .b.Value(Linear.mm), 0.0001)
            ' u = 1600 + 2π · 840 = 6877.88 mm, and Au = 210 · 6877.88 mm² = 1.44435 m².
            Assert.AreEqual(6877.87565803085, .u.Value(Linear.mm), 0.0001)
            Assert.AreEqual(6218.141200777, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(7537.61011528471, .uEnd.Value(Linear.mm), 0.0001)
            Assert.AreEqual(1.44435388818648, .Au.Value(Surface.m2), 0.0001)
            Assert.AreEqual(0.701991033033139, .veda.Value(Distributedload.N_mm2), 0.0001)
            ' ved = 1 100 000 / (6877.88 · 252) = 0.63466. vede = 1 100 000 / (7537.61 · 252) =
            ' 0.57911 becomes item 3's veda.
            Assert.AreEqual(0.634655172921386, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.579106546812217, .vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            '04.08.2021 -> ETAD: für CRdc 2C 
            Assert.AreEqual(0.236124705398764, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.138657924283936, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0866612026774597, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With
        With bondProList.Item(3)
            ' The last section is narrower: it starts at 945 mm like the others would, but is only
            ' 142.42 wide, so lu = 945 + 71.21 = 1016.21.
            Assert.AreEqual(1016.21, .lu.Value(Linear.mm), 0.0001)
            Assert.AreEqual(142.42, .b.Value(Linear.mm), 0.0001)
            ' u = 1600 + 2π · 1016.21 = 7985.04 mm. uEnd uses 945 + 142.42 = 1087.42 mm, giving
            ' 1600 + 2π · 1087.42 = 8432.46.
            Assert.AreEqual(7985.03574100897, .u.Value(Linear.mm), 0.0001)
            Assert.AreEqual(7537.61011528471, .uStart.Value(Linear.mm), 0.0001)
            Assert.AreEqual(8432.46136673323, .uEnd.Value(Linear.mm), 0.0001)
            ' Au = 142.42 · 7985.04 mm² = 1.13723 m², smaller than item 2's area because of the
            ' narrower width.
            Assert.AreEqual(1.1372287902345, .Au.Value(Surface.m2), 0.0001)
            ' For items 2 and 3, veda equals vede of the previous section (0.70199 and 0.57911),
            ' so changing one section's end value moves the next section's expected start value
            ' too.
            Assert.AreEqual(0.579106546812217, .veda.Value(Distributedload.N_mm2), 0.0001)
            ' ved 0.546657 equals vRd_c 0.408 plus vRd_sy_MT 0.138658 = 0.546658 to within
            ' 0.000001.
            Assert.AreEqual(0.546657461113356, .ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.517651866428938, .vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
            '04.08.2021 -> ETAD: für CRdc 2C 
            Assert.AreEqual(0.0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.138657924283936, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0866612026774597, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            ' As in every other section, no additional requirement or spacing is asked for.
            Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
        End With

    End Sub

End Class
