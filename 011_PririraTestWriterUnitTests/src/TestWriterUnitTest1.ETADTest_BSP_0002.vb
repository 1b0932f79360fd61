Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts.EnumDictionary
Imports Pririra.Contracts.EnumDictionary
Imports ProFi.Project
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports Pririra.Calculation.ETA
Imports SellaVia.Math
Imports Pririra.Contracts

Partial Public Class TestWriterUnitTest1

    ''' <summary>
    ''' Covers a 21 cm slab over a 30 × 30 cm interior column in C20/25 concrete, with 580 kN and a
    ''' 10 % load increase. It checks the punching values and all 30 girders. The tolerance of
    ''' 0.0001 on values of hundreds or thousands makes these near-exact matches, so any change in
    ''' rounding or in the order of steps fails the test.
    ''' </summary>
    <TestMethod>
    <TestCategory("FDB II")>
    Public Sub ETADTest_BSP_0002()
        ' One HDBPosition collects every input below; it is handed to ViewController.Model just
        ' before Calculation.Start, and every assert then reads results from that single run.
        ' Nothing is reset between asserts, so they all describe the same calculated state.
        Dim position = New HDBPosition()

        ' Arrange
#Region "Arrange"

        ' Basic Settings
        With position
            ' DesignCode is a plain string, so a misspelling is not caught at compile time. The
            ' casts after Calculation.Start expect the strategy to be a MultipleCalculation whose
            ' static calculation is a CalculationEU.
            .Common.DesignCode = "ETAD"
            .Common.UnitCase = 1
            .Common.Product = EProduct.Pririra
            ' With DirectionOfFDB set to Horizontal, every girder asserted later has Direction.Y =
            ' 0 and Direction.X = ±1, so all 30 girders lie along the X axis.
            .Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
            .Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
            .Pririra.JointParallelToFDB = False
            .Pririra.JointPerpendicularToFDB = False
            ' UpperLoopOfDiagonals is 5 cm, and the middle figure in every asserted girder Name is
            ' also 5.
            .Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
            ' Shear verification is off, and no shear result is asserted; the checks cover the
            ' punching values, the reinforcement areas and the girder layout.
            .Pririra.VerificationOfShear = False
            .Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
            .Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
            ' The two length limits bound what the automatic arrangement may pick. Of the 30
            ' asserted girders, 16 are 400 mm long (the lower limit), 8 are 600 mm and 6 are 800
            ' mm (the upper limit).
            .Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
            .Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        End With

        ' Geometry
        With position.Geometry
            ' slab
            .Slab.h.Value(Linear.cm) = 21
            ' dm is entered on its own and is not derived from h and the covers. d = 180 mm feeds
            ' the perimeters and resistances, while the girder Height of 160 mm follows from h and
            ' the two covers instead.
            .Slab.dm.Value(Linear.cm) = 18
            'column
            .Column.a.Value(Linear.cm) = 30
            ' a and b are equal, so the column is square. u0 = 2a + 2b = 2 × 300 + 2 × 300 = 1200
            ' mm, and both perimeter types come back Rectangular.
            .Column.b.Value(Linear.cm) = 30
            .Column.c.Value(Linear.cm) = 0
            .Column.e.Value(Linear.cm) = 0
            ' All four edge flags are false, so this is an interior column. The full perimeter u0
            ' = 4 × 300 mm asserted later goes with that.
            .Column.IsEdgeLeft = False
            .Column.IsEdgeRight = False
            .Column.IsEdgeUp = False
            .Column.IsEdgeDown = False
            .Column.IsAutoInfluence = True
            .Column.PenetrationDepth.Value(Linear.cm) = 0
            ' The spans are 600 cm (6000 mm) each way, far beyond the outermost girder ends at |X|
            ' = 1020 mm and |Y| = 787 mm.
            .Slab.LX(Linear.cm) = 600
            .Slab.LY(Linear.cm) = 600
            .Slab.SlabType = SlabTyp.Slab
        End With

        'Loads
        With position.Loads.StaticLoad
            ' With the 10 % increase on the next line, the design load becomes 1.1 × 580 = 638 kN.
            ' That is about 75 % of VRdmax ≈ 852.5 kN, which is asserted later.
            .VEd.Value(Pointload.kN) = 580
            .LoadIncreasePercent = 10
        End With
        ' Local reinforcement
        With position.Geometry.Slab
            .ReinforcementInputOptionIndex = 0
            ' The cast throws InvalidCastException unless RhoProvider is a rhoSimple. Rho = 1 is
            ' read as a percentage, as the vRdc1_m2 check shows.
            CType(.RhoProvider, rhoSimple).Rho = 1
            .Co.Value(Linear.cm) = 2.5
            .Cu.Value(Linear.cm) = 2.5
        End With
        ' The grade goes in as a string and is compared back verbatim later. Its 20 enters both
        ' resistance values as 20^(1/3) ≈ 2.7144; for example, 0.12 × 2 × 2.7144 ≈ 0.6515 gives
        ' vRdc1_m2.
        position.Geometry.Slab.Concrete = "C20/25"

        'Arrangement with auto detection of length of the FDBs
        With position.Arrangement
            ' AnchorChoice and ElementsArrangement are both "auto", so the arrangement code
            ' chooses the lengths and positions of the girders. The asserts pin its exact output,
            ' including list order.
            .AnchorChoice = "auto"
            .Combinations.IsSpecialArrangement = False
            .Combinations.ElementsArrangement = "auto"
            .Art = HDBArt.Undefiniert
        End With

        ' The perimeter option is read through the generic GetCalcOption accessor on the static
        ' load and changed after all geometry is set. This run is expected to report Rectangular
        ' for both InnerPerimeterType and OuterPerimeterType.
        position.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 0

