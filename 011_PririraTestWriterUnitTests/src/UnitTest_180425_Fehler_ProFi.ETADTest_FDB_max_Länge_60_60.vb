Imports ProFi.Contracts
Imports ProFi.Contracts.BaseFoundation.CalcOptions
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports ProFi.Project
Imports ProFi.Project.BaseFoundation.CalcOptions
Imports ProFi_BaseUI_UnitTests
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports SellaVia.Test
Imports SellaVia.TestWriter.Contracts
Imports SellaVia.[Data]
Imports SellaVia.Mathematics


Partial Public Class UnitTest_180425_Fehler_ProFi

    ''' <summary>
    ''' Slab–column connection with 600 mm lattice girders. Every expected figure below follows from
    ''' the inputs set here, so changing one input shifts many asserts at once.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_FDB_max_Länge_60_60()

        ' A new HDBPosition carries every input for this case. It is filled inside the With block
        ' below, handed to the view controller, and read once more after the run through
        ' model.Results for the bond-proof bands.
        Dim model As New HDBPosition
        ' Up to the End With near the bottom, each leading dot refers to model. The asserts inside
        ' the block name calcMoe, bpList and moeBP directly and do not use it.
        With model
            ' Lengths are entered in cm, but the calculation object reports them in mm and VEd in
            ' N. That is why the asserts expect 320, 280, 500 and divide VEd by 1000.
            .Common.DesignCode = "ETAD"
            .Common.UnitCase = 1
            .Common.Product = EProduct.Pririra
            .Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
            .Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
            .Pririra.JointParallelToFDB = False
            .Pririra.JointPerpendicularToFDB = False
            .Pririra.UpperLoopOfDiagonals.Value(Measurement.Linear.cm) = 5
            .Pririra.VerificationOfShear = True
            .Pririra.DistanceBesideColumn.Value(Measurement.Linear.cm) = 3.9
            ' A distance of 0 cm fits the asserted column-front girders, whose base points sit
            ' right on the column faces at X = ±250 mm.
            .Pririra.DistanceToFaceOfColumn.Value(Measurement.Linear.cm) = 0
            ' Min and max length are both 60 cm, so every girder must come out at exactly 600 mm.
            ' The Length asserts and the "- 60" in each girder name depend on this.
            .Pririra.MinLatticeGirderLength.Value(Measurement.Linear.cm) = 60
            .Pririra.MaxLatticeGirderLength.Value(Measurement.Linear.cm) = 60
            .Pririra.ArrangeFdbIIConstructively = True
            .Pririra.ArrangementStrategy = EArrangementStrategy.Standard
            ' The asserted layout matches this setting: every row keeps its girders on one Y
            ' value, and the two sides of each row mirror each other about X = 0.
            .Pririra.ElementStaggering = False
            .Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
            .Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
            ' A 4 cm joint is 40 mm. The inner girders of every non-column row start at X = +20
            ' and X = −20, which leaves a 40 mm gap centred on X = 0 and fits the centred
            ' horizontal alignment set two lines up.
            .Pririra.JointWidth.Value(Measurement.Linear.cm) = 4.0
            .Pririra.SurfaceRoughness = ESurfaceRoughness.rough
            ' Manual input goes with the 5 cm UpperLoopOfDiagonals entered above. That value
            ' itself is not asserted anywhere below.
            .Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
            .Pririra.YieldStrengthFyk.Value(Measurement.Distributedload.MN_m2) = 500
            ' Both yield strengths are 500 N/mm², so no assert can tell which of the two a result
            ' draws on. Changing just one of them may move some expected values and leave others
            ' as they are.
            .Pririra.YieldStrengthFykFDBII.Value(Measurement.Distributedload.MN_m2) = 500
            ' The girder height follows as h − co − cu = 320 − 25 − 25 = 270 mm. That is the
            ' Height asserted for all 26 girders and the "27" in their names.
            .Geometry.Slab.h.Value(Measurement.Linear.cm) = 32
            ' d = 280 mm feeds kappa, the 2d = 560 mm radius in u1, ls_req through 1.5d, and the
            ' 1.5d = 420 mm centre of the first bond-proof band, so this one input reaches most of
            ' the asserts.
            .Geometry.Slab.dm.Value(Measurement.Linear.cm) = 28
            ' The column face lies at half of a, so X = ±250 mm. The two column-front girders
            ' start there.
            .Geometry.Column.a.Value(Measurement.Linear.cm) = 50
            ' Together with a, this gives the 500 × 300 mm column whose rectangle perimeter is u0.
            ' b/2 = 150 mm puts the column faces in Y at ±150, while the nearest girder rows lie
            ' at Y = ±248.
            .Geometry.Column.b.Value(Measurement.Linear.cm) = 30
            .Geometry.Column.c.Value(Measurement.Linear.cm) = 0
            ' c and e are asserted as 0 after the run, so the calculation reports them back as
            ' entered.
            .Geometry.Column.e.Value(Measurement.Linear.cm) = 0
            .Geometry.Column.IsEdgeLeft = False
            .Geometry.Column.IsEdgeRight = False
            .Geometry.Column.IsEdgeUp = False
            ' No edge is flagged. u0 comes out as the full rectangle 2 × (a + b) = 1600 mm, and
            ' the girder layout asserted below is mirrored both about X = 0 and about Y = 0.
            .Geometry.Column.IsEdgeDown = False
            .Geometry.Column.IsAutoInfluence = True
            .Geometry.Column.PenetrationDepth.Value(Measurement.Linear.cm) = 0.0
            .Geometry.Slab.LX(Measurement.Linear.cm) = 600
            ' The slab spans 6000 mm each way, much more than the asserted layout uses: girders
            ' reach only X = ±1220 and Y = ±678 mm.
            .Geometry.Slab.LY(Measurement.Linear.cm) = 600
            .Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
            ' With LoadIncreasePercent 10, the design load becomes 1000 kN × 1.1 = 1100 kN.
            ' BetaFactor, VRdc_a and the 2530 mm² reinforcement all derive from this value.
            .Loads.StaticLoad.VEd.Value(Measurement.Pointload.kN) = 1000
            .Loads.StaticLoad.LoadIncreasePercent = 10
            ' Ratio input pairs with the Rho value set through the cast below. The run reports
            ' that value back unchanged as roh = 1.0.
            .Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
            ' This CType throws InvalidCastException unless RhoProvider holds a rhoSimple. Rho =
            ' 1.0 acts as a percentage: 100 × 0.01 × 25 = 25 enters the cube root of vRdc1_m2.
            CType(.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.0
            .Geometry.Slab.Co.Value(Measurement.Linear.cm) = 2.5
            ' The 25 mm cover top and bottom comes back as co and cu and sets the 270 mm girder
            ' height.
            .Geometry.Slab.Cu.Value(Measurement.Linear.cm) = 2.5
            ' The 25 in this class name is the fck of 25 N/mm² used in the cube root of vRdc1_m2
            ' and the square root of vmin_m2. Another class changes both values and everything
            ' derived from them.
            .Geometry.Slab.Concrete = "C25/30"
            .Arrangement.AnchorChoice = "auto"
            .Arrangement.Combinations.IsSpecialArrangement = False
            .Arrangement.Combinations.ElementsArrangement = "auto"
            ' Anchor choice, element arrangement and Art are left open here. The 26 girders and
            ' their positions asserted below are what the run produced under these settings.
            .Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

            ' Inside this nested With, a leading dot refers to Pririra.BondProof rather than
            ' model. It closes before the CalcOptions line, which again addresses model.
            With .Pririra.BondProof
                'Verkehrslast unterhalb Verbund abziehen
                .DeductibleLoad.Value(Measurement.Distributedload.kN_m2) = 0
                'Verbundblech
                With .AssemblingLatticeGirderProperties
                    ' The assembling and additional girder property blocks are identical (5/5/8
                    ' mm, 90 mm high, B60_90). Changing only one of them would split the
                    ' bond-proof results.
                    .BottomChord.Value(Measurement.Linear.mm) = 5.0
                    .Diagonal.Value(Measurement.Linear.mm) = 5.0
                    .TopChord.Value(Measurement.Linear.mm) = 8.0
                    .Height.Value(Measurement.Linear.mm) = 90.0
                    .Type = ELatticeGirderType.E
                End With
                'Abstand der verbundelemente Theorie 1 (mm)
                .AssemblingGirderDistance.Value(Measurement.Linear.mm) = 625.0
                'Verbundblech
                With .AdditionalLatticeGirderProperties
                    .BottomChord.Value(Measurement.Linear.mm) = 5.0
                    .Diagonal.Value(Measurement.Linear.mm) = 5.0
                    .TopChord.Value(Measurement.Linear.mm) = 8.0
                    .Height.Value(Measurement.Linear.mm) = 90.0
                    .Type = ELatticeGirderType.E
                End With
            End With

            ' The standard inner perimeter chosen here is what the Standardrundschnitt asserts on
            ' the inner and outer perimeter type check.
            .Loads.StaticLoad.CalcOptions.GetCalcOption(Of ProFi.Project.IPerimeterOption).InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor


            ' The model is handed over first and Start is called second. Every input above is set
            ' before either call, and everything asserted afterwards is read after Start returns.
            ViewController.Model = model
            ' After this call, results are read from two places: the calculation object through
            ' Calculation.PririraCalculationStrategy, and the bond-proof bands through
            ' model.Results.
            Calculation.Start()

            ' The strategy must be a MultipleCalculation. Otherwise CType throws
            ' InvalidCastException before any assert runs.
            Dim calcMoe As CalculationEU = CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation

            'Schubnachweis
            Assert.AreEqual(1000.0, calcMoe.VEd / 1000, 0.0001)
            ' The expected 1.1 is 1 + 10 / 100 from LoadIncreasePercent.
            Assert.AreEqual(1.1, calcMoe.BetaFactor, 0.0001)
            ' This group echoes the inputs in mm (32 → 320, 28 → 280, 50 → 500, 30 → 300, 2.5 →
            ' 25), so a failure here means the inputs arrived differently before any design
            ' formula ran. Each double assert uses an absolute tolerance of 0.0001 in the unit of
            ' the value it compares.
            Assert.AreEqual(320.0, calcMoe.h, 0.0001)
            Assert.AreEqual(280.0, calcMoe.d, 0.0001)
            Assert.AreEqual(500.0, calcMoe.a, 0.0001)
            Assert.AreEqual(300.0, calcMoe.b, 0.0001)
            Assert.AreEqual(0.0, calcMoe.c, 0.0001)
            Assert.AreEqual(0.0, calcMoe.e, 0.0001)
            Assert.AreEqual(25.0, calcMoe.co, 0.0001)
            Assert.AreEqual(25.0, calcMoe.cu, 0.0001)
            Assert.AreEqual("C25/30", calcMoe.Concrete)
            ' roh comes back as the 1.0 entered, not as 0.01. The ratio 0.01 appears only inside
            ' the vRdc1_m2 product worked out below.
            Assert.AreEqual(1.0, calcMoe.roh, 0.0001)
            ' u0 = 2 × (500 + 300) = 1600 mm.
            Assert.AreEqual(1600.0, calcMoe.u0, 0.0001)
            ' u1 = u0 + 2π × 2d = 1600 + 2π × 560 = 5118.58 mm.
            Assert.AreEqual(5118.58377202057, calcMoe.u1, 0.0001)
            ' kappa = 1 + √(200 / 280) = 1.84515.
            Assert.AreEqual(1.84515425472852, calcMoe.kappa, 0.0001)
            ' 0.12 is the CRdc factor multiplied into vRdc1_m2 below. Its counterpart for the
            ' outer perimeter is the CRdc_a of 0.1.
            Assert.AreEqual(0.12, calcMoe.CRdc, 0.0001)
            ' 0.12 × 1.84515 × (100 × 0.01 × 25)^(1/3) = 0.12 × 1.84515 × 2.92402 = 0.64743 N/mm².
            Assert.AreEqual(0.647431652467815, calcMoe.vRdc1_m2, 0.0001)
            ' min_vRdc_m_crit = vmin_m2 × d = 0.438619 × 280 = 122.81, so the same value appears
            ' again for the outer perimeter.
            Assert.AreEqual(122.813214450518, calcMoe.min_vRdc_m_crit, 0.0001)
            Assert.AreEqual(1000.0, calcMoe.VEd / 1000, 0.0001)
            ' This matches 2.1 × vRdc1_m2 × u1 × d = 2.1 × 0.64743 × 5118.58 × 280 ≈ 1,948,593 N.
            Assert.AreEqual(1948.59269209076, calcMoe.VRdmax / 1000, 0.0001)
            ' 0.035 × 1.84515^1.5 × √25 = 0.035 × 2.50644 × 5 = 0.43862 N/mm².
            Assert.AreEqual(0.438618623037564, calcMoe.vmin_m2, 0.0001)
            ' ua_req = 1,100,000 N / (0.539526 × 280) = 7281.5 mm, the outer perimeter needed at
            ' the reduced CRdc_a.
            Assert.AreEqual(7281.51747556953, calcMoe.ua_req, 0.0001)
            ' ls_req = (ua_req − u0) / 2π − 1.5d = 5681.52 / 2π − 420 = 484.24 mm. The provided
            ' length equals it exactly, here and in the arrangement.
            Assert.AreEqual(484.241890907288, calcMoe.ls_req, 0.0001)
            Assert.AreEqual(484.241890907288, calcMoe.ls_prov, 0.0001)
            Assert.AreEqual(0.1, calcMoe.CRdc_a, 0.0001)
            ' Same as vRdc1_m2, but with 0.1 in place of 0.12: 0.1 × 1.84515 × 2.92402 = 0.53953.
            Assert.AreEqual(0.539526377056512, calcMoe.vRdc_a_m2, 0.0001)
            ' min_vRdc_m_a equals min_vRdc_m_crit (both are 0.438619 × 280 = 122.81), because vmin
            ' and d are the same for both perimeters.
            Assert.AreEqual(122.813214450518, calcMoe.min_vRdc_m_a, 0.0001)
            ' The outer perimeter is sized so its resistance just reaches the 1100 kN design load.
            ' The extra 0.00009 kN comes from rounding.
            Assert.AreEqual(1100.00009320098, calcMoe.VRdc_a / 1000, 0.0001)
            ' vmin_a_m2 repeats vmin_m2 exactly. Its formula 0.035 × kappa^1.5 × √25 contains no
            ' CRdc, so the switch from 0.12 to 0.1 leaves it unchanged.
            Assert.AreEqual(0.438618623037564, calcMoe.vmin_a_m2, 0.0001)
            ' All three minimum ratios are 0.410, so these asserts would not notice X and Y being
            ' swapped.
            Assert.AreEqual(0.410, calcMoe.MinRhoMoments, 0.0001)
            Assert.AreEqual(0.410, calcMoe.MinRhoMomentsX, 0.0001)
            Assert.AreEqual(0.410, calcMoe.MinRhoMomentsY, 0.0001)

            'Bemessung FDB Feld
            Assert.AreEqual(2, calcMoe.As_Req.Count)
            ' 2530 = 1,100,000 N × 1.15 / 500 N/mm², using the 1100 kN design load and fyk 500.
            Assert.AreEqual(2530.0, calcMoe.As_Req(0), 0.0001)
            ' As_Req and AsReq are two separate lists, each asserted with the same two values,
            ' 2530 and 1019.48. A change that updates only one of them fails here.
            Assert.AreEqual(1019.48091427485, calcMoe.As_Req(1), 0.0001)
            Assert.AreEqual(2, calcMoe.AsReq.Count)
            Assert.AreEqual(2530.0, calcMoe.AsReq(0), 0.0001)
            Assert.AreEqual(1019.48091427485, calcMoe.AsReq(1), 0.0001)
            ' Five entries are expected. A sixth step, or one fewer, fails this count before any
            ' value is compared.
            Assert.AreEqual(5, calcMoe.AsReqUaDelta1cm.Count)
            ' Entry 0 equals AsReq(1), and each further entry adds 60.23810 mm² (1019.48 → 1079.72
            ' → …), giving five steps in total.
            Assert.AreEqual(1019.48091427485, calcMoe.AsReqUaDelta1cm(0), 0.0001)
            Assert.AreEqual(1079.71900951295, calcMoe.AsReqUaDelta1cm(1), 0.0001)
            Assert.AreEqual(1139.95710475104, calcMoe.AsReqUaDelta1cm(2), 0.0001)
            Assert.AreEqual(1200.19519998914, calcMoe.AsReqUaDelta1cm(3), 0.0001)
            Assert.AreEqual(1260.43329522723, calcMoe.AsReqUaDelta1cm(4), 0.0001)

            ''Feldlängen
            'Bemessung FDB-Anordnung Feld
            Assert.AreEqual(26, calcMoe.Arrangement.LatticeGirders.Count)
            ' AsProv has two entries, matching the two entries of As_Req.
            Assert.AreEqual(2, calcMoe.Arrangement.AsProv.Count)
            ' Both provided values are at least the 2530 mm² required, which is what
            ' IsSufficientReinforcement reports.
            Assert.AreEqual(3975.82104218331, calcMoe.Arrangement.AsProv(0), 0.0001)
            ' This second value exceeds the 2530 mm² requirement by only about 5 mm², a very thin
            ' margin next to the 3975.82 mm² of the first entry.
            Assert.AreEqual(2535.0001109652, calcMoe.Arrangement.AsProv(1), 0.0001)
            Assert.AreEqual(True, calcMoe.Arrangement.IsAllowableDistanceMaintained)
            Assert.AreEqual(True, calcMoe.Arrangement.IsSuccess)
            Assert.AreEqual(True, calcMoe.Arrangement.IsSufficientReinforcement)
            ' The arrangement's own ls_prov, read in mm through .Value, must match calcMoe.ls_prov
            ' and ls_req, so both objects carry the same 484.24 mm.
            Assert.AreEqual(484.241890907288, calcMoe.Arrangement.ls_prov.Value(Measurement.Linear.mm), 0.0001)

            ' The girder rows at |Y| = 248 and |Y| = 388 sit exactly on these two zone distances.
            Assert.AreEqual(248.0, calcMoe.Arrangement.MaxDistanceZoneC.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(388.0, calcMoe.Arrangement.MaxDistanceZoneD.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, calcMoe.InnerPerimeterType)
            Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, calcMoe.OuterPerimeterType)

            ''Anzahl und Position der Verbundträger
            '1-Oben
            Assert.AreEqual(20.0, calcMoe.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
            ' All girders lie along X (Direction.Y = 0), parallel to the girder direction set in
            ' the model.
            Assert.AreEqual(-678.0, calcMoe.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, calcMoe.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(0).Height, 0.0001)
            ' Only girders 12 and 13 have IsFrontOfColumn and IsIncludingDiagonals set to True.
            ' The other 24 have both False.
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(0).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(0).Length, 0.0001)
            ' All 26 girders are expected to carry this one name.
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(0).Name)

            '2-Oben
            Assert.AreEqual(-20.0, calcMoe.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
            ' The list is sorted by ascending Y: indices 0–11 run from Y = −678 to −248, 12 and 13
            ' lie on Y = 0, and 14–25 run from +248 to +678. Reordering the output breaks these
            ' index-based asserts even if the layout itself stays the same.
            Assert.AreEqual(-678.0, calcMoe.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
            ' A girder with a negative base X points in −X, so this one runs from X = −20 to −620
            ' and mirrors girder 0, which runs from +20 to +620.
            Assert.AreEqual(-1.0, calcMoe.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(1).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(1).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(1).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(1).Name)

            '3-Oben
            Assert.AreEqual(20.0, calcMoe.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
            ' This row lies 80 mm inside the −678 row. The rows at ±598 and ±678 hold only the two
            ' inner girders, while the rows at ±248 and ±388 hold four.
            Assert.AreEqual(-598.0, calcMoe.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, calcMoe.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(2).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(2).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(2).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(2).Name)

            '4-Oben
            Assert.AreEqual(-20.0, calcMoe.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
            Assert.AreEqual(-598.0, calcMoe.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, calcMoe.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(3).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(3).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(3).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(3).Name)

            '1-Mitte
            Assert.AreEqual(20.0, calcMoe.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
            ' The −388 row lies 210 mm inside the −598 row. In four-girder rows the order is +X
            ' inner, +X outer, −X inner, −X outer.
            Assert.AreEqual(-388.0, calcMoe.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, calcMoe.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(4).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(4).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(4).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(4).Name)

            '2-Mitte
            Assert.AreEqual(620.0, calcMoe.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
            ' Base X 620 = 20 + 600, so girder 5 starts exactly where girder 4 ends, and the two
            ' form one line from X = 20 to 1220.
            Assert.AreEqual(-388.0, calcMoe.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, calcMoe.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(5).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(5).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(5).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(5).Name)

            '3-Mitte
            Assert.AreEqual(-20.0, calcMoe.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
            Assert.AreEqual(-388.0, calcMoe.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, calcMoe.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(6).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(6).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(6).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(6).Name)

            '4-Mitte
            Assert.AreEqual(-620.0, calcMoe.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
            ' Mirror of girder 5: it starts at −620, where girder 6 ends, and runs to −1220.
            Assert.AreEqual(-388.0, calcMoe.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, calcMoe.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(7).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(7).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(7).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(7).Name)

            '1-Unten
            Assert.AreEqual(20.0, calcMoe.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
            ' The −248 row lies 140 mm inside the −388 row and 98 mm beyond the column face at Y =
            ' −150.
            Assert.AreEqual(-248.0, calcMoe.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, calcMoe.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(8).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(8).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(8).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(8).Name)

            '2-Unten
            Assert.AreEqual(620.0, calcMoe.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
            Assert.AreEqual(-248.0, calcMoe.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, calcMoe.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(9).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(9).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(9).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(9).Name)

            '3-Unten
            Assert.AreEqual(-20.0, calcMoe.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
            Assert.AreEqual(-248.0, calcMoe.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, calcMoe.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(10).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(10).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(10).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(10).Name)

            '4-Unten
            Assert.AreEqual(-620.0, calcMoe.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
            Assert.AreEqual(-248.0, calcMoe.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, calcMoe.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(11).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(11).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(11).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(11).Name)

            '1-Säule 1 oben
            Assert.AreEqual(250.0, calcMoe.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
            ' Both column-front girders lie on Y = 0. This one runs from the face at X = 250 to X
            ' = 850.
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, calcMoe.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(12).Height, 0.0001)
            Assert.AreEqual(True, calcMoe.Arrangement.LatticeGirders(12).IsFrontOfColumn)
            Assert.AreEqual(True, calcMoe.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(12).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(12).Name)

            '2-Säule 1 oben
            Assert.AreEqual(-250.0, calcMoe.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
            ' Mirror of girder 12, running in −X from −250 to −850.
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, calcMoe.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(13).Height, 0.0001)
            Assert.AreEqual(True, calcMoe.Arrangement.LatticeGirders(13).IsFrontOfColumn)
            Assert.AreEqual(True, calcMoe.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(13).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(13).Name)

            '5-Oben
            Assert.AreEqual(20.0, calcMoe.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
            ' From here the positive-Y rows mirror the negative ones across Y = 0 with the same X
            ' order: 14–17 mirror 8–11, 18–21 mirror 4–7, 22–23 mirror 2–3 and 24–25 mirror 0–1.
            Assert.AreEqual(248.0, calcMoe.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, calcMoe.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(14).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(14).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(14).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(14).Name)

            '6-Oben
            Assert.AreEqual(620.0, calcMoe.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
            Assert.AreEqual(248.0, calcMoe.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, calcMoe.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(15).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(15).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(15).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(15).Name)

            '7-Oben
            Assert.AreEqual(-20.0, calcMoe.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
            Assert.AreEqual(248.0, calcMoe.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, calcMoe.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(16).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(16).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(16).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(16).Name)

            '8-Oben
            Assert.AreEqual(-620.0, calcMoe.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
            Assert.AreEqual(248.0, calcMoe.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, calcMoe.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(17).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(17).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(17).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(17).Name)

            '9-Oben
            Assert.AreEqual(20.0, calcMoe.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
            Assert.AreEqual(388.0, calcMoe.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, calcMoe.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(18).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(18).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(18).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(18).Name)

            '10-Oben
            Assert.AreEqual(620.0, calcMoe.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
            Assert.AreEqual(388.0, calcMoe.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, calcMoe.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(19).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(19).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(19).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(19).Name)

            '11-Oben
            Assert.AreEqual(-20.0, calcMoe.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
            Assert.AreEqual(388.0, calcMoe.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, calcMoe.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(20).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(20).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(20).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(20).Name)

            '12-Oben
            Assert.AreEqual(-620.0, calcMoe.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
            Assert.AreEqual(388.0, calcMoe.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, calcMoe.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(21).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(21).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(21).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(21).Name)

            '5-Unten
            Assert.AreEqual(20.0, calcMoe.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
            Assert.AreEqual(598.0, calcMoe.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, calcMoe.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(22).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(22).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(22).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(22).Name)

            '6-Unten
            Assert.AreEqual(-20.0, calcMoe.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
            Assert.AreEqual(598.0, calcMoe.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, calcMoe.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(23).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(23).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(23).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(23).Name)

            '7-Unten
            Assert.AreEqual(20.0, calcMoe.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
            ' The outermost row at Y = +678. Girders 24 and 25 close the list, so the count of 26
            ' is the last index 25 plus one.
            Assert.AreEqual(678.0, calcMoe.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, calcMoe.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(24).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(24).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(24).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(24).Name)

            '8-Unten
            Assert.AreEqual(-20.0, calcMoe.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
            Assert.AreEqual(678.0, calcMoe.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, calcMoe.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
            Assert.AreEqual(0.0, calcMoe.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
            Assert.AreEqual(270.0, calcMoe.Arrangement.LatticeGirders(25).Height, 0.0001)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(25).IsFrontOfColumn)
            Assert.AreEqual(False, calcMoe.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
            Assert.AreEqual(600.0, calcMoe.Arrangement.LatticeGirders(25).Length, 0.0001)
            Assert.AreEqual("FDB 27 / 5 - 60", calcMoe.Arrangement.LatticeGirders(25).Name)

            ' Bond-proof bands are read from the model results, not from the calculation object.
            ' The cast throws InvalidCastException unless Results implements IETAMultipleResults.
            Dim bpList As IList(Of IBondProofValues) = CType(model.Results, IETAMultipleResults).BoundProofList

            ' bpList is read at indices 0 to 3 without a count assert. Bands beyond index 3 go
            ' unchecked, and fewer than four bands fail on indexing rather than on a value.
            Dim moeBP = bpList(0)
            ' The first band is centred at lu = 1.5d = 420 mm and is b = 0.75d = 210 mm wide. Each
            ' later band moves out by 210 mm (630, 840).
            Assert.AreEqual(420.0, moeBP.lu.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(210.0, moeBP.b.Value(Measurement.Linear.mm), 0.0001)
            ' u = u0 + 2π × lu = 1600 + 2π × 420 = 4238.94 mm.
            Assert.AreEqual(4238.93782901543, moeBP.u.Value(Measurement.Linear.mm), 0.0001)
            ' uStart and uEnd are the perimeters at lu ∓ b/2: 1600 + 2π × 315 = 3579.20 and 1600 +
            ' 2π × 525 = 4898.67. Each band's uStart equals the previous band's uEnd, so the bands
            ' touch without gaps.
            Assert.AreEqual(3579.20337176157, moeBP.uStart.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(4898.67228626928, moeBP.uEnd.Value(Measurement.Linear.mm), 0.0001)
            ' Au = b × (uStart + uEnd) / 2 = 210 × 4238.94 = 890,177 mm² ≈ 0.890 m².
            Assert.AreEqual(0.89017694409324, moeBP.Au.Value(Measurement.Surface.m2), 0.0001)
            ' In this band, veda, ved and vede each multiplied by their own perimeter give the
            ' same 4782.61 N/mm: 1.33622 × 3579.20, 1.12826 × 4238.94 and 0.97631 × 4898.67. The
            ' three differ only in which perimeter divides that value.
            Assert.AreEqual(1.33622155516084, moeBP.veda.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.12825639076736, moeBP.ved.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.97630713306901, moeBP.vede.Value(Measurement.Distributedload.N_mm2), 0.0001)
            ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m stay the same in every band. Only the girder share
            ' vRd_sy_HDB changes from band to band.
            Assert.AreEqual(0.408, moeBP.vRd_c.Value(Measurement.Distributedload.N_mm2), 0.0001)
            ' Band 0 sum: 0.408 + 2.49030 + 0.13866 = 3.03696 N/mm², well above ved 1.12826.
            Assert.AreEqual(2.49030223813025, moeBP.vRd_sy_HDB.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.138657924283936, moeBP.vRd_sy_MT.Value(Measurement.Distributedload.N_mm2), 0.0001)
            ' vRd_sy_ZT_1m is asserted at 0.08666 in every band, even though req_vRd_sy_ZT stays 0
            ' in all four.
            Assert.AreEqual(0.0866612026774597, moeBP.vRd_sy_ZT_1m.Value(Measurement.Distributedload.N_mm2), 0.0001)
            ' Zero means the existing resistances cover this band, so no additional girders and no
            ' spacing for them are required.
            Assert.AreEqual(0, moeBP.req_vRd_sy_ZT.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, moeBP.req_Distance_ZT.Value(Measurement.Linear.mm), 0.0001)

            moeBP = bpList(1)
            Assert.AreEqual(630.0, moeBP.lu.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(210.0, moeBP.b.Value(Measurement.Linear.mm), 0.0001)
            ' u = 1600 + 2π × 630 = 5558.41 mm. uStart and uEnd follow at radii 525 and 735.
            Assert.AreEqual(5558.40674352314, moeBP.u.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(4898.67228626928, moeBP.uStart.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(6218.141200777, moeBP.uEnd.Value(Measurement.Linear.mm), 0.0001)
            ' Au = 210 × 5558.41 = 1,167,265 mm² = 1.16727 m². Because the comparison is in m²,
            ' the 0.0001 tolerance here allows 100 mm².
            Assert.AreEqual(1.16726541613986, moeBP.Au.Value(Measurement.Surface.m2), 0.0001)
            ' Here the product with the perimeter drops to 4365.08 N/mm (0.89107 × 4898.67,
            ' 0.78531 × 5558.41, 0.70199 × 6218.14) and stays there in bands 2 and 3. That drop
            ' from band 0's 4782.61 is why this veda differs from band 0's vede of 0.97631.
            Assert.AreEqual(0.891073970658223, moeBP.veda.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.785311253115062, moeBP.ved.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.701991033033139, moeBP.vede.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, moeBP.vRd_c.Value(Measurement.Distributedload.N_mm2), 0.0001)
            ' Band 1 sum: 0.408 + 1.30225 + 0.13866 = 1.84891 N/mm², against ved 0.78531.
            Assert.AreEqual(1.30225134333907, moeBP.vRd_sy_HDB.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.138657924283936, moeBP.vRd_sy_MT.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0866612026774597, moeBP.vRd_sy_ZT_1m.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, moeBP.req_vRd_sy_ZT.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, moeBP.req_Distance_ZT.Value(Measurement.Linear.mm), 0.0001)

            moeBP = bpList(2)
            Assert.AreEqual(840.0, moeBP.lu.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(210.0, moeBP.b.Value(Measurement.Linear.mm), 0.0001)
            ' u = 1600 + 2π × 840 = 6877.88 mm. uStart = 1600 + 2π × 735 = 6218.14 and uEnd = 1600
            ' + 2π × 945 = 7537.61.
            Assert.AreEqual(6877.87565803085, moeBP.u.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(6218.141200777, moeBP.uStart.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(7537.61011528471, moeBP.uEnd.Value(Measurement.Linear.mm), 0.0001)
            ' Au = 210 × 6877.88 = 1,444,354 mm² = 1.44435 m².
            Assert.AreEqual(1.44435388818648, moeBP.Au.Value(Measurement.Surface.m2), 0.0001)
            ' From this band on, veda repeats the vede of the band before (0.70199, then 0.57911).
            Assert.AreEqual(0.701991033033139, moeBP.veda.Value(Measurement.Distributedload.N_mm2), 0.0001)
            ' ved = 4365.08 / 6877.88 = 0.63466 N/mm², the same per-length product as in band 1.
            Assert.AreEqual(0.634655172921386, moeBP.ved.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.579106546812217, moeBP.vede.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, moeBP.vRd_c.Value(Measurement.Distributedload.N_mm2), 0.0001)
            ' Band 2 sum: 0.408 + 0.47225 + 0.13866 = 1.01891 N/mm², against ved 0.63466. Over the
            ' four bands the girder share falls 2.49 → 1.30 → 0.47 → 0.
            Assert.AreEqual(0.472249410797528, moeBP.vRd_sy_HDB.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.138657924283936, moeBP.vRd_sy_MT.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0866612026774597, moeBP.vRd_sy_ZT_1m.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, moeBP.req_vRd_sy_ZT.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, moeBP.req_Distance_ZT.Value(Measurement.Linear.mm), 0.0001)

            moeBP = bpList(3)
            ' The last band is narrower, 142.42 mm wide. It starts at 945 mm, where the 840 mm
            ' band ends, so lu = 945 + 71.21 = 1016.21.
            Assert.AreEqual(1016.21, moeBP.lu.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(142.42, moeBP.b.Value(Measurement.Linear.mm), 0.0001)
            ' u = 1600 + 2π × 1016.21 = 7985.04 mm, using the centre of the narrower band.
            Assert.AreEqual(7985.03574100897, moeBP.u.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(7537.61011528471, moeBP.uStart.Value(Measurement.Linear.mm), 0.0001)
            ' uEnd lies at radius 945 + 142.42 = 1087.42, so 1600 + 2π × 1087.42 = 8432.46 mm.
            Assert.AreEqual(8432.46136673323, moeBP.uEnd.Value(Measurement.Linear.mm), 0.0001)
            ' Au = 142.42 × (7537.61 + 8432.46) / 2 = 142.42 × 7985.04 ≈ 1.13723 m².
            Assert.AreEqual(1.1372287902345, moeBP.Au.Value(Measurement.Surface.m2), 0.0001)
            Assert.AreEqual(0.579106546812217, moeBP.veda.Value(Measurement.Distributedload.N_mm2), 0.0001)
            ' ved = 4365.08 / 7985.04 = 0.54666 and vede = 4365.08 / 8432.46 = 0.51765 N/mm², the
            ' same product as in bands 1 and 2.
            Assert.AreEqual(0.546657461113356, moeBP.ved.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.517651866428938, moeBP.vede.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, moeBP.vRd_c.Value(Measurement.Distributedload.N_mm2), 0.0001)
            ' No girder share in this band. vRd_c + vRd_sy_MT = 0.408 + 0.138658 = 0.546658, which
            ' matches ved 0.546657 to within 0.000001 N/mm². Any small change to the inputs can
            ' make req_vRd_sy_ZT non-zero here.
            Assert.AreEqual(0, moeBP.vRd_sy_HDB.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.138657924283936, moeBP.vRd_sy_MT.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.0866612026774597, moeBP.vRd_sy_ZT_1m.Value(Measurement.Distributedload.N_mm2), 0.0001)
            ' req_vRd_sy_ZT and req_Distance_ZT are zero in all four bands, so no assert in this
            ' test checks a non-zero requirement.
            Assert.AreEqual(0, moeBP.req_vRd_sy_ZT.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, moeBP.req_Distance_ZT.Value(Measurement.Linear.mm), 0.0001)

        End With

    End Sub

End Class
