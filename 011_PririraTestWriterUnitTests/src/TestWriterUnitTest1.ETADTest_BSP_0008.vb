' Runs one end-to-end punching-shear calculation under the ETAD design code for a square interior
' column. It fills a fresh HDBPosition with slab, column, load, material and lattice-girder
' settings, hands it to the view controller as the model, and starts the shared calculation. It
' then casts the static CalculationEU result out of the multiple-calculation strategy and checks
' the intermediate design values, the required and provided reinforcement per zone, and all 52
' placed girders by position, direction, height, flags, length and name. Inputs are given in cm,
' kN and MN/m², while most results are read back in mm and N, so each expected number reflects
' that conversion.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia.Common
Imports ProFi.Project
Imports ProFi.Contracts
Imports SellaVia.TestWriter.Contracts
Imports SellaVia.Data
Imports Pririra.TestWriter.PririraModel
Imports SellaVia.Measurement
Imports SellaVia.TestWriter
Imports ProFi.Document
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts

Partial Public Class TestWriterUnitTest1
    'Integration Tests 7000 - 8000

    <TestMethod()>
    <TestCategory("FDB II")>
    Public Sub ETADTest_BSP_0008()

        ' The position object is local to this test, and all the inputs below are set on it before
        ' it is handed to the controller as the model at the end of the setup.
        Dim hdbPosition As New HDBPosition

        'ETAD testing
        'Masurio calculation test

        'Setup
        hdbPosition.Common.DesignCode = "ETAD"
        hdbPosition.Common.UnitCase = 1
        'MASURIO Input


        hdbPosition.Common.Product = EProduct.Pririra
        ' The horizontal girder direction shows up in the results: every asserted girder has
        ' Direction.Y = 0 and Direction.X = ±1, so all girders run along the X axis.
        hdbPosition.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        hdbPosition.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        hdbPosition.Pririra.JointParallelToFDB = False
        hdbPosition.Pririra.JointPerpendicularToFDB = False
        hdbPosition.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        hdbPosition.Pririra.VerificationOfShear = False


        'new Eurocode input

        hdbPosition.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' A zero distance to the column face fits the girders that are flagged IsFrontOfColumn,
        ' which start exactly at X = ±250, half of the 500 mm column width.
        hdbPosition.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' These bounds fit the expected layout: each placed girder is 400, 600 or 800 mm long, so
        ' all lie between 40 and 80 cm, and several reach the 80 cm maximum.
        hdbPosition.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        hdbPosition.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        hdbPosition.Pririra.ArrangeFdbIIConstructively = False
        ' With the standard strategy and no staggering, the expected rows are straight chains that
        ' start at fixed X offsets: ±20 mm beside the centre line, or ±250 mm at the column face.
        hdbPosition.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        hdbPosition.Pririra.ElementStaggering = False
        hdbPosition.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        hdbPosition.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        hdbPosition.Pririra.JointWidth.Value(Linear.cm) = 4

        hdbPosition.Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.smooth
        hdbPosition.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Default
        ' A fyk of 500 MN/m² equals 500 N/mm² and drives the first required area: 1.1 × 810 000 N
        ' / (500 / 1.15 N/mm²) = 2049.3 mm², the value expected for As_Req(0).
        hdbPosition.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        hdbPosition.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        hdbPosition.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        hdbPosition.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12



        'MASURIO Slab input
        hdbPosition.Geometry.Slab.h.Value(Linear.cm) = 21
        ' dm of 18 cm becomes the effective depth d = 180 mm in the results. It feeds u1 = 2000 +
        ' 2π × (2 × 180) ≈ 4261.95 mm and every shear value that is scaled by d.
        hdbPosition.Geometry.Slab.dm.Value(Linear.cm) = 18

        ' A 500 × 500 mm column gives the perimeter u0 = 2 × (500 + 500) = 2000 mm that is
        ' asserted later.
        hdbPosition.Geometry.Column.a.Value(Linear.cm) = 50
        hdbPosition.Geometry.Column.b.Value(Linear.cm) = 50
        hdbPosition.Geometry.Column.c.Value(Linear.cm) = 0
        hdbPosition.Geometry.Column.e.Value(Linear.cm) = 0

        ' No edge flags are set, so the column is interior. The expected girder layout is mirrored
        ' in X, where each +X girder has a −X twin, and in Y, where each row at −Y has a matching
        ' row at +Y.
        hdbPosition.Geometry.Column.IsEdgeLeft = False
        hdbPosition.Geometry.Column.IsEdgeRight = False
        hdbPosition.Geometry.Column.IsEdgeUp = False
        hdbPosition.Geometry.Column.IsEdgeDown = False

        hdbPosition.Geometry.Column.IsAutoInfluence = True
        hdbPosition.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        hdbPosition.Geometry.Slab.LX(Linear.cm) = 600
        hdbPosition.Geometry.Slab.LY(Linear.cm) = 600
        hdbPosition.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab
        ' The 810 kN load is read back as vEd in newtons, which is why the assertions divide it by
        ' 1000.
        hdbPosition.Loads.StaticLoad.VEd.Value(Pointload.kN) = 810
        ' A 10 % increase corresponds to BetaFactor = 1 + 10/100 = 1.1. The factored load 1.1 ×
        ' 810 = 891 kN reappears in VRdc_a, ua_req and As_Req(0).
        hdbPosition.Loads.StaticLoad.LoadIncreasePercent = 10


        hdbPosition.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' DirectCast throws InvalidCastException if RhoProvider is not a rhoSimple, so this
        ' assignment relies on the provider that is in place once the Ratio option above is set.
        ' The value 1 is read back as roh = 1 and enters the shear formula as 1 %, giving 100 ×
        ' 0.01 × 20 = 20.
        DirectCast(hdbPosition.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1

        ' Both 2.5 cm covers come back as 25 mm. A slab height of 210 mm minus 25 mm top cover and
        ' 25 mm bottom cover gives 160 mm, the Height asserted for every girder.
        hdbPosition.Geometry.Slab.Co.Value(Linear.cm) = 2.5

        hdbPosition.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' The grade is passed as a string and asserted back unchanged. Its first number, 20, is
        ' the fck that appears in the vRdc1_m2 and vmin_m2 arithmetic below.
        hdbPosition.Geometry.Slab.Concrete = "C20/25"

        'FDB arrangement setup:
        hdbPosition.Arrangement.AnchorChoice = "auto"
        hdbPosition.Arrangement.Combinations.IsSpecialArrangement = False
        ' Automatic anchor and element choice leave the layout to the arrangement step, so the
        ' girder list asserted below is what that step produces for exactly these inputs.
        hdbPosition.Arrangement.Combinations.ElementsArrangement = "auto"
        hdbPosition.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
        ' Sets InnerOptions on the perimeter option, which is fetched by its interface type. The
        ' result later reports Rectangular for both the inner and the outer perimeter type.
        hdbPosition.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0
        ' The controller receives the model through the IController interface, and
        ' Calculation.Start runs next, so all inputs above are in place when the calculation
        ' begins.
        DirectCast(ViewController, IController).Model = hdbPosition

        ' The results are read on the next line with no waiting, so this test expects Start to
        ' have finished its work when it returns.
        Calculation.Start()

        ' The strategy is cast to MultipleCalculation and its StaticCalculation to CalculationEU.
        ' If either runtime type differs, DirectCast throws InvalidCastException and the test
        ' errors before any assertion runs.
        Dim etad As CalculationEU = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' Numeric checks use a tolerance of 0.0001. vEd is held in N, so 810 000 / 1000 gives back
        ' the 810 kN input.
        Assert.AreEqual(810, etad.vEd / 1000, 0.0001)
        ' Equals 1 + LoadIncreasePercent / 100 = 1 + 10 / 100.
        Assert.AreEqual(1.1, etad.BetaFactor, 0.0001)
        ' Geometry is read back in mm: 21 cm becomes 210, 18 cm becomes 180, 50 cm becomes 500 and
        ' 2.5 cm becomes 25.
        Assert.AreEqual(210, etad.h, 0.0001)
        Assert.AreEqual(180, etad.d, 0.0001)
        Assert.AreEqual(500, etad.a, 0.0001)
        Assert.AreEqual(500, etad.b, 0.0001)
        Assert.AreEqual(0, etad.c, 0.0001)
        Assert.AreEqual(0, etad.e, 0.0001)
        Assert.AreEqual(25, etad.co, 0.0001)
        Assert.AreEqual(25, etad.cu, 0.0001)
        ' The string comparison is exact, so the grade text must come back unchanged, slash
        ' included.
        Assert.AreEqual("C20/25", etad.Concrete)
        ' roh keeps the percentage as it was entered (1), not the fraction 0.01.
        Assert.AreEqual(1, etad.roh, 0.0001)
        ' u0 = 2 × (500 + 500) = 2000 mm, the perimeter of the column itself.
        Assert.AreEqual(2000, etad.u0, 0.0001)
        ' u1 = 2000 + 2π × 360 = 2000 + 2261.95 = 4261.95 mm: the column perimeter plus a rounded
        ' band at 2d = 360 mm.
        Assert.AreEqual(4261.94671058465, etad.u1, 0.0001)
        ' With d = 180 mm, 1 + √(200/180) ≈ 2.054, so the asserted 2 is that value capped at 2.
        Assert.AreEqual(2, etad.kappa, 0.0001)
        ' The expected factor equals 0.18 / 1.5.
        Assert.AreEqual(0.12, etad.CRdc, 0.0001)
        ' 0.12 × 2 × (100 × 0.01 × 20)^(1/3) = 0.24 × 2.7144 ≈ 0.65146 N/mm². This uses CRdc,
        ' kappa, roh taken as 1 %, and fck 20.
        Assert.AreEqual(0.651460227982777, etad.vRdc1_m2, 0.0001)
        ' Equals vmin_m2 × d = 0.44272 × 180 ≈ 79.689.
        Assert.AreEqual(79.6893970362432, etad.min_vRdc_m_crit, 0.0001)
        ' Visual Basic identifiers are case-insensitive, so VEd here names the same member as vEd
        ' above and checks the same 810 kN.
        Assert.AreEqual(810, etad.VEd / 1000, 0.0001)
        ' The numbers satisfy VRdmax = 2.1 × vRdc1_m2 × u1 × d = 2.1 × 0.65146 × 4261.95 × 180 ≈ 1
        ' 049 513 N, or 1049.51 kN. This is above the factored 891 kN.
        Assert.AreEqual(1049.51275722516, etad.VRdmax / 1000, 0.0001)
        ' 0.035 × 2^1.5 × √20 = 0.035 × 2.8284 × 4.4721 ≈ 0.44272 N/mm².
        Assert.AreEqual(0.442718872423573, etad.vmin_m2, 0.0001)
        ' The numbers satisfy ua_req = 1.1 × 810 000 / (vRdc_a_m2 × d) = 891 000 / (0.54288 × 180)
        ' ≈ 9117.98 mm.
        Assert.AreEqual(9117.98190634679, etad.ua_req, 0.0001)
        ' The numbers satisfy ua_req = 2000 + 2π × (ls_req + 1.5 × 180). Here 2π × (862.86 + 270)
        ' ≈ 7117.98, and adding 2000 gives 9117.98.
        Assert.AreEqual(862.861618995667, etad.ls_req, 0.0001)
        ' ls_prov equals ls_req within the tolerance, so for these inputs the provided length is
        ' not rounded up beyond the requirement.
        Assert.AreEqual(862.861618995667, etad.ls_prov, 0.0001)
        ' 0.1 equals 0.15 / 1.5. The next value follows from it: vRdc_a_m2 = 0.1 × 2 × 20^(1/3) ≈
        ' 0.54288 N/mm², the outer-perimeter counterpart of vRdc1_m2.
        Assert.AreEqual(0.1, etad.CRdc_a, 0.0001)
        Assert.AreEqual(0.542883523318981, etad.vRdc_a_m2, 0.0001)
        ' Same value as min_vRdc_m_crit, since both equal 0.44272 × 180.
        Assert.AreEqual(79.6893970362432, etad.min_vRdc_m_a, 0.0001)
        ' VRdc_a ≈ 891.00015 kN, which is the factored load 1.1 × 810 = 891 kN reached at the
        ' outer perimeter, up to rounding.
        Assert.AreEqual(891.000148572634, etad.VRdc_a / 1000, 0.0001)
        ' Same value as vmin_m2, because that expression uses only kappa and fck and no perimeter.
        Assert.AreEqual(0.442718872423573, etad.vmin_a_m2, 0.0001)
        Assert.AreEqual(0.8, etad.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.8, etad.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.8, etad.MinRhoMomentsY, 0.0001)

        ' The count is checked before the indexed reads, so a list of another length fails here
        ' instead of at an index.
        Assert.AreEqual(6, etad.As_Req.Count)
        ' 2049.3 = 891 000 N / (500 / 1.15 N/mm²). The next four zones each need half of it,
        ' 1024.65 mm².
        Assert.AreEqual(2049.3, etad.As_Req(0), 0.0001)
        Assert.AreEqual(1024.65, etad.As_Req(1), 0.0001)
        Assert.AreEqual(1024.65, etad.As_Req(2), 0.0001)
        Assert.AreEqual(1024.65, etad.As_Req(3), 0.0001)
        Assert.AreEqual(1024.65, etad.As_Req(4), 0.0001)
        ' The last zone needs less than the others, and its value reappears as AsReqUaDelta1cm(0)
        ' below.
        Assert.AreEqual(913.544688177109, etad.As_Req(5), 0.0001)

        ' AsReq is a different identifier from As_Req because of the underscore, and it must hold
        ' the same six values in the same order.
        Assert.AreEqual(6, etad.AsReq.Count)
        Assert.AreEqual(2049.3, etad.AsReq(0), 0.0001)
        Assert.AreEqual(1024.65, etad.AsReq(1), 0.0001)
        Assert.AreEqual(1024.65, etad.AsReq(2), 0.0001)
        Assert.AreEqual(1024.65, etad.AsReq(3), 0.0001)
        Assert.AreEqual(1024.65, etad.AsReq(4), 0.0001)
        Assert.AreEqual(913.544688177109, etad.AsReq(5), 0.0001)

        ' Only two entries are expected here, unlike the six per-zone values above.
        Assert.AreEqual(2, etad.AsReqUaDelta1cm.Count)
        Assert.AreEqual(913.544688177109, etad.AsReqUaDelta1cm(0), 0.0001)
        ' 989.444688 − 913.544688 = 75.9 mm² exactly, the step between the two entries.
        Assert.AreEqual(989.444688177109, etad.AsReqUaDelta1cm(1), 0.0001)
        ' There are 52 girders, and indices 0 to 51 are asserted one by one below, so the list
        ' order is fixed by this test as much as the values are. The rows appear by ascending Y,
        ' and within each row the +X chain comes before its −X mirror.
        Assert.AreEqual(52, etad.Arrangement.LatticeGirders.Count)

        ' Provided area per zone. Each value is at least the matching As_Req entry, which is
        ' consistent with IsSufficientReinforcement being True.
        Assert.AreEqual(6, etad.Arrangement.AsProv.Count)
        ' Zone 0 provides 3856.98 mm² against the 2049.3 mm² required, about 1.88 times the need.
        Assert.AreEqual(3856.97900323976, etad.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(1858.63338935124, etad.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(2997.51842083279, etad.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(2857.8061962955, etad.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(2358.21979282337, etad.Arrangement.AsProv(4), 0.0001)
        ' The last zone provides 2497.93 mm² against the 913.54 mm² required.
        Assert.AreEqual(2497.93201736066, etad.Arrangement.AsProv(5), 0.0001)
        Assert.AreEqual(True, etad.Arrangement.IsAllowableDistanceMaintained)
        ' IsSuccess is checked separately from the distance and sufficiency flags, so all three
        ' must be True for this layout.
        Assert.AreEqual(True, etad.Arrangement.IsSuccess)
        Assert.AreEqual(True, etad.Arrangement.IsSufficientReinforcement)
        ' Read through Value(Linear.mm), the provided length matches the raw ls_prov on the
        ' calculation object, so that raw value is in mm.
        Assert.AreEqual(862.861618995667, etad.Arrangement.ls_prov.Value(Linear.mm), 0.0001)


        ' 208 mm is exactly the gap between the girder rows at Y = −312, −104, 104 and 312 around
        ' the column.
        Assert.AreEqual(208, etad.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' The rows away from the column are spaced 135 mm apart, with 80 or 90 mm steps near the
        ' ends. All of these gaps stay below 298 mm.
        Assert.AreEqual(298, etad.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        ' Both perimeters are classed Rectangular, which matches the square interior column with
        ' no edge flags set.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, etad.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, etad.OuterPerimeterType)

        'Changed elements of arrangement list because 0.930 was removed from possible elements.
        'FDB16/5     FDB20/6     FDB 24/6        FDB 28/7        FDB 24/8            FDB 32/8        FDB 28/10           FDB 36/10           FDB 28/12           FDB 36/12
        '0,400 m    0,500 m     0,600 m         0,640 m         0,650 m         0,800 m         0,830 m         1,000 m             1,160 m             1,330 m

        'FDB16/5_(0,400)	20	-1157	1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' This is the outermost row on the negative side: a 400 mm girder starts at X = 20 and
        ' runs in +X to X = 420. No girder in this row covers the 40 mm between X = −20 and X =
        ' 20.
        Assert.AreEqual(-1157, etad.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction (1, 0) points along +X, consistent with the horizontal girder direction chosen
        ' in the setup.
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' 160 mm for every girder equals 210 − 25 − 25, and the "16" in the name carries the same
        ' height in cm.
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' Girders away from the column carry False for both flags. Only the eight at Y = ±104
        ' (indices 22–29) carry True.
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The name ends with the length in cm, so 400 mm gives "- 40". Names are compared as exact
        ' strings, including spaces and the slash.
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(0).Name)

        'FDB16/5_(0,400)	-20	-1157	-1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        ' Mirror of index 0: same Y, X negated and Direction.X = −1, so it covers −20 to −420.
        Assert.AreEqual(-1157, etad.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(1).Name)

        'FDB16/5_(0,400)	20	-1077	1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        ' The next row sits 80 mm inward, from −1157 to −1077.
        Assert.AreEqual(-1077, etad.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(2).Name)
        'FDB16/5_(0,400)	-20	-1077	-1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        ' Mirror twin of index 2, covering −20 to −420.
        Assert.AreEqual(-1077, etad.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(3).Name)
        'FDB16/5_(0,600)	20	-942	1	0	160	False	False	600	FDB 16 / 5 - 60
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        ' The row at −942 is 135 mm from −1077. Here a 600 mm girder covers X = 20 to 620.
        Assert.AreEqual(-942, etad.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, etad.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", etad.Arrangement.LatticeGirders(4).Name)
        'FDB16/5_(0,400)	620	-942	1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(620, etad.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        ' Starts at X = 620 where index 4 ends, extending the same row to X = 1020.
        Assert.AreEqual(-942, etad.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(5).Name)
        'FDB16/5_(0,600)	-20	-942	-1	0	160	False	False	600	FDB 16 / 5 - 60
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        ' The −X chain of the −942 row runs from −20 to −620, and index 7 continues from −620.
        Assert.AreEqual(-942, etad.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600, etad.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", etad.Arrangement.LatticeGirders(6).Name)
        'FDB16/5_(0,400)	-620	-942	-1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(-620, etad.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        ' Ends at −1020, mirroring index 5.
        Assert.AreEqual(-942, etad.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(7).Name)
        'FDB16/5_(0,400)	20	-807	1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        ' The row at −807 is again 135 mm on, with a single 400 mm girder on each side.
        Assert.AreEqual(-807, etad.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(8).Name)
        'FDB16/5_(0,400)	-20	-807	-1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        ' Mirror twin of index 8.
        Assert.AreEqual(-807, etad.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(9).Name)
        'FDB16/5_(0,800)	20	-672	1	0	160	False	False	800	FDB 16 / 5 - 80
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        ' The row at −672 starts with the 800 mm maximum length, covering X = 20 to 820.
        Assert.AreEqual(-672, etad.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(800, etad.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", etad.Arrangement.LatticeGirders(10).Name)
        'FDB16/5_(0,400)	820	-672	1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(820, etad.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        ' Continues index 10 from X = 820 to 1220.
        Assert.AreEqual(-672, etad.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(11).Name)
        'FDB16/5_(0,800)	-20	-672	-1	0	160	False	False	800	FDB 16 / 5 - 80
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        ' Mirror of index 10, covering −20 to −820.
        Assert.AreEqual(-672, etad.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800, etad.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", etad.Arrangement.LatticeGirders(12).Name)
        'FDB16/5_(0,400)	-820	-672	-1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(-820, etad.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        ' Mirror of index 11, ending at X = −1220.
        Assert.AreEqual(-672, etad.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(13).Name)
        'FDB16/5_(0,400)	20	-537	1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        ' The row at −537 has a single 400 mm girder on each side.
        Assert.AreEqual(-537, etad.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(14).Name)
        'FDB16/5_(0,400)	-20	-537	-1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        ' Mirror twin of index 14.
        Assert.AreEqual(-537, etad.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(15).Name)
        'FDB16/5_(0,800)	20	-402	1	0	160	False	False	800	FDB 16 / 5 - 80
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        ' The row at −402 begins with 800 mm, from X = 20 to 820.
        Assert.AreEqual(-402, etad.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(800, etad.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", etad.Arrangement.LatticeGirders(16).Name)
        'FDB16/5_(0,600)	820	-402	1	0	160	False	False	600	FDB 16 / 5 - 60
        Assert.AreEqual(820, etad.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        ' This 600 mm continuation runs from 820 to 1420, the farthest X reached by any girder in
        ' this list.
        Assert.AreEqual(-402, etad.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600, etad.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", etad.Arrangement.LatticeGirders(17).Name)
        'FDB16/5_(0,800)	-20	-402	-1	0	160	False	False	800	FDB 16 / 5 - 80
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        ' Mirror of index 16.
        Assert.AreEqual(-402, etad.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(800, etad.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", etad.Arrangement.LatticeGirders(18).Name)
        'FDB16/5_(0,600)	-820	-402	-1	0	160	False	False	600	FDB 16 / 5 - 60
        Assert.AreEqual(-820, etad.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        ' Mirror of index 17, ending at X = −1420.
        Assert.AreEqual(-402, etad.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(600, etad.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", etad.Arrangement.LatticeGirders(19).Name)
        'FDB16/5_(0,800)	20	-312	1	0	160	False	False	800	FDB 16 / 5 - 80
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        ' The row at −312 is only 90 mm from −402 and is the last row outside the column's Y range
        ' of −250 to 250. It has a single 800 mm girder per side.
        Assert.AreEqual(-312, etad.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(800, etad.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", etad.Arrangement.LatticeGirders(20).Name)
        'FDB16/5_(0,800)	-20	-312	-1	0	160	False	False	800	FDB 16 / 5 - 80
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        ' Mirror twin of index 20.
        Assert.AreEqual(-312, etad.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(800, etad.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", etad.Arrangement.LatticeGirders(21).Name)
        'FDB16/5_(0,600)	250	-104	1	0	160	True	True	600	FDB 16 / 5 - 60
        Assert.AreEqual(250, etad.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        ' This is the first row within the column's Y range (|Y| = 104 < 250). Both flags switch
        ' to True, and the girder starts at X = 250, half the 500 mm column width, running 600 mm
        ' to 850.
        Assert.AreEqual(-104, etad.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600, etad.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", etad.Arrangement.LatticeGirders(22).Name)
        'FDB16/5_(0,400)	850	-104	1	0	160	True	True	400	FDB 16 / 5 - 40
        Assert.AreEqual(850, etad.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        ' Continues from 850 to 1250 and keeps both flags True, like the rest of this chain.
        Assert.AreEqual(-104, etad.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(23).Name)
        'FDB16/5_(0,600)	-250	-104	-1	0	160	True	True	600	FDB 16 / 5 - 60
        Assert.AreEqual(-250, etad.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        ' Mirror of index 22 on the −X side of the column.
        Assert.AreEqual(-104, etad.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600, etad.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", etad.Arrangement.LatticeGirders(24).Name)
        'FDB16/5_(0,400)	-850	-104	-1	0	160	True	True	400	FDB 16 / 5 - 40
        Assert.AreEqual(-850, etad.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        ' Mirror of index 23, ending at −1250.
        Assert.AreEqual(-104, etad.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(25).Name)
        'FDB16/5_(0,600)	250	104	1	0	160	True	True	600	FDB 16 / 5 - 60
        Assert.AreEqual(250, etad.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        ' The row at +104 is 208 mm from −104, which equals MaxDistanceZoneC. It repeats indices
        ' 22–25 with Y negated.
        Assert.AreEqual(104, etad.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600, etad.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", etad.Arrangement.LatticeGirders(26).Name)
        'FDB16/5_(0,400)	850	104	1	0	160	True	True	400	FDB 16 / 5 - 40
        Assert.AreEqual(850, etad.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        ' Same as index 23, but at positive Y.
        Assert.AreEqual(104, etad.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(27).Name)
        'FDB16/5_(0,600)	-250	104	-1	0	160	True	True	600	FDB 16 / 5 - 60
        Assert.AreEqual(-250, etad.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        ' Same as index 24, but at positive Y.
        Assert.AreEqual(104, etad.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600, etad.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", etad.Arrangement.LatticeGirders(28).Name)
        'FDB16/5_(0,400)	-850	104	-1	0	160	True	True	400	FDB 16 / 5 - 40
        Assert.AreEqual(-850, etad.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        ' Same as index 25, but at positive Y. It is the last girder flagged IsFrontOfColumn.
        Assert.AreEqual(104, etad.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(True, etad.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(29).Name)
        'FDB16/5_(0,800)	20	312	1	0	160	False	False	800	FDB 16 / 5 - 80
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        ' The row at +312 lies outside the column's Y range again, so both flags return to False.
        ' It mirrors index 20 across the X axis.
        Assert.AreEqual(312, etad.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(800, etad.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", etad.Arrangement.LatticeGirders(30).Name)
        'FDB16/5_(0,800)	-20	312	-1	0	160	False	False	800	FDB 16 / 5 - 80
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        ' Mirror of index 21 across the X axis.
        Assert.AreEqual(312, etad.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(800, etad.Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", etad.Arrangement.LatticeGirders(31).Name)
        'FDB16/5_(0,800)	20	402	1	0	160	False	False	800	FDB 16 / 5 - 80
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
        ' From here the rows mirror the negative side in reverse order, so the +402 row matches
        ' index 16.
        Assert.AreEqual(402, etad.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(32).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(800, etad.Arrangement.LatticeGirders(32).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", etad.Arrangement.LatticeGirders(32).Name)
        'FDB16/5_(0,600)	820	402	1	0	160	False	False	600	FDB 16 / 5 - 60
        Assert.AreEqual(820, etad.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
        ' Matches index 17 at positive Y, reaching X = 1420.
        Assert.AreEqual(402, etad.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(33).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(600, etad.Arrangement.LatticeGirders(33).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", etad.Arrangement.LatticeGirders(33).Name)
        'FDB16/5_(0,800)	-20	402	-1	0	160	False	False	800	FDB 16 / 5 - 80
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
        ' Matches index 18 at positive Y.
        Assert.AreEqual(402, etad.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(34).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(800, etad.Arrangement.LatticeGirders(34).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", etad.Arrangement.LatticeGirders(34).Name)
        'FDB16/5_(0,600)	-820	402	-1	0	160	False	False	600	FDB 16 / 5 - 60
        Assert.AreEqual(-820, etad.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
        ' Matches index 19 at positive Y, ending at X = −1420.
        Assert.AreEqual(402, etad.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(35).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(600, etad.Arrangement.LatticeGirders(35).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", etad.Arrangement.LatticeGirders(35).Name)
        'FDB16/5_(0,400)	20	537	1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
        ' The +537 row matches indices 14 and 15, with single 400 mm girders.
        Assert.AreEqual(537, etad.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(36).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(36).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(36).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(36).Name)
        'FDB16/5_(0,400)	-20	537	-1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
        ' Mirror twin of index 36.
        Assert.AreEqual(537, etad.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(37).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(37).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(37).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(37).Name)
        'FDB16/5_(0,800)	20	672	1	0	160	False	False	800	FDB 16 / 5 - 80
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
        ' The +672 row uses 800 mm then 400 mm, like indices 10 to 13.
        Assert.AreEqual(672, etad.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(38).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(38).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
        Assert.AreEqual(800, etad.Arrangement.LatticeGirders(38).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", etad.Arrangement.LatticeGirders(38).Name)
        'FDB16/5_(0,400)	820	672	1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(820, etad.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
        ' Continuation of index 38, from 820 to 1220.
        Assert.AreEqual(672, etad.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(39).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(39).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(39).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(39).Name)
        'FDB16/5_(0,800)	-20	672	-1	0	160	False	False	800	FDB 16 / 5 - 80
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
        ' Mirror of index 38.
        Assert.AreEqual(672, etad.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(40).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(40).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
        Assert.AreEqual(800, etad.Arrangement.LatticeGirders(40).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", etad.Arrangement.LatticeGirders(40).Name)
        'FDB16/5_(0,400)	-820	672	-1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(-820, etad.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
        ' Mirror of index 39, ending at −1220.
        Assert.AreEqual(672, etad.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(41).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(41).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(41).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(41).Name)
        'FDB16/5_(0,400)	20	807	1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
        ' The +807 row has a single 400 mm girder on each side.
        Assert.AreEqual(807, etad.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(42).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(42).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(42).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(42).Name)
        'FDB16/5_(0,400)	-20	807	-1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
        ' Mirror twin of index 42.
        Assert.AreEqual(807, etad.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(43).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(43).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(43).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(43).Name)
        'FDB16/5_(0,600)	20	942	1	0	160	False	False	600	FDB 16 / 5 - 60
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(44).BasePoint.X, 0.0001)
        ' The +942 row uses 600 mm then 400 mm, as at −942.
        Assert.AreEqual(942, etad.Arrangement.LatticeGirders(44).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(44).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(44).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(44).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(44).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(44).IsIncludingDiagonals)
        Assert.AreEqual(600, etad.Arrangement.LatticeGirders(44).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", etad.Arrangement.LatticeGirders(44).Name)
        'FDB16/5_(0,400)	620	942	1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(620, etad.Arrangement.LatticeGirders(45).BasePoint.X, 0.0001)
        ' Continuation of index 44, from 620 to 1020.
        Assert.AreEqual(942, etad.Arrangement.LatticeGirders(45).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(45).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(45).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(45).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(45).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(45).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(45).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(45).Name)
        'FDB16/5_(0,600)	-20	942	-1	0	160	False	False	600	FDB 16 / 5 - 60
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(46).BasePoint.X, 0.0001)
        ' Mirror of index 44.
        Assert.AreEqual(942, etad.Arrangement.LatticeGirders(46).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(46).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(46).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(46).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(46).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(46).IsIncludingDiagonals)
        Assert.AreEqual(600, etad.Arrangement.LatticeGirders(46).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", etad.Arrangement.LatticeGirders(46).Name)
        'FDB16/5_(0,400)	-620	942	-1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(-620, etad.Arrangement.LatticeGirders(47).BasePoint.X, 0.0001)
        ' Mirror of index 45, ending at −1020.
        Assert.AreEqual(942, etad.Arrangement.LatticeGirders(47).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(47).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(47).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(47).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(47).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(47).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(47).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(47).Name)
        'FDB16/5_(0,400)	20	1077	1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(48).BasePoint.X, 0.0001)
        ' The +1077 row sits 80 mm short of the outermost row.
        Assert.AreEqual(1077, etad.Arrangement.LatticeGirders(48).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(48).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(48).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(48).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(48).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(48).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(48).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(48).Name)
        'FDB16/5_(0,400)	-20	1077	-1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(49).BasePoint.X, 0.0001)
        ' Mirror twin of index 48.
        Assert.AreEqual(1077, etad.Arrangement.LatticeGirders(49).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(49).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(49).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(49).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(49).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(49).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(49).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(49).Name)
        'FDB16/5_(0,400)	20	1157	1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(20, etad.Arrangement.LatticeGirders(50).BasePoint.X, 0.0001)
        ' The outermost row on the positive side, mirroring index 0 across the X axis.
        Assert.AreEqual(1157, etad.Arrangement.LatticeGirders(50).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, etad.Arrangement.LatticeGirders(50).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(50).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(50).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(50).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(50).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(50).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(50).Name)
        'FDB16/5_(0,400)	-20	1157	-1	0	160	False	False	400	FDB 16 / 5 - 40
        Assert.AreEqual(-20, etad.Arrangement.LatticeGirders(51).BasePoint.X, 0.0001)
        ' This is the last of the 52 entries, so every index implied by the count asserted earlier
        ' has now been checked.
        Assert.AreEqual(1157, etad.Arrangement.LatticeGirders(51).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, etad.Arrangement.LatticeGirders(51).Direction.X, 0.0001)
        Assert.AreEqual(0, etad.Arrangement.LatticeGirders(51).Direction.Y, 0.0001)
        Assert.AreEqual(160, etad.Arrangement.LatticeGirders(51).Height, 0.0001)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(51).IsFrontOfColumn)
        Assert.AreEqual(False, etad.Arrangement.LatticeGirders(51).IsIncludingDiagonals)
        Assert.AreEqual(400, etad.Arrangement.LatticeGirders(51).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", etad.Arrangement.LatticeGirders(51).Name)

    End Sub
End Class
