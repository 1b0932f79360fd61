' Runs one complete calculation for a slab on a column with one opening and pins its results to
' fixed expected numbers. The test fills an HDBPosition model with geometry in centimetres, a load
' in kN and material settings, and hands it to the view controller. It then starts the calculation
' and reads the static CalculationEU object out of the calculation strategy. The asserts cover
' geometry converted to millimetres, shear resistances, required against provided reinforcement
' areas, and the position, length and name of all 17 lattice girders placed. The model must be
' complete and assigned before Start is called, and results are read only after it returns.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports Pririra.Contracts
Imports Pririra.Calculation.ETA

Partial Public Class ETA_I_2015_02_11

#Region "Additional Tests"
    ''' <summary>
    ''' Every numeric assert uses an absolute delta of 0.0001, so any result that moves by more than
    ''' that in its own unit fails the test, even when the change is intended.
    ''' </summary>
    <TestMethod()> Public Sub ETATest_37()
        ' The model is built from scratch here and only reaches the calculation once it is
        ' assigned to the controller further down.
        Dim m As New HDBPosition
        ' The casts after Start expect these settings to produce a MultipleCalculation strategy
        ' whose static part is a CalculationEU; if they produce other types, the casts throw.
        m.Common.DesignCode = "ETA"
        m.Common.UnitCase = 7
        m.Common.Product = EProduct.Pririra
        ' Matches the asserts below, where every girder has Direction (1, 0).
        m.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        m.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        m.Pririra.JointParallelToFDB = False
        m.Pririra.JointPerpendicularToFDB = False
        ' Paired with the Manual input option set further down; the expected names "FDB 25 / 5 -
        ' …" carry the same 5 in their middle position.
        m.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        m.Pririra.VerificationOfShear = True
        m.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        m.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' The bounds of 40 and 80 cm are 400 and 800 mm, and every expected girder length below
        ' (400, 600 or 800) stays within them.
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
        m.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        m.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        m.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        m.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
        ' Geometry is entered in centimetres but CalculationEU reports millimetres, so 31 cm is
        ' asserted as h = 310, dm = 27 cm as d = 270, and the column values 40, 160, 5 and 15 cm
        ' as 400, 1600, 50 and 150.
        m.Geometry.Slab.h.Value(Linear.cm) = 31
        m.Geometry.Slab.dm.Value(Linear.cm) = 27
        m.Geometry.Column.a.Value(Linear.cm) = 40
        m.Geometry.Column.b.Value(Linear.cm) = 160
        m.Geometry.Column.c.Value(Linear.cm) = 5
        m.Geometry.Column.e.Value(Linear.cm) = 15
        ' Left and down are set and right and up are cleared; together with IsAutoInfluence off,
        ' these fix the case for which the expected perimeters and girder layout below hold.
        m.Geometry.Column.IsEdgeLeft = True
        m.Geometry.Column.IsEdgeRight = False
        m.Geometry.Column.IsEdgeUp = False
        m.Geometry.Column.IsEdgeDown = True
        m.Geometry.Column.IsAutoInfluence = False
        m.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        m.Geometry.Slab.LX(Linear.cm) = 600.2
        m.Geometry.Slab.LY(Linear.cm) = 600
        m.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab
        ' VEd is entered as 270 kN; the result object holds it scaled by 1000, which is why the
        ' asserts divide calc.VEd by 1000 before comparing it with 270.
        m.Loads.StaticLoad.VEd.Value(Pointload.kN) = 270
        ' With the inner perimeter option set to InputLoadIncreaseFactor below, the test expects
        ' BetaFactor 1.50, that is 1 + 50 / 100.
        m.Loads.StaticLoad.LoadIncreasePercent = 50
        ' The Ratio option is set before the cast on the next line, which reads RhoProvider after
        ' this change.
        m.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' DirectCast throws InvalidCastException unless RhoProvider is a rhoSimple at this point;
        ' the 1.67 comes back unchanged as calc.roh.
        DirectCast(m.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.67
        ' Top and bottom values of 3 cm are asserted as co and cu of 30 mm.
        m.Geometry.Slab.Co.Value(Linear.cm) = 3
        m.Geometry.Slab.Cu.Value(Linear.cm) = 3
        ' The grade is compared as an exact string, so its spelling must match the assert.
        m.Geometry.Slab.Concrete = "C25/30"
        m.Arrangement.AnchorChoice = "auto"
        m.Arrangement.Combinations.IsSpecialArrangement = False
        m.Arrangement.Combinations.ElementsArrangement = "auto"
        m.Arrangement.Art = HDBArt.Undefiniert
        ' Clearing first leaves the single opening added below as the only one, whatever the new
        ' model starts with.
        m.Geometry.OpeningsList.Clear()
        Dim op As New Opening()
        ' xs, ys, dx and dy are given in centimetres like the rest of the geometry, that is 400,
        ' 600, 200 and 1000 mm.
        op.xs(Linear.cm) = 40
        op.ys(Linear.cm) = 60
        op.dx(Linear.cm) = 20
        op.dy(Linear.cm) = 100
        m.Geometry.OpeningsList.Add(op)
        ' Fetches the perimeter option from the load's option set and changes its InnerOptions
        ' before the model is handed over, so the change is in place when Start runs.
        m.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions =
            ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor
        ' Assigning the model through the IController interface is the only link in this test
        ' between the model and the calculation, so it must come after all settings above and
        ' before Start.
        DirectCast(Me.ViewController, IController).Model = m
        ' The asserts read results right after this call, so they depend on the calculation being
        ' finished when Start returns.
        Me.Calculation.Start()
        ' Both CType conversions throw InvalidCastException if the strategy is not a
        ' MultipleCalculation or its StaticCalculation is not a CalculationEU.
        Dim calc As CalculationEU = CType(
            CType(Me.Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        Assert.AreEqual(270, calc.VEd / 1000, 0.0001)
        Assert.AreEqual(1.50, calc.BetaFactor, 0.0001)
        Assert.AreEqual(310, calc.h, 0.0001)
        Assert.AreEqual(270, calc.d, 0.0001)
        Assert.AreEqual(400, calc.a, 0.0001)
        Assert.AreEqual(1600, calc.b, 0.0001)
        Assert.AreEqual(50, calc.c, 0.0001)
        Assert.AreEqual(150, calc.e, 0.0001)
        Assert.AreEqual(30, calc.co, 0.0001)
        Assert.AreEqual(30, calc.cu, 0.0001)
        Assert.AreEqual("C25/30", calc.Concrete)
        Assert.AreEqual(1.670, calc.roh, 0.0001)
        Assert.AreEqual(1035.2072078315699, calc.u0, 0.0001)
        Assert.AreEqual(943.09922365199199, calc.u1, 0.0001)
        ' The expected kappa equals 1 + √(200 / 270) = 1 + 0.8607 = 1.8607, using the asserted d
        ' of 270 mm.
        Assert.AreEqual(1.8606629658238699, calc.kappa, 0.0001)
        Assert.AreEqual(0.118009209236958, calc.CRdc, 0.0001)
        Assert.AreEqual(0.761732420910372, calc.vRdc1_m2, 0.0001)
        ' The same value is expected again for min_vRdc_m_a further down, and vmin_m2 matches
        ' vmin_a_m2 in the same way.
        Assert.AreEqual(119.923248236706, calc.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(270, calc.VEd / 1000, 0.0001)
        ' VRdmax is scaled like VEd and is divided by 1000 as well; 407.33 leaves the 270 of VEd
        ' below it.
        Assert.AreEqual(407.326707466567, calc.VRdmax / 1000, 0.0001)
        Assert.AreEqual(0.444160178654468, calc.vmin_m2, 0.0001)
        Assert.AreEqual(1420.11937853076, calc.ua_req, 0.0001)
        ' ls_req, ls_prov and Arrangement.ls_prov in millimetres all carry the same 1163.842, so
        ' the provided value equals the required one exactly.
        Assert.AreEqual(1163.84234547615, calc.ls_req, 0.0001)
        Assert.AreEqual(1163.84234547615, calc.ls_prov, 0.0001)
        Assert.AreEqual(0.12, calc.CRdc_a, 0.0001)
        ' Relative to vRdc1_m2 this value grows by the same factor as CRdc_a does relative to
        ' CRdc: 0.12 / 0.118009 ≈ 0.77458 / 0.76173 ≈ 1.0169.
        Assert.AreEqual(0.774582688082425, calc.vRdc_a_m2, 0.0001)
        Assert.AreEqual(119.923248236706, calc.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(296.999998030087, calc.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.444160178654468, calc.vmin_a_m2, 0.0001)
        ' The same 0.48 is expected overall and for each direction.
        Assert.AreEqual(0.48, calc.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.48, calc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.48, calc.MinRhoMomentsY, 0.0001)
        ' As_Req and AsReq are expected to hold the same six values: the first is 931.5, entries 1
        ' to 4 are exactly half of it (465.75), and the last is 115.2124.
        Assert.AreEqual(6, calc.As_Req.Count)
        Assert.AreEqual(931.5, calc.As_Req.Item(0), 0.0001)
        Assert.AreEqual(465.75, calc.As_Req.Item(1), 0.0001)
        Assert.AreEqual(465.75, calc.As_Req.Item(2), 0.0001)
        Assert.AreEqual(465.75, calc.As_Req.Item(3), 0.0001)
        Assert.AreEqual(465.75, calc.As_Req.Item(4), 0.0001)
        Assert.AreEqual(115.212394595146, calc.As_Req.Item(5), 0.0001)
        Assert.AreEqual(6, calc.AsReq.Count)
        Assert.AreEqual(931.5, calc.AsReq.Item(0), 0.0001)
        Assert.AreEqual(465.75, calc.AsReq.Item(1), 0.0001)
        Assert.AreEqual(465.75, calc.AsReq.Item(2), 0.0001)
        Assert.AreEqual(465.75, calc.AsReq.Item(3), 0.0001)
        Assert.AreEqual(465.75, calc.AsReq.Item(4), 0.0001)
        Assert.AreEqual(115.212394595146, calc.AsReq.Item(5), 0.0001)
        ' There are 16 entries, each 23 above the one before: entry k is 115.2124 + 23·k, so entry
        ' 15 is 115.2124 + 345 = 460.2124. Entry 0 equals the last As_Req value.
        Assert.AreEqual(16, calc.AsReqUaDelta1cm.Count)
        Assert.AreEqual(115.212394595146, calc.AsReqUaDelta1cm.Item(0), 0.0001)
        Assert.AreEqual(138.212394595146, calc.AsReqUaDelta1cm.Item(1), 0.0001)
        Assert.AreEqual(161.212394595146, calc.AsReqUaDelta1cm.Item(2), 0.0001)
        Assert.AreEqual(184.212394595146, calc.AsReqUaDelta1cm.Item(3), 0.0001)
        Assert.AreEqual(207.212394595146, calc.AsReqUaDelta1cm.Item(4), 0.0001)
        Assert.AreEqual(230.212394595146, calc.AsReqUaDelta1cm.Item(5), 0.0001)
        Assert.AreEqual(253.212394595146, calc.AsReqUaDelta1cm.Item(6), 0.0001)
        Assert.AreEqual(276.212394595146, calc.AsReqUaDelta1cm.Item(7), 0.0001)
        Assert.AreEqual(299.212394595146, calc.AsReqUaDelta1cm.Item(8), 0.0001)
        Assert.AreEqual(322.212394595146, calc.AsReqUaDelta1cm.Item(9), 0.0001)
        Assert.AreEqual(345.212394595146, calc.AsReqUaDelta1cm.Item(10), 0.0001)
        Assert.AreEqual(368.212394595146, calc.AsReqUaDelta1cm.Item(11), 0.0001)
        Assert.AreEqual(391.212394595146, calc.AsReqUaDelta1cm.Item(12), 0.0001)
        Assert.AreEqual(414.212394595146, calc.AsReqUaDelta1cm.Item(13), 0.0001)
        Assert.AreEqual(437.212394595146, calc.AsReqUaDelta1cm.Item(14), 0.0001)
        Assert.AreEqual(460.212394595146, calc.AsReqUaDelta1cm.Item(15), 0.0001)
        ' All 17 girders are checked by index, so the order in which the arrangement lists them is
        ' part of what this test fixes.
        Assert.AreEqual(17, calc.Arrangement.LatticeGirders.Count)
        ' Each provided area exceeds the required area at the same index, for example 1328.75
        ' against 931.5 and 189.81 against 115.21, which is consistent with
        ' IsSufficientReinforcement being True.
        Assert.AreEqual(6, calc.Arrangement.AsProv.Count)
        Assert.AreEqual(1328.75236381849, calc.Arrangement.AsProv.Item(0), 0.0001)
        Assert.AreEqual(717.117829070537, calc.Arrangement.AsProv.Item(1), 0.0001)
        Assert.AreEqual(706.590571178659, calc.Arrangement.AsProv.Item(2), 0.0001)
        Assert.AreEqual(590.580018964195, calc.Arrangement.AsProv.Item(3), 0.0001)
        Assert.AreEqual(485.09672464161, calc.Arrangement.AsProv.Item(4), 0.0001)
        Assert.AreEqual(189.806715159513, calc.Arrangement.AsProv.Item(5), 0.0001)
        Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calc.Arrangement.IsSuccess)
        Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
        Assert.AreEqual(1163.84234547615, calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' Girder rows nearest the column sit 147 apart (Y = -147, 0, 147, 294), matching the zone
        ' C value. Later rows sit 202.5 apart (631.5, 834, 1036.5, 1239), which is half the zone D
        ' value of 405.
        Assert.AreEqual(147, calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(405, calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Both the inner and the outer perimeter are expected to be of type RectangularDk.
        Assert.AreEqual(PerimeterType.RectangularDk, calc.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.RectangularDk, calc.OuterPerimeterType)
        ' Only girders 0 to 3 have IsFrontOfColumn and IsIncludingDiagonals set to True. Reading
        ' Length along Direction (1, 0) from BasePoint, girders 1 and 2 together span X = 200 to
        ' 1600, and 1600 equals the asserted b.
        Assert.AreEqual(200, calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-147, calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Every girder has Height 250, matching the 25 that opens each name, just as the last
        ' figure of each name is Length / 10 (600 gives 60).
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", calc.Arrangement.LatticeGirders(0).Name)
        Assert.AreEqual(200, calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 80", calc.Arrangement.LatticeGirders(1).Name)
        Assert.AreEqual(1000, calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", calc.Arrangement.LatticeGirders(2).Name)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(147, calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calc.Arrangement.LatticeGirders(3).Name)
        ' From girder 4 on, both flags are False. The row at Y = 294 covers X = -200 to 200, 600
        ' to 1200 and 1200 to 1600, which leaves 200 to 600 free.
        Assert.AreEqual(-200, calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(294, calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calc.Arrangement.LatticeGirders(4).Name)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(294, calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", calc.Arrangement.LatticeGirders(5).Name)
        Assert.AreEqual(1200, calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(294, calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calc.Arrangement.LatticeGirders(6).Name)
        ' The row at Y = 429 lies 135 above the row at 294, which is within the zone D value of
        ' 405.
        Assert.AreEqual(-200, calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(429, calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calc.Arrangement.LatticeGirders(7).Name)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(429, calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calc.Arrangement.LatticeGirders(8).Name)
        ' Expected X values such as -199.9999 and 600.0001 differ from -200 and 600 by exactly the
        ' 0.0001 delta, so a result at either value passes. This row lies 202.5 above Y = 429.
        Assert.AreEqual(-199.99990000000002, calc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(631.5, calc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calc.Arrangement.LatticeGirders(9).Name)
        Assert.AreEqual(600.00010000000002, calc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(631.5, calc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", calc.Arrangement.LatticeGirders(10).Name)
        Assert.AreEqual(1200.0001, calc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(631.5, calc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calc.Arrangement.LatticeGirders(11).Name)
        ' The rows at Y = 834, 1239 and 1348.8423 each hold a single 400 mm girder spanning X =
        ' -200 to 200.
        Assert.AreEqual(-199.99990000000002, calc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(834, calc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calc.Arrangement.LatticeGirders(12).Name)
        Assert.AreEqual(-199.99990000000002, calc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(1036.5, calc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calc.Arrangement.LatticeGirders(13).Name)
        ' The row at Y = 1036.5 again has a second girder, 600 long, starting at X = 600, like the
        ' row at 631.5.
        Assert.AreEqual(600.00010000000002, calc.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(1036.5, calc.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", calc.Arrangement.LatticeGirders(14).Name)
        Assert.AreEqual(-199.99990000000002, calc.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(1239, calc.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calc.Arrangement.LatticeGirders(15).Name)
        ' The last row sits at Y = 1348.8423, only 109.84 above the row at 1239 and 185 beyond the
        ' asserted ls_prov of 1163.8423.
        Assert.AreEqual(-199.99990000000002, calc.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(1348.8423, calc.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(250, calc.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calc.Arrangement.LatticeGirders(16).Name)
    End Sub

#End Region
End Class