#End Region ' Arrange

        ' Act
        ViewController.Model = position
        ' Results are read as soon as Start returns, with no wait. The test therefore relies on
        ' Start finishing both the static calculation and the girder arrangement before it
        ' returns.
        Calculation.Start()
        ' Both this cast and the next throw InvalidCastException if the strategy or its static
        ' calculation is of another type.
        Dim multiCalc = CType(Calculation.PririraCalculationStrategy, MultipleCalculation)
        Dim calc = CType(multiCalc.StaticCalculation, CalculationEU)

        ' calc.VEd is held in N, so 580 kN appears as 580000 and is divided by 1000 here. The same
        ' check is repeated further down.
        Assert.AreEqual(580, calc.VEd / 1000, 0.0001)
        ' LoadIncreasePercent = 10 gives 1 + 10 / 100 = 1.1.
        Assert.AreEqual(1.1, calc.BetaFactor, 0.0001)
        ' Geometry entered in cm comes back in mm: 21 → 210, 18 → 180, 30 → 300, 2.5 → 25.
        Assert.AreEqual(210, calc.h, 0.0001)
        Assert.AreEqual(180.0, calc.d, 0.0001)
        Assert.AreEqual(300.0, calc.a, 0.0001)
        Assert.AreEqual(300.0, calc.b, 0.0001)
        Assert.AreEqual(0.0, calc.c, 0.0001)
        Assert.AreEqual(0.0, calc.e, 0.0001)
        Assert.AreEqual(25.0, calc.co, 0.0001)
        Assert.AreEqual(25.0, calc.cu, 0.0001)
        ' Concrete is compared as a string, so the exact spelling "C20/25" must come through the
        ' calculation unchanged.
        Assert.AreEqual("C20/25", calc.Concrete)
        ' roh comes back as 1, the same figure set on rhoSimple.Rho; it is not rescaled to 0.01 on
        ' the way.
        Assert.AreEqual(1, calc.roh, 0.0001)
        ' u0 = 1200 is the full column perimeter 4 × 300 mm.
        Assert.AreEqual(1200, calc.u0, 0.0001)
        ' u1 = u0 + 2π × 2d = 1200 + 2π × 360 ≈ 3461.95 mm. Changing d or the column size moves
        ' this and every value derived from it.
        Assert.AreEqual(3461.94671058465, calc.u1, 0.0001)
        ' kappa is asserted at exactly 2. It multiplies both vRdc1_m2 and vRdc_a_m2, so any other
        ' value would also move VRdmax, ua_req, ls_req and VRdc_a.
        Assert.AreEqual(2, calc.kappa, 0.0001)
        ' CRdc_a is asserted as 0.1 a few lines below, so the two resistances differ by 0.1 / 0.12
        ' ≈ 0.8333. Checked: 0.542884 / 0.651460 ≈ 0.8333.
        Assert.AreEqual(0.12, calc.CRdc, 0.0001)
        ' vRdc1_m2 = CRdc × kappa × (rho × 20)^(1/3) = 0.12 × 2 × 20^(1/3) ≈ 0.65146 N/mm². The 20
        ' matches the first figure of "C20/25", and rho enters as the percentage 1.
        Assert.AreEqual(0.651460227982777, calc.vRdc1_m2, 0.0001)
        ' min_vRdc_m_crit = vmin_m2 × d = 0.442719 × 180 ≈ 79.689. The outer-perimeter counterpart
        ' further down is the same number because d is the same.
        Assert.AreEqual(79.6893970362432, calc.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(580, calc.VEd / 1000, 0.0001)
        ' VRdmax = 2.1 × vRdc1_m2 × u1 × d ≈ 2.1 × 0.65146 × 3461.95 × 180 ≈ 852511 N, above the
        ' increased load of 638 kN.
        Assert.AreEqual(852.511184283164, calc.VRdmax / 1000, 0.0001)
        ' vmin_m2 and vmin_a_m2 are both 0.442719, below the matching resistances 0.651460 and
        ' 0.542884. The ua_req figure is computed with 0.542884, not with this minimum.
        Assert.AreEqual(0.442718872423573, calc.vmin_m2, 0.0001)
        ' ua_req is the outer perimeter at which the reduced resistance just carries the increased
        ' load: 1.1 × 580000 N / (0.542884 N/mm² × 180 mm) ≈ 6528.92 mm.
        Assert.AreEqual(6528.9214453561, calc.ua_req, 0.0001)
        ' ls_req follows from ua_req = u0 + 2π(ls + 1.5d): (6528.92 − 1200) / 2π − 270 ≈ 578.12
        ' mm.
        Assert.AreEqual(578.124575614929, calc.ls_req, 0.0001)
        ' calc.ls_prov, ls_req and Arrangement.ls_prov all hold 578.1246 mm, so all three must
        ' change together for the test to keep passing.
        Assert.AreEqual(578.124575614929, calc.ls_prov, 0.0001)
        Assert.AreEqual(0.1, calc.CRdc_a, 0.0001)
        ' Same form with the smaller CRdc_a: 0.1 × 2 × 20^(1/3) ≈ 0.54288 N/mm².
        Assert.AreEqual(0.542883523318981, calc.vRdc_a_m2, 0.0001)
        ' min_vRdc_m_a is 79.689, well below vRdc_a_m2 × d = 0.542884 × 180 ≈ 97.72 N/mm for the
        ' same outer perimeter.
        Assert.AreEqual(79.6893970362432, calc.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a × ua_req × d ≈ 0.542884 × 6528.92 × 180 ≈ 638000 N, which equals
        ' BetaFactor × VEd = 1.1 × 580 kN.
        Assert.AreEqual(638.000135136094, calc.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.442718872423573, calc.vmin_a_m2, 0.0001)
        ' The X and Y ratios agree, as do a = b and LX = LY in the input.
        Assert.AreEqual(0.58, calc.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.58, calc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.58, calc.MinRhoMomentsY, 0.0001)
        ' As_Req and AsReq are checked as two separate lists with the same contents, so a change
        ' that fills only one of them fails here.
        Assert.AreEqual(4, calc.As_Req.Count)
        ' As_Req(0) is twice As_Req(1) and As_Req(2), which equal each other. AsReq below is
        ' expected to hold the same four values in the same order.
        Assert.AreEqual(1467.4, calc.As_Req(0), 0.0001)
        Assert.AreEqual(733.7, calc.As_Req(1), 0.0001)
        Assert.AreEqual(733.7, calc.As_Req(2), 0.0001)
        Assert.AreEqual(574.050008360545, calc.As_Req(3), 0.0001)
        Assert.AreEqual(4, calc.AsReq.Count)
        Assert.AreEqual(1467.4, calc.AsReq(0), 0.0001)
        Assert.AreEqual(733.7, calc.AsReq(1), 0.0001)
        Assert.AreEqual(733.7, calc.AsReq(2), 0.0001)
        Assert.AreEqual(574.050008360545, calc.AsReq(3), 0.0001)
        ' Both neighbour differences are 54.348148 (628.398157 − 574.050008 and 682.746305 −
        ' 628.398157), so the three entries rise in exactly equal steps.
        Assert.AreEqual(3, calc.AsReqUaDelta1cm.Count)
        ' The three entries start at As_Req(3) and rise by about 54.348 per step.
        Assert.AreEqual(574.050008360545, calc.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(628.398156508693, calc.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(682.746304656841, calc.AsReqUaDelta1cm(2), 0.0001)
        ' 30 girders form 15 rows of two. Every girder runs along ±X (Direction.Y = 0), with
        ' DirectionOfFDB set to Longitudinal.
        Assert.AreEqual(30, calc.Arrangement.LatticeGirders.Count)
        ' AsProv has four entries, like AsReq. The smallest margin is at index 2: 1248.97 − 733.7
        ' ≈ 515.27.
        Assert.AreEqual(4, calc.Arrangement.AsProv.Count)
        ' Each AsProv entry exceeds the AsReq entry at the same index, in line with
        ' IsSufficientReinforcement. AsProv(1) and AsProv(3) are equal, matching the layout
        ' mirrored about the column.
        Assert.AreEqual(2677.86910682808, calc.Arrangement.AsProv(0), 0.0001)
        ' AsProv(1) = AsProv(3) ≈ 2178.28, while AsReq(1) = 733.7 and AsReq(3) ≈ 574.05. Index 3
        ' therefore has the widest ratio, about 2178.28 / 574.05 ≈ 3.8.
        Assert.AreEqual(2178.28270335595, calc.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(1248.96600868033, calc.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(2178.28270335595, calc.Arrangement.AsProv(3), 0.0001)
        ' Each flag is asserted on its own, so a failure names the specific check that turned
        ' False.
        Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calc.Arrangement.IsSuccess)
        Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
        ' ls_prov equals ls_req, so the arrangement adds no length beyond the requirement.
        Assert.AreEqual(578.124575614929, calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' These two distances equal the Y offsets of the girder rows at ±212 and ±302 mm.
        Assert.AreEqual(212, calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' Zone D's 302 mm lies 90 mm beyond zone C's 212 mm, the same gap as between the girder
        ' rows at Y = ±212 and ±302.
        Assert.AreEqual(302, calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        Assert.AreEqual(PerimeterType.Rectangular, calc.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.Rectangular, calc.OuterPerimeterType)
        ' Girders come in mirrored pairs: an even index runs in +X from X = 20, and the next odd
        ' index runs in −X from X = −20 at the same Y. Rows go from Y = −787 up to +787, symmetric
        ' about the column. The checks address girders by index, so a change in output order fails
        ' even when the layout is unchanged.
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Across all 30 girders the Y values are ±787, ±707, ±572, ±437, ±302, ±212 and 0, which
        ' makes 13 distinct rows. From the outside in, the gaps are 80, 135, 135, 135, 90 and 212
        ' mm.
        Assert.AreEqual(-787, calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction is either (1, 0) or (−1, 0) for every girder. BasePoint plus Length along it
        ' gives the far end, here 20 + 400 = 420 mm at Y = −787.
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Height 160 equals h − co − cu = 210 − 25 − 25 mm.
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' Lengths are 400, 600 or 800 mm, inside the 40–80 cm limits set in the arrangement
        ' settings. The number after the last dash in Name is the length in cm.
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' Name is compared in full, spaces and slash included, so any change in the name format
        ' fails all 30 name checks even when the layout is unchanged. Its 16 matches the 160 mm
        ' Height.
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(0).Name)
        ' Girder 1 mirrors girder 0 through X = 0: the signs of BasePoint X and Direction X flip,
        ' while Y, Length and Name stay the same.
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-787, calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(1).Name)
        ' The row at Y = −707 lies 80 mm inside the outermost row and uses the same 400 mm pair.
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-707, calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(2).Name)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-707, calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(3).Name)
        ' The rows at Y = ±572 carry 800 mm girders that reach X = ±(20 + 800) = ±820 mm. The
        ' neighbouring rows at ±437 and ±707 stop at ±420 mm.
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-572, calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calc.Arrangement.LatticeGirders(4).Name)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-572, calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calc.Arrangement.LatticeGirders(5).Name)
        ' At Y = −437 the lengths drop back to 400 mm, one 135 mm step inside the 800 mm row.
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-437, calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(6).Name)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-437, calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(7).Name)
        ' The rows at Y = ±302 are the only ones with four girders, two per side. Their outer
        ' girders end at ±(620 + 400) = ±1020 mm, the largest |X| reached by any girder.
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-302, calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(8).Name)
        ' In the rows at Y = ±302, each side holds two girders: a 600 mm one from X = ±20, and a
        ' 400 mm one starting at X = ±620, where the first ends.
        Assert.AreEqual(620, calc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-302, calc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(9).Name)
        ' In this row both +X girders come first (indices 8 and 9), then both −X girders (10 and
        ' 11). The two-girder rows instead alternate +X and −X.
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-302, calc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(10).Name)
        Assert.AreEqual(-620, calc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-302, calc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(11).Name)
        ' The rows at Y = ±212 use one 600 mm girder per side from X = ±20, ending at ±620 like
        ' the inner girders at ±302.
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-212, calc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(12).Name)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-212, calc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(13).Name)
        ' Only the row at Y = 0 starts at the column. X = ±150 is half of a = 300 mm with
        ' DistanceToFaceOfColumn 0, and these two are the only girders flagged IsFrontOfColumn and
        ' IsIncludingDiagonals.
        Assert.AreEqual(150, calc.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        ' The two Y = 0 girders start at the column face and run 800 mm to X = ±950. Measured from
        ' the face, that is 800 mm, against ls_prov ≈ 578 mm.
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calc.Arrangement.LatticeGirders(14).Name)
        Assert.AreEqual(-150, calc.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calc.Arrangement.LatticeGirders(15).Name)
        ' From here the positive side mirrors the negative side through Y = 0. Each row Y changes
        ' sign and keeps its lengths, and the rows run in reverse order: 212, 302, 437, 572, 707,
        ' 787.
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(212, calc.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(16).Name)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(212, calc.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(17).Name)
        ' Girders 18 to 21 follow the same +X-first order as girders 8 to 11 in the mirrored row.
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(302, calc.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(18).Name)
        Assert.AreEqual(620, calc.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(302, calc.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(19).Name)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(302, calc.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600, calc.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calc.Arrangement.LatticeGirders(20).Name)
        Assert.AreEqual(-620, calc.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(302, calc.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(21).Name)
        ' The row at Y = +437 returns to the 400 mm pair, matching the row at −437.
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(437, calc.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(22).Name)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(437, calc.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(23).Name)
        ' The 800 mm pair at Y = +572 mirrors girders 4 and 5 at −572.
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(572, calc.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calc.Arrangement.LatticeGirders(24).Name)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(572, calc.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(800, calc.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calc.Arrangement.LatticeGirders(25).Name)
        ' The pair at Y = +707 mirrors girders 2 and 3.
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(707, calc.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(26).Name)
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(707, calc.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(27).Name)
        Assert.AreEqual(20, calc.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        Assert.AreEqual(787, calc.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calc.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(28).Name)
        ' Index 29 is the last girder checked. With Count asserted as 30 earlier, indices 0 to 29
        ' cover the whole list, so an extra girder would fail only the Count check.
        Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(787, calc.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(0, calc.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(160, calc.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(400, calc.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calc.Arrangement.LatticeGirders(29).Name)
    End Sub
End Class
