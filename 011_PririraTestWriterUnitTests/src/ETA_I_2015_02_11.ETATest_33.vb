' Builds one HDBPosition model (an edge column with only its right edge flagged, two openings, and
' a 660 kN load with a 40 percent increase), runs the calculation on it, and checks the static
' CalculationEU result against fixed expected values. Inputs are written in the units given on
' each call (cm, mm, kN, MN/m²). The asserts read lengths back in millimetres and forces in
' newtons, so the test also checks the unit conversion. The expected values cover derived design
' quantities, reinforcement areas and the full list of 20 placed lattice girders. Any change to
' the calculation or arrangement logic that moves a value by more than 0.0001 fails the test.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Pririra.TestWriterUnitTests.UnitTestControllerProvider
Imports SellaVia.Measurement
Imports Pririra.Calculation.ETA
Imports ProFi.Project

Partial Public Class ETA_I_2015_02_11


#Region "Lastfall TestEVU2015_02_11_33"
    ''' <summary>
    ''' All inputs are assigned in code and no external data is read, so every expected number below
    ''' holds only for exactly these assignments. If one input changes, the dependent expectations
    ''' must be regenerated from a new run.
    ''' </summary>
    <TestMethod()>
    Public Sub ETATest_33()
        ' A new model is created for each run. Only the properties assigned below are set
        ' explicitly; anything else keeps whatever default HDBPosition gives it.
        Dim model As New ProFi.Project.HDBPosition

        ' The result is later cast to CalculationEU. If these common settings lead the run to
        ' produce another calculation type, the cast at the end of the setup throws
        ' InvalidCastException instead of failing an assert.
        model.Common.DesignCode = "ETA"
        model.Common.UnitCase = 3
        model.Common.Product = 1
        model.Pririra.DirectionOfFDB = 0
        model.Pririra.DirectionOfLoad = 0
        model.Pririra.JointParallelToFDB = False
        model.Pririra.JointPerpendicularToFDB = False
        ' Each length goes in through Value with its unit named on the write. Mixing units here
        ' (cm for most geometry, mm for bar diameters) is deliberate and must be kept when values
        ' are edited.
        model.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        model.Pririra.VerificationOfShear = True
        model.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        model.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' The 40 and 80 cm bounds show up again in the asserted girder names. Names end in "- 40"
        ' for girders of length 200 or 400 and in "- 80" for girders of length 800.
        model.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        model.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        model.Pririra.ArrangeFdbIIConstructively = False
        model.Pririra.ArrangementStrategy = 0
        model.Pririra.ElementStaggering = False
        model.Pririra.JointHorizontalAlignment = 0
        model.Pririra.JointVerticalAlignment = 0
        model.Pririra.JointWidth.Value(Linear.cm) = 4
        model.Pririra.SurfaceRoughness = 1
        ' Input option 0 goes with the 4 cm value entered for UpperLoopOfDiagonals above.
        model.Pririra.UpperLoopOfDiagonalsInputOption = 0
        ' Yield strengths are given in MN/m², so 500 here is 500 N/mm².
        model.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        model.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        ' Bar diameters are the only lengths in this block entered in millimetres.
        model.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        model.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
        ' The slab depth is written to dm, but the asserts read it back as d. So 20 cm becomes d =
        ' 200, and h = 25 cm becomes 250.
        model.Geometry.Slab.h.Value(Linear.cm) = 25
        model.Geometry.Slab.dm.Value(Linear.cm) = 20
        model.Geometry.Column.a.Value(Linear.cm) = 80
        model.Geometry.Column.b.Value(Linear.cm) = 40
        model.Geometry.Column.c.Value(Linear.cm) = 0
        model.Geometry.Column.e.Value(Linear.cm) = 20
        ' Only IsEdgeRight is true. The asserted girder layout is therefore not mirror-symmetric
        ' in X, and the base points below lean to negative X.
        model.Geometry.Column.IsEdgeLeft = False
        model.Geometry.Column.IsEdgeRight = True
        model.Geometry.Column.IsEdgeUp = False
        model.Geometry.Column.IsEdgeDown = False
        model.Geometry.Column.IsAutoInfluence = False
        model.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        ' LX and LY take the unit as an argument directly on the property, with no Value in
        ' between. The slab is 1200 cm in both directions.
        model.Geometry.Slab.LX(Linear.cm) = 1200
        model.Geometry.Slab.LY(Linear.cm) = 1200
        model.Geometry.Slab.SlabType = 0
        ' The load is entered in kN, but the result stores it in newtons. That is why the asserts
        ' divide stat.VEd by 1000 to compare with 660.
        model.Loads.StaticLoad.VEd.Value(Pointload.kN) = 660
        ' A 40 percent increase is expected back as BetaFactor 1.4, that is 1 + 40 / 100.
        model.Loads.StaticLoad.LoadIncreasePercent = 40
        ' Option index 0 comes before the cast on the next line. The cast needs RhoProvider to be
        ' a rhoSimple; if it is any other type, CType throws InvalidCastException.
        model.Geometry.Slab.ReinforcementInputOptionIndex = 0
        CType(model.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1.75
        ' Covers of 4 and 2.5 cm are asserted as co = 40 and cu = 25 in millimetres.
        model.Geometry.Slab.Co.Value(Linear.cm) = 4
        model.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' The concrete grade is a plain string, and the result must echo it unchanged.
        model.Geometry.Slab.Concrete = "C40/50"
        ' Anchor choice and element arrangement are both left on "auto". The girder list asserted
        ' at the end is therefore what the automatic arrangement produces for these inputs.
        model.Arrangement.AnchorChoice = "auto"
        model.Arrangement.Combinations.IsSpecialArrangement = False
        model.Arrangement.Combinations.ElementsArrangement = "auto"
        model.Arrangement.Art = 0

        ' The list is cleared first so that the model holds exactly the two openings added below,
        ' whatever HDBPosition starts with.
        model.Geometry.OpeningsList.Clear()
        ' First opening: xs −12.5 cm, ys 60 cm, size 25 × 25 cm.
        Dim tempOpening = New ProFi.Project.Opening
        tempOpening.xs(Linear.cm) = -12.5
        tempOpening.ys(Linear.cm) = 60
        tempOpening.dx(Linear.cm) = 25
        tempOpening.dy(Linear.cm) = 25
        model.Geometry.OpeningsList.Add(tempOpening)

        ' A new instance is made rather than reusing the first. If OpeningsList holds references,
        ' the second set of values cannot then overwrite the first entry.
        tempOpening = New ProFi.Project.Opening
        tempOpening.xs(Linear.cm) = -80
        tempOpening.ys(Linear.cm) = -30
        tempOpening.dx(Linear.cm) = 40
        ' This opening is entered with a dy of 0 and a dx of 40 cm.
        tempOpening.dy(Linear.cm) = 0
        model.Geometry.OpeningsList.Add(tempOpening)

        ' The perimeter option is looked up by interface type and set before the run. The
        ' perimeter types asserted near the end (RectangularFk for both inner and outer) are
        ' checked under this setting.
        model.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 0

        ' The model is assigned before Start is called, and results are read only after Start
        ' returns.
        ViewController.Model = model
        Calculation.Start()
        ' Two casts are chained. The strategy must be a MultipleCalculation and its
        ' StaticCalculation must be a CalculationEU, or CType throws before any assert runs.
        Dim stat As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        '========================================
        'Dynamische Berechnung
        '========================================

        Assert.AreEqual(660, stat.VEd / 1000, 0.0001)

        '========================================
        'Statische Berechnung
        '========================================

        Assert.AreEqual(1.4, stat.BetaFactor, 0.0001)
        ' From here on, lengths come back as plain numbers in millimetres. Column a, b, c and e
        ' (80, 40, 0 and 20 cm) are expected as 800, 400, 0 and 200.
        Assert.AreEqual(250, stat.h, 0.0001)
        Assert.AreEqual(200, stat.d, 0.0001)
        Assert.AreEqual(800, stat.a, 0.0001)
        Assert.AreEqual(400, stat.b, 0.0001)
        Assert.AreEqual(0, stat.c, 0.0001)
        Assert.AreEqual(200, stat.e, 0.0001)
        Assert.AreEqual(40, stat.co, 0.0001)
        Assert.AreEqual(25, stat.cu, 0.0001)
        ' The string entered at model setup must come back unchanged.
        Assert.AreEqual("C40/50", stat.Concrete)
        Assert.AreEqual(1.75, stat.roh, 0.0001)
        ' The perimeters are asserted to full computed precision. If the geometry, openings or
        ' perimeter option change, they must be taken from a new run rather than adjusted by hand.
        Assert.AreEqual(2039.45189980513, stat.u0, 0.0001)
        Assert.AreEqual(2542.50666775185, stat.u1, 0.0001)

        Assert.AreEqual(2.0, stat.kappa, 0.0001)
        Assert.AreEqual(0.12, stat.CRdc, 0.0001)
        Assert.AreEqual(0.989108471954053, stat.vRdc1_m2, 0.0001)
        ' The expected value equals vmin_m2 × d: 0.626099033699941 × 200 = 125.2198067. The same
        ' relation holds for min_vRdc_m_a further down.
        Assert.AreEqual(125.219806739988, stat.min_vRdc_m_crit, 0.0001)

        Assert.AreEqual(660, stat.VEd / 1000, 0.0001)
        ' VRdmax is also stored in newtons and divided by 1000 for the comparison in kN.
        Assert.AreEqual(1056.22225173067, stat.VRdmax / 1000, 0.0001)
        Assert.AreEqual(0.626099033699941, stat.vmin_m2, 0.0001)
        Assert.AreEqual(3669.96980800572, stat.ua_req, 0.0001)
        ' The required length is asserted again as ls_prov. It is checked a third time as
        ' Arrangement.ls_prov read in millimetres, so all three must stay equal.
        Assert.AreEqual(622.092580795288, stat.ls_req, 0.0001)

        '========================================
        'Anordnung Bereich A
        '========================================

        Assert.AreEqual(622.092580795288, stat.ls_prov, 0.0001)

        Assert.AreEqual(0.12, stat.CRdc_a, 0.0001)
        Assert.AreEqual(0.989108471954053, stat.vRdc_a_m2, 0.0001)
        Assert.AreEqual(125.219806739988, stat.min_vRdc_m_a, 0.0001)
        ' The expected value is consistent with vRdc_a_m2 × ua_req × d. That gives
        ' 0.989108471954053 × 3669.96980800572 × 200 ≈ 725999.8 N, asserted here as 725.9998 kN.
        Assert.AreEqual(725.999826609525, stat.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.626099033699941, stat.vmin_a_m2, 0.0001)


        ' The expected value equals the geometric mean of the X and Y values on the next two
        ' lines: √(0.53 × 1.06) = √0.5618 ≈ 0.749533.
        Assert.AreEqual(0.74953318805774, stat.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.53, stat.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(1.06, stat.MinRhoMomentsY, 0.0001)

        ' The first entry is twice the second: 2 × 1062.6 = 2125.2. Entries 1 and 2 are equal.
        Assert.AreEqual(4, stat.As_Req.Count)
        Assert.AreEqual(2125.2, stat.As_Req(0), 0.0001)
        Assert.AreEqual(1062.6, stat.As_Req(1), 0.0001)
        Assert.AreEqual(1062.6, stat.As_Req(2), 0.0001)
        Assert.AreEqual(687.803842353821, stat.As_Req(3), 0.0001)

        ' AsReq is asserted with exactly the same four values as As_Req. Both properties must keep
        ' returning matching lists.
        Assert.AreEqual(4, stat.AsReq.Count)
        Assert.AreEqual(2125.2, stat.AsReq(0), 0.0001)
        Assert.AreEqual(1062.6, stat.AsReq(1), 0.0001)
        Assert.AreEqual(1062.6, stat.AsReq(2), 0.0001)
        Assert.AreEqual(687.803842353821, stat.AsReq(3), 0.0001)


        ' There are six entries starting at As_Req(3), each 70.84 larger than the one before. So
        ' 687.803842353821 + 5 × 70.84 = 1042.00384235382 for the last.
        Assert.AreEqual(6, stat.AsReqUaDelta1cm.Count)
        Assert.AreEqual(687.803842353821, stat.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(758.643842353821, stat.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(829.483842353821, stat.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(900.323842353821, stat.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(971.163842353821, stat.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(1042.00384235382, stat.AsReqUaDelta1cm(5), 0.0001)

        ' The count is asserted before any indexed access. A shorter list then fails this assert
        ' instead of throwing ArgumentOutOfRangeException at a later index.
        Assert.AreEqual(20, stat.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(4, stat.Arrangement.AsProv.Count)

        ' Each provided area is larger than the required one at the same index (for example
        ' 2740.49 against 2125.2). This is consistent with IsSufficientReinforcement being
        ' expected true below.
        Assert.AreEqual(2740.4899596862, stat.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(1291.52680054387, stat.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(1165.53000409671, stat.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(818.979176906535, stat.Arrangement.AsProv(3), 0.0001)

        Assert.AreEqual(True, stat.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, stat.Arrangement.IsSuccess)
        Assert.AreEqual(True, stat.Arrangement.IsSufficientReinforcement)

        Assert.AreEqual(622.092580795288, stat.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' Both distances are read in millimetres through Value(Linear.mm), unlike the plain stat
        ' fields above.
        Assert.AreEqual(180, stat.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(260, stat.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.RectangularFk, stat.InnerPerimeterType)
        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.RectangularFk, stat.OuterPerimeterType)

        ' Each block checks one girder: base point, direction, height, the two flags, length and
        ' name. Every one of the 20 girders has Direction (−1, 0) and Height 190. The list is
        ' ordered by BasePoint.Y from 810 down to −810, with the X = 340 girder first in each row
        ' of two.
        Assert.AreEqual(340, stat.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(810, stat.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        ' Only girders 9, 10 and 11 (rows Y = ±90) are expected to be in front of the column and
        ' to include diagonals. Every other girder has both flags false.
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400, stat.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", stat.Arrangement.LatticeGirders(0).Name)

        Assert.AreEqual(340, stat.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(580, stat.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(200, stat.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", stat.Arrangement.LatticeGirders(1).Name)

        ' Rows with two girders pair a base X of 340 with one at −460. Rows 580, 430, 350 and 270
        ' follow this pattern.
        Assert.AreEqual(-460, stat.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(580, stat.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(800, stat.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 80", stat.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(340, stat.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(430, stat.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(200, stat.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", stat.Arrangement.LatticeGirders(3).Name)

        Assert.AreEqual(-460, stat.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(430, stat.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(400, stat.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", stat.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(340, stat.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(350, stat.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(800, stat.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 80", stat.Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(-460, stat.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(350, stat.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(800, stat.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 80", stat.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(340, stat.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(270, stat.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(800, stat.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 80", stat.Arrangement.LatticeGirders(7).Name)

        Assert.AreEqual(-460, stat.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(270, stat.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400, stat.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", stat.Arrangement.LatticeGirders(8).Name)

        ' The rows next to the column start at X = −400 rather than 340. Here both flags switch to
        ' true.
        Assert.AreEqual(-400, stat.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(90, stat.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(True, stat.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(True, stat.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(800, stat.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 80", stat.Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(-400, stat.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-90, stat.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, stat.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, stat.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(200, stat.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", stat.Arrangement.LatticeGirders(10).Name)

        ' Girder 11 is the second girder in the −90 row, starting further out at X = −1000 with
        ' length 400.
        Assert.AreEqual(-1000, stat.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-90, stat.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, stat.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, stat.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400, stat.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", stat.Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(340, stat.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-270, stat.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800, stat.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 80", stat.Arrangement.LatticeGirders(12).Name)

        Assert.AreEqual(340, stat.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-350, stat.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(800, stat.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 80", stat.Arrangement.LatticeGirders(13).Name)

        ' In the −350 row the second girder starts at X = −1060, not −460 as in the positive 350
        ' row. The layout is not mirrored about Y = 0.
        Assert.AreEqual(-1060, stat.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-350, stat.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(400, stat.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", stat.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(340, stat.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(-430, stat.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(800, stat.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 80", stat.Arrangement.LatticeGirders(15).Name)

        Assert.AreEqual(340, stat.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(-580, stat.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(800, stat.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 80", stat.Arrangement.LatticeGirders(16).Name)

        Assert.AreEqual(-460, stat.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-580, stat.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(800, stat.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 80", stat.Arrangement.LatticeGirders(17).Name)

        ' Girder 18 at Y = −730 has no counterpart at +730. Its base X is 140, the only girder
        ' with that X.
        Assert.AreEqual(140, stat.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(-730, stat.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(400, stat.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", stat.Arrangement.LatticeGirders(18).Name)

        ' The last girder mirrors girder 0 (Y = ±810, X = 340, length 400, name ending "- 40"). It
        ' closes the layout at the opposite extreme of Y.
        Assert.AreEqual(340, stat.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(-810, stat.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, stat.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0, stat.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(190, stat.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, stat.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(400, stat.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", stat.Arrangement.LatticeGirders(19).Name)
    End Sub

#End Region

End Class
