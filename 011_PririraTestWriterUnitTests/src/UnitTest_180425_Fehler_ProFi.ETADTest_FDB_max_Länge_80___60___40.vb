Imports System.Windows.Forms
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports SellaVia.TestWriter.Contracts
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project
Partial Public Class UnitTest_180425_Fehler_ProFi
    ''' <summary>
    ''' Builds one ETAD punching-shear case: a 500 × 300 mm interior column in a 320 mm composite
    ''' slab under 1000 kN. It runs the calculation once, then checks the punching values, the
    ''' girder layout and the four shear strips in fixed-index order, so any reordering of results
    ''' breaks it.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_FDB_max_Länge_80___60___40()
        ' Every input the calculation reads is set on this single HDBPosition inside the With
        ' block below. Values not set here keep whatever defaults the constructor gives them.
        Dim ProFiProject1 As New ProFi.Project.HDBPosition()

        With ProFiProject1
            ' The casts to the ETA calculation classes after Calculation.Start depend on this
            ' design code. With another code, the strategy or static calculation may have a
            ' different runtime type and the casts would throw.
            .Common.DesignCode = "ETAD"
            .Common.UnitCase = 1
            .Common.Product = ProFi.Contracts.EProduct.Pririra
            ' All 22 placed girders have Direction.Y = 0 and Direction.X = ±1, so each one runs
            ' along X. That matches the horizontal girder direction chosen here.
            .Pririra.DirectionOfFDB = ProFi.Contracts.ELatticeGirderDirection.Horizontal
            .Pririra.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression
            .Pririra.JointParallelToFDB = False
            .Pririra.JointPerpendicularToFDB = False
            ' The same 5 appears as the middle figure in every girder name, such as "FDB 27 / 5 -
            ' 40". With the Manual input option below, this value is used as entered.
            .Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
            .Pririra.VerificationOfShear = True
            .Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
            ' A distance of 0 lets the front-of-column girders 10 and 11 start exactly at the
            ' column faces, at X = ±a/2 = ±250 mm.
            .Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
            ' All placed girders are 400, 600 or 800 mm long, within this 40–80 cm range.
            .Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
            ' The placed lengths use the minimum, the middle value and the maximum of this range,
            ' which are the three figures in the test name.
            .Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
            .Pririra.ArrangeFdbIIConstructively = True
            .Pririra.ArrangementStrategy = ProFi.Contracts.EArrangementStrategy.Standard
            .Pririra.ElementStaggering = False
            ' Together with the vertical alignment below, this is part of the joint setup. The
            ' asserted layout keeps each pair's inner ends at X = ±20, symmetric about the column
            ' centre line.
            .Pririra.JointHorizontalAlignment = ProFi.Contracts.EJointHorizontalAlignment.Left
            .Pririra.JointVerticalAlignment = ProFi.Contracts.EJointVerticalAlignment.Top
            ' This is the 40 mm gap between the girder ends at X = ±20.
            .Pririra.JointWidth.Value(Linear.cm) = 4
            .Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.rough
            .Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
            ' This fyk of 500 MN/m² gives the design strength of 500 / 1.15 = 434.78 N/mm² used in
            ' As_Req(0). Changing it shifts the required steel areas.
            .Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
            .Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
            ' h = 32 cm is checked below as 320 mm. The girder height of 270 mm is taken from it.
            .Geometry.Slab.h.Value(Linear.cm) = 32
            ' This 28 cm is the effective depth d = 280 mm that drives kappa, both perimeters,
            ' VRdmax and the strip spacing of 1.5d, 2.25d and 3d.
            .Geometry.Slab.dm.Value(Linear.cm) = 28
            ' Side a = 50 cm and side b = 30 cm give the rectangular perimeter u0 = 1600 mm. Half
            ' of a, 250 mm, sets where the front-of-column girders start.
            .Geometry.Column.a.Value(Linear.cm) = 50
            .Geometry.Column.b.Value(Linear.cm) = 30
            ' With c and e both zero, no further size enters the perimeter. u0 stays at 2 × (a +
            ' b).
            .Geometry.Column.c.Value(Linear.cm) = 0.0
            .Geometry.Column.e.Value(Linear.cm) = 0.0
            ' All four edge flags are False, so the column is treated as interior. The asserted
            ' girder layout is mirror-symmetric in both X and Y.
            .Geometry.Column.IsEdgeLeft = False
            .Geometry.Column.IsEdgeRight = False
            .Geometry.Column.IsEdgeUp = False
            .Geometry.Column.IsEdgeDown = False
            .Geometry.Column.IsAutoInfluence = True
            .Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
            ' The slab is 6 × 6 m. The outermost girder ends, at X = ±1020 and Y = ±678 mm, lie
            ' well inside it.
            .Geometry.Slab.LX(Linear.cm) = 600
            .Geometry.Slab.LY(Linear.cm) = 600
            .Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite
            ' VEd is entered in kN here and asserted after dividing the calculation's value by
            ' 1000.
            .Loads.StaticLoad.VEd.Value(Pointload.kN) = 1000.0
            ' This produces BetaFactor 1.1.
            .Loads.StaticLoad.LoadIncreasePercent = 10.0
            ' The ratio option must be chosen before the cast on the next statement, because it
            ' determines which RhoProvider the slab exposes.
            .Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Ratio
            ' DirectCast throws unless RhoProvider is an rhoSimple at this point, after the Rho
            ' input option has been chosen on the line above.
            DirectCast(.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1.0
            ' The top and bottom covers are entered in cm and checked as 25 mm each after the
            ' calculation.
            .Geometry.Slab.Co.Value(Linear.cm) = 2.5
            .Geometry.Slab.Cu.Value(Linear.cm) = 2.5
            ' The concrete is passed as a string. Its strength of 25 appears in the vRdc and vmin
            ' worked values below as fck, so a different class changes almost every resistance.
            .Geometry.Slab.Concrete = "C25/30"
            ' Because both the anchor choice and the elements arrangement are "auto", the
            ' calculation picks the girder lengths and positions itself. The layout asserted below
            ' is its output, not an input.
            .Arrangement.AnchorChoice = "auto"
            .Arrangement.Combinations.IsSpecialArrangement = False
            .Arrangement.Combinations.ElementsArrangement = "auto"
            .Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Undefiniert
            ' The bond-proof settings hold the load deduction and two girder sections, assembling
            ' and additional, set to identical dimensions. That keeps the results independent of
            ' which type the arrangement uses.
            With .Pririra.BondProof
                ' No load is deducted, so the full β·VEd of 1100 kN is what the strip stresses in
                ' the BoundProofList are computed from.
                .DeductibleLoad.Value(Distributedload.kN_m2) = 0.0
                With .AssemblingLatticeGirderProperties
                    .BottomChord.Value(Linear.mm) = 5
                    .Diagonal.Value(Linear.mm) = 5
                    .TopChord.Value(Linear.mm) = 8
                    .Height.Value(Linear.mm) = 90
                    .Type = ELatticeGirderType.E
                End With
                ' The spacing of 625 mm is entered in mm, unlike the cm-based geometry above. The
                ' Value(...) unit selector performs the conversion.
                .AssemblingGirderDistance.Value(Linear.mm) = 625.0
                With .AdditionalLatticeGirderProperties
                    .BottomChord.Value(Linear.mm) = 5
                    .Diagonal.Value(Linear.mm) = 5
                    .TopChord.Value(Linear.mm) = 8
                    .Height.Value(Linear.mm) = 90
                    .Type = ELatticeGirderType.E
                End With
            End With
            ' The perimeter option is looked up by its interface type and set to 0. Both inner and
            ' outer perimeter types are later asserted as Rectangular.
            .Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0
        End With
        ' The model is attached before Calculation.Start runs. Afterwards the test reads results
        ' both from Calculation and from ProFiProject1.Results, so the same project object must be
        ' the one calculated.
        ViewController.Model = ProFiProject1
        ' The assertions follow directly, so every value and the girder list must already be
        ' filled in when Start returns.
        Calculation.Start()
        ' The casts tie the test to the ETA multiple-calculation strategy and CalculationEU. Any
        ' other runtime type makes CType throw InvalidCastException before the first assertion.
        Dim EtaCalculation As Pririra.Calculation.ETA.CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)
        ' The input of 1000 kN comes back as 1,000,000, so the calculation holds forces in N and
        ' the assertion divides by 1000.
        Assert.AreEqual(1000.0, EtaCalculation.VEd / 1000, 0.0001)
        ' This follows from LoadIncreasePercent: 1 + 10/100 = 1.1.
        Assert.AreEqual(1.1, EtaCalculation.BetaFactor, 0.0001)
        ' Geometry entered in cm is reported in mm, and the 0.0001 tolerance is absolute in those
        ' units.
        Assert.AreEqual(320.0, EtaCalculation.h, 0.0001)
        ' d is reported as 280 mm from the dm input of 28 cm. It is the depth behind the 2d
        ' radius, the 200/d term and the strip spacing.
        Assert.AreEqual(280.0, EtaCalculation.d, 0.0001)
        ' Sides a and b are checked in mm because u0 = 2 × (500 + 300) is formed from these
        ' reported values.
        Assert.AreEqual(500.0, EtaCalculation.a, 0.0001)
        Assert.AreEqual(300.0, EtaCalculation.b, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.c, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.e, 0.0001)
        ' Both covers must round-trip exactly. Any drift here would point to a unit conversion
        ' problem, not a design change.
        Assert.AreEqual(25.0, EtaCalculation.co, 0.0001)
        Assert.AreEqual(25.0, EtaCalculation.cu, 0.0001)
        ' The concrete string is returned unchanged, so it is compared by exact string equality
        ' with no tolerance.
        Assert.AreEqual("C25/30", EtaCalculation.Concrete)
        ' roh is 1.0 as entered through rhoSimple. It appears as the factor 1 inside (roh ×
        ' fck)^(1/3) = 25^(1/3) = 2.924.
        Assert.AreEqual(1.0, EtaCalculation.roh, 0.0001)
        ' This is the rectangular column perimeter, 2 × (500 + 300) = 1600 mm.
        Assert.AreEqual(1600.0, EtaCalculation.u0, 0.0001)
        ' The critical perimeter is u0 plus a circle of radius 2d: 1600 + 2π × 560 = 5118.58 mm.
        Assert.AreEqual(5118.58377202057, EtaCalculation.u1, 0.0001)
        ' kappa = 1 + √(200/d) = 1 + √(200/280) = 1.84515.
        Assert.AreEqual(1.84515425472852, EtaCalculation.kappa, 0.0001)
        ' CRdc = 0.12 is the coefficient for the inner check. The outer check below uses CRdc_a =
        ' 0.1, and that difference is the only one between vRdc1_m2 and vRdc_a_m2.
        Assert.AreEqual(0.12, EtaCalculation.CRdc, 0.0001)
        ' The value is CRdc × kappa × (roh × fck)^(1/3) = 0.12 × 1.84515 × 25^(1/3) = 0.64743,
        ' with roh taken as a percentage.
        Assert.AreEqual(0.647431652467815, EtaCalculation.vRdc1_m2, 0.0001)
        ' The same minimum expressed per metre of perimeter: 0.43862 × 280 = 122.81.
        Assert.AreEqual(122.813214450518, EtaCalculation.min_vRdc_m_crit, 0.0001)
        ' VEd is checked again here, next to the resistance values, so a change in how forces are
        ' stored fails at both points.
        Assert.AreEqual(1000.0, EtaCalculation.VEd / 1000, 0.0001)
        ' The expected value is 2.1 × vRdc1_m2 × u1 × d. That is 2.1 × 0.64743 × 5118.58 × 280 =
        ' 1,948,593 N, which the division shows as kN.
        Assert.AreEqual(1948.59269209076, EtaCalculation.VRdmax / 1000, 0.0001)
        ' vmin = 0.035 × kappa^1.5 × √fck = 0.035 × 2.5064 × 5 = 0.43862.
        Assert.AreEqual(0.438618623037564, EtaCalculation.vmin_m2, 0.0001)
        ' This is the outer perimeter at which the outer resistance equals β·VEd: 0.539526 ×
        ' 7281.52 × 280 ≈ 1,100,000 N.
        Assert.AreEqual(7281.51747556953, EtaCalculation.ua_req, 0.0001)
        ' ua_req = u0 + 2π(1.5d + ls), so ls_req = (7281.52 − 1600) / 2π − 420 = 904.24 − 420 =
        ' 484.24 mm.
        Assert.AreEqual(484.241890907288, EtaCalculation.ls_req, 0.0001)
        Assert.AreEqual(484.241890907288, EtaCalculation.ls_prov, 0.0001)
        ' The outer coefficient is lower than the inner 0.12. This makes the outer resistance per
        ' unit length smaller and pushes ua_req outwards.
        Assert.AreEqual(0.1, EtaCalculation.CRdc_a, 0.0001)
        ' vRdc_a_m2 = CRdc_a × kappa × 25^(1/3) = 0.1 × 1.84515 × 2.924 = 0.53953. Dividing β·VEd
        ' by this value times d gives the asserted ua_req.
        Assert.AreEqual(0.539526377056512, EtaCalculation.vRdc_a_m2, 0.0001)
        ' This equals min_vRdc_m_crit because vmin and d are the same for both perimeters. Only
        ' the CRdc coefficient differs between the two checks.
        Assert.AreEqual(122.813214450518, EtaCalculation.min_vRdc_m_a, 0.0001)
        ' This matches β·VEd = 1.1 × 1000 kN, because ua_req is solved from it. The trailing
        ' digits come from rounding in that solve.
        Assert.AreEqual(1100.00009320098, EtaCalculation.VRdc_a / 1000, 0.0001)
        ' vmin_a matches vmin_m2 exactly, since kappa and fck are shared between the inner and
        ' outer checks.
        Assert.AreEqual(0.438618623037564, EtaCalculation.vmin_a_m2, 0.0001)
        ' The minimum flexural ratio is 0.41 overall and in each of the X and Y directions. All
        ' three are asserted so that a direction-specific change is caught.
        Assert.AreEqual(0.41, EtaCalculation.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.41, EtaCalculation.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.41, EtaCalculation.MinRhoMomentsY, 0.0001)
        ' As_Req has exactly two entries. Index 0 is the 2530 mm² derived from β·VEd, and index 1
        ' is the smaller value that AsReqUaDelta1cm starts from.
        Assert.AreEqual(2, EtaCalculation.As_Req.Count)
        ' 2530 mm² equals β·VEd / (fyk / 1.15) = 1.1e6 / (500 / 1.15) = 1.1e6 / 434.78.
        Assert.AreEqual(2530.0, EtaCalculation.As_Req(0), 0.0001)
        ' The second required area is the value the delta list below begins with.
        Assert.AreEqual(1019.48091427485, EtaCalculation.As_Req(1), 0.0001)
        ' AsReq is checked to hold the same two numbers as As_Req, entry by entry. Both lists must
        ' stay in step.
        Assert.AreEqual(2, EtaCalculation.AsReq.Count)
        Assert.AreEqual(2530.0, EtaCalculation.AsReq(0), 0.0001)
        Assert.AreEqual(1019.48091427485, EtaCalculation.AsReq(1), 0.0001)
        'assert AsReqUaDelta1cm
        Assert.AreEqual(5, EtaCalculation.AsReqUaDelta1cm.Count)
        ' The first entry equals As_Req(1). Each further entry adds 60.238 mm², so the list grows
        ' linearly over its 5 steps.
        Assert.AreEqual(1019.48091427485, EtaCalculation.AsReqUaDelta1cm(0), 0.0001)
        ' The step between consecutive entries is constant: 1079.719 − 1019.481 = 60.238. The
        ' tolerance of 0.0001 therefore also pins the per-step increment.
        Assert.AreEqual(1079.71900951295, EtaCalculation.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(1139.95710475104, EtaCalculation.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(1200.19519998914, EtaCalculation.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(1260.43329522723, EtaCalculation.AsReqUaDelta1cm(4), 0.0001)
        'Test Arrangement
        Assert.AreEqual(22, EtaCalculation.Arrangement.LatticeGirders.Count)
        ' AsProv has two entries, matching the two As_Req entries it is compared against.
        Assert.AreEqual(2, EtaCalculation.Arrangement.AsProv.Count)
        ' Both provided areas exceed the matching As_Req entries (2530 and 1019.48), which fits
        ' IsSufficientReinforcement being True.
        Assert.AreEqual(3975.82104218331, EtaCalculation.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(2281.50009986868, EtaCalculation.Arrangement.AsProv(1), 0.0001)
        ' All four arrangement flags must hold together. A layout that fits geometrically but
        ' lacks steel would fail only the sufficiency check.
        Assert.AreEqual(True, EtaCalculation.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, EtaCalculation.Arrangement.IsSuccess)
        Assert.AreEqual(True, EtaCalculation.Arrangement.IsSufficientReinforcement)
        ' The arrangement reports ls_prov as a unit-carrying value, read here in mm. It equals
        ' ls_req, so the girders cover exactly the required length.
        Assert.AreEqual(484.241890907288, EtaCalculation.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' These limits equal the |Y| of the two inner girder rows, 248 and 388 mm.
        Assert.AreEqual(248.0, EtaCalculation.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' Zone D reaches the ±388 rows and zone C the ±248 rows. The ±598 and ±678 rows lie beyond
        ' both.
        Assert.AreEqual(388.0, EtaCalculation.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        'test perimeter type
        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.Rectangular, EtaCalculation.InnerPerimeterType)
        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.Rectangular, EtaCalculation.OuterPerimeterType)
        ' Girders come in pairs per row, ordered from Y = −678 upwards. One starts at X = +20
        ' heading +X, the other at X = −20 heading −X. That leaves a 40 mm gap, the same as
        ' JointWidth = 4 cm.
        Assert.AreEqual(20.0, EtaCalculation.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Y = −678 is the outermost row on the negative side. The next row, at −598, lies 80 mm
        ' further in.
        Assert.AreEqual(-678.0, EtaCalculation.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, EtaCalculation.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' 270 mm equals h minus the 5 cm upper-loop distance measured from the slab top: 320 − 50.
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' The outermost rows use the minimum length of 400 mm, running from X = 20 to 420 on the
        ' positive side.
        Assert.AreEqual(400.0, EtaCalculation.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' In the name, 27 matches the height in cm and the trailing 40 matches the length in cm.
        Assert.AreEqual("FDB 27 / 5 - 40", EtaCalculation.Arrangement.LatticeGirders(0).Name)
        ' Girder 1 mirrors girder 0 about X = 0: same Y, same length and height, with direction
        ' and base point negated.
        Assert.AreEqual(-20.0, EtaCalculation.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-678.0, EtaCalculation.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, EtaCalculation.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, EtaCalculation.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", EtaCalculation.Arrangement.LatticeGirders(1).Name)
        ' Second row from the bottom, at Y = −598, again with a single 400 mm girder on each side
        ' of the joint.
        Assert.AreEqual(20.0, EtaCalculation.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-598.0, EtaCalculation.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, EtaCalculation.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400.0, EtaCalculation.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", EtaCalculation.Arrangement.LatticeGirders(2).Name)
        Assert.AreEqual(-20.0, EtaCalculation.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-598.0, EtaCalculation.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, EtaCalculation.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.0, EtaCalculation.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", EtaCalculation.Arrangement.LatticeGirders(3).Name)
        ' At Y = −388 each side has two girders in line. The inner one is 600 mm long and starts
        ' at the joint.
        Assert.AreEqual(20.0, EtaCalculation.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, EtaCalculation.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, EtaCalculation.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, EtaCalculation.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", EtaCalculation.Arrangement.LatticeGirders(4).Name)
        ' This girder starts at X = 620, where girder 4 ends (20 + 600). The row at Y = −388 is
        ' therefore continuous out to X = 1020.
        Assert.AreEqual(620.0, EtaCalculation.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, EtaCalculation.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, EtaCalculation.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400.0, EtaCalculation.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", EtaCalculation.Arrangement.LatticeGirders(5).Name)
        ' The negative-side inner girder of this row runs from X = −20 to −620, mirroring girder
        ' 4.
        Assert.AreEqual(-20.0, EtaCalculation.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, EtaCalculation.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, EtaCalculation.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, EtaCalculation.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", EtaCalculation.Arrangement.LatticeGirders(6).Name)
        ' The outer piece on the negative side starts where girder 6 ends and runs to X = −1020.
        ' The order within this row is +X inner, +X outer, −X inner, −X outer.
        Assert.AreEqual(-620.0, EtaCalculation.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, EtaCalculation.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, EtaCalculation.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.0, EtaCalculation.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", EtaCalculation.Arrangement.LatticeGirders(7).Name)
        ' The Y = −248 row uses the maximum length, 800 mm, reaching from X = 20 to 820 in one
        ' piece.
        Assert.AreEqual(20.0, EtaCalculation.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-248.0, EtaCalculation.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, EtaCalculation.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(800.0, EtaCalculation.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", EtaCalculation.Arrangement.LatticeGirders(8).Name)
        Assert.AreEqual(-20.0, EtaCalculation.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-248.0, EtaCalculation.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, EtaCalculation.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(800.0, EtaCalculation.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", EtaCalculation.Arrangement.LatticeGirders(9).Name)
        'front of column
        Assert.AreEqual(250.0, EtaCalculation.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, EtaCalculation.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(10).Height, 0.0001)
        ' Girders 10 and 11 are the only ones with IsFrontOfColumn and IsIncludingDiagonals set.
        ' Every other girder asserts both as False.
        Assert.AreEqual(True, EtaCalculation.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, EtaCalculation.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        ' The front girders are 600 mm long, so they end at X = ±850, short of the 1020 mm reached
        ' by the ±388 rows.
        Assert.AreEqual(600.0, EtaCalculation.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", EtaCalculation.Arrangement.LatticeGirders(10).Name)
        ' Girder 11 mirrors girder 10 on the −X face, starting at X = −250 and heading −X.
        Assert.AreEqual(-250.0, EtaCalculation.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, EtaCalculation.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, EtaCalculation.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, EtaCalculation.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600.0, EtaCalculation.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", EtaCalculation.Arrangement.LatticeGirders(11).Name)
        ' From here the rows repeat the negative side with Y negated, in the same +X then −X
        ' order: 248, 388, 598, then 678.
        Assert.AreEqual(20.0, EtaCalculation.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(248.0, EtaCalculation.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, EtaCalculation.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800.0, EtaCalculation.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", EtaCalculation.Arrangement.LatticeGirders(12).Name)
        Assert.AreEqual(-20.0, EtaCalculation.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(248.0, EtaCalculation.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, EtaCalculation.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(800.0, EtaCalculation.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", EtaCalculation.Arrangement.LatticeGirders(13).Name)
        ' The +388 row has the same 600 + 400 mm split as the −388 row, with girders 14 to 17
        ' matching girders 4 to 7.
        Assert.AreEqual(20.0, EtaCalculation.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, EtaCalculation.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, EtaCalculation.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600.0, EtaCalculation.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", EtaCalculation.Arrangement.LatticeGirders(14).Name)
        ' Girder 15 continues girder 14 from X = 620 to 1020 in the +X direction.
        Assert.AreEqual(620.0, EtaCalculation.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, EtaCalculation.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, EtaCalculation.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400.0, EtaCalculation.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", EtaCalculation.Arrangement.LatticeGirders(15).Name)
        Assert.AreEqual(-20.0, EtaCalculation.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, EtaCalculation.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, EtaCalculation.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600.0, EtaCalculation.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", EtaCalculation.Arrangement.LatticeGirders(16).Name)
        ' The last piece of the +388 row ends at X = −1020, so this row spans 2040 mm apart from
        ' the 40 mm joint.
        Assert.AreEqual(-620.0, EtaCalculation.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, EtaCalculation.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, EtaCalculation.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400.0, EtaCalculation.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", EtaCalculation.Arrangement.LatticeGirders(17).Name)
        ' The +598 and +678 rows go back to single 400 mm girders per side, like their negative
        ' counterparts.
        Assert.AreEqual(20.0, EtaCalculation.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(598.0, EtaCalculation.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, EtaCalculation.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(400.0, EtaCalculation.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", EtaCalculation.Arrangement.LatticeGirders(18).Name)
        Assert.AreEqual(-20.0, EtaCalculation.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(598.0, EtaCalculation.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, EtaCalculation.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(400.0, EtaCalculation.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", EtaCalculation.Arrangement.LatticeGirders(19).Name)
        ' The outermost positive row, at Y = 678, closes the list. Its pair mirrors girders 0 and
        ' 1 in Y.
        Assert.AreEqual(20.0, EtaCalculation.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(678.0, EtaCalculation.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, EtaCalculation.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(400.0, EtaCalculation.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", EtaCalculation.Arrangement.LatticeGirders(20).Name)
        Assert.AreEqual(-20.0, EtaCalculation.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(678.0, EtaCalculation.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, EtaCalculation.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0.0, EtaCalculation.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, EtaCalculation.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, EtaCalculation.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400.0, EtaCalculation.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", EtaCalculation.Arrangement.LatticeGirders(21).Name)

        ' Test Results.BoundProofList

        Dim ResultList = CType(ProFiProject1.Results, IETAMultipleResults).BoundProofList
        ' The entries are strips ordered outward from the column, and index 0 is the innermost.
        ' The list is reached through the project's Results cast to IETAMultipleResults, not
        ' through EtaCalculation.
        Dim Result = ResultList(0)
        ' Strip centres lie at lu = 1.5d, 2.25d and 3d (420, 630, 840 mm), each b = 0.75d = 210 mm
        ' wide.
        Assert.AreEqual(420.0, Result.lu.Value(Linear.mm), 0.0001)
        ' All of the first three strips are 210 mm wide. Only the last one is narrowed.
        Assert.AreEqual(210.0, Result.b.Value(Linear.mm), 0.0001)
        ' The perimeters are circles of radius lu, lu − b/2 and lu + b/2 around the column. For
        ' example, u = 1600 + 2π × 420 = 4238.94, and the other two use radii 315 and 525.
        Assert.AreEqual(4238.93782901543, Result.u.Value(Linear.mm), 0.0001)
        ' The inner edge of this strip is at radius 420 − 105 = 315 mm: 1600 + 2π × 315 = 3579.20.
        Assert.AreEqual(3579.20337176157, Result.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4898.67228626928, Result.uEnd.Value(Linear.mm), 0.0001)
        ' The strip area is b × u = 0.21 m × 4.23894 m = 0.89018 m².
        Assert.AreEqual(0.89017694409324, Result.Au.Value(Surface.m2), 0.0001)
        ' The three shear stresses in each strip equal β·VEd / (perimeter × 230 mm). Here 1.1e6 /
        ' (3579.20 × 230) = 1.3362 at uStart, 1.1e6 / (4238.94 × 230) = 1.1283 at u, and 1.1e6 /
        ' (4898.67 × 230) = 0.9763 at uEnd.
        Assert.AreEqual(1.33622155516084, Result.veda.Value(Distributedload.N_mm2), 0.0001)
        ' Dividing ved by veda gives uStart / u. For this strip that is 3579.20 / 4238.94 =
        ' 0.8444, and 1.12826 / 1.33622 gives the same ratio.
        Assert.AreEqual(1.12825639076736, Result.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.97630713306901, Result.vede.Value(Distributedload.N_mm2), 0.0001)
        ' The concrete share vRd_c is the same 0.408 in every strip. It does not depend on the
        ' strip's perimeter.
        Assert.AreEqual(0.408, Result.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The lattice-girder contribution is large in the first strip, smaller in the second, and
        ' 0 in the third and fourth. This follows the girders' reach from the column.
        Assert.AreEqual(2.19473579747603, Result.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_MT stays at 0.13866 in every strip and is subtracted in each req_vRd_sy_ZT check.
        Assert.AreEqual(0.138657924283936, Result.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        ' The resistance per metre from the additional reinforcement is the same 0.08666 for all
        ' four strips. It is not subtracted in req_vRd_sy_ZT.
        Assert.AreEqual(0.0866612026774597, Result.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' This equals ved − vRd_c − vRd_sy_MT − vRd_sy_HDB, clamped at zero. For the first strip
        ' that is 1.1283 − 0.408 − 0.1387 − 2.1947, which is negative, so the result is 0.
        Assert.AreEqual(0.0, Result.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' With no additional stress required, no spacing for it is computed, so the distance is 0.
        Assert.AreEqual(0.0, Result.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' The same Result variable is reassigned for each strip, so the assertions below refer to
        ' ResultList(1).
        Result = ResultList(1)
        ' lu = 2.25d = 630 mm, which is 210 mm further out than the first strip.
        Assert.AreEqual(630.0, Result.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(210.0, Result.b.Value(Linear.mm), 0.0001)
        ' u = 1600 + 2π × 630 = 5558.41 mm. Au is then 0.21 × 5.55841 = 1.16727 m².
        Assert.AreEqual(5558.40674352314, Result.u.Value(Linear.mm), 0.0001)
        ' Each strip's uStart equals the previous strip's uEnd, so the strips tile without gaps.
        Assert.AreEqual(4898.67228626928, Result.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6218.141200777, Result.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.16726541613986, Result.Au.Value(Surface.m2), 0.0001)
        ' From this strip on, the divisor is 252 mm instead of 230 mm: 1.1e6 / (4898.67 × 252) =
        ' 0.89107, and for ved 1.1e6 / (5558.41 × 252) = 0.78531.
        Assert.AreEqual(0.891073970658223, Result.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.785311253115062, Result.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.701991033033139, Result.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Result.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The girder share has dropped to 0.65113. Even so, 0.78531 − 0.408 − 0.13866 − 0.65113 is
        ' negative, which gives the zero requirement below.
        Assert.AreEqual(0.651125671669535, Result.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, Result.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, Result.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, Result.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Result.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' The third strip, centred at lu = 3d = 840 mm.
        Result = ResultList(2)
        Assert.AreEqual(840.0, Result.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(210.0, Result.b.Value(Linear.mm), 0.0001)
        ' u = 1600 + 2π × 840 = 6877.88, and uEnd uses the radius 945: 1600 + 2π × 945 = 7537.61.
        Assert.AreEqual(6877.87565803085, Result.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6218.141200777, Result.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7537.61011528471, Result.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.44435388818648, Result.Au.Value(Surface.m2), 0.0001)
        ' veda here equals vede of the second strip, because both are computed on the shared
        ' perimeter of 6218.14 mm.
        Assert.AreEqual(0.701991033033139, Result.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.634655172921386, Result.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.579106546812217, Result.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Result.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' In the last two strips no girder contribution is counted. Only vRd_c and vRd_sy_MT are
        ' subtracted from ved.
        Assert.AreEqual(0.0, Result.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, Result.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, Result.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Once the lattice girders no longer reach this strip, vRd_sy_HDB is 0, so the difference
        ' 0.63466 − 0.408 − 0.13866 = 0.0880 stays positive.
        Assert.AreEqual(0.0879972486374507, Result.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' This is the only strip with a nonzero distance requirement, and it pairs with the only
        ' positive req_vRd_sy_ZT.
        Assert.AreEqual(640.0, Result.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' The fourth and last strip sits outside the three full-width strips.
        Result = ResultList(3)
        ' The last strip starts where the previous one ends, at 840 + 105 = 945 mm. It is narrowed
        ' to b = 142.42 mm, so lu = 945 + 71.21 = 1016.21 and the strip ends at 1087.42 mm.
        Assert.AreEqual(1016.21, Result.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(142.42, Result.b.Value(Linear.mm), 0.0001)
        ' u = 1600 + 2π × 1016.21 = 7985.04. Au = 0.14242 × 7.98504 = 1.13723 m², which reflects
        ' the reduced width.
        Assert.AreEqual(7985.03574100897, Result.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7537.61011528471, Result.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8432.46136673323, Result.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.1372287902345, Result.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.579106546812217, Result.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved = 1.1e6 / (7985.04 × 252) = 0.54666, using the same 252 mm divisor as strips two and
        ' three.
        Assert.AreEqual(0.546657461113356, Result.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.517651866428938, Result.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Result.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, Result.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, Result.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, Result.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Here 0.546657 − 0.408 − 0.138658 comes to about −0.0000005. The clamp turns it into
        ' exactly 0, so a tiny change in either input can flip this to a small positive value.
        Assert.AreEqual(0.0, Result.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' Because the clamp sets the requirement to 0, the distance stays 0 as well, as in the
        ' first two strips.
        Assert.AreEqual(0, Result.req_Distance_ZT.Value(Linear.mm), 0.0001)
    End Sub

End Class
