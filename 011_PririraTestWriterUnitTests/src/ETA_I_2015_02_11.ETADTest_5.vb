' Builds one complete input position for design code ETAD, unit case 5, runs the calculation on it
' and pins the results to fixed expected numbers. The case is an 800 × 1600 mm column under 850 kN
' in a 270 mm C40/50 slab. Data flows one way: the HDBPosition is filled in cm, kN and percent,
' then handed to Me.ViewController.Model. Me.Calculation.Start() then computes, and the static
' CalculationEU result is read back through two casts. The asserts follow the printed report
' sections kept as comments, from geometry through perimeters, resistances and reinforcement to
' the 26 placed lattice girders, mostly in mm and N. Changing any single input therefore shifts
' many expectations at once.
Imports Pririra.Calculation.ETA
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports Pririra.Contracts
Imports ProFi.Contracts
Imports ProFi.Project
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting


Partial Public Class ETA_I_2015_02_11

    ''' <summary>
    ''' The "FDB II" category lets the test runner select or exclude this test as a group. The
    ''' method takes no arguments and works only through the ViewController and Calculation members
    ''' of this partial class.
    ''' </summary>
    <TestMethod(), TestCategory("FDB II")>
    Public Sub ETADTest_5()

        ' A fresh HDBPosition is filled property by property. All of it has to be set before the
        ' model is assigned and the calculation started further down.
        Dim hdbPos As New HDBPosition
        ' Design code, unit case and product together identify this case; the method name repeats
        ' the code and the case number.
        hdbPos.Common.DesignCode = "ETAD"
        hdbPos.Common.UnitCase = 5
        hdbPos.Common.Product = EProduct.Pririra

        ' Every one of the 26 girders asserted at the end has Direction.Y = 0 and Direction.X =
        ' ±1, which matches this horizontal direction.
        hdbPos.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        hdbPos.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        hdbPos.Pririra.JointParallelToFDB = False
        hdbPos.Pririra.JointPerpendicularToFDB = False
        ' The 5 cm upper loop appears again as the "/ 5" in every expected girder name, such as
        ' "FDB 21 / 5 - 40", next to a 21 that matches the asserted girder height of 210 mm.
        hdbPos.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        hdbPos.Pririra.VerificationOfShear = True

        hdbPos.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' A zero distance to the column face agrees with the front-of-column girders expected at X
        ' = ±400 mm, which is exactly half of the 800 mm side a.
        hdbPos.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' Lengths are limited to 40–80 cm. Every expected girder is 400 or 600 mm long, inside
        ' that 400–800 mm range, and the "- 40" or "- 60" suffix of its name is that length in cm.
        hdbPos.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        hdbPos.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80

        hdbPos.Pririra.ArrangeFdbIIConstructively = False
        hdbPos.Pririra.ArrangementStrategy = EArrangementStrategy.Standard

        ' With staggering off, the expected outer rows all reuse the same X positions (±20 and
        ' ±620 mm), so rows are not offset against each other.
        hdbPos.Pririra.ElementStaggering = False

        ' Centre alignment together with the 4 cm joint width below matches the layout asserted at
        ' the end. Mirrored girders start at X = +20 and −20 mm and point away from each other,
        ' leaving a 40 mm gap centred on X = 0.
        hdbPos.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        hdbPos.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center

        hdbPos.Pririra.JointWidth.Value(Linear.cm) = 4.0

        hdbPos.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        hdbPos.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Default
        ' Both yield strengths are given in MN/m² through the Distributedload unit, 500 each
        ' (equal to 500 N/mm²).
        hdbPos.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        hdbPos.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500

        ' Bar diameters are given in mm while the geometry uses cm. Every quantity is written
        ' through Value with an explicit unit, so mixing units here is allowed.
        hdbPos.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        hdbPos.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        ' h = 27 cm and dm = 23 cm come back as cal.h = 270 and cal.d = 230, so the result stores
        ' millimetres. d = 230 mm is the value that drives kappa and u1 below.
        hdbPos.Geometry.Slab.h.Value(Linear.cm) = 27
        hdbPos.Geometry.Slab.dm.Value(Linear.cm) = 23
        ' Sides a = 80 cm and b = 160 cm and dimensions c = e = 30 cm are reported by the result
        ' as 800, 1600, 300 and 300 mm.
        hdbPos.Geometry.Column.a.Value(Linear.cm) = 80
        hdbPos.Geometry.Column.b.Value(Linear.cm) = 160
        hdbPos.Geometry.Column.c.Value(Linear.cm) = 30
        hdbPos.Geometry.Column.e.Value(Linear.cm) = 30
        ' All four edge flags are false and automatic influence is off. The expected girder layout
        ' is symmetric about both the X and the Y axis.
        hdbPos.Geometry.Column.IsEdgeLeft = False
        hdbPos.Geometry.Column.IsEdgeRight = False
        hdbPos.Geometry.Column.IsEdgeUp = False
        hdbPos.Geometry.Column.IsEdgeDown = False
        hdbPos.Geometry.Column.IsAutoInfluence = False

        hdbPos.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        ' LX and LY are set through an indexer that takes the unit, unlike the .Value(...) form
        ' used elsewhere; both are 800 cm.
        hdbPos.Geometry.Slab.LX(Linear.cm) = 800
        hdbPos.Geometry.Slab.LY(Linear.cm) = 800
        hdbPos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab

        ' The result is later divided by 1000 to compare with 850, so cal.VEd holds newtons.
        hdbPos.Loads.StaticLoad.VEd.Value(Pointload.kN) = 850
        hdbPos.Loads.StaticLoad.LoadIncreasePercent = 10

        ' Ratio mode is selected before the provider is cast. The CType on the next line requires
        ' RhoProvider to be a rhoSimple and throws InvalidCastException otherwise. The 0.71
        ' written there comes back unchanged as cal.roh.
        hdbPos.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        CType(hdbPos.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 0.71
        ' Co and Cu are 3 cm each; the result reports co = cu = 30, again in mm.
        hdbPos.Geometry.Slab.Co.Value(Linear.cm) = 3
        hdbPos.Geometry.Slab.Cu.Value(Linear.cm) = 3

        ' The concrete grade is passed as a plain string and asserted back verbatim.
        hdbPos.Geometry.Slab.Concrete = "C40/50"

        ' Anchor and element arrangement are left on "auto", with no special arrangement and an
        ' undefined type. With these values the calculation arrives at the 26 girders asserted at
        ' the end.
        hdbPos.Arrangement.AnchorChoice = "auto"
        hdbPos.Arrangement.Combinations.IsSpecialArrangement = False
        hdbPos.Arrangement.Combinations.ElementsArrangement = "auto"
        hdbPos.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
        ' InnerOptions is set to 0 on the perimeter option fetched by its interface type. The
        ' result reports both inner and outer perimeter types as Rectangular.
        hdbPos.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0

        ' try initial calculation
        Me.ViewController.Model = hdbPos
        ' Start is called only after the model is assigned. The asserts read results straight
        ' after it, so they rely on Start having finished by the time it returns.
        Me.Calculation.Start()

        ' Two casts are chained: the strategy must be a MultipleCalculation and its
        ' StaticCalculation a CalculationEU. CType throws InvalidCastException otherwise, which
        ' fails the test before any assert runs.
        Dim cal As CalculationEU = CType(CType(Me.Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        '     GEOMETRY SLAB
        ' Lx                          800.000 [cm]
        ' Ly                          800.000 [cm]
        ' h                           270.000 [mm]
        ' d                           230.000 [mm]
        ' dm                          230.000 [mm]

        '     GEOMETRY COLUMN
        ' a                           800.000 [mm]
        ' b                         1.600e+003 [mm]
        ' co                          300.000 [mm]
        ' cu                          300.000 [mm]
        ' e                           300.000 [mm]
        ' PenetrationDepth           0.000 [mm]


        Assert.AreEqual(850, cal.VEd / 1000, 0.0001)
        ' BetaFactor = 1 + LoadIncreasePercent / 100 = 1 + 10 / 100 = 1.1, which lifts the 850 kN
        ' load to 935 kN for the resistance checks below.
        Assert.AreEqual(1.1, cal.BetaFactor, 0.0001)
        Assert.AreEqual(270, cal.h, 0.0001)
        Assert.AreEqual(230, cal.d, 0.0001)
        Assert.AreEqual(800, cal.a, 0.0001)
        Assert.AreEqual(1600, cal.b, 0.0001)
        Assert.AreEqual(300, cal.c, 0.0001)
        Assert.AreEqual(300, cal.e, 0.0001)
        ' co and cu come from the 3 cm covers, giving 30 mm. c and e above come from the 30 cm
        ' column dimensions, giving 300 mm, so these pairs must not be mixed up.
        Assert.AreEqual(30, cal.co, 0.0001)
        Assert.AreEqual(30, cal.cu, 0.0001)
        Assert.AreEqual("C40/50", cal.Concrete)

        '     ROH Details
        ' roh                         0.71 [%]
        Assert.AreEqual(0.71, cal.roh, 0.0001)

        '     CRITICAL PERIMETER / SHEAR CONTROL PERIMETER
        ' u0                          2513.27412287183 [mm]
        ' u1                          5403.53936417444 [mm]
        ' kappa                       1.93250480824031 [-]

        Assert.AreEqual(2513.27412287183, cal.u0, 0.0001)
        ' u0 = 2513.274… equals 800·π. u1 = 5403.539… equals π·(800 + 4·230) = π·1720, which is
        ' u0's 800 mm widened by 2d = 460 mm on each side.
        Assert.AreEqual(5403.53936417444, cal.u1, 0.0001)
        ' kappa = 1 + √(200 / d) = 1 + √(200 / 230) = 1 + 0.93250… = 1.93250….
        Assert.AreEqual(1.93250480824031, cal.kappa, 0.0001)

        '     SHEAR RESISTANCE OF CRITICAL PERIMETER u1
        ' CRdc                        0.12 [-]
        ' vRdc_m2                     0.707524162403111 [N/mm²] !!!diff!!!
        ' min vRdc,m,crit.           136.775008602057 [kN/m]
        ' VEd                        850.000 [kN]
        ' VRdmax                     1846.57404205983 [kN]

        Assert.AreEqual(0.12, cal.CRdc, 0.0001)
        ' The asserted property is vRdc1_m2 in N/mm², not the vRdc_m2 label used in the report
        ' above.
        Assert.AreEqual(0.707524162403111, cal.vRdc1_m2, 0.0001)
        ' min_vRdc_m_crit = vmin_m2 · d = 0.594673950443727 × 230 = 136.775 N/mm, which is the
        ' kN/m figure in the report.
        Assert.AreEqual(136.775008602057, cal.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(850, cal.VEd / 1000, 0.0001)
        ' VRdmax is compared in kN after dividing by 1000. 1846.57 kN stays above both VEd = 850
        ' kN and β·VEd = 935 kN.
        Assert.AreEqual(1846.57404205983, cal.VRdmax / 1000, 0.0001)

        '     REQUIRED CRITICAL PERIMETER
        ' kmod                        1.000
        ' ks                          0.594673950443727 [MN/m2]
        ' ua_req                     6836.04849140338 [mm]
        ' ls_req                     342.990415096283 [mm]
        ' ls_prov                    342.990415096283 [mm]
        ' ua_prov                    6297.35325179111 [mm]

        Assert.AreEqual(0.594673950443727, cal.vmin_m2, 0.0001)
        ' ua_req = β·VEd / min_vRdc_m_a = 935000 N / 136.775008602057 N/mm = 6836.05 mm.
        Assert.AreEqual(6836.04849140338, cal.ua_req, 0.0001)
        ' ls_req follows from ua_req: 6836.05 / π = 2175.98, and (2175.98 − 800) / 2 = 687.99.
        ' That equals ls_req + 1.5·230, so ls_req = 687.99 − 345 = 342.99 mm.
        Assert.AreEqual(342.990415096283, cal.ls_req, 0.0001)
        ' The provided length equals the required one in this case, to the last digit.
        Assert.AreEqual(342.990415096283, cal.ls_prov, 0.0001)

        '     SHEAR RESISTANCE OF CRITICAL PERIMETER ua
        ' CRd,c                       0.1 [-]
        ' vRdc,a in MN/m2            0.707524162403111 [N/mm²] !!!diff!!!
        ' vRdc,m,a                   136.775008602057 [kN/m]
        ' VRd,c,a                    935.000167087665 [kN]
        ' VEd                        850.000 [kN]
        ' vmin,a in MN/m2            0.594673950443727 [N/mm²]

        Assert.AreEqual(0.1, cal.CRdc_a, 0.0001)
        ' vRdc_a_m2 = vRdc1_m2 · CRdc_a / CRdc = 0.707524162403111 × 0.1 / 0.12 =
        ' 0.589603468669259 N/mm². The assert holds this scaled value rather than the 0.7075
        ' printed in the report lines above.
        Assert.AreEqual(0.589603468669259, cal.vRdc_a_m2, 0.0001)
        ' min_vRdc_m_a = vmin_a_m2 · d = 0.594673950443727 × 230 = 136.775. vRdc_a_m2 · d would
        ' give only 135.61, so the vmin-based figure is the one expected.
        Assert.AreEqual(136.775008602057, cal.min_vRdc_m_a, 0.0001)
        ' VRdc_a = 136.775008602057 × 6836.04849140338 ≈ 935000.17 N, i.e. β·VEd = 1.1 × 850 kN.
        ' Dividing by 1000 compares it in kN.
        Assert.AreEqual(935.000167087665, cal.VRdc_a / 1000, 0.0001)
        ' This is the same value as vmin_m2 asserted for the critical perimeter.
        Assert.AreEqual(0.594673950443727, cal.vmin_a_m2, 0.0001)

        '     MINIMUM REINFORCEMENT STRATEGY
        ' MinRhoMoments       0.520
        ' MinRhoMomentsX      0.520
        ' MinRhoMomentsY      0.520
        ' MinRhoShear                0.770 [%]
        ' MinRhoShearX               0.000 [%]
        ' MinRhoShearY               0.000 [%]

        Assert.AreEqual(0.52, cal.MinRhoMoments, 0.0001)
        ' The moment minimum and its X and Y variants are all 0.52. The MinRhoShear values listed
        ' in the report are not asserted.
        Assert.AreEqual(0.52, cal.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.52, cal.MinRhoMomentsY, 0.0001)

        '     REQUIRED REINFORCEMENT
        ' As_Req             2150.5, 525.098587433497

        Assert.AreEqual(2, cal.As_Req.Count)
        ' As_Req holds exactly two entries. Index 1 (525.098587433497) is also the first entry of
        ' the AsReqUaDelta1cm series below.
        Assert.AreEqual(2150.5, cal.As_Req(0), 0.0001)
        Assert.AreEqual(525.098587433497, cal.As_Req(1), 0.0001)

        ' As_ReqUaDelta1cm             525.098587433497, 587.43192076683, 649.765254100164, 712.098587433497, 774.43192076683, 836.765254100164, 899.098587433497, 961.43192076683, 1023.76525410016

        Assert.AreEqual(2, cal.AsReq.Count)
        ' AsReq is a separate property expected to hold the same two values as As_Req. A change to
        ' either must keep them equal for the test to pass.
        Assert.AreEqual(2150.5, cal.AsReq(0), 0.0001)
        Assert.AreEqual(525.098587433497, cal.AsReq(1), 0.0001)

        ' The nine entries rise by a constant 62.3333… (587.43192 − 525.09859 = 62.33333), so
        ' entry i = 525.0986 + i × 62.3333. Entry 8 is 525.0986 + 498.6667 = 1023.7653.
        Assert.AreEqual(9, cal.AsReqUaDelta1cm.Count)
        Assert.AreEqual(525.098587433497, cal.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(587.43192076683, cal.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(649.765254100164, cal.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(712.098587433497, cal.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(774.43192076683, cal.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(836.765254100164, cal.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(899.098587433497, cal.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(961.43192076683, cal.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(1023.76525410016, cal.AsReqUaDelta1cm(8), 0.0001)

        ' ARRANGEMENT
        ' Number of languages 26
        ' 
        ' FDB 21 / 5 - 40     
        ' dmL = 210.000 [mm]
        ' dmD = 210.000 [mm]
        ' sqrt(2)*dmD         297.02356277924 [mm]
        ' lk                          400.000 [mm]
        ' lR                          1200.000 [mm]

        Assert.AreEqual(26, cal.Arrangement.LatticeGirders.Count())

        ' As_Prov              
        ' Asprov             4634.41422291239, 1153.22790860957

        Assert.AreEqual(2, cal.Arrangement.AsProv.Count)
        ' AsProv(0) = 4634.41 exceeds As_Req(0) = 2150.5, and AsProv(1) = 1153.23 exceeds
        ' As_Req(1) = 525.10. This matches IsSufficientReinforcement being True below.
        Assert.AreEqual(4634.41422291239, cal.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(1153.22790860957, cal.Arrangement.AsProv(1), 0.0001)

        'IsAllowableDistanceMaintained        True
        'IsSuccess                            True
        'IsSufficientReinforcement            True
        Assert.AreEqual(True, cal.Arrangement.IsAllowableDistanceMaintained)
        ' All three arrangement flags are expected True; this layout is a passing case.
        Assert.AreEqual(True, cal.Arrangement.IsSuccess)
        Assert.AreEqual(True, cal.Arrangement.IsSufficientReinforcement)

        ' Arrangement.ls_prov is a unit-carrying quantity read in mm. It must equal the plain
        ' number cal.ls_prov asserted earlier.
        Assert.AreEqual(342.990415096283, cal.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' MaxDistanceZoneD (480) is twice MaxDistanceZoneC (240). The expected rows at Y = −240, 0
        ' and +240 are spaced exactly 240 mm apart.
        Assert.AreEqual(240, cal.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(480, cal.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, cal.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, cal.OuterPerimeterType)

        ' The girder list runs by rows from the most negative Y to the most positive. Within a
        ' row, girders pointing +X come first, then −X, each side inner before outer. The asserts
        ' index by position, so reordering the output breaks them even with identical geometry.
        Assert.AreEqual(20, cal.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' The outermost rows sit at Y = ±727.990415096283 mm, which is ls_prov (342.990415096283)
        ' plus exactly 385 mm. Each of these rows carries a single 400 mm girder per side.
        Assert.AreEqual(-727.990415096283, cal.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cal.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Every girder has height 210, matching dmL = dmD = 210.000 mm in the report.
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        ' IsFrontOfColumn and IsIncludingDiagonals are both False for every girder outside the
        ' rows at Y = −240, 0 and +240, and both True inside them.
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(0).Name)

        ' Girder 1 mirrors girder 0: base X −20 instead of +20 and Direction.X −1, so the pair
        ' runs outward from the 40 mm central gap.
        Assert.AreEqual(-20, cal.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-727.990415096283, cal.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(1).Name)

        ' The rows at Y = ±595 and ±480 hold four girders each. On each side a 600 mm piece starts
        ' at X = ±20, followed by a 400 mm piece, so each side spans 20 to 1020 mm.
        Assert.AreEqual(20, cal.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-595, cal.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cal.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600, cal.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 60", cal.Arrangement.LatticeGirders(2).Name)

        ' Girder 3 starts at X = 620, which is girder 2's base 20 plus its 600 mm length, so the
        ' two pieces abut with no gap.
        Assert.AreEqual(620, cal.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-595, cal.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cal.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(3).Name)

        ' The −X side of the row repeats the same 600-then-400 sequence with negated base points
        ' and direction.
        Assert.AreEqual(-20, cal.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-595, cal.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, cal.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 60", cal.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(-620, cal.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-595, cal.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(5).Name)

        ' The row at −480 lies 115 mm inward of −595, while rows from −480 inward are spaced 240
        ' mm apart.
        Assert.AreEqual(20, cal.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-480, cal.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cal.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600, cal.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 60", cal.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(620, cal.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-480, cal.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cal.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(7).Name)

        Assert.AreEqual(-20, cal.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-480, cal.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600, cal.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 60", cal.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(-620, cal.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-480, cal.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(9).Name)

        ' In the first front-of-column row (Y = −240), girders start at X = ±400, half of a = 800
        ' mm, and run outward.
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, cal.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cal.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(-400, cal.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, cal.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(11).Name)

        ' The centre row at Y = 0 uses 600 mm girders, while the rows at ±240 on either side use
        ' 400 mm ones.
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cal.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(600, cal.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 60", cal.Arrangement.LatticeGirders(12).Name)

        Assert.AreEqual(-400, cal.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600, cal.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 60", cal.Arrangement.LatticeGirders(13).Name)

        ' The row at Y = +240 mirrors the row at −240 about the X axis, with the same lengths and
        ' flags.
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(240, cal.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cal.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(-400, cal.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(240, cal.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(15).Name)

        ' From here the positive-Y rows repeat the negative-Y pattern in reverse order: 480, then
        ' 595, then 727.99.
        Assert.AreEqual(20, cal.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(480, cal.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cal.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, cal.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 60", cal.Arrangement.LatticeGirders(16).Name)

        Assert.AreEqual(620, cal.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(480, cal.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cal.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(17).Name)

        Assert.AreEqual(-20, cal.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(480, cal.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600, cal.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 60", cal.Arrangement.LatticeGirders(18).Name)

        Assert.AreEqual(-620, cal.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(480, cal.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(19).Name)

        ' Same four-girder pattern at Y = +595 as at −595.
        Assert.AreEqual(20, cal.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(595, cal.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cal.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600, cal.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 60", cal.Arrangement.LatticeGirders(20).Name)

        Assert.AreEqual(620, cal.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(595, cal.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cal.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(21).Name)

        Assert.AreEqual(-20, cal.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(595, cal.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600, cal.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 60", cal.Arrangement.LatticeGirders(22).Name)

        Assert.AreEqual(-620, cal.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(595, cal.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(23).Name)

        ' The final pair mirrors girders 0 and 1 at Y = +727.990415096283, closing the symmetric
        ' layout with 26 girders in total.
        Assert.AreEqual(20, cal.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(727.990415096283, cal.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cal.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(24).Name)

        Assert.AreEqual(-20, cal.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(727.990415096283, cal.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cal.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(0, cal.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(210, cal.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400, cal.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 21 / 5 - 40", cal.Arrangement.LatticeGirders(25).Name)

    End Sub

End Class
