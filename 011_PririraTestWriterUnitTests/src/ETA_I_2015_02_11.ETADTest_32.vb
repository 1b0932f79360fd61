' Runs one end-to-end regression case of the Pririra calculation and checks its results against
' fixed numbers. It fills a new HDBPosition with common, Pririra, slab, column, opening, load and
' arrangement inputs, assigns it to ViewController.Model, and calls Calculation.Start. It then
' reads the static calculation back from Calculation.PririraCalculationStrategy and asserts
' intermediate values, required and provided areas, and the seven expected lattice girders one by
' one. Every input must be written before Start, and every assertion reads after it. Lengths are
' entered in cm or mm through the unit-indexed Value setters, while the expected values are in
' millimetres and newtons.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports ProFi
Imports SellaVia.Common
Imports ProFi.Contracts.EnumDictionary

Partial Public Class ETA_I_2015_02_11

#Region "Declarations"

#End Region


#Region "ETA I/2015/02/11"

    ''' <summary>
    ''' The "FDB II" category lets test runners select this case together with others that carry the
    ''' same category.
    ''' </summary>
    <TestMethod()> <TestCategory("FDB II")>
    Public Sub ETADTest_32()
        ' Every input below goes into this one position object, which later becomes the model that
        ' the calculation runs on.
        Dim hdbPos As New HDBPosition

        ' These are common settings for the run; the test later expects the strategy to be a
        ' MultipleCalculation whose static part is a CalculationEU.
        hdbPos.Common.DesignCode = "ETAD"
        hdbPos.Common.UnitCase = 2
        hdbPos.Common.Product = EProduct.Pririra

        Dim pririraSettings = hdbPos.Pririra
        pririraSettings.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        pririraSettings.DirectionOfLoad = EDirectionOfLoad.Tension
        pririraSettings.JointParallelToFDB = False

        pririraSettings.JointPerpendicularToFDB = False
        ' Entered as 3 cm, with the manual input option set further down. The 3 reappears in each
        ' expected girder name, such as "FDB 19 / 3 - 40".
        pririraSettings.UpperLoopOfDiagonals.Value(Linear.cm) = 3
        pririraSettings.VerificationOfShear = True

        pririraSettings.DistanceBesideColumn.Value(Linear.cm) = 3.9
        pririraSettings.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0

        ' Bounds of 40 and 80 cm; every girder expected below is 400 or 600 mm long, which lies
        ' inside this range.
        pririraSettings.MinLatticeGirderLength.Value(Linear.cm) = 40
        pririraSettings.MaxLatticeGirderLength.Value(Linear.cm) = 80

        pririraSettings.ArrangeFdbIIConstructively = False
        pririraSettings.ArrangementStrategy = EArrangementStrategy.Standard
        pririraSettings.ElementStaggering = False
        pririraSettings.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        pririraSettings.JointVerticalAlignment = EJointVerticalAlignment.Center
        pririraSettings.JointWidth.Value(Linear.cm) = 4
        pririraSettings.SurfaceRoughness = ESurfaceRoughness.smooth
        pririraSettings.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        ' Both yield strengths are given in MN/m², which is the same number as N/mm².
        pririraSettings.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        pririraSettings.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        pririraSettings.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        pririraSettings.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12


        Dim geo = hdbPos.Geometry
        Dim slab = geo.Slab
        ' Lengths go in as centimetres but come back as millimetres: this 23 cm is asserted as h =
        ' 230, and the 20 cm set next is asserted as d = 200.
        geo.Slab.h.Value(Linear.cm) = 23
        slab.dm.Value(Linear.cm) = 20
        Dim column = geo.Column
        ' A 40 × 40 cm column. Its half width of 200 mm is where the front-of-column girders are
        ' expected to start (X = ±200).
        column.a.Value(Linear.cm) = 40
        column.b.Value(Linear.cm) = 40
        column.c.Value(Linear.cm) = 0.0
        column.e.Value(Linear.cm) = 0.0
        column.IsEdgeLeft = False
        column.IsEdgeRight = False
        column.IsEdgeUp = True
        column.IsEdgeDown = False
        column.IsAutoInfluence = False
        column.PenetrationDepth.Value(Linear.cm) = 0.0

        geo.Slab.LX(Linear.cm) = 800
        geo.Slab.LY(Linear.cm) = 800
        geo.Slab.SlabType = EnumDictionary.SlabTyp.Slab

        Dim load = hdbPos.Loads
        Dim staticLoad = load.StaticLoad
        ' 200 kN with a 40 % increase. The test expects BetaFactor = 1 + 40/100 = 1.4, and it
        ' expects VEd to be read back as 200000, which is why the assertions divide by 1000.
        staticLoad.VEd.Value(Pointload.kN) = 200
        staticLoad.LoadIncreasePercent = 40

        geo.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio

        ' CType throws InvalidCastException unless the provider is a rhoSimple, and this cast
        ' comes after the ratio input option is chosen. The 0.283 is asserted back unchanged as
        ' roh.
        CType(geo.Slab.RhoProvider, rhoSimple).Rho = 0.283
        geo.Slab.Co.Value(Linear.cm) = 2
        geo.Slab.Cu.Value(Linear.cm) = 2
        geo.Slab.Concrete = "C35/45"
        hdbPos.Arrangement.AnchorChoice = "auto"
        hdbPos.Arrangement.Combinations.IsSpecialArrangement = False
        hdbPos.Arrangement.Combinations.ElementsArrangement = "auto"
        hdbPos.Arrangement.Art = HDBArt.Undefiniert

        'Stützenlage neben offen

        geo.OpeningsList.Clear()
        ' The list is cleared first, so this rectangle, built from -30/-40 cm and 25 × 20 cm, is
        ' the only opening in the run.
        Dim openingRect = New Opening()

        openingRect.xs(Linear.cm) = -30
        openingRect.ys(Linear.cm) = -40
        openingRect.dx(Linear.cm) = 25
        openingRect.dy(Linear.cm) = 20
        geo.OpeningsList.Add(openingRect)


        staticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 0

        ' The model must be assigned before Start so that the run uses this position; results are
        ' read only after Start returns.
        ViewController.Model = hdbPos
        Calculation.Start()


        ' Both CType calls throw InvalidCastException if the strategy or its static part is of
        ' another type, which would fail the test before any assertion runs.
        Dim multiCalc As MultipleCalculation = CType(Calculation.PririraCalculationStrategy, MultipleCalculation)
        Dim cE = CType(multiCalc.StaticCalculation, CalculationEU)


        ' Every numeric assertion uses an absolute tolerance of 0.0001, so the long expected
        ' decimals must match to four places.
        Assert.AreEqual(200.0, cE.VEd / 1000, 0.0001)
        Assert.AreEqual(1.4, cE.BetaFactor, 0.0001)

        '// Decke
        Assert.AreEqual(230.0, cE.h, 0.0001)
        Assert.AreEqual(200.0, cE.d, 0.0001)

        '// Stützenmaße
        Assert.AreEqual(400.0, cE.a, 0.0001)
        Assert.AreEqual(400.0, cE.b, 0.0001)
        Assert.AreEqual(0.0, cE.c, 0.0001)
        Assert.AreEqual(0.0, cE.e, 0.0001)

        Assert.AreEqual(20.0, cE.co, 0.0001)
        Assert.AreEqual(20.0, cE.cu, 0.0001)


        '// Decken Eigenschaften
        Assert.AreEqual("C35/45", cE.Concrete)
        Assert.AreEqual(0.283, cE.roh, 0.0001)

        '// Perimetre
        Assert.AreEqual(1411.176432886188, cE.u0, 0.0001)
        Assert.AreEqual(2035.925531088285, cE.u1, 0.0001)
        Assert.AreEqual(2.0, cE.kappa, 0.0001)

        '// Tragfähigkeit ohne Schubbewehrung
        Assert.AreEqual(0.12, cE.CRdc, 0.0001)
        Assert.AreEqual(0.5154217426972329, cE.vRdc1_m2, 0.0001)
        ' The expected value equals vmin_m2 × d: 0.585662 × 200 = 117.132.
        Assert.AreEqual(117.132403714771, cE.min_vRdc_m_crit, 0.0001)


        Assert.AreEqual(200, cE.VEd / 1000, 0.0001)

        '// Stütze: 1. Kontrollperimeter u1
        Assert.AreEqual(357.709276860963, cE.VRdmax / 1000, 0.0001)

        '// Stütze: 2. Ausschliesslich bei C, B: Teile von u1
        Assert.AreEqual(0.585662018573853, cE.vmin_m2, 0.0001)

        Assert.AreEqual(2288.92993601667, cE.ua_req, 0.0001)
        Assert.AreEqual(200, cE.ls_req, 0.0001)
        Assert.AreEqual(200, cE.ls_prov, 0.0001)
        ' CRdc_a is 0.1 instead of 0.12, and the expected vRdc_a_m2 is the critical value scaled
        ' by the same ratio: 0.51542 × 0.1 / 0.12 = 0.42952.
        Assert.AreEqual(0.1, cE.CRdc_a, 0.0001)
        Assert.AreEqual(0.429518118914361, cE.vRdc_a_m2, 0.0001)
        Assert.AreEqual(117.132403714771, cE.min_vRdc_m_a, 0.0001)
        ' The expected value equals ua_req × min_vRdc_m_a: 2288.93 × 117.132 ≈ 268108 N, which
        ' becomes 268.108 after the division.
        Assert.AreEqual(268.107865340329, cE.VRdc_a / 1000, 0.0001)

        Assert.AreEqual(0.585662018573853, cE.vmin_a_m2, 0.0001)

        ' The expected value equals the geometric mean of the next two: √(0.32 × 0.16) = √0.0512 =
        ' 0.22627.
        Assert.AreEqual(0.2262741699796951, cE.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.32, cE.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.16, cE.MinRhoMomentsY, 0.0001)


        ' Each required-area list holds one entry of 644. The single provided area of 1511.96
        ' exceeds it, which is consistent with IsSufficientReinforcement being asserted true.
        Assert.AreEqual(1, cE.As_Req.Count)
        Assert.AreEqual(644, cE.As_Req(0), 0.0001)

        Assert.AreEqual(1, cE.AsReq.Count)
        Assert.AreEqual(644, cE.AsReq(0), 0.0001)

        Assert.AreEqual(1, cE.AsReqUaDelta1cm.Count)
        Assert.AreEqual(644, cE.AsReqUaDelta1cm(0), 0.0001)
        ' The seven girders are checked by index below, so a change in the order of the
        ' arrangement fails the test even if the set of girders stays the same.
        Assert.AreEqual(7, cE.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(1, cE.Arrangement.AsProv.Count)
        Assert.AreEqual(1511.96155736591, cE.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(True, cE.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, cE.Arrangement.IsSuccess)
        Assert.AreEqual(True, cE.Arrangement.IsSufficientReinforcement)
        Assert.AreEqual(200, cE.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' 180 and 280 equal 0.9 × 200 and 1.4 × 200, using the asserted d of 200. 180 is also the
        ' Y distance between the front-of-column girders at -90 and 90.
        Assert.AreEqual(180, cE.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(280, cE.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        Assert.AreEqual(PerimeterType.RectangularFk, cE.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.RectangularFk, cE.OuterPerimeterType)


        ' Girders 0 to 2 all start at X = 20 and run in +X. They are stacked in Y at -450, -370
        ' and -270, leaving gaps of 80 and 100 mm.
        Assert.AreEqual(20, cE.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-450, cE.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cE.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, cE.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(190, cE.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, cE.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, cE.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400, cE.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The expected names match height, loop and length in cm: 190 mm gives 19, the 3 cm upper
        ' loop gives 3, and 400 mm gives 40 (600 mm gives 60 for the next two).
        Assert.AreEqual("FDB 19 / 3 - 40", cE.Arrangement.LatticeGirders(0).Name)

        Assert.AreEqual(20, cE.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-370, cE.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cE.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, cE.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(190, cE.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, cE.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, cE.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600, cE.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 3 - 60", cE.Arrangement.LatticeGirders(1).Name)

        Assert.AreEqual(20, cE.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-270, cE.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cE.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, cE.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(190, cE.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, cE.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, cE.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600, cE.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 3 - 60", cE.Arrangement.LatticeGirders(2).Name)

        ' Girders 3 to 6 are the front-of-column ones. Each starts on a column face at X = ±200
        ' and Y = ±90 and points away from the column, so Direction.X has the same sign as its X.
        Assert.AreEqual(200, cE.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-90, cE.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cE.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, cE.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(190, cE.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(True, cE.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, cE.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400, cE.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 3 - 40", cE.Arrangement.LatticeGirders(3).Name)

        Assert.AreEqual(-200, cE.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-90, cE.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cE.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, cE.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(190, cE.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(True, cE.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, cE.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(400, cE.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 3 - 40", cE.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(200, cE.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(90, cE.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, cE.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, cE.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(190, cE.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(True, cE.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, cE.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400, cE.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 3 - 40", cE.Arrangement.LatticeGirders(5).Name)

        ' This girder mirrors girder 5 across X = 0, completing the four combinations of ±X and
        ' ±Y. All seven girders have Direction.Y = 0, matching the horizontal FDB direction set
        ' above.
        Assert.AreEqual(-200, cE.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(90, cE.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, cE.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, cE.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(190, cE.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(True, cE.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, cE.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(400, cE.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 3 - 40", cE.Arrangement.LatticeGirders(6).Name)

    End Sub

#End Region

End Class
