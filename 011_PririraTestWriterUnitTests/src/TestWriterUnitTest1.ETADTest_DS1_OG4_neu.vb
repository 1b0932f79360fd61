Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports ProFi.Contracts
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Project
Imports SellaVia.Math
Imports SellaVia.TestWriter
Imports SellaVia.Measurement.Linear
Imports SellaVia.Measurement.Distributedload
Imports SellaVia.Measurement.Pointload
Imports SellaVia.Measurement.Surface


Imports System.Xml.Serialization
Imports System.Windows.Forms

Partial Public Class TestWriterUnitTest1

    ''' <summary>
    ''' Runs one complete calculation for a 25 × 25 cm column with IsEdgeUp set and one opening,
    ''' then checks the results against stored reference values. Every assertion uses an absolute
    ''' delta of 0.0001 in its own unit, so large values such as ua_req must match to about eight
    ''' significant digits. Reordering floating-point steps inside the calculation can therefore
    ''' break them.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_DS1_OG4_neu()

        ' One position object carries every input. It reaches the calculation only through the
        ' ViewController.Model assignment further down, so all settings, including the bond-proof
        ' and opening inputs, must be made before that assignment.
        Dim pos As New HDBPosition
        pos.Common.DesignCode = "ETAD"
        pos.Common.UnitCase = 2
        pos.Common.Product = EProduct.Pririra

        ' With the Vertical direction, every asserted girder has Direction.X 0 and Direction.Y ±1.
        ' In the first test all girders run along X instead.
        pos.Pririra.DirectionOfFDB = ProFi.Contracts.ELatticeGirderDirection.Vertical
        pos.Pririra.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression
        pos.Pririra.JointParallelToFDB = False
        ' This joint flag comes with the 4 cm JointWidth below. The downward girders start at Y
        ' −125 and the upward ones at Y −85, exactly 40 mm apart.
        pos.Pririra.JointPerpendicularToFDB = True
        pos.Pririra.UpperLoopOfDiagonals.Value(cm) = 4
        pos.Pririra.VerificationOfShear = True
        pos.Pririra.DistanceBesideColumn.Value(cm) = 3.9
        pos.Pririra.DistanceToFaceOfColumn.Value(cm) = 0
        pos.Pririra.MinLatticeGirderLength.Value(cm) = 40
        ' With the 60 cm upper limit, the longest asserted element is 600 mm.
        pos.Pririra.MaxLatticeGirderLength.Value(cm) = 60
        pos.Pririra.ArrangeFdbIIConstructively = False
        pos.Pririra.ArrangementStrategy = ProFi.Contracts.EArrangementStrategy.Standard
        ' Staggering is off. Downward and upward girders share the X positions 184, 269 and 524
        ' wherever both directions occur.
        pos.Pririra.ElementStaggering = False
        pos.Pririra.JointHorizontalAlignment = ProFi.Contracts.EJointHorizontalAlignment.Center
        pos.Pririra.JointVerticalAlignment = ProFi.Contracts.EJointVerticalAlignment.Bottom
        pos.Pririra.JointWidth.Value(cm) = 4
        pos.Pririra.SurfaceRoughness = ESurfaceRoughness.Rough
        pos.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        pos.Pririra.YieldStrengthFyk.Value(MN_m2) = 500
        pos.Pririra.YieldStrengthFykFDBII.Value(MN_m2) = 500
        pos.Pririra.DiameterTransverseReinforcement.Value(mm) = 8
        pos.Pririra.DiameterLongitudinalReinforcement.Value(mm) = 12

        ' h 22 cm and dm 17 cm come back as h 220 and d 170 mm. d feeds kappa, the product vmin ·
        ' d, and the bond-proof section widths 1.5 · d and 0.75 · d asserted at the end.
        pos.Geometry.Slab.h.Value(cm) = 22
        pos.Geometry.Slab.dm.Value(cm) = 17
        ' A 250 × 250 mm column has an outline of 1000 mm, which is more than the asserted u0 of
        ' 633.69 mm.
        pos.Geometry.Column.a.Value(cm) = 25
        pos.Geometry.Column.b.Value(cm) = 25
        pos.Geometry.Column.c.Value(cm) = 0
        pos.Geometry.Column.e.Value(cm) = 100
        pos.Geometry.Column.IsEdgeLeft = False
        pos.Geometry.Column.IsEdgeRight = False
        ' IsEdgeUp is the only edge flag set. The layout asserted below is not symmetric about Y =
        ' 0, since every girder starts at Y −125 or −85.
        pos.Geometry.Column.IsEdgeUp = True
        pos.Geometry.Column.IsEdgeDown = False
        pos.Geometry.Column.IsAutoInfluence = True
        pos.Geometry.Column.PenetrationDepth.Value(cm) = 0

        pos.Geometry.Slab.LX(cm) = 600
        pos.Geometry.Slab.LY(cm) = 600
        ' Composite slab type. Only this test sets the bond-proof inputs and reads BoundProofList
        ' after the run.
        pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

        pos.Loads.StaticLoad.VEd.Value(kN) = 270
        pos.Loads.StaticLoad.LoadIncreasePercent = 40
        pos.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' If RhoProvider is not a rhoSimple, this throws InvalidCastException and the test fails
        ' before any calculation runs.
        DirectCast(pos.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 0.724
        ' Covers of 3 cm come back as 30 mm. With h = 220 they give the asserted girder height 220
        ' − 30 − 30 = 160 mm, the "16" in every name.
        pos.Geometry.Slab.Co.Value(cm) = 3.0
        pos.Geometry.Slab.Cu.Value(cm) = 3.0
        ' fck 25 from this grade enters both shear resistances through (0.724 · 25)^(1/3) =
        ' 18.1^(1/3) ≈ 2.6256.
        pos.Geometry.Slab.Concrete = "C25/30"
        pos.Arrangement.AnchorChoice = "auto"
        pos.Arrangement.Combinations.IsSpecialArrangement = False
        pos.Arrangement.Combinations.ElementsArrangement = "auto"
        pos.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        ' Inputs are written through this reference. The per-section results are read back later
        ' from pos.Results, not from this object.
        Dim bondProofPririra As ProFi.Contracts.IBondProofPririra = pos.Pririra.BondProof
        ' This input is an area load in kN/m², unlike the point load VEd in kN.
        bondProofPririra.DeductibleLoad.Value(kN_m2) = 7.425

        ' DirectCast throws InvalidCastException if the assembling girder properties are not an
        ' ILatticeGirderProperties, which fails the test before the run. The additional girder
        ' below is cast the same way.
        Dim assemblingLatticeGirderProperties As ProFi.Contracts.ILatticeGirderProperties = DirectCast(bondProofPririra.AssemblingLatticeGirderProperties, ProFi.Contracts.ILatticeGirderProperties)
        assemblingLatticeGirderProperties.BottomChord.Value(mm) = 6
        assemblingLatticeGirderProperties.Diagonal.Value(mm) = 5
        assemblingLatticeGirderProperties.TopChord.Value(mm) = 8
        assemblingLatticeGirderProperties.Height.Value(mm) = 110
        ' The assembling girder is type E and the additional girder is type EQ. Each has its own
        ' chord, diagonal and height in mm: 110 and 120 mm high, both below the 160 mm FDB girders
        ' asserted later.
        assemblingLatticeGirderProperties.Type = ProFi.Contracts.ELatticeGirderType.E
        bondProofPririra.AssemblingGirderDistance.Value(mm) = 625

        Dim additionalLatticeGirderProperties As ProFi.Contracts.ILatticeGirderProperties = DirectCast(bondProofPririra.AdditionalLatticeGirderProperties, ProFi.Contracts.ILatticeGirderProperties)
        additionalLatticeGirderProperties.BottomChord.Value(mm) = 5
        additionalLatticeGirderProperties.Diagonal.Value(mm) = 7
        additionalLatticeGirderProperties.TopChord.Value(mm) = 5
        additionalLatticeGirderProperties.Height.Value(mm) = 120
        additionalLatticeGirderProperties.Type = ProFi.Contracts.ELatticeGirderType.EQ
        ' Clearing first makes the opening added below the only one in the list.
        pos.Geometry.OpeningsList.Clear()
        ' A single opening of 200 × 110 cm is added. Like the other geometry, its position and
        ' size are entered in cm through unit indexers.
        Dim o As New Opening
        o.xs(cm) = -87
        o.ys(cm) = 68
        o.dx(cm) = 200
        o.dy(cm) = 110
        pos.Geometry.OpeningsList.Add(o)

        ' The first test assigns the named InnerPerimeterOptions member InputLoadIncreaseFactor to
        ' this same property. Here the bare number 2 is used, so its meaning depends on that
        ' option's numbering.
        pos.Loads.StaticLoad.CalcOptions.GetCalcOption(Of ProFi.Project.IPerimeterOption).InnerOptions = 2

        ' Calculation.Start is called without arguments, and the position reaches it only through
        ' this assignment, so the assignment must come first.
        DirectCast(ViewController, IController).Model = pos

        ' After Start, results are read from two places: the strategy's StaticCalculation for the
        ' punching values and pos.Results for the bond-proof sections.
        Calculation.Start()

        ' Throws InvalidCastException if the strategy is not a MultipleCalculation or its
        ' StaticCalculation is not a CalculationEU. The outer DirectCast repeats the inner one.
        Dim RslStatic As Pririra.Calculation.ETA.CalculationEU = ((DirectCast(CType(CType(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU), Pririra.Calculation.ETA.CalculationEU)))

        ' Forces come back in N, so they are divided by 1000 to compare with the 270 kN input.
        ' Lengths come back in mm, so h = 22 cm reads as 220 and e = 100 cm reads as 1000.
        Assert.AreEqual(270, RslStatic.VEd / 1000, 0.0001)
        ' 1 + 40 / 100, from LoadIncreasePercent.
        Assert.AreEqual(1.4, RslStatic.BetaFactor, 0.0001)
        Assert.AreEqual(220, RslStatic.h, 0.0001)
        Assert.AreEqual(170, RslStatic.d, 0.0001)
        Assert.AreEqual(250, RslStatic.a, 0.0001)
        Assert.AreEqual(250, RslStatic.b, 0.0001)
        Assert.AreEqual(0, RslStatic.c, 0.0001)
        Assert.AreEqual(1000, RslStatic.e, 0.0001)
        Assert.AreEqual(30, RslStatic.co, 0.0001)
        Assert.AreEqual(30, RslStatic.cu, 0.0001)
        Assert.AreEqual("C25/30", RslStatic.Concrete)
        Assert.AreEqual(0.724, RslStatic.roh, 0.0001)
        ' u0 is below the 1000 mm column outline 4 · 250.
        Assert.AreEqual(633.689531879553, RslStatic.u0, 0.0001)
        ' Here u1 − u0 = 1358.81 mm. That is less than 2π · 2d ≈ 2136.28 mm, so the relation u1 =
        ' u0 + 2π · 2d seen in the first test does not hold in this case.
        Assert.AreEqual(1992.50308016824, RslStatic.u1, 0.0001)
        ' With d = 170 mm, 1 + sqrt(200 / 170) is about 2.08, so the expected 2 is consistent with
        ' an upper limit of 2.0.
        Assert.AreEqual(2, RslStatic.kappa, 0.0001)
        Assert.AreEqual(0.12, RslStatic.CRdc, 0.0001)
        ' This equals vRdc_a_m2 times 1.2, the ratio CRdc / CRdc_a = 0.12 / 0.1 (0.525117 · 1.2 =
        ' 0.630141).
        Assert.AreEqual(0.630140558207131, RslStatic.vRdc1_m2, 0.0001)
        ' min_vRdc_m_crit = vmin_m2 · d = 0.494975 · 170 ≈ 84.1457. min_vRdc_m_a repeats the same
        ' value.
        Assert.AreEqual(84.1457069611992, RslStatic.min_vRdc_m_crit, 0.0001)

        Assert.AreEqual(270, RslStatic.VEd / 1000, 0.0001)
        ' VRdmax = 2.1 · vRdc1_m2 · u1 · d = 2.1 · 0.630141 · 1992.503 · 170 ≈ 448234 N. This is
        ' the same form as in the first test.
        Assert.AreEqual(448.233850130491, RslStatic.VRdmax / 1000, 0.0001)
        ' Matches 0.035 · kappa^1.5 · sqrt(fck) with kappa = 2 and fck = 25 from C25/30: 0.035 ·
        ' 2.828 · 5 ≈ 0.495. The same value is expected for vmin_a_m2.
        Assert.AreEqual(0.494974746830583, RslStatic.vmin_m2, 0.0001)
        Assert.AreEqual(3326.98677396294, RslStatic.ua_req, 0.0001)
        ' ls_req and ls_prov are expected to be equal here, and Arrangement.ls_prov repeats the
        ' same value in mm.
        Assert.AreEqual(418.912665843964, RslStatic.ls_req, 0.0001)
        Assert.AreEqual(418.912665843964, RslStatic.ls_prov, 0.0001)
        Assert.AreEqual(0.1, RslStatic.CRdc_a, 0.0001)
        ' Same form as vRdc1_m2, but with CRdc_a: 0.1 · 2 · (0.724 · 25)^(1/3) = 0.2 · 2.6256 ≈
        ' 0.52512.
        Assert.AreEqual(0.525117131839276, RslStatic.vRdc_a_m2, 0.0001)
        Assert.AreEqual(84.1457069611992, RslStatic.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a_m2 · ua_req · d = 0.525117 · 3326.987 · 170 ≈ 297000 N.
        Assert.AreEqual(296.999948171772, RslStatic.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, RslStatic.vmin_a_m2, 0.0001)
        ' Geometric mean of the X and Y values below: sqrt(0.6 · 0.3) = sqrt(0.18) ≈ 0.4243.
        Assert.AreEqual(0.424264068711929, RslStatic.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.6, RslStatic.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.3, RslStatic.MinRhoMomentsY, 0.0001)

        ' Entry 1 is exactly half of entry 0. This is the same 2 : 1 ratio as MinRhoMomentsX to
        ' MinRhoMomentsY (869.4 / 0.6 = 434.7 / 0.3 = 1449).
        Assert.AreEqual(3, RslStatic.As_Req.Count)
        ' 869.4 = β · VEd · 1.15 / fyk = 1.4 · 270000 · 1.15 / 500, in mm² with forces in N. This
        ' is the same form as As_Req(0) in the first test.
        Assert.AreEqual(869.4, RslStatic.As_Req(0), 0.0001)
        Assert.AreEqual(434.7, RslStatic.As_Req(1), 0.0001)
        Assert.AreEqual(341.495771312714, RslStatic.As_Req(2), 0.0001)


        ' AsReq is expected to hold the same three values as As_Req.
        Assert.AreEqual(3, RslStatic.AsReq.Count)
        Assert.AreEqual(869.4, RslStatic.AsReq(0), 0.0001)
        Assert.AreEqual(434.7, RslStatic.AsReq(1), 0.0001)
        Assert.AreEqual(341.495771312714, RslStatic.AsReq(2), 0.0001)

        ' Starts at As_Req(2) and rises by about 34.094 per entry: 341.496, 375.590, 409.684.
        Assert.AreEqual(3, RslStatic.AsReqUaDelta1cm.Count)
        Assert.AreEqual(341.495771312714, RslStatic.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(375.589888959772, RslStatic.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(409.684006606831, RslStatic.AsReqUaDelta1cm(2), 0.0001)

        'Anordnung
        Assert.AreEqual(12, RslStatic.Arrangement.LatticeGirders.Count)

        ' Each provided entry exceeds the matching As_Req entry (1214.0 > 869.4, 964.2 > 434.7,
        ' 624.5 > 341.5), consistent with IsSufficientReinforcement being True.
        Assert.AreEqual(3, RslStatic.Arrangement.AsProv.Count)
        Assert.AreEqual(1214.03795254601, RslStatic.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(964.244750809943, RslStatic.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(624.483004340166, RslStatic.Arrangement.AsProv(2), 0.0001)

        ' These flags are asserted before the per-girder checks, so an arrangement that fails is
        ' reported here rather than as a position mismatch further down.
        Assert.AreEqual(True, RslStatic.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, RslStatic.Arrangement.IsSuccess)
        Assert.AreEqual(True, RslStatic.Arrangement.IsSufficientReinforcement)
        Assert.AreEqual(418.912665843964, RslStatic.Arrangement.ls_prov.Value(mm), 0.0001)
        ' 184 and 269 reappear below as the X offsets of the girders at ±184 and ±269.
        Assert.AreEqual(184, RslStatic.Arrangement.MaxDistanceZoneC.Value(mm), 0.0001)
        Assert.AreEqual(269, RslStatic.Arrangement.MaxDistanceZoneD.Value(mm), 0.0001)

        ' The square column with c = 0 is expected to give rectangular inner and outer perimeters.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, RslStatic.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, RslStatic.OuterPerimeterType)

        ' Each list entry is cast to ISimpleLatticeGirder to read BasePoint, Direction, Height and
        ' Length. IsFrontOfColumn, IsIncludingDiagonals and Name are read from the list entry
        ' itself, so both access paths must stay valid.
        Dim lg As ISimpleLatticeGirder
        ' The indexes assume the list is ordered by ascending BasePoint.X, with the downward
        ' girder (Direction.Y = -1) before the upward one at equal X. Any change to that order
        ' shifts every check below. Downward girders start at Y = -125, half of b = 250 mm; upward
        ' ones start at Y = -85.
        lg = DirectCast(RslStatic.Arrangement.LatticeGirders(0), ISimpleLatticeGirder)
        ' Seven of the twelve girders point down from Y −125 (indexes 0 to 4, 6 and 9). Five point
        ' up from Y −85 (indexes 5, 7, 8, 10 and 11).
        Assert.AreEqual(-524, lg.BasePoint.X, 0.0001)
        Assert.AreEqual(-125, lg.BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, lg.Direction.X, 0.0001)
        Assert.AreEqual(-1, lg.Direction.Y, 0.0001)

        ' The girder height 160 matches the "16" in the name for every girder. The last number of
        ' the name is the length in cm (400 mm gives 40, 600 mm gives 60), which stays inside the
        ' 40 to 60 cm range set by MinLatticeGirderLength and MaxLatticeGirderLength.
        Assert.AreEqual(160, lg.Height, 0.0001)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400, lg.Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", RslStatic.Arrangement.LatticeGirders(0).Name)

        lg = DirectCast(RslStatic.Arrangement.LatticeGirders(1), ISimpleLatticeGirder)
        ' −269 lies 255 = 1.5 · d inside −524 and 85 = 0.5 · d outside −184.
        Assert.AreEqual(-269, lg.BasePoint.X, 0.0001)
        Assert.AreEqual(-125, lg.BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, lg.Direction.X, 0.0001)
        Assert.AreEqual(-1, lg.Direction.Y, 0.0001)
        Assert.AreEqual(160, lg.Height, 0.0001)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600, lg.Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", RslStatic.Arrangement.LatticeGirders(1).Name)

        lg = DirectCast(RslStatic.Arrangement.LatticeGirders(2), ISimpleLatticeGirder)
        Assert.AreEqual(-184, lg.BasePoint.X, 0.0001)
        Assert.AreEqual(-125, lg.BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, lg.Direction.X, 0.0001)
        Assert.AreEqual(-1, lg.Direction.Y, 0.0001)
        Assert.AreEqual(160, lg.Height, 0.0001)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400, lg.Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", RslStatic.Arrangement.LatticeGirders(2).Name)

        lg = DirectCast(RslStatic.Arrangement.LatticeGirders(3), ISimpleLatticeGirder)
        ' Girder 3 sits on the column centre line X = 0.
        Assert.AreEqual(0, lg.BasePoint.X, 0.0001)
        Assert.AreEqual(-125, lg.BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, lg.Direction.X, 0.0001)
        Assert.AreEqual(-1, lg.Direction.Y, 0.0001)
        Assert.AreEqual(160, lg.Height, 0.0001)
        ' This girder at X = 0 is the only one expected to be in front of the column and to
        ' include diagonals.
        Assert.AreEqual(True, RslStatic.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(True, RslStatic.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        ' At 600 mm it reaches from Y −125 to −725.
        Assert.AreEqual(600, lg.Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", RslStatic.Arrangement.LatticeGirders(3).Name)

        lg = DirectCast(RslStatic.Arrangement.LatticeGirders(4), ISimpleLatticeGirder)
        ' The downward girders alone are symmetric about X = 0: ±184 with 400 mm, ±269 with 600 mm
        ' and ±524 with 400 mm.
        Assert.AreEqual(184, lg.BasePoint.X, 0.0001)
        Assert.AreEqual(-125, lg.BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, lg.Direction.X, 0.0001)
        Assert.AreEqual(-1, lg.Direction.Y, 0.0001)
        Assert.AreEqual(160, lg.Height, 0.0001)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(400, lg.Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", RslStatic.Arrangement.LatticeGirders(4).Name)

        lg = DirectCast(RslStatic.Arrangement.LatticeGirders(5), ISimpleLatticeGirder)
        ' First upward girder. It shares X = 184 with downward girder 4 but starts 40 mm higher.
        Assert.AreEqual(184, lg.BasePoint.X, 0.0001)
        Assert.AreEqual(-85, lg.BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, lg.Direction.X, 0.0001)
        Assert.AreEqual(1, lg.Direction.Y, 0.0001)
        Assert.AreEqual(160, lg.Height, 0.0001)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400, lg.Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", RslStatic.Arrangement.LatticeGirders(5).Name)

        lg = DirectCast(RslStatic.Arrangement.LatticeGirders(6), ISimpleLatticeGirder)
        Assert.AreEqual(269, lg.BasePoint.X, 0.0001)
        Assert.AreEqual(-125, lg.BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, lg.Direction.X, 0.0001)
        Assert.AreEqual(-1, lg.Direction.Y, 0.0001)
        Assert.AreEqual(160, lg.Height, 0.0001)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600, lg.Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", RslStatic.Arrangement.LatticeGirders(6).Name)

        lg = DirectCast(RslStatic.Arrangement.LatticeGirders(7), ISimpleLatticeGirder)
        ' The upward girder at 269 is 600 mm long, like the downward one at the same X.
        Assert.AreEqual(269, lg.BasePoint.X, 0.0001)
        Assert.AreEqual(-85, lg.BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, lg.Direction.X, 0.0001)
        Assert.AreEqual(1, lg.Direction.Y, 0.0001)
        Assert.AreEqual(160, lg.Height, 0.0001)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600, lg.Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", RslStatic.Arrangement.LatticeGirders(7).Name)

        lg = DirectCast(RslStatic.Arrangement.LatticeGirders(8), ISimpleLatticeGirder)
        ' The layout is not mirrored about X = 0. Negative X holds only downward girders, and the
        ' upward girders at 396.5 and 604 have no negative counterpart.
        Assert.AreEqual(396.5, lg.BasePoint.X, 0.0001)
        ' 396.5 lies midway between 269 and 524, 127.5 = 0.75 · d from each.
        Assert.AreEqual(-85, lg.BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, lg.Direction.X, 0.0001)
        Assert.AreEqual(1, lg.Direction.Y, 0.0001)
        Assert.AreEqual(160, lg.Height, 0.0001)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400, lg.Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", RslStatic.Arrangement.LatticeGirders(8).Name)

        lg = DirectCast(RslStatic.Arrangement.LatticeGirders(9), ISimpleLatticeGirder)
        Assert.AreEqual(524, lg.BasePoint.X, 0.0001)
        Assert.AreEqual(-125, lg.BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, lg.Direction.X, 0.0001)
        Assert.AreEqual(-1, lg.Direction.Y, 0.0001)
        Assert.AreEqual(160, lg.Height, 0.0001)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400, lg.Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", RslStatic.Arrangement.LatticeGirders(9).Name)

        lg = DirectCast(RslStatic.Arrangement.LatticeGirders(10), ISimpleLatticeGirder)
        Assert.AreEqual(524, lg.BasePoint.X, 0.0001)
        Assert.AreEqual(-85, lg.BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, lg.Direction.X, 0.0001)
        Assert.AreEqual(1, lg.Direction.Y, 0.0001)
        Assert.AreEqual(160, lg.Height, 0.0001)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(400, lg.Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", RslStatic.Arrangement.LatticeGirders(10).Name)

        lg = DirectCast(RslStatic.Arrangement.LatticeGirders(11), ISimpleLatticeGirder)
        ' 604 = 524 + 80. This outermost upward girder has no downward partner at the same X.
        Assert.AreEqual(604, lg.BasePoint.X, 0.0001)
        Assert.AreEqual(-85, lg.BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, lg.Direction.X, 0.0001)
        Assert.AreEqual(1, lg.Direction.Y, 0.0001)
        Assert.AreEqual(160, lg.Height, 0.0001)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, RslStatic.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400, lg.Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", RslStatic.Arrangement.LatticeGirders(11).Name)

        ' lu starts at 255 = 1.5 · d and grows by b = 127.5 = 0.75 · d per section, with d = 170
        ' mm. Each section's uStart equals the previous uEnd and its veda equals the previous
        ' vede, so the sections form one unbroken strip. u is the mean of uStart and uEnd, e.g.
        ' (1398.022 + 1907.577) / 2 = 1652.800.
        Dim BondProofPririraList As IList(Of ProFi.Contracts.IBondProofValues) = DirectCast(pos.Results, IETAMultipleResults).BoundProofList
        ' b is reused for each section. Its member b.b is the section width, which is a different
        ' thing from this variable.
        Dim b As ProFi.Contracts.IBondProofValues
        b = BondProofPririraList(0)
        Assert.AreEqual(255, b.lu.Value(mm), 0.0001)
        Assert.AreEqual(127.5, b.b.Value(mm), 0.0001)
        Assert.AreEqual(1652.79977068221, b.u.Value(mm), 0.0001)
        Assert.AreEqual(1398.02228809085, b.uStart.Value(mm), 0.0001)
        Assert.AreEqual(1907.57725327357, b.uEnd.Value(mm), 0.0001)
        ' Au rises by about 0.0766 m² per section through section 7. It then rises by 0.0763 to
        ' section 8 and by 0.0511 to each of sections 9 and 10.
        Assert.AreEqual(0.248836546724757, b.Au.Value(m2), 0.0001)
        Assert.AreEqual(2.44391354365654, b.veda.Value(N_mm2), 0.0001)
        ' ved lies between veda and vede in every section but is not their plain mean: (2.4439 +
        ' 1.7823) / 2 = 2.1131, against the asserted 2.0625.
        Assert.AreEqual(2.0624964937844, b.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(1.78228647435409, b.vede.Value(N_mm2), 0.0001)
        ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are expected to be identical in all twelve sections.
        ' vRd_sy_HDB is non-zero only in sections 0 to 2 and is 0 from section 3 on.
        Assert.AreEqual(0.408, b.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(2.29481677388337, b.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, b.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, b.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        ' Zero because ved is already covered here: 2.062 < 0.408 + 0.148 + 2.295. Sections 1 and
        ' 2 are covered the same way while vRd_sy_HDB is non-zero.
        Assert.AreEqual(0, b.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.req_Distance_ZT.Value(mm), 0.0001)

        b = BondProofPririraList(1)
        ' 382.5 = 255 + 127.5.
        Assert.AreEqual(382.5, b.lu.Value(mm), 0.0001)
        Assert.AreEqual(127.5, b.b.Value(mm), 0.0001)
        Assert.AreEqual(2162.35473586493, b.u.Value(mm), 0.0001)
        Assert.AreEqual(1907.57725327357, b.uStart.Value(mm), 0.0001)
        Assert.AreEqual(2417.13221845629, b.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.325442320087136, b.Au.Value(m2), 0.0001)
        Assert.AreEqual(1.78228647435409, b.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(1.56750960607258, b.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(1.3974749725716, b.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, b.vRd_c.Value(N_mm2), 0.0001)
        ' vRd_sy_HDB falls from 2.295 to 2.039 to 1.088 over sections 0 to 2, then drops to 0.
        Assert.AreEqual(2.03867712281911, b.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, b.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, b.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.req_Distance_ZT.Value(mm), 0.0001)

        b = BondProofPririraList(2)
        Assert.AreEqual(510, b.lu.Value(mm), 0.0001)
        Assert.AreEqual(127.5, b.b.Value(mm), 0.0001)
        Assert.AreEqual(2645.66530854908, b.u.Value(mm), 0.0001)
        Assert.AreEqual(2417.13221845629, b.uStart.Value(mm), 0.0001)
        ' uEnd − uStart is 509.555 mm in sections 0 and 1, 457.066 mm in section 2 and 109.002 mm
        ' in each section from 3 to 10.
        Assert.AreEqual(2874.19839864186, b.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.402048093449515, b.Au.Value(m2), 0.0001)
        Assert.AreEqual(1.00472056851553, b.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.914420873376884, b.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.838157623484415, b.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, b.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(1.08753481022639, b.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, b.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, b.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.req_Distance_ZT.Value(mm), 0.0001)

        b = BondProofPririraList(3)
        Assert.AreEqual(637.5, b.lu.Value(mm), 0.0001)
        Assert.AreEqual(127.5, b.b.Value(mm), 0.0001)
        Assert.AreEqual(2928.69934956687, b.u.Value(mm), 0.0001)
        Assert.AreEqual(2874.19839864186, b.uStart.Value(mm), 0.0001)
        Assert.AreEqual(2983.20030049189, b.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.478653866811893, b.Au.Value(m2), 0.0001)
        Assert.AreEqual(0.838157623484415, b.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.818753078367446, b.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.799746000374064, b.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, b.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, b.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, b.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        ' When vRd_sy_HDB is 0, req_vRd_sy_ZT equals ved - vRd_c - vRd_sy_MT: 0.818753 - 0.408 -
        ' 0.147581 = 0.263172. Sections 4 to 10 follow the same rule, for example 0.781115 -
        ' 0.555581 = 0.225534. req_Distance_ZT is 440 wherever something is required and 0
        ' wherever nothing is.
        Assert.AreEqual(0.263171634309475, b.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(440, b.req_Distance_ZT.Value(mm), 0.0001)

        b = BondProofPririraList(4)
        Assert.AreEqual(765, b.lu.Value(mm), 0.0001)
        Assert.AreEqual(127.5, b.b.Value(mm), 0.0001)
        Assert.AreEqual(3037.70125141689, b.u.Value(mm), 0.0001)
        Assert.AreEqual(2983.20030049189, b.uStart.Value(mm), 0.0001)
        Assert.AreEqual(3092.2022023419, b.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.555259640174272, b.Au.Value(m2), 0.0001)
        Assert.AreEqual(0.799746000374064, b.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.78111499602176, b.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.762840180093092, b.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, b.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, b.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, b.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        ' req_vRd_sy_ZT falls each section as ved falls: by 0.0376 from section 3 to 4, shrinking
        ' to 0.0309 from section 9 to 10.
        Assert.AreEqual(0.225533551963789, b.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(440, b.req_Distance_ZT.Value(mm), 0.0001)

        b = BondProofPririraList(5)
        Assert.AreEqual(892.5, b.lu.Value(mm), 0.0001)
        Assert.AreEqual(127.5, b.b.Value(mm), 0.0001)
        Assert.AreEqual(3146.70315517426, b.u.Value(mm), 0.0001)
        Assert.AreEqual(3092.2022023419, b.uStart.Value(mm), 0.0001)
        Assert.AreEqual(3201.20410800662, b.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.63186541353665, b.Au.Value(m2), 0.0001)
        Assert.AreEqual(0.762840180093092, b.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.744903044568285, b.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.727286342742798, b.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, b.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, b.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, b.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.189321600510313, b.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(440, b.req_Distance_ZT.Value(mm), 0.0001)

        b = BondProofPririraList(6)
        Assert.AreEqual(1020, b.lu.Value(mm), 0.0001)
        Assert.AreEqual(127.5, b.b.Value(mm), 0.0001)
        Assert.AreEqual(3255.70505702428, b.u.Value(mm), 0.0001)
        Assert.AreEqual(3201.20410800662, b.uStart.Value(mm), 0.0001)
        Assert.AreEqual(3310.20600604195, b.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.708471186899029, b.Au.Value(m2), 0.0001)
        Assert.AreEqual(0.727286342742798, b.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.709973983135221, b.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.692950932342619, b.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, b.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, b.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, b.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.154392539077249, b.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(440, b.req_Distance_ZT.Value(mm), 0.0001)

        b = BondProofPririraList(7)
        Assert.AreEqual(1147.5, b.lu.Value(mm), 0.0001)
        Assert.AreEqual(127.5, b.b.Value(mm), 0.0001)
        Assert.AreEqual(3364.7069588743, b.u.Value(mm), 0.0001)
        Assert.AreEqual(3310.20600604195, b.uStart.Value(mm), 0.0001)
        Assert.AreEqual(3419.20791170666, b.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.785076960261408, b.Au.Value(m2), 0.0001)
        Assert.AreEqual(0.692950932342619, b.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.676203131073926, b.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.659717417983944, b.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, b.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, b.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, b.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.120621687015954, b.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(440, b.req_Distance_ZT.Value(mm), 0.0001)

        b = BondProofPririraList(8)
        Assert.AreEqual(1275, b.lu.Value(mm), 0.0001)
        Assert.AreEqual(127.5, b.b.Value(mm), 0.0001)
        Assert.AreEqual(3473.70886072432, b.u.Value(mm), 0.0001)
        Assert.AreEqual(3419.20791170666, b.uStart.Value(mm), 0.0001)
        Assert.AreEqual(3528.20980974199, b.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.861330155749191, b.Au.Value(m2), 0.0001)
        Assert.AreEqual(0.659717417983944, b.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.643481457637156, b.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.627483675363605, b.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, b.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, b.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, b.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0879000135791846, b.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(440, b.req_Distance_ZT.Value(mm), 0.0001)

        b = BondProofPririraList(9)
        Assert.AreEqual(1402.5, b.lu.Value(mm), 0.0001)
        Assert.AreEqual(127.5, b.b.Value(mm), 0.0001)
        Assert.AreEqual(3582.71076257435, b.u.Value(mm), 0.0001)
        Assert.AreEqual(3528.20980974199, b.uStart.Value(mm), 0.0001)
        Assert.AreEqual(3637.2117154067, b.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.912400671324111, b.Au.Value(m2), 0.0001)
        Assert.AreEqual(0.627483675363605, b.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.61171320086725, b.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.596159816701444, b.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, b.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, b.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, b.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.0561317568092785, b.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(440, b.req_Distance_ZT.Value(mm), 0.0001)

        b = BondProofPririraList(10)
        Assert.AreEqual(1530, b.lu.Value(mm), 0.0001)
        Assert.AreEqual(127.5, b.b.Value(mm), 0.0001)
        Assert.AreEqual(3691.71266442437, b.u.Value(mm), 0.0001)
        Assert.AreEqual(3637.2117154067, b.uStart.Value(mm), 0.0001)
        Assert.AreEqual(3746.21361344203, b.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.963471186899029, b.Au.Value(m2), 0.0001)
        Assert.AreEqual(0.596159816701444, b.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.580813908717645, b.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.565666421030777, b.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, b.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, b.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, b.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        ' 0.580814 − 0.555581 = 0.025233, the smallest positive requirement in the list.
        Assert.AreEqual(0.0252324646596735, b.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(440, b.req_Distance_ZT.Value(mm), 0.0001)

        b = BondProofPririraList(11)
        ' The last section is shorter, with b = 85.8 instead of 127.5, so Au drops from 0.963 to
        ' 0.677 m2 even though lu keeps rising.
        Assert.AreEqual(1636.65, b.lu.Value(mm), 0.0001)
        ' 85.8000000000002 carries a floating-point residue far below the 0.0001 delta. lu rose
        ' from 1530 by (127.5 + 85.8) / 2 = 106.65, which fits lu marking the middle of each
        ' section.
        Assert.AreEqual(85.8000000000002, b.b.Value(mm), 0.0001)
        Assert.AreEqual(3782.8891678499, b.u.Value(mm), 0.0001)
        Assert.AreEqual(3746.21361344203, b.uStart.Value(mm), 0.0001)
        ' uEnd − uStart here is 73.351 mm, smaller than the 109.002 mm of the sections before.
        Assert.AreEqual(3819.56472225776, b.uEnd.Value(mm), 0.0001)
        Assert.AreEqual(0.677106797495507, b.Au.Value(m2), 0.0001)
        Assert.AreEqual(0.565666421030777, b.veda.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.555580497163774, b.ved.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.545578072685726, b.vede.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.408, b.vRd_c.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.vRd_sy_HDB.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, b.vRd_sy_MT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, b.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
        ' ved - vRd_c - vRd_sy_MT = 0.555580 - 0.555581 differs from zero by only about 1e-6,
        ' inside the 0.0001 tolerance, so this section needs no extra reinforcement.
        Assert.AreEqual(0, b.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
        Assert.AreEqual(0, b.req_Distance_ZT.Value(mm), 0.0001)

    End Sub

End Class
