Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports SellaVia.TestWriter.Contracts
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project

Partial Public Class ETA_I_2015_02_11

    ''' <summary>
    ''' Builds a complete HDBPosition, hands it over through ViewController.Model and runs
    ''' Calculation.Start once. It then checks three groups of results: the static punching values
    ''' of CalculationEU, the seven placed lattice girders, and the first two bond-proof sections.
    ''' Measured results are compared with an absolute tolerance of 0.0001, so changing any input
    ''' below usually shifts several expected values at once.
    ''' </summary>
    <TestMethod>
    Public Sub ETADTest_34()
        Dim m = New HDBPosition

        ' The casts after Start expect a MultipleCalculation whose static calculation is a
        ' CalculationEU, and this test pins that outcome for the ETAD design code with UnitCase 4
        ' and the Pririra product.
        m.Common.DesignCode = "ETAD"
        m.Common.UnitCase = 4
        m.Common.Product = EProduct.Pririra

        ' Vertical matches every asserted girder direction of (0, -1), along Y. ETADTest_32 sets
        ' Horizontal and gets directions along X instead.
        m.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        m.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        m.Pririra.JointParallelToFDB = False
        m.Pririra.JointPerpendicularToFDB = False
        ' The 5 cm loop reappears as the "/ 5" in each girder name, for example "FDB 30 / 5 - 60".
        m.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        m.Pririra.VerificationOfShear = True
        m.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        m.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0

        ' These limits bound every girder length asserted below, from 400 mm to 800 mm.
        m.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        m.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        m.Pririra.ArrangeFdbIIConstructively = False
        m.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        m.Pririra.ElementStaggering = False
        m.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        m.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        m.Pririra.JointWidth.Value(Linear.cm) = 4
        m.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        m.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        ' 500 MN/m² is the same as 500 N/mm², the unit in which the bond-proof stresses are
        ' asserted at the end.
        m.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        m.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500

        ' Each setter takes its own unit, here mm while most other lengths are in cm, and the
        ' results come back in mm.
        m.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        m.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
        ' With h = 360 mm and the covers co = 40 and cu = 20 set below, 360 − 40 − 20 = 300 mm.
        ' That is the Height of every asserted girder and the "30" in their names.
        m.Geometry.Slab.h.Value(Linear.cm) = 36
        ' d = 310 mm recurs in many results below: kappa, both ls values, the factor in
        ' min_vRdc_m_crit, and 1.5 · 310 = 465, the first bond-proof lu.
        m.Geometry.Slab.dm.Value(Linear.cm) = 31

        m.Geometry.Column.a.Value(Linear.cm) = 80
        m.Geometry.Column.b.Value(Linear.cm) = 80
        m.Geometry.Column.c.Value(Linear.cm) = 0
        m.Geometry.Column.e.Value(Linear.cm) = 0
        ' Left and up edges are set together. The asserted layout then has no girder left of
        ' girder 0 at X = -169.333, and girders 2 to 6 all sit on the positive X side.
        m.Geometry.Column.IsEdgeLeft = True
        m.Geometry.Column.IsEdgeRight = False
        m.Geometry.Column.IsEdgeUp = True
        m.Geometry.Column.IsEdgeDown = False
        m.Geometry.Column.IsAutoInfluence = False
        m.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        m.Geometry.Slab.LX(Linear.cm) = 600
        m.Geometry.Slab.LY(Linear.cm) = 600
        m.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

        m.Loads.StaticLoad.VEd.Value(Pointload.kN) = 300
        ' This 50 percent increase is what yields the BetaFactor of 1.5.
        m.Loads.StaticLoad.LoadIncreasePercent = 50

        m.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The cast throws InvalidCastException unless RhoProvider is a rhoSimple. The value set
        ' here is read back unchanged as roh.
        DirectCast(m.Geometry.Slab.RhoProvider, rhoSimple).Rho = 0.471
        m.Geometry.Slab.Co.Value(Linear.cm) = 4
        m.Geometry.Slab.Cu.Value(Linear.cm) = 2
        m.Geometry.Slab.Concrete = "C45/55"

        ' Anchor choice and element arrangement are both "auto" and special arrangement is off, so
        ' placement is left to the calculation whose girder list is asserted below.
        m.Arrangement.AnchorChoice = "auto"
        m.Arrangement.Combinations.IsSpecialArrangement = False
        m.Arrangement.Combinations.ElementsArrangement = "auto"
        m.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        Dim BondProofPririra = m.Pririra.BondProof
        BondProofPririra.DeductibleLoad.Value(Distributedload.kN_m2) = 0.00


        ' Both property sets below receive identical chord, diagonal, height and type values, so
        ' changing only one of them makes the assembling and additional girder inputs differ.
        Dim latticeGirderProperies1 = BondProofPririra.AssemblingLatticeGirderProperties

        With latticeGirderProperies1
            .BottomChord.Value(Linear.mm) = 5
            .Diagonal.Value(Linear.mm) = 5
            .TopChord.Value(Linear.mm) = 8
            .Height.Value(Linear.mm) = 90
            .Type = ELatticeGirderType.E
        End With


        With BondProofPririra
            .AssemblingGirderDistance.Value(Linear.mm) = 625


        End With

        Dim latticeGirderProperies2 = BondProofPririra.AdditionalLatticeGirderProperties

        With latticeGirderProperies2
            .BottomChord.Value(Linear.mm) = 5
            .Diagonal.Value(Linear.mm) = 5
            .TopChord.Value(Linear.mm) = 8
            .Height.Value(Linear.mm) = 90
            .Type = ELatticeGirderType.E
        End With

        ' Clearing first makes this opening the only one, whatever list the new model starts with.
        m.Geometry.OpeningsList.Clear()
        ' Converted to mm, the opening has xs = 1500, ys = -200, dx = 900 and dy = 200, the unit
        ' in which the calculation reports its results.
        Dim opening As New ProFi.Project.Opening
        opening.xs(Linear.cm) = 150
        opening.ys(Linear.cm) = -20
        opening.dx(Linear.cm) = 90
        opening.dy(Linear.cm) = 20

        m.Geometry.OpeningsList.Add(opening)

        ' InnerOptions is reached by looking up the IPerimeterOption among the static load's calc
        ' options. Setting it to 0 is the last input before the model is handed over.
        m.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0
        ' Start takes no model argument, so the model is handed over through ViewController.Model
        ' and must be set before Start is called.
        ViewController.Model = m
        ' Results are read immediately after Start returns, so the test relies on Start having
        ' finished the calculation by then.
        Calculation.Start()

        ' Both casts throw InvalidCastException if the strategy or its static calculation is of
        ' another type. That fails the test before any assertion runs.
        Dim CalcPririra = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' VEd is held in N, so the 300 kN input reads back as 300000, hence the division by 1000.
        Assert.AreEqual(300, CalcPririra.VEd / 1000, 0.0001)
        ' BetaFactor follows from LoadIncreasePercent = 50: 1 + 50 / 100 = 1.5.
        Assert.AreEqual(1.5, CalcPririra.BetaFactor, 0.0001)

        ' The calculation works in mm. The cm inputs come back scaled by 10: 36 → 360, 31 → 310,
        ' 80 → 800, and the covers 4 → 40 and 2 → 20.
        Assert.AreEqual(360, CalcPririra.h, 0.0001)
        Assert.AreEqual(310, CalcPririra.d, 0.0001)
        Assert.AreEqual(800, CalcPririra.a, 0.0001)
        Assert.AreEqual(800, CalcPririra.b, 0.0001)
        Assert.AreEqual(0, CalcPririra.c, 0.0001)
        Assert.AreEqual(0, CalcPririra.e, 0.0001)
        Assert.AreEqual(40, CalcPririra.co, 0.0001)
        Assert.AreEqual(20, CalcPririra.cu, 0.0001)
        Assert.AreEqual("C45/55", CalcPririra.Concrete)


        Assert.AreEqual(0.471, CalcPririra.roh, 0.0001)
        ' Here u0 (3039.09) is larger than u1 (2163.58), the reverse of ETADTest_32, and the test
        ' pins both.
        Assert.AreEqual(3039.09277820587, CalcPririra.u0, 0.0001)
        Assert.AreEqual(2163.58038147209, CalcPririra.u1, 0.0001)
        ' This matches 1 + √(200 / 310) = 1.8032 with d = 310 mm.
        Assert.AreEqual(1.8032193289025, CalcPririra.kappa, 0.0001)
        Assert.AreEqual(0.12, CalcPririra.CRdc, 0.0001)
        ' 0.12 · 1.8032 · (0.471 · 45)^(1/3) = 0.12 · 1.8032 · 2.7675 ≈ 0.5988, with fck = 45
        ' taken from C45/55 and roh = 0.471.
        Assert.AreEqual(0.598835594911618, CalcPririra.vRdc1_m2, 0.0001)
        ' 176.2418 equals vmin_m2 · d = 0.568522 · 310.
        Assert.AreEqual(176.24176198241, CalcPririra.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(300, CalcPririra.VEd / 1000, 0.0001)
        Assert.AreEqual(843.454443115541, CalcPririra.VRdmax / 1000, 0.0001)
        Assert.AreEqual(0.568521812846483, CalcPririra.vmin_m2, 0.0001)
        Assert.AreEqual(2345.06087382102, CalcPririra.ua_req, 0.0001)
        ' Required and provided ls both equal d = 310 mm.
        Assert.AreEqual(310, CalcPririra.ls_req, 0.0001)
        Assert.AreEqual(310, CalcPririra.ls_prov, 0.0001)
        Assert.AreEqual(0.1, CalcPririra.CRdc_a, 0.0001)
        ' vRdc1_m2 / vRdc_a_m2 = 0.59884 / 0.49903 = 1.2, the same ratio as CRdc / CRdc_a = 0.12 /
        ' 0.1.
        Assert.AreEqual(0.499029662426348, CalcPririra.vRdc_a_m2, 0.0001)
        ' Identical to min_vRdc_m_crit, since both are the same product 0.568522 · 310.
        Assert.AreEqual(176.24176198241, CalcPririra.min_vRdc_m_a, 0.0001)
        ' VRdc_a is min_vRdc_m_a · ua_req: 176.2418 · 2345.061 ≈ 413298 N, which is 413.298 after
        ' the division by 1000.
        Assert.AreEqual(413.297660358226, CalcPririra.VRdc_a / 1000, 0.0001)
        ' Same value as vmin_m2, so both vmin results agree for this model.
        Assert.AreEqual(0.568521812846483, CalcPririra.vmin_a_m2, 0.0001)


        ' 0.4 = √(0.4 · 0.4), the same geometric-mean relation that ETADTest_32 shows with unequal
        ' X and Y values.
        Assert.AreEqual(0.4, CalcPririra.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.4, CalcPririra.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.4, CalcPririra.MinRhoMomentsY, 0.0001)

        ' Each required-area list holds a single value, and all three agree at 1035.
        Assert.AreEqual(1, CalcPririra.As_Req.Count)
        Assert.AreEqual(1035, CalcPririra.As_Req.Item(0), 0.0001)

        Assert.AreEqual(1, CalcPririra.AsReq.Count)
        Assert.AreEqual(1035, CalcPririra.AsReq.Item(0), 0.0001)

        Assert.AreEqual(1, CalcPririra.AsReqUaDelta1cm.Count)
        Assert.AreEqual(1035, CalcPririra.AsReqUaDelta1cm.Item(0), 0.0001)

        ' Of the seven girders, indices 0 and 1 are the front-of-column pair with diagonals, and 2
        ' to 6 lie further out without diagonals. Each is checked by index, so placement order
        ' matters as much as position.
        Assert.AreEqual(7, CalcPririra.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(1, CalcPririra.Arrangement.AsProv.Count)
        ' AsProv of 2215.25 exceeds the required 1035, which is what IsSufficientReinforcement
        ' reports below.
        Assert.AreEqual(2215.2539463278, CalcPririra.Arrangement.AsProv.Item(0), 0.0001)
        Assert.AreEqual(True, CalcPririra.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, CalcPririra.Arrangement.IsSuccess)
        Assert.AreEqual(True, CalcPririra.Arrangement.IsSufficientReinforcement)
        ' The arrangement reports the same 310 mm ls_prov as the calculation, read through
        ' Value(Linear.mm).
        Assert.AreEqual(310, CalcPririra.Arrangement.ls_prov.Value(Linear.mm), 0.0001)

        ' 493.667 − 338.667 = 155 = 310 / 2, so ZoneD exceeds ZoneC by d / 2. The same holds in
        ' ETADTest_32, where 280 − 180 = 100 = 200 / 2.
        Assert.AreEqual(338.666666666667, CalcPririra.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(493.666666666667, CalcPririra.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        ' Both perimeter types are RectangularDk here, whereas ETADTest_32, with only the upper
        ' edge set, expects RectangularFk for both.
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularDk, CalcPririra.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularDk, CalcPririra.OuterPerimeterType)


        ' Girders 0 and 1 sit symmetric about the column axis at X = ±169.333. Their spacing, 2 ×
        ' 169.333 = 338.667 mm, equals MaxDistanceZoneC. Y = -400 is half the 800 mm column width,
        ' so both start at the column face.
        Assert.AreEqual(-169.333333333333, CalcPririra.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-400, CalcPririra.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcPririra.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcPririra.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' All girders report Height 300 mm, not the 90 mm entered for the bond-proof girder
        ' properties.
        Assert.AreEqual(300, CalcPririra.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(True, CalcPririra.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        ' Only girders 0 and 1, the ones with IsFrontOfColumn True, include diagonals. Every later
        ' girder reports False for both flags.
        Assert.AreEqual(True, CalcPririra.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(600, CalcPririra.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The name suffix is the length in cm: 600 mm gives "- 60", 800 gives "- 80" and 400 gives
        ' "- 40". Every length stays within the 40 to 80 cm limits set on the model.
        Assert.AreEqual("FDB 30 / 5 - 60", CalcPririra.Arrangement.LatticeGirders(0).Name)


        ' Girder 1 mirrors girder 0 about X = 0, and all its other asserted values are identical.
        Assert.AreEqual(169.333333333333, CalcPririra.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-400, CalcPririra.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcPririra.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcPririra.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(300, CalcPririra.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(True, CalcPririra.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(True, CalcPririra.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600, CalcPririra.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", CalcPririra.Arrangement.LatticeGirders(1).Name)


        ' Girder 2 lies one MaxDistanceZoneC beyond girder 1: 169.333 + 338.667 = 508. It runs 800
        ' mm in -Y from 340 and ends at -460, exactly where girder 3 starts.
        Assert.AreEqual(508, CalcPririra.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(340, CalcPririra.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcPririra.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcPririra.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(300, CalcPririra.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, CalcPririra.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, CalcPririra.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(800, CalcPririra.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 80", CalcPririra.Arrangement.LatticeGirders(2).Name)


        ' Girder 3 continues girder 2 on the same X = 508. Running 600 mm in -Y from -460, it ends
        ' at -1060, so the two form one 1400 mm run.
        Assert.AreEqual(508, CalcPririra.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-460, CalcPririra.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcPririra.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcPririra.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(300, CalcPririra.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, CalcPririra.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, CalcPririra.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600, CalcPririra.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", CalcPririra.Arrangement.LatticeGirders(3).Name)

        ' The step from 508 to 663 is 155 mm, the same as MaxDistanceZoneD − MaxDistanceZoneC
        ' (493.667 − 338.667).
        Assert.AreEqual(663, CalcPririra.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        ' Girders 4 and 5 repeat the 800 + 600 pattern of girders 2 and 3 at X = 663, covering Y =
        ' 340 down to -1060.
        Assert.AreEqual(340, CalcPririra.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcPririra.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcPririra.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(300, CalcPririra.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, CalcPririra.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, CalcPririra.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(800, CalcPririra.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 80", CalcPririra.Arrangement.LatticeGirders(4).Name)


        Assert.AreEqual(663, CalcPririra.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-460, CalcPririra.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcPririra.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcPririra.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(300, CalcPririra.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, CalcPririra.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, CalcPririra.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600, CalcPririra.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", CalcPririra.Arrangement.LatticeGirders(5).Name)


        ' Girder 6 starts 80 mm beyond girder 4 (743 − 663). Its 400 mm length equals
        ' MinLatticeGirderLength.
        Assert.AreEqual(743, CalcPririra.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        ' Girder 6 runs 400 mm from Y = 140 to -260, a single short piece beside the two-piece
        ' runs at X = 508 and 663.
        Assert.AreEqual(140, CalcPririra.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, CalcPririra.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1, CalcPririra.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(300, CalcPririra.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, CalcPririra.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, CalcPririra.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(400, CalcPririra.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 40", CalcPririra.Arrangement.LatticeGirders(6).Name)

        ' Results must implement both IETAMultipleResults and IBondProofResults, or the casts
        ' throw.
        Dim bondProofList As IList(Of IBondProofValues) = DirectCast(DirectCast(m.Results, IETAMultipleResults), IBondProofResults).BoundProofList

        ' Indexing fails if the list holds fewer sections. The count itself is never asserted,
        ' only sections 0 and 1.
        Dim bondProof = bondProofList(0)

        ' 465 equals 1.5 · d = 1.5 · 310.
        Assert.AreEqual(465, bondProof.lu.Value(Linear.mm), 0.0001)
        ' For the first section b is half of lu: 465 / 2 = 232.5. The second section's b (51.96)
        ' does not follow this rule.
        Assert.AreEqual(232.5, bondProof.b.Value(Linear.mm), 0.0001)
        ' u is the mean of uStart and uEnd: (1846.617 + 2118.300) / 2 = 1982.458. The second
        ' section follows the same rule.
        Assert.AreEqual(1982.45848470865, bondProof.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1846.61706261291, bondProof.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2118.29990680439, bondProof.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.541822717880613, bondProof.Au.Value(Surface.m2), 0.0001)
        ' In each section veda > ved > vede: 0.8734, 0.8136 and 0.7614 here, then 0.7614, 0.7507
        ' and 0.7402 in the second.
        Assert.AreEqual(0.87343676090821, bondProof.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.813587390730903, bondProof.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.76141400970915, bondProof.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c (0.612), vRd_sy_MT and vRd_sy_ZT_1m are identical in both sections. Only
        ' vRd_sy_HDB changes, from 1.0326 to 0.3605.
        Assert.AreEqual(0.612, bondProof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.03257751936176, bondProof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, bondProof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, bondProof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Both required values are zero in each section, so neither section reports an additional
        ' requirement here.
        Assert.AreEqual(0, bondProof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProof.req_Distance_ZT.Value(Linear.mm), 0.0001)
        ' The second section continues the first. Its uStart equals the first uEnd (2118.300), and
        ' its veda equals the first vede (0.76141).
        bondProof = bondProofList(1)
        ' The two lu values add up to 465 + 607.23 = 1072.23 mm.
        Assert.AreEqual(607.23, bondProof.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(51.96, bondProof.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2148.65828003791, bondProof.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2118.29990680439, bondProof.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2179.01665327144, bondProof.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.132697248596882, bondProof.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.76141400970915, bondProof.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.750655998113386, bondProof.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.740197750845521, bondProof.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.612, bondProof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.36045503633601, bondProof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, bondProof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, bondProof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProof.req_Distance_ZT.Value(Linear.mm), 0.0001)


    End Sub

End Class
