' Regression test for one Pririra design case. It fills an HDBPosition with a 300 × 200 mm column
' (all edge flags False) in a 210 mm slab loaded with 280 kN. It then hands the position to the
' view controller's model, calls Calculation.Start, and pins the intermediate and final values of
' the resulting CalculationEU. Inputs go in as centimetres and kilonewtons through the unit-aware
' Value accessors, while the raw result fields come back in millimetres and newtons. The asserts
' cover perimeters, shear stresses, required and provided reinforcement and the full list of
' fourteen placed lattice girders, so a change anywhere in that chain shows up as a mismatch.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.Measurement
Imports Pririra.Calculation.ETA

Partial Public Class TestWriterUnitTest1

    ''' <summary>
    ''' The category attribute groups this case with the other FDB II tests so they can be selected
    ''' and run together.
    ''' </summary>
    <TestMethod()>
    <TestCategory("FDB II")>
    Public Sub ETADTest_BSP_0001()
        ' A new position is built for this test and nearly every input is set explicitly, even
        ' where it is zero or False, so the expected numbers below rest on these values rather
        ' than on defaults.
        Dim input As New HDBPosition
        input.Common.DesignCode = "ETAD"
        input.Common.UnitCase = 1
        input.Common.Product = EProduct.Pririra
        input.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        input.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        input.Pririra.JointParallelToFDB = False
        input.Pririra.JointPerpendicularToFDB = False
        ' The 5 cm upper loop reappears as the middle number of every asserted girder name, for
        ' example "FDB 16 / 5 - 40".
        input.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5.0
        input.Pririra.VerificationOfShear = False
        input.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        input.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' The 40 to 80 cm bounds limit the girder lengths the arrangement may pick; the expected
        ' result uses only 400 and 600 mm pieces, both inside this range.
        input.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        input.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        ' h and dm drive most results. d = 180 mm feeds the perimeters, and h minus both covers
        ' (210 − 25 − 25) gives the 160 mm height asserted for every girder.
        input.Geometry.Slab.h.Value(Linear.cm) = 21.0
        input.Geometry.Slab.dm.Value(Linear.cm) = 18.0
        ' The front-of-column girders end up at X = ±150, half of a, so a lies along X. The column
        ' perimeter u0 is 2·(300 + 200) = 1000 mm.
        input.Geometry.Column.a.Value(Linear.cm) = 30.0
        input.Geometry.Column.b.Value(Linear.cm) = 20.0
        input.Geometry.Column.c.Value(Linear.cm) = 0.0
        input.Geometry.Column.e.Value(Linear.cm) = 0.0
        input.Geometry.Column.IsEdgeLeft = False
        input.Geometry.Column.IsEdgeRight = False
        input.Geometry.Column.IsEdgeUp = False
        input.Geometry.Column.IsEdgeDown = False
        input.Geometry.Column.IsAutoInfluence = True
        input.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        ' Both spans are 600 cm; the outermost girder row at ±332 mm and the longest reach of 620
        ' mm from the axis stay inside them.
        input.Geometry.Slab.LX(Linear.cm) = 600.0
        input.Geometry.Slab.LY(Linear.cm) = 600.0
        input.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab
        ' 280 kN comes back as 280000 N in result.VEd. The 10 percent increase becomes BetaFactor
        ' = 1 + 10/100 = 1.1, and the product 308 kN reappears later as VRdc_a.
        input.Loads.StaticLoad.VEd.Value(Pointload.kN) = 280.0
        input.Loads.StaticLoad.LoadIncreasePercent = 10.0
        input.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' DirectCast throws InvalidCastException if the slab holds any provider other than
        ' rhoSimple, so the test stops here in that case. The ratio 0.5 comes back unchanged as
        ' result.roh.
        DirectCast(input.Geometry.Slab.RhoProvider, rhoSimple).Rho = 0.5
        input.Geometry.Slab.Co.Value(Linear.cm) = 2.5
        input.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        input.Geometry.Slab.Concrete = "C20/25"
        ' "auto" leaves both the anchor choice and the element arrangement to the calculation,
        ' which is what produces the girder layout asserted below.
        input.Arrangement.AnchorChoice = "auto"
        input.Arrangement.Combinations.IsSpecialArrangement = False
        input.Arrangement.Combinations.ElementsArrangement = "auto"
        input.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        ' Defaulteinstellungen werden gewählt
        input.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor

        ' Run the calculation.
        Me.ViewController.Model = input
        ' Start is called only after the model has been assigned; it returns nothing, and all
        ' results are read back from the strategy object afterwards.
        Calculation.Start()

        ' Both casts are DirectCast, so the test throws instead of comparing if the strategy is
        ' not a MultipleCalculation or its static part is not a CalculationEU.
        Dim result As CalculationEU = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' Forces in the result are in newtons, hence the division by 1000. Every floating
        ' comparison uses an absolute tolerance of 0.0001 in the unit shown.
        Assert.AreEqual(280.0, result.VEd / 1000, 0.0001)
        Assert.AreEqual(1.1, result.BetaFactor, 0.0001)
        ' Lengths return in millimetres, ten times the centimetre input: 21 → 210, 18 → 180, 30 →
        ' 300, 2.5 → 25.
        Assert.AreEqual(210.0, result.h, 0.0001)
        Assert.AreEqual(180.0, result.d, 0.0001)
        Assert.AreEqual(300.0, result.a, 0.0001)
        Assert.AreEqual(200.0, result.b, 0.0001)
        Assert.AreEqual(0.0, result.c, 0.0001)
        Assert.AreEqual(0.0, result.e, 0.0001)
        Assert.AreEqual(25.0, result.co, 0.0001)
        Assert.AreEqual(25.0, result.cu, 0.0001)
        Assert.AreEqual("C20/25", result.Concrete)
        Assert.AreEqual(0.5, result.roh, 0.0001)
        ' u1 − u0 = 2261.94671 = 2·π·360. So u1 is the column perimeter plus the circumference of
        ' a circle of radius 2·d = 360 mm.
        Assert.AreEqual(1000.0, result.u0, 0.0001)
        Assert.AreEqual(3261.94671058465, result.u1, 0.0001)
        Assert.AreEqual(2.0, result.kappa, 0.0001)
        Assert.AreEqual(0.12, result.CRdc, 0.0001)
        Assert.AreEqual(0.517064325607652, result.vRdc1_m2, 0.0001)
        Assert.AreEqual(79.6893970362432, result.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(280.0, result.VEd / 1000, 0.0001)
        Assert.AreEqual(637.548512356937, result.VRdmax / 1000, 0.0001)
        Assert.AreEqual(0.442718872423573, result.vmin_m2, 0.0001)
        ' ua_req follows the same pattern with radius ls_req + 1.5·d: 1000 + 2·π·(185.980124 +
        ' 270) = 3865.005 mm. ls_prov equals ls_req in this case.
        Assert.AreEqual(3865.00519165272, result.ua_req, 0.0001)
        Assert.AreEqual(185.980124473572, result.ls_req, 0.0001)
        Assert.AreEqual(185.980124473572, result.ls_prov, 0.0001)
        Assert.AreEqual(0.1, result.CRdc_a, 0.0001)
        ' vRdc_a_m2 (0.4309) is below vmin_a_m2 (0.4427). VRdc_a equals 0.4427189 · 3865.005 · 180
        ' ≈ 308000 N, which is β·VEd, so the minimum value governs at ua_req here.
        Assert.AreEqual(0.430886938006377, result.vRdc_a_m2, 0.0001)
        Assert.AreEqual(79.6893970362432, result.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(308.000126655425, result.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.442718872423573, result.vmin_a_m2, 0.0001)

        ' The same 0.28 is expected overall and in both directions X and Y.
        Assert.AreEqual(0.28, result.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.28, result.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.28, result.MinRhoMomentsY, 0.0001)

        ' Each of the three required-steel lists holds exactly one entry of 708.4. The count
        ' checks catch extra entries before the value is compared.
        Assert.AreEqual(1, result.As_Req.Count)
        Assert.AreEqual(708.4, result.As_Req.Item(0), 0.0001)
        Assert.AreEqual(1, result.AsReq.Count)
        Assert.AreEqual(708.4, result.AsReq.Item(0), 0.0001)
        Assert.AreEqual(1, result.AsReqUaDelta1cm.Count)
        Assert.AreEqual(708.4, result.AsReqUaDelta1cm.Item(0), 0.0001)

        ' Fourteen girders are expected. The single provided value 2677.87 lies above the required
        ' 708.4, which matches IsSufficientReinforcement being True below.
        Assert.AreEqual(14, result.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(1, result.Arrangement.AsProv.Count)
        Assert.AreEqual(2677.86910682808, result.Arrangement.AsProv.Item(0), 0.0001)

        Assert.AreEqual(True, result.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, result.Arrangement.IsSuccess)
        Assert.AreEqual(True, result.Arrangement.IsSufficientReinforcement)
        ' Arrangement.ls_prov is a unit-aware length read in millimetres, and it must match the
        ' raw result.ls_prov.
        Assert.AreEqual(185.980124473572, result.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' The zone limits 162 and 252 mm coincide with the Y offsets of the inner girder rows
        ' asserted below.
        Assert.AreEqual(162.0, result.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(252.0, result.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Both the inner and outer perimeter are expected to be rectangular.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, result.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, result.OuterPerimeterType)

        ' Girders come in mirrored pairs. Even indices start at X = +20 and point in +X, odd ones
        ' start at X = −20 and point in −X, and each pair shares one Y. Rows run from −Y to +Y:
        ' −332, −252, −162, 0, 162, 252, 332.
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-332.0, result.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' The 160 mm height is h − co − cu and matches the "16" in the name.
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' A 400 mm length pairs with the name suffix 40. This outermost row at Y = −332 reaches
        ' from X = 20 to 420.
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", result.Arrangement.LatticeGirders(0).Name)

        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-332.0, result.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", result.Arrangement.LatticeGirders(1).Name)

        ' The row at −252 uses 600 mm pieces named 60, reaching to X = ±620.
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-252.0, result.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", result.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-252.0, result.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", result.Arrangement.LatticeGirders(3).Name)

        ' This row lies at −162 mm, the same value as MaxDistanceZoneC.
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-162.0, result.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", result.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-162.0, result.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", result.Arrangement.LatticeGirders(5).Name)

        ' Only the pair on the column axis (Y = 0) is marked front-of-column and includes
        ' diagonals. It starts at X = ±150, the column face for a = 300 mm, and reaches 400 mm
        ' beyond it.
        Assert.AreEqual(150.0, result.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", result.Arrangement.LatticeGirders(6).Name)

        ' This mirrors the previous girder on the opposite column face.
        Assert.AreEqual(-150.0, result.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", result.Arrangement.LatticeGirders(7).Name)

        ' The positive-Y rows repeat the negative-Y rows with the sign of Y flipped: ±162 and ±252
        ' with 600 mm pieces.
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(162.0, result.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", result.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(162.0, result.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", result.Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(252.0, result.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", result.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(252.0, result.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", result.Arrangement.LatticeGirders(11).Name)

        ' The last pair, at +332, matches the first pair at −332 with 400 mm pieces, closing the
        ' symmetric layout.
        Assert.AreEqual(20.0, result.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(332.0, result.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", result.Arrangement.LatticeGirders(12).Name)

        Assert.AreEqual(-20.0, result.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(332.0, result.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, result.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", result.Arrangement.LatticeGirders(13).Name)

    End Sub

End Class
