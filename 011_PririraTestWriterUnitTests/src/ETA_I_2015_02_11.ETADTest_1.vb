' Runs one complete shear design case for a slab around a column and pins its results. It fills an
' HDBPosition with a 20×20 cm interior column in an 18 cm slab under 260 kN. It then hands the
' model to the controller, starts the calculation and reads the static CalculationEU result.
' Inputs are entered in cm and kN, while the checked values come back in mm and N, so many
' expected numbers are the inputs scaled by 10 or 1000. The assertions cover perimeters,
' resistances, required and provided reinforcement areas, and the position, direction, length and
' name of each of the fourteen automatically placed lattice girders.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project 'note : Download "VS2019-x86.vsix" from Microsoft for unittest-functionality!
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports Pririra.Contracts.Extensions

Partial Public Class ETA_I_2015_02_11
    ''' <summary>
    ''' Marks this as an MSTest test in category "FDB II". It uses the class's ViewController and
    ''' Calculation members rather than creating its own.
    ''' </summary>
    <TestMethod(), TestCategory("FDB II")>
    Public Sub ETADTest_1()

        ' PokerChipEndlos_01-2015 - XXX_001
        Dim hdb As New HDBPosition
        hdb.Common.DesignCode = "ETAD"
        hdb.Common.UnitCase = 1
        hdb.Common.Product = EProduct.Pririra
        hdb.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        hdb.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        hdb.Pririra.JointParallelToFDB = False
        hdb.Pririra.JointPerpendicularToFDB = False
        ' The 3 cm upper loop reappears as the middle number of each expected girder name, such as
        ' "FDB 14 / 3 - 40".
        hdb.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 3
        hdb.Pririra.VerificationOfShear = True
        hdb.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        hdb.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' The expected girders are 400 mm and 600 mm long, both inside this 40–80 cm range, and
        ' their names end in 40 or 60 accordingly.
        hdb.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0
        hdb.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0

        ' Slab thickness 18 cm and effective depth 15 cm come back as h = 180 and d = 150 in mm.
        ' The girder height of 140 asserted later equals h minus both covers: 180 − 20 − 20.
        hdb.Geometry.Slab.h.Value(Linear.cm) = 18
        hdb.Geometry.Slab.dm.Value(Linear.cm) = 15
        ' With no edge flag set, the expected u0 of 800 mm is the full column outline, 2 × (200 +
        ' 200). c and e are entered as zero and asserted as zero.
        hdb.Geometry.Column.a.Value(Linear.cm) = 20
        hdb.Geometry.Column.b.Value(Linear.cm) = 20
        hdb.Geometry.Column.c.Value(Linear.cm) = 0.0
        hdb.Geometry.Column.e.Value(Linear.cm) = 0.0
        hdb.Geometry.Column.IsEdgeLeft = False
        hdb.Geometry.Column.IsEdgeRight = False
        hdb.Geometry.Column.IsEdgeUp = False
        hdb.Geometry.Column.IsEdgeDown = False
        hdb.Geometry.Column.IsAutoInfluence = False
        hdb.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0 'Wert ist jetzt public
        hdb.Geometry.Slab.LX(Linear.cm) = 600
        hdb.Geometry.Slab.LY(Linear.cm) = 600
        hdb.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab

        ' The expected BetaFactor 1.1 equals 1 + 10/100. The outer check is sized against 1.1 ×
        ' 260 = 286 kN, which VRdc_a reproduces.
        hdb.Loads.StaticLoad.VEd.Value(Pointload.kN) = 260
        hdb.Loads.StaticLoad.LoadIncreasePercent = 10 'Zuschlag
        ' Rho 0.8 is entered as a ratio in percent and asserted back unchanged as roh. The
        ' resistance values below match it being used as 0.008.
        hdb.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' DirectCast throws InvalidCastException unless RhoProvider is a rhoSimple at this point,
        ' which is why the ratio input option is selected first.
        DirectCast(hdb.Geometry.Slab.RhoProvider, rhoSimple).Rho = 0.8
        ' Covers of 2 cm top and bottom are asserted as co = cu = 20 mm and set the girder height.
        hdb.Geometry.Slab.Co.Value(Linear.cm) = 2
        hdb.Geometry.Slab.Cu.Value(Linear.cm) = 2

        hdb.Geometry.Slab.Concrete = "C20/25"
        ' With automatic anchor choice and no special arrangement, the calculation places the
        ' girders itself. The layout asserted at the end is what that automatic placement must
        ' produce for these inputs.
        hdb.Arrangement.AnchorChoice = "auto"
        'NEUE AUTOMATISCHE AUSRICHTUNG
        hdb.Arrangement.Combinations.IsSpecialArrangement = False
        hdb.Arrangement.Combinations.ElementsArrangement = "auto"
        hdb.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
        ' The perimeter option is fetched by its interface type, and its inner options are
        ' switched to InputLoadIncreaseFactor. The entered 10 % increase is then expected back as
        ' BetaFactor 1.1.
        hdb.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor
        ' The model is assigned through the IController interface before Start, and results are
        ' read only after Start returns.
        DirectCast(ViewController, IController).Model = hdb
        Calculation.Start()
        ' Two DirectCasts unwrap the result. The strategy must be a MultipleCalculation and its
        ' StaticCalculation a CalculationEU; otherwise InvalidCastException ends the test before
        ' any assertion runs.
        Dim nachweis = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)


        ' Every numeric assertion uses an absolute tolerance of 0.0001. VEd is held in N, so
        ' dividing by 1000 gives back the 260 kN input.
        Assert.AreEqual(260, nachweis.VEd / 1000, 0.0001)
        Assert.AreEqual(1.1, nachweis.BetaFactor, 0.0001)
        Assert.AreEqual(180.0, nachweis.h, 0.0001)
        Assert.AreEqual(150.0, nachweis.d, 0.0001)
        Assert.AreEqual(200.0, nachweis.a, 0.0001)
        Assert.AreEqual(200.0, nachweis.b, 0.0001)
        Assert.AreEqual(0, nachweis.c, 0.0001)
        Assert.AreEqual(0, nachweis.e, 0.0001)

        Assert.AreEqual(20.0, nachweis.co, 0.0001)
        Assert.AreEqual(20.0, nachweis.cu, 0.0001)
        Assert.AreEqual("C20/25", nachweis.Concrete)

        Assert.AreEqual(0.8, nachweis.roh, 0.0001)
        ' u1 matches 800 + 2π × 300, the column outline plus a rounded ring at 2d = 300 mm: 800 +
        ' 1884.956 = 2684.956. kappa 2.0 is the lower of 2.0 and 1 + √(200/150) ≈ 2.155.
        Assert.AreEqual(800, nachweis.u0, 0.0001)
        Assert.AreEqual(2684.95559215388, nachweis.u1, 0.0001)
        Assert.AreEqual(2.0, nachweis.kappa, 0.0001)
        Assert.AreEqual(0.12, nachweis.CRdc, 0.0001)
        ' vRdc1_m2 matches 0.12 × 2.0 × (100 × 0.008 × 20)^(1/3) = 0.24 × 2.520 ≈ 0.6048, using 20
        ' from C20/25. min_vRdc_m_crit equals vmin_m2 × d = 0.44272 × 150 ≈ 66.408, and vmin_m2
        ' matches 0.035 × 2.0^1.5 × √20.
        Assert.AreEqual(0.604762103949539, nachweis.vRdc1_m2, 0.0001)
        Assert.AreEqual(66.407830863536, nachweis.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(260, nachweis.VEd / 1000.0, 0.0001)
        ' VRdmax / 1000 = 511.484 equals 2.1 × 0.60476 × 2684.956 × 150 / 1000, which is 2.1 times
        ' the resistance along the u1 ring.
        Assert.AreEqual(511.484208770448, nachweis.VRdmax / 1000.0, 0.0001)
        Assert.AreEqual(0.442718872423573, nachweis.vmin_m2, 0.0001)

        ' ua_req is the outer perimeter at which the outer resistance reaches the increased load:
        ' 286000 / (0.50397 × 150) ≈ 3783.31 mm. ls_req matches (3783.309 − 800)/(2π) − 1.5 × 150
        ' = 474.808 − 225 = 249.808 mm, and the provided length equals it exactly.
        Assert.AreEqual(3783.30935532137, nachweis.ua_req, 0.0001)
        Assert.AreEqual(249.80810880661, nachweis.ls_req, 0.0001)
        Assert.AreEqual(249.80810880661, nachweis.ls_prov, 0.0001)
        ' The outer check repeats the ring arithmetic with CRdc_a = 0.1 instead of 0.12: 0.1 × 2.0
        ' × 2.520 ≈ 0.50397. Its vmin and minimum shear per length equal those at u1.
        Assert.AreEqual(0.1, nachweis.CRdc_a, 0.0001)
        Assert.AreEqual(0.503968419957949, nachweis.vRdc_a_m2, 0.0001)
        Assert.AreEqual(66.407830863536, nachweis.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(286.000112822846, nachweis.VRdc_a / 1000.0, 0.0001)
        Assert.AreEqual(0.442718872423573, nachweis.vmin_a_m2, 0.0001)

        ' As_Req and AsReq are asserted with identical contents. Their second entry, 236.978,
        ' equals the first element of AsReqUaDelta1cm.
        Assert.AreEqual(0.37, nachweis.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.37, nachweis.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.37, nachweis.MinRhoMomentsY, 0.0001)
        Assert.AreEqual(2, nachweis.As_Req.Count)
        Assert.AreEqual(657.8, nachweis.As_Req(0), 0.0001)
        Assert.AreEqual(236.977884324392, nachweis.As_Req(1), 0.0001)

        Assert.AreEqual(2, nachweis.AsReq.Count)
        Assert.AreEqual(657.8, nachweis.AsReq(0), 0.0001)
        Assert.AreEqual(236.977884324392, nachweis.AsReq(1), 0.0001)

        ' The four values rise by a constant 29.2356 per step: 236.978, 266.213, 295.449, 324.685.
        ' A change to the step or count moves all of them.
        Assert.AreEqual(4, nachweis.AsReqUaDelta1cm.Count)
        Assert.AreEqual(236.977884324392, nachweis.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(266.213439879947, nachweis.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(295.448995435503, nachweis.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(324.684550991058, nachweis.AsReqUaDelta1cm(3), 0.0001)

        ' Fourteen girders are expected. The provided areas 2163.5 and 991.8 exceed the required
        ' 657.8 and 236.978, which is consistent with IsSufficientReinforcement being True.
        Assert.AreEqual(14, nachweis.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(2, nachweis.Arrangement.AsProv.Count)
        Assert.AreEqual(2163.51132228193, nachweis.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(991.787116407257, nachweis.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(True, nachweis.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, nachweis.Arrangement.IsSuccess)
        Assert.AreEqual(True, nachweis.Arrangement.IsSufficientReinforcement)

        ' The arrangement's ls_prov in mm equals the result's ls_prov. The zone distances 152 and
        ' 227 reappear as the Y offsets of the inner girder rows on each side.
        Assert.AreEqual(249.80810880661, nachweis.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        Assert.AreEqual(152.0, nachweis.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(227.0, nachweis.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        ' Both perimeters are expected to be rectangular for this square interior column.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, nachweis.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, nachweis.OuterPerimeterType)

        ' Girders come in mirrored pairs. Even indices start at X = +20 and point along +X; odd
        ' ones start at X = −20 and point along −X. Rows run from negative to positive Y, and the
        ' outermost row sits at Y = −334.808, which is ls_prov + 85.
        Assert.AreEqual(20, nachweis.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-334.80810880661, nachweis.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, nachweis.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(140, nachweis.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400, nachweis.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 3 - 40", nachweis.Arrangement.LatticeGirders(0).Name)

        Assert.AreEqual(-20, nachweis.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-334.80810880661, nachweis.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, nachweis.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(140, nachweis.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, nachweis.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 3 - 40", nachweis.Arrangement.LatticeGirders(1).Name)

        ' The second row on the negative side sits at Y = −227, the ZoneD distance, and uses the
        ' 600 mm pieces.
        Assert.AreEqual(20, nachweis.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-227.0, nachweis.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, nachweis.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(140, nachweis.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600, nachweis.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 3 - 60", nachweis.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(-20, nachweis.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-227.0, nachweis.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, nachweis.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(140, nachweis.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600, nachweis.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 3 - 60", nachweis.Arrangement.LatticeGirders(3).Name)

        ' The third row sits at Y = −152, the ZoneC distance, with the same 600 mm pieces.
        Assert.AreEqual(20, nachweis.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-152, nachweis.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, nachweis.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(140, nachweis.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, nachweis.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 3 - 60", nachweis.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(-20, nachweis.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-152, nachweis.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, nachweis.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(140, nachweis.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600, nachweis.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 3 - 60", nachweis.Arrangement.LatticeGirders(5).Name)

        ' Only this pair lies on the column axis at Y = 0, starting at X = ±100, half the 200 mm
        ' column width. It is the only pair with IsFrontOfColumn and IsIncludingDiagonals True.
        Assert.AreEqual(100, nachweis.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, nachweis.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(140, nachweis.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(True, nachweis.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(True, nachweis.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(400, nachweis.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 3 - 40", nachweis.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(-100, nachweis.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, nachweis.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(140, nachweis.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(True, nachweis.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(True, nachweis.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, nachweis.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 3 - 40", nachweis.Arrangement.LatticeGirders(7).Name)

        ' From here the rows mirror the negative side in reverse order: +152, +227, then +334.808.
        Assert.AreEqual(20, nachweis.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(152.0, nachweis.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, nachweis.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(140, nachweis.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600, nachweis.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 3 - 60", nachweis.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(-20, nachweis.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(152.0, nachweis.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, nachweis.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(140, nachweis.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600, nachweis.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 3 - 60", nachweis.Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(20, nachweis.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(227, nachweis.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, nachweis.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(140, nachweis.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600, nachweis.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 3 - 60", nachweis.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(-20, nachweis.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(227, nachweis.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, nachweis.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(140, nachweis.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600, nachweis.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 3 - 60", nachweis.Arrangement.LatticeGirders(11).Name)

        ' The last pair mirrors the first: the same 400 mm length and name, at Y = +334.808.
        Assert.AreEqual(20, nachweis.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(334.80810880661, nachweis.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, nachweis.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(140, nachweis.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400, nachweis.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 3 - 40", nachweis.Arrangement.LatticeGirders(12).Name)

        Assert.AreEqual(-20, nachweis.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(334.80810880661, nachweis.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, nachweis.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0, nachweis.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(140, nachweis.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, nachweis.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400, nachweis.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 3 - 40", nachweis.Arrangement.LatticeGirders(13).Name)

    End Sub
End Class
