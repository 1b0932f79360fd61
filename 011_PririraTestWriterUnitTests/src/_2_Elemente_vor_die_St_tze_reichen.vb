Imports Microsoft.VisualStudio.TestTools.UnitTesting

Imports SellaVia.Common
Imports SellaVia.Measurement

Imports ProFi.Contracts
Imports ProFi.Project

Imports Pririra.Contracts
Imports Pririra.Calculation.ETA

''' <summary>
''' Regression test for a flat slab over a 300 x 540 mm interior column, with precast lattice
''' girders running out from the column faces. One end-to-end punching shear run is checked against
''' reference values: resistances, reinforcement areas, girder layout and the bond proof sections.
''' </summary>
<TestClass()> Public Class UnitTest_180921_2_Elemente_vor_die_Stütze_reichen___Ausdruck

    ''' <summary>
    ''' Both services come from the application service locator when the test class is instantiated.
    ''' CType returns Nothing if a service is not registered, and the first use then fails with a
    ''' NullReferenceException rather than a clear message.
    ''' </summary>
    Private ViewController As ProFi.Contracts.IViewController = CType(ApplicationServices.GetInstance().GetService(GetType(ProFi.Contracts.IViewController)), ProFi.Contracts.IViewController)
    ''' <summary>
    ''' Calculation is resolved the same way as ViewController. The test hands it no argument; it is
    ''' started only after the fully built position has been placed in ViewController.Model. Its
    ''' results are then read through its PririraCalculationStrategy property.
    ''' </summary>
    Private Calculation As ICalculationService = CType(ApplicationServices.GetInstance().GetService(GetType(ICalculationService)), ICalculationService)

    ''' <summary>
    ''' Every floating check uses an absolute tolerance of 0.0001 in the unit of the compared value.
    ''' A check made in kN after dividing by 1000 is therefore 1000 times looser, relative to the
    ''' raw N value, than a check made in mm.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_1()

        ' A new HDBPosition is created inside the test method, so every input used by this run is
        ' set below. Each With block writes into one of its sub-objects (Common, Pririra,
        ' Geometry, Loads, Arrangement) before the whole object is assigned to the view
        ' controller.
        Dim hdb = New HDBPosition()

        ' Design code, unit case and product are given as plain values. DesignCode is a string, so
        ' a misspelling still compiles and only shows up at run time, in the calculation or in the
        ' asserts.
        With hdb.Common
            .DesignCode = "ETAD"
            .UnitCase = 1
            ' The product setting goes with the hdb.Pririra block below. After the run, results
            ' are taken from Calculation.PririraCalculationStrategy.
            .Product = EProduct.Pririra
        End With

        With hdb.Pririra
            ' With a positive X direction the FDB 16 girders run along X. Their expected
            ' Direction.X is -1 on the left column face and +1 on the right.
            .DirectionOfFDB = ELatticeGirderDirection.Horizontal
            ' The load direction is set among the girder settings. The force itself is given later
            ' in hdb.Loads.
            .DirectionOfLoad = EDirectionOfLoad.Compression
            ' Both joint flags are False here. The joint alignment and joint width further down in
            ' this block are assigned anyway.
            .JointParallelToFDB = False
            .JointPerpendicularToFDB = False
            ' 4 cm is entered directly. It pairs with the Manual input option set further down in
            ' this same block.
            .UpperLoopOfDiagonals.Value(Linear.cm) = 4
            .VerificationOfShear = True
            ' 39 mm beside the column. No assert reads this value back, so its effect shows only
            ' through the computed layout.
            .DistanceBesideColumn.Value(Linear.cm) = 3.9
            ' Zero distance to the column face puts the start of every X-direction girder on a
            ' face: BasePoint.X = ±a/2 = ±150 mm.
            .DistanceToFaceOfColumn.Value(Linear.cm) = 0
            ' The 40–80 cm length range bounds the expected girder lengths of 400 and 600 mm. The
            ' trailing number in a girder name is that length in cm, for example "- 60" for 600
            ' mm.
            .MinLatticeGirderLength.Value(Linear.cm) = 40
            ' The upper end of the length range. The 400 mm girders expected below sit exactly on
            ' the 40 cm lower bound, and the 600 mm ones lie inside the range.
            .MaxLatticeGirderLength.Value(Linear.cm) = 80
            ' Constructive FDB II arrangement is off, though YieldStrengthFykFDBII is still given
            ' a value at the end of this block.
            .ArrangeFdbIIConstructively = False
            ' The expected layout has girders along both axes. FDB 16 girders run along X from the
            ' left and right column faces, and FDB 15 girders run along Y from the lower and upper
            ' faces.
            .ArrangementStrategy = EArrangementStrategy.Crosswise
            ' Staggering gives the alternating lengths expected in each girder group: 600, 400,
            ' 600 mm, moving outward along the column side.
            .ElementStaggering = True
            ' Horizontal and vertical joint alignment are set although both joint flags above are
            ' False. No assert depends on them.
            .JointHorizontalAlignment = EJointHorizontalAlignment.Right
            .JointVerticalAlignment = EJointVerticalAlignment.Top
            ' Joint width is 4 cm, entered in cm like the other length inputs of this block.
            .JointWidth.Value(Linear.cm) = 4
            ' No assert reads the roughness back; it can only affect the computed results.
            .SurfaceRoughness = Contracts.ESurfaceRoughness.rough
            .UpperLoopOfDiagonalsInputOption = Contracts.UpperLoopOfDiagonalsInputOption.Manual
            ' Entered in MN/m², which is numerically the same as N/mm². No conversion factor
            ' stands between this 500 and the fyk used in the As_Req(0) reference value.
            .YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
            ' The same 500 MN/m² is given for the FDB II girders, even with their constructive
            ' arrangement switched off above.
            .YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        End With

        With hdb.Geometry
            ' h = 200 mm and d = 160 mm feed every derived value checked below. Changing either
            ' invalidates nearly all the reference numbers.
            .Slab.h.Value(Linear.cm) = 20
            ' dm is entered in cm and comes back as res.d in mm: 16 cm becomes 160 mm. Every
            ' perimeter, resistance and bond proof number below depends on it.
            .Slab.dm.Value(Linear.cm) = 16
            ' a = 300 mm is the column side along X. The FDB 16 girders start at X = ±a/2 = ±150.
            .Column.a.Value(Linear.cm) = 30
            ' b = 540 mm is the column side along Y. The FDB 15 girders start at Y = ±b/2 = ±270.
            .Column.b.Value(Linear.cm) = 54
            ' c and e are zero here and are read back as zero in res.c and res.e.
            .Column.c.Value(Linear.cm) = 0
            .Column.e.Value(Linear.cm) = 0
            ' No edge flag is set on any side. The expected u0 is the full 2 · (a + b) = 1680 mm
            ' column perimeter.
            .Column.IsEdgeLeft = False
            .Column.IsEdgeRight = False
            .Column.IsEdgeUp = False
            .Column.IsEdgeDown = False
            .Column.IsAutoInfluence = True
            ' With no penetration depth, the girders are expected to start exactly on the column
            ' faces: ±150 in X and ±270 in Y.
            .Column.PenetrationDepth.Value(Linear.cm) = 0
            ' LX and LY are set through the unit-indexed property itself rather than through
            ' .Value, as the other lengths are. 600 cm on each axis gives a 6 m by 6 m slab field.
            .Slab.LX(Linear.cm) = 600
            .Slab.LY(Linear.cm) = 600
            ' The slab type is composite, matching the precast lattice girder inputs in
            ' hdb.Pririra.
            .Slab.SlabType = EnumDictionary.SlabTyp.Composite
        End With

        ' 500 kN is entered here. The calculation hands it back in N, so res.VEd is 500000 and the
        ' checks divide by 1000.
        hdb.Loads.StaticLoad.VEd.Value(Pointload.kN) = 500
        ' A 10 % increase is expected as BetaFactor = 1 + 10/100 = 1.1. VEd itself stays at the
        ' unfactored 500 kN.
        hdb.Loads.StaticLoad.LoadIncreasePercent = 10

        With hdb.Geometry.Slab
            .ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Ratio
            ' DirectCast throws InvalidCastException if RhoProvider is not an rhoSimple at this
            ' point. The global-value option is therefore set on the line before the cast. Rho = 1
            ' acts as a 1 % ratio in the resistance checks: 100 · 0.01 · 25 = 25.
            DirectCast(.RhoProvider, rhoSimple).Rho = 1
            ' Top and bottom cover are 2 cm each. They are read back as co = cu = 20 mm.
            .Co.Value(Linear.cm) = 2
            .Cu.Value(Linear.cm) = 2
            ' fck = 25 N/mm² from this class is the value behind the vmin and vRdc reference
            ' numbers.
            .Concrete = "C25/30"
        End With

        ' The arrangement is left to the program. The 18-girder layout asserted later is chosen by
        ' the calculation, not entered here.
        With hdb.Arrangement
            ' AnchorChoice and ElementsArrangement take the literal string "auto". A different
            ' spelling still compiles and only changes the outcome at run time.
            .AnchorChoice = "auto"
            With .Combinations
                ' No special arrangement is requested. Element placement therefore follows the
                ' "auto" value on the next line.
                .IsSpecialArrangement = False
                .ElementsArrangement = "auto"
            End With
            ' Art is left Undefiniert. The arrangement flags IsSuccess and
            ' IsSufficientReinforcement are still expected True after the run.
            .Art = EnumDictionary.HDBArt.Undefiniert
        End With

        With hdb.Pririra.BondProof
            ' The deductible load is 6.75 kN/m². It is an input to the bond proof, whose sections
            ' are read from hdb.Results at the end.
            .DeductibleLoad.Value(Distributedload.kN_m2) = 6.75

            ' The assembling girders are type E, 110 mm high, with 5 mm bottom chord, 8 mm top
            ' chord and 5 mm diagonal. These inputs are in mm, unlike the cm inputs above.
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 5
                .TopChord.Value(Linear.mm) = 8
                .Height.Value(Linear.mm) = 110
                .Type = ELatticeGirderType.E
            End With

            ' The assembling girders are spaced 625 mm apart, given in mm.
            .AssemblingGirderDistance.Value(Linear.mm) = 625

            ' The additional girders are type EQ, 120 mm high, with a 7 mm diagonal and 5 mm
            ' chords.
            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 7
                .TopChord.Value(Linear.mm) = 5
                .Height.Value(Linear.mm) = 120
                .Type = ELatticeGirderType.EQ
            End With

        End With

        ' Perimeters Set to Automatic
        DirectCast(hdb.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption), ProFi.Project.IPerimeterOption).InnerOptions = 2

        ' The position has to be fully configured before it is handed over and the calculation
        ' started. Results are then read both from the strategy and from hdb.Results.
        ViewController.Model = hdb

        ' Start must have finished when it returns. The next statement reads the strategy's
        ' results at once, and every later assert reads them without waiting or polling.
        Calculation.Start()

        ' CType throws InvalidCastException if the strategy is not a MultipleCalculation.
        Dim res As CalculationEU = CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation

        ' res.VEd is in N, hence the division by 1000.
        Assert.AreEqual(500, res.VEd / (1000), 0.0001, "VEd in kN")

        ' Beta = 1.1 comes from the 10 % load increase. It scales VEd to 550000 N in the ua_req
        ' and As_Req(0) reference values.
        Assert.AreEqual(1.1, res.BetaFactor, 0.0001, "Beta")

        ' The cm inputs come back in mm: 20 cm becomes 200 and 16 cm becomes 160.
        Assert.AreEqual(200, res.h, 0.0001, "h in mm")
        Assert.AreEqual(160, res.d, 0.0001, "d in mm")

        ' The column sides of 30 and 54 cm are read back as 300 and 540 mm.
        Assert.AreEqual(300, res.a, 0.0001, "a in mm")
        Assert.AreEqual(540, res.b, 0.0001, "b in mm")
        Assert.AreEqual(0, res.c, 0.0001, "c in mm")
        Assert.AreEqual(0, res.e, 0.0001, "e in mm")

        ' Both covers of 2 cm are read back as 20 mm.
        Assert.AreEqual(20, res.co, 0.0001, "co in mm")
        Assert.AreEqual(20, res.cu, 0.0001, "cu in mm")
        ' Strings are compared for an exact match, with no tolerance and case included.
        Assert.AreEqual("C25/30", res.Concrete, "Concrete")
        ' The Rho = 1 entered through rhoSimple comes back unchanged as roh.
        Assert.AreEqual(1.0, res.roh, 0.0001, "RoH")

        ' u0 = 2 · (300 + 540) = 1680 mm, the column perimeter.
        Assert.AreEqual(1680, res.u0, 0.0001, "u0 in mm")
        ' u1 = u0 + 2π · 2d = 1680 + 4π · 160 = 3690.619 mm.
        Assert.AreEqual(3690.61929829747, res.u1, 0.0001, "u1 in mm")

        ' With d = 160 mm, 1 + √(200/160) would give 2.118, so the expected 2 is the capped value.
        Assert.AreEqual(2, res.kappa, 0.0001, "kappa")
        ' CRdc = 0.12 is the factor that enters the vRdc formula checked next.
        Assert.AreEqual(0.12, res.CRdc, 0.0001, "CRdc")
        ' vRdc = CRdc · k · (100 · ρ · fck)^(1/3) = 0.12 · 2 · 25^(1/3) = 0.70176 N/mm².
        Assert.AreEqual(0.701764257171088, res.vRdc1_m2, 0.0001, "vRdc1_m2 in N/mm2")
        ' Equals vmin · d = 0.494975 · 160 = 79.196.
        Assert.AreEqual(79.1959594928933, res.min_vRdc_m_crit, 0.0001, "min_vRdc_m_crit")

        ' This repeats the VEd check above under a different message.
        Assert.AreEqual(500, res.VEd / (1000), 0.0001, "VEd_EU in kN")
        ' Equals 2.1 · vRdc · d · u1 = 2.1 · 0.70176 · 160 · 3690.62 N = 870.22 kN.
        Assert.AreEqual(870.221422684657, res.VRdmax / (1000), 0.0001, "VRd_max in kN")
        ' vmin = 0.035 · k^1.5 · √fck = 0.035 · 2^1.5 · 5 = 0.49497 N/mm².
        Assert.AreEqual(0.494974746830583, res.vmin_m2, 0.0001, "vmin_m2")
        ' ua_req = β · VEd / (vRdc_a · d) = 550000 / (0.5848035 · 160) = 5878.04 mm.
        Assert.AreEqual(5878.03803167169, res.ua_req, 0.0001, "ua_req in mm")
        ' ls_req = (ua_req − u0) / (2π) − 1.5d = (5878.04 − 1680) / (2π) − 240 = 428.14 mm.
        Assert.AreEqual(428.138847351074, res.ls_req, 0.0001, "ls_req in mm")
        ' Exactly 30 mm more than ls_req.
        Assert.AreEqual(458.138847351074, res.ls_prov, 0.0001, "ls_prov in mm")

        ' CRdc_a = 0.1 takes the place of CRdc = 0.12 in the resistance used for ua_req. The
        ' result is vRdc_a = vRdc · 0.1 / 0.12 = 0.70176 · 0.8333 = 0.58480 N/mm².
        Assert.AreEqual(0.1, res.CRdc_a, 0.0001, "CRdc_a")
        ' Same formula as vRdc, with CRdc_a = 0.1: 0.1 · 2 · 25^(1/3) = 0.58480 N/mm².
        Assert.AreEqual(0.584803547642573, res.vRdc_a_m2, 0.0001, "vRdc_a_m2 in N/mm2")
        ' Equal to min_vRdc_m_crit, because vmin and d are the same.
        Assert.AreEqual(79.1959594928933, res.min_vRdc_m_a, 0.0001, "min_vRdc_m_a")
        ' VRdc_a = vRdc_a · d · (u0 + 2π · (ls_prov + 1.5d)) = 93.5686 · (1680 + 2π · 698.139) N =
        ' 567.637 kN.
        Assert.AreEqual(567.637060377393, res.VRdc_a / (1000), 0.0001, "VRdc_a in kN")
        ' vmin_a equals vmin_m2 because both use k = 2 and fck = 25.
        Assert.AreEqual(0.494974746830583, res.vmin_a_m2, 0.0001, "vmin_a_m2")

        ' 0.63 is expected for the overall value and for each axis alike.
        Assert.AreEqual(0.63, res.MinRhoMoments, 0.0001, "MinRhoMoments")
        Assert.AreEqual(0.63, res.MinRhoMomentsX, 0.0001, "MinRhoMomentsX")
        Assert.AreEqual(0.63, res.MinRhoMomentsY, 0.0001, "MinRhoMomentsY")
        ' As_Req and AsReq match at indices 0 to 2 and differ only at index 3.
        Assert.AreEqual(4, res.As_Req.Count, "As Req Count")
        ' 1265 = β · VEd / (fyk / 1.15) = 550000 / (500 / 1.15) mm².
        Assert.AreEqual(1265, res.As_Req(0), 0.0001, "As_Req(0)")
        ' Indices 1 and 2 are each half of index 0: 632.5 mm².
        Assert.AreEqual(632.5, res.As_Req(1), 0.0001, "As_Req(1)")
        ' Twice 632.5 gives 1265, the full area at index 0.
        Assert.AreEqual(632.5, res.As_Req(2), 0.0001, "As_Req(2)")
        ' Equals AsReqUaDelta1cm(0).
        Assert.AreEqual(42.8985079129537, res.As_Req(3), 0.0001, "As_Req(3)")

        ' AsReq must have the same length as As_Req. Both lists hold four entries.
        Assert.AreEqual(4, res.AsReq.Count, "AsReq Count")
        ' Indices 0 to 2 repeat the As_Req values above.
        Assert.AreEqual(1265, res.AsReq(0), 0.0001, "AsReq(0)")
        Assert.AreEqual(632.5, res.AsReq(1), 0.0001, "AsReq(1)")
        Assert.AreEqual(632.5, res.AsReq(2), 0.0001, "AsReq(2)")
        ' Equals AsReqUaDelta1cm(3).
        Assert.AreEqual(201.023507912954, res.AsReq(3), 0.0001, "AsReq(3)")

        ' The twelve entries grow linearly by 52.70833 per step, from 42.8985 to 622.690.
        Assert.AreEqual(12, res.AsReqUaDelta1cm.Count, "res.AsReqUaDelta1cm.Count")
        ' Index 0 is the start of the linear series and also appears as As_Req(3).
        Assert.AreEqual(42.8985079129537, res.AsReqUaDelta1cm(0), 0.0001, "AsReqUaDelta1cm(0)")
        Assert.AreEqual(95.606841246287, res.AsReqUaDelta1cm(1), 0.0001, "AsReqUaDelta1cm(1)")
        Assert.AreEqual(148.31517457962, res.AsReqUaDelta1cm(2), 0.0001, "AsReqUaDelta1cm(2)")
        ' Index 3 is the value taken over into AsReq(3).
        Assert.AreEqual(201.023507912954, res.AsReqUaDelta1cm(3), 0.0001, "AsReqUaDelta1cm(3)")
        Assert.AreEqual(253.731841246287, res.AsReqUaDelta1cm(4), 0.0001, "AsReqUaDelta1cm(4)")
        Assert.AreEqual(306.44017457962, res.AsReqUaDelta1cm(5), 0.0001, "AsReqUaDelta1cm(5)")
        Assert.AreEqual(359.148507912954, res.AsReqUaDelta1cm(6), 0.0001, "AsReqUaDelta1cm(6)")
        Assert.AreEqual(411.856841246287, res.AsReqUaDelta1cm(7), 0.0001, "AsReqUaDelta1cm(7)")
        ' Traced from the start: 42.8985 + 8 · 52.70833 = 464.565.
        Assert.AreEqual(464.56517457962, res.AsReqUaDelta1cm(8), 0.0001, "AsReqUaDelta1cm(8)")
        Assert.AreEqual(517.273507912954, res.AsReqUaDelta1cm(9), 0.0001, "AsReqUaDelta1cm(9)")
        Assert.AreEqual(569.981841246287, res.AsReqUaDelta1cm(10), 0.0001, "AsReqUaDelta1cm(10)")
        ' The last entry is 42.8985 + 11 · 52.70833 = 622.690.
        Assert.AreEqual(622.69017457962, res.AsReqUaDelta1cm(11), 0.0001, "AsReqUaDelta1cm(11)")
  
        ' 12 FDB 16 girders (six rows, left and right of the column) plus 6 FDB 15 girders (three
        ' above, three below). Every check below is by index. The list is expected sorted by
        ' BasePoint.Y, then by BasePoint.X, so any change in ordering moves every index.
        Assert.AreEqual(18, res.Arrangement.LatticeGirders.Count, "Arrangement_LatticeGirders_Count")
        ' There are four provided areas, one for each AsReq entry.
        Assert.AreEqual(4, res.Arrangement.AsProv.Count, "Arrangement_AsProv_Count")
        ' Each of the four provided areas exceeds the matching AsReq entry. For example, index 3
        ' is 249.79 against 201.02 mm².
        Assert.AreEqual(3005.46402658176, res.Arrangement.AsProv(0), 0.0001, "Arrangement_AsProv(0)")
        ' 3754.84 mm² is provided against 632.5 mm² required at index 1.
        Assert.AreEqual(3754.84363178995, res.Arrangement.AsProv(1), 0.0001, "Arrangement_AsProv(1)")
        ' 1966.95 mm² is provided against 632.5 mm² required at index 2.
        Assert.AreEqual(1966.94902532158, res.Arrangement.AsProv(2), 0.0001, "Arrangement_AsProv(2)")
        Assert.AreEqual(249.793201736066, res.Arrangement.AsProv(3), 0.0001, "Arrangement_AsProv(3)")
   
        ' All three arrangement flags are expected True. The allowable-distance flag ties to the
        ' zone spacing limits checked just below.
        Assert.AreEqual(True, res.Arrangement.IsAllowableDistanceMaintained, "Arrangement.IsAllowableDistanceMaintained")
        Assert.AreEqual(True, res.Arrangement.IsSuccess, "Arrangement.IsSuccess")
        Assert.AreEqual(True, res.Arrangement.IsSufficientReinforcement, "Arrangement.IsSufficientReinforcement")

        ' Must equal res.ls_prov checked above.
        Assert.AreEqual(458.138847351074, res.Arrangement.ls_prov.Value(Linear.mm), 0.0001, "Arrangement.ls_prov")
        ' 200 mm = 1.25 · d and 400 mm = 2.5 · d for d = 160. The FDB 16 rows are spaced 200 mm
        ' apart in Y: −500, −300, −100, 100, 300, 500.
        Assert.AreEqual(200, res.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001, "Arrangement.MaxDistanceZoneC")
        ' The MaxDistanceZoneD value of 400 mm reappears as req_Distance_ZT in bond proof section
        ' 4.
        Assert.AreEqual(400, res.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001, "Arrangement.MaxDistanceZoneD")
        ' Both inner and outer perimeter types are expected Rectangular.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, res.InnerPerimeterType, "ProofCalculation.InnerPerimeterType")
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, res.OuterPerimeterType, "ProofCalculation.OuterPerimeterType")

        ' First FDB 16 row at Y = −500: a pair of mirror-image girders starting at the column
        ' faces X = ±150 and pointing away from the column.
        Assert.AreEqual(-150, res.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001, "LatticeGirders(0).BasePoint.X")
        Assert.AreEqual(-500, res.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001, "LatticeGirders(0).BasePoint.Y")
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(0).Direction.X, 0.0001, "LatticeGirders(0).Direction.X")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(0).Direction.Y, 0.0001, "LatticeGirders(0).Direction.Y")
        ' A height of 160 mm matches the 16 in the name "FDB 16". The FDB 15 girders further down
        ' are 150 mm high.
        Assert.AreEqual(160, res.Arrangement.LatticeGirders(0).Height, 0.0001, "LatticeGirders(0).Height")
        ' All 18 girders are expected to have IsFrontOfColumn and IsIncludingDiagonals set to
        ' True.
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(0).IsFrontOfColumn, "LatticeGirders(0).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(0).IsIncludingDiagonals, "LatticeGirders(0).IsIncludingDiagonals")
        ' This girder is 600 mm long and points in −X from X = −150, so it ends at X = −750.
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(0).Length, 0.0001, "LatticeGirders(0).Length")
        Assert.AreEqual("FDB 16 / 4 - 60", res.Arrangement.LatticeGirders(0).Name, "LatticeGirders(0).Name")

        ' This is the right-hand partner of index 0 in the same row. Sorting by X puts −150 before
        ' +150.
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001, "LatticeGirders(1).BasePoint.X")
        Assert.AreEqual(-500, res.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001, "LatticeGirders(1).BasePoint.Y")
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(1).Direction.X, 0.0001, "LatticeGirders(1).Direction.X")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(1).Direction.Y, 0.0001, "LatticeGirders(1).Direction.Y")
        Assert.AreEqual(160, res.Arrangement.LatticeGirders(1).Height, 0.0001, "LatticeGirders(1).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(1).IsFrontOfColumn, "LatticeGirders(1).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(1).IsIncludingDiagonals, "LatticeGirders(1).IsIncludingDiagonals")
        ' The girder ends at X = 150 + 600 = 750.
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(1).Length, 0.0001, "LatticeGirders(1).Length")
        Assert.AreEqual("FDB 16 / 4 - 60", res.Arrangement.LatticeGirders(1).Name, "LatticeGirders(1).Name")

        ' This second row lies 200 mm above the first, a row spacing equal to MaxDistanceZoneC.
        Assert.AreEqual(-150, res.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001, "LatticeGirders(2).BasePoint.X")
        Assert.AreEqual(-300, res.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001, "LatticeGirders(2).BasePoint.Y")
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(2).Direction.X, 0.0001, "LatticeGirders(2).Direction.X")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(2).Direction.Y, 0.0001, "LatticeGirders(2).Direction.Y")
        Assert.AreEqual(160, res.Arrangement.LatticeGirders(2).Height, 0.0001, "LatticeGirders(2).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(2).IsFrontOfColumn, "LatticeGirders(2).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(2).IsIncludingDiagonals, "LatticeGirders(2).IsIncludingDiagonals")
        ' This is the shorter girder of the stagger. It ends at X = −150 − 400 = −550.
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(2).Length, 0.0001, "LatticeGirders(2).Length")
        Assert.AreEqual("FDB 16 / 4 - 40", res.Arrangement.LatticeGirders(2).Name, "LatticeGirders(2).Name")

        ' This is the right-hand partner of index 2, mirrored about X = 0.
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001, "LatticeGirders(3).BasePoint.X")
        Assert.AreEqual(-300, res.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001, "LatticeGirders(3).BasePoint.Y")
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(3).Direction.X, 0.0001, "LatticeGirders(3).Direction.X")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(3).Direction.Y, 0.0001, "LatticeGirders(3).Direction.Y")
        Assert.AreEqual(160, res.Arrangement.LatticeGirders(3).Height, 0.0001, "LatticeGirders(3).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(3).IsFrontOfColumn, "LatticeGirders(3).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(3).IsIncludingDiagonals, "LatticeGirders(3).IsIncludingDiagonals")
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(3).Length, 0.0001, "LatticeGirders(3).Length")
        Assert.AreEqual("FDB 16 / 4 - 40", res.Arrangement.LatticeGirders(3).Name, "LatticeGirders(3).Name")


        ' FDB 15 group below the column, starting at Y = −b/2 = −270 and pointing in −Y. X = −120,
        ' 0, 120 are 120 mm apart, and the middle girder is the shorter staggered one.
        Assert.AreEqual(-120, res.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001, "LatticeGirders(4).BasePoint.X")
        ' Y = −270 sorts between the −300 and −100 rows, which places the FDB 15 group at indices
        ' 4 to 6.
        Assert.AreEqual(-270, res.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001, "LatticeGirders(4).BasePoint.Y")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(4).Direction.X, 0.0001, "LatticeGirders(4).Direction.X")
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(4).Direction.Y, 0.0001, "LatticeGirders(4).Direction.Y")
        ' A height of 150 mm matches the 15 in "FDB 15".
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(4).Height, 0.0001, "LatticeGirders(4).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(4).IsFrontOfColumn, "LatticeGirders(4).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(4).IsIncludingDiagonals, "LatticeGirders(4).IsIncludingDiagonals")
        ' The girder ends at Y = −270 − 600 = −870.
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(4).Length, 0.0001, "LatticeGirders(4).Length")
        Assert.AreEqual("FDB 15 / 4 - 60", res.Arrangement.LatticeGirders(4).Name, "LatticeGirders(4).Name")
 
        ' The middle girder lies on the column axis, X = 0.
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001, "LatticeGirders(5).BasePoint.X")
        Assert.AreEqual(-270, res.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001, "LatticeGirders(5).BasePoint.Y")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(5).Direction.X, 0.0001, "LatticeGirders(5).Direction.X")
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(5).Direction.Y, 0.0001, "LatticeGirders(5).Direction.Y")
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(5).Height, 0.0001, "LatticeGirders(5).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(5).IsFrontOfColumn, "LatticeGirders(5).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(5).IsIncludingDiagonals, "LatticeGirders(5).IsIncludingDiagonals")
        ' At 400 mm long, it ends at Y = −670.
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(5).Length, 0.0001, "LatticeGirders(5).Length")
        Assert.AreEqual("FDB 15 / 4 - 40", res.Arrangement.LatticeGirders(5).Name, "LatticeGirders(5).Name")
  
        ' The right-hand girder of the lower group is 120 mm from the axis, mirroring index 4.
        Assert.AreEqual(120, res.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001, "LatticeGirders(6).BasePoint.X")
        Assert.AreEqual(-270, res.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001, "LatticeGirders(6).BasePoint.Y")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(6).Direction.X, 0.0001, "LatticeGirders(6).Direction.X")
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(6).Direction.Y, 0.0001, "LatticeGirders(6).Direction.Y")
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(6).Height, 0.0001, "LatticeGirders(6).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(6).IsFrontOfColumn, "LatticeGirders(6).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(6).IsIncludingDiagonals, "LatticeGirders(6).IsIncludingDiagonals")
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(6).Length, 0.0001, "LatticeGirders(6).Length")
        Assert.AreEqual("FDB 15 / 4 - 60", res.Arrangement.LatticeGirders(6).Name, "LatticeGirders(6).Name")

        ' Rows at Y = ±100 lie within the column's Y extent of ±270, so these girders start
        ' directly on the left and right faces.
        Assert.AreEqual(-150, res.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001, "LatticeGirders(7).BasePoint.X")
        Assert.AreEqual(-100, res.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001, "LatticeGirders(7).BasePoint.Y")
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(7).Direction.X, 0.0001, "LatticeGirders(7).Direction.X")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(7).Direction.Y, 0.0001, "LatticeGirders(7).Direction.Y")
        Assert.AreEqual(160, res.Arrangement.LatticeGirders(7).Height, 0.0001, "LatticeGirders(7).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(7).IsFrontOfColumn, "LatticeGirders(7).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(7).IsIncludingDiagonals, "LatticeGirders(7).IsIncludingDiagonals")
        ' Both rows at ±100 are 600 mm long, so the 600, 400, 600 pattern is counted outward from
        ' the axis on each side.
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(7).Length, 0.0001, "LatticeGirders(7).Length")
        Assert.AreEqual("FDB 16 / 4 - 60", res.Arrangement.LatticeGirders(7).Name, "LatticeGirders(7).Name")

        Assert.AreEqual(150, res.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001, "LatticeGirders(8).BasePoint.X")
        Assert.AreEqual(-100, res.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001, "LatticeGirders(8).BasePoint.Y")
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(8).Direction.X, 0.0001, "LatticeGirders(8).Direction.X")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(8).Direction.Y, 0.0001, "LatticeGirders(8).Direction.Y")
        Assert.AreEqual(160, res.Arrangement.LatticeGirders(8).Height, 0.0001, "LatticeGirders(8).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(8).IsFrontOfColumn, "LatticeGirders(8).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(8).IsIncludingDiagonals, "LatticeGirders(8).IsIncludingDiagonals")
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(8).Length, 0.0001, "LatticeGirders(8).Length")
        Assert.AreEqual("FDB 16 / 4 - 60", res.Arrangement.LatticeGirders(8).Name, "LatticeGirders(8).Name")
 
        ' This is the first row above the column axis, 200 mm from index 7's row at Y = −100.
        Assert.AreEqual(-150, res.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001, "LatticeGirders(9).BasePoint.X")
        Assert.AreEqual(100, res.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001, "LatticeGirders(9).BasePoint.Y")
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(9).Direction.X, 0.0001, "LatticeGirders(9).Direction.X")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(9).Direction.Y, 0.0001, "LatticeGirders(9).Direction.Y")
        Assert.AreEqual(160, res.Arrangement.LatticeGirders(9).Height, 0.0001, "LatticeGirders(9).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(9).IsFrontOfColumn, "LatticeGirders(9).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(9).IsIncludingDiagonals, "LatticeGirders(9).IsIncludingDiagonals")
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(9).Length, 0.0001, "LatticeGirders(9).Length")
        Assert.AreEqual("FDB 16 / 4 - 60", res.Arrangement.LatticeGirders(9).Name, "LatticeGirders(9).Name")
 
        ' This is the right-hand partner at Y = 100, pointing +X.
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001, "LatticeGirders(10).BasePoint.X")
        Assert.AreEqual(100, res.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001, "LatticeGirders(10).BasePoint.Y")
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(10).Direction.X, 0.0001, "LatticeGirders(10).Direction.X")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(10).Direction.Y, 0.0001, "LatticeGirders(10).Direction.Y")
        Assert.AreEqual(160, res.Arrangement.LatticeGirders(10).Height, 0.0001, "LatticeGirders(10).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(10).IsFrontOfColumn, "LatticeGirders(10).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(10).IsIncludingDiagonals, "LatticeGirders(10).IsIncludingDiagonals")
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(10).Length, 0.0001, "LatticeGirders(10).Length")
        Assert.AreEqual("FDB 16 / 4 - 60", res.Arrangement.LatticeGirders(10).Name, "LatticeGirders(10).Name")


        ' Mirror of the lower FDB 15 group at Y = +b/2 = 270, pointing in +Y.
        Assert.AreEqual(-120, res.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001, "LatticeGirders(11).BasePoint.X")
        ' Indices 11 to 13 sort after the Y = 100 row and before the Y = 300 row.
        Assert.AreEqual(270, res.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001, "LatticeGirders(11).BasePoint.Y")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(11).Direction.X, 0.0001, "LatticeGirders(11).Direction.X")
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(11).Direction.Y, 0.0001, "LatticeGirders(11).Direction.Y")
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(11).Height, 0.0001, "LatticeGirders(11).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(11).IsFrontOfColumn, "LatticeGirders(11).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(11).IsIncludingDiagonals, "LatticeGirders(11).IsIncludingDiagonals")
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(11).Length, 0.0001, "LatticeGirders(11).Length")
        Assert.AreEqual("FDB 15 / 4 - 60", res.Arrangement.LatticeGirders(11).Name, "LatticeGirders(11).Name")

        Assert.AreEqual(0, res.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001, "LatticeGirders(12).BasePoint.X")
        Assert.AreEqual(270, res.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001, "LatticeGirders(12).BasePoint.Y")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(12).Direction.X, 0.0001, "LatticeGirders(12).Direction.X")
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(12).Direction.Y, 0.0001, "LatticeGirders(12).Direction.Y")
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(12).Height, 0.0001, "LatticeGirders(12).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(12).IsFrontOfColumn, "LatticeGirders(12).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(12).IsIncludingDiagonals, "LatticeGirders(12).IsIncludingDiagonals")
        ' The middle girder is 400 mm here as well, as in the lower group.
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(12).Length, 0.0001, "LatticeGirders(12).Length")
        Assert.AreEqual("FDB 15 / 4 - 40", res.Arrangement.LatticeGirders(12).Name, "LatticeGirders(12).Name")

        Assert.AreEqual(120, res.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001, "LatticeGirders(13).BasePoint.X")
        Assert.AreEqual(270, res.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001, "LatticeGirders(13).BasePoint.Y")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(13).Direction.X, 0.0001, "LatticeGirders(13).Direction.X")
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(13).Direction.Y, 0.0001, "LatticeGirders(13).Direction.Y")
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(13).Height, 0.0001, "LatticeGirders(13).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(13).IsFrontOfColumn, "LatticeGirders(13).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(13).IsIncludingDiagonals, "LatticeGirders(13).IsIncludingDiagonals")
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(13).Length, 0.0001, "LatticeGirders(13).Length")
        Assert.AreEqual("FDB 15 / 4 - 60", res.Arrangement.LatticeGirders(13).Name, "LatticeGirders(13).Name")

        ' The Y = 300 row lies 30 mm beyond the upper column face at Y = 270.
        Assert.AreEqual(-150, res.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001, "LatticeGirders(14).BasePoint.X")
        Assert.AreEqual(300, res.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001, "LatticeGirders(14).BasePoint.Y")
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(14).Direction.X, 0.0001, "LatticeGirders(14).Direction.X")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(14).Direction.Y, 0.0001, "LatticeGirders(14).Direction.Y")
        Assert.AreEqual(160, res.Arrangement.LatticeGirders(14).Height, 0.0001, "LatticeGirders(14).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(14).IsFrontOfColumn, "LatticeGirders(14).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(14).IsIncludingDiagonals, "LatticeGirders(14).IsIncludingDiagonals")
        ' This girder is 400 mm long, matching the Y = −300 row by symmetry.
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(14).Length, 0.0001, "LatticeGirders(14).Length")
        Assert.AreEqual("FDB 16 / 4 - 40", res.Arrangement.LatticeGirders(14).Name, "LatticeGirders(14).Name")

        Assert.AreEqual(150, res.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001, "LatticeGirders(15).BasePoint.X")
        Assert.AreEqual(300, res.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001, "LatticeGirders(15).BasePoint.Y")
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(15).Direction.X, 0.0001, "LatticeGirders(15).Direction.X")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(15).Direction.Y, 0.0001, "LatticeGirders(15).Direction.Y")
        Assert.AreEqual(160, res.Arrangement.LatticeGirders(15).Height, 0.0001, "LatticeGirders(15).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(15).IsFrontOfColumn, "LatticeGirders(15).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(15).IsIncludingDiagonals, "LatticeGirders(15).IsIncludingDiagonals")
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(15).Length, 0.0001, "LatticeGirders(15).Length")
        Assert.AreEqual("FDB 16 / 4 - 40", res.Arrangement.LatticeGirders(15).Name, "LatticeGirders(15).Name")

        ' The top row at Y = 500 mirrors indices 0 and 1.
        Assert.AreEqual(-150, res.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001, "LatticeGirders(16).BasePoint.X")
        Assert.AreEqual(500, res.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001, "LatticeGirders(16).BasePoint.Y")
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(16).Direction.X, 0.0001, "LatticeGirders(16).Direction.X")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(16).Direction.Y, 0.0001, "LatticeGirders(16).Direction.Y")
        Assert.AreEqual(160, res.Arrangement.LatticeGirders(16).Height, 0.0001, "LatticeGirders(16).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(16).IsFrontOfColumn, "LatticeGirders(16).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(16).IsIncludingDiagonals, "LatticeGirders(16).IsIncludingDiagonals")
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(16).Length, 0.0001, "LatticeGirders(16).Length")
        Assert.AreEqual("FDB 16 / 4 - 60", res.Arrangement.LatticeGirders(16).Name, "LatticeGirders(16).Name")
 
        ' Index 17 is the last one, because the count check above expects exactly 18 girders.
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001, "LatticeGirders(17).BasePoint.X")
        Assert.AreEqual(500, res.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001, "LatticeGirders(17).BasePoint.Y")
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(17).Direction.X, 0.0001, "LatticeGirders(17).Direction.X")
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(17).Direction.Y, 0.0001, "LatticeGirders(17).Direction.Y")
        Assert.AreEqual(160, res.Arrangement.LatticeGirders(17).Height, 0.0001, "LatticeGirders(17).Height")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(17).IsFrontOfColumn, "LatticeGirders(17).IsFrontOfColumn")
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(17).IsIncludingDiagonals, "LatticeGirders(17).IsIncludingDiagonals")
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(17).Length, 0.0001, "LatticeGirders(17).Length")
        Assert.AreEqual("FDB 16 / 4 - 60", res.Arrangement.LatticeGirders(17).Name, "LatticeGirders(17).Name")

        ' The calculation writes its bond proof sections back into hdb.Results, so they are read
        ' from the position rather than from res.
        With CType(hdb.Results, Contracts.IETAMultipleResults)
            ' Six sections are read, indices 0 to 5. Their count is not asserted, so a shorter
            ' list fails on the index rather than on an assert.
            With .BoundProofList(0)
                ' Section widths are 120 mm, with centres at lu = 240 (= 1.5d), 360, 480, 600 and
                ' 720 mm. u = u0 + 2π · lu = 1680 + 2π · 240 = 3187.96 mm.
                Assert.AreEqual(240, .lu.Value(Linear.mm), 0.0001, "Ergebnisse  .lu")
                ' b is the section width. The 120 mm widths are why consecutive lu values differ
                ' by 120.
                Assert.AreEqual(120, .b.Value(Linear.mm), 0.0001, "Ergebnisse  .b")
                Assert.AreEqual(3187.9644737231, .u.Value(Linear.mm), 0.0001, "Ergebnisse  .u")
                ' uStart and uEnd use lu ∓ b/2: 1680 + 2π · 180 = 2810.97 and 1680 + 2π · 300 =
                ' 3564.96 mm. Each section's uStart equals the previous section's uEnd.
                Assert.AreEqual(2810.97335529233, .uStart.Value(Linear.mm), 0.0001, "Ergebnisse  .uStart")
                Assert.AreEqual(3564.95559215388, .uEnd.Value(Linear.mm), 0.0001, "Ergebnisse  .uEnd")
                ' Au = u · b = 3187.96 · 120 mm² = 0.38256 m².
                Assert.AreEqual(0.382555736846772, .Au.Value(Surface.m2), 0.0001, "Ergebnisse  .Au")
                ' Within sections 0–2 and within sections 3–5, veda equals the vede of the section
                ' before.
                Assert.AreEqual(1.61918478243592, .veda.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .veda")
                ' ved lies between veda and vede: 1.6192 > 1.4245 > 1.2707.
                Assert.AreEqual(1.42453346345859, .ved.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .ved")
                ' This vede is carried over as the veda of section 1.
                Assert.AreEqual(1.27069367441619, .vede.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vede")
                ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are the same in every section.
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_c")
                ' The lattice girder share falls with distance from the column: 3.585, 1.519,
                ' 0.790, 0.201 N/mm², then zero in sections 4 and 5.
                Assert.AreEqual(3.58466509288643, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_HDB")
                ' vRd_sy_MT is 0.14758 in all six sections.
                Assert.AreEqual(0.147581444057971, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_MT")
                ' This value is not part of the sum behind req_vRd_sy_ZT. Section 4 shows that sum
                ' as ved − vRd_c − vRd_sy_MT.
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_ZT_1m")
                ' Zero here, because vRd_c + vRd_sy_HDB + vRd_sy_MT already exceeds ved.
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .req_vRd_sy_ZT")
                ' With no ZT resistance required, no ZT spacing is required either.
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001, "Ergebnisse  .req_Distance_ZT")
            End With
            ' Section 1 lies at lu = 240 + 120 = 360 mm.
            With .BoundProofList(1)
                Assert.AreEqual(360, .lu.Value(Linear.mm), 0.0001, "Ergebnisse  .lu")
                Assert.AreEqual(120, .b.Value(Linear.mm), 0.0001, "Ergebnisse  .b")
                ' u = 1680 + 2π · 360 = 3941.95 mm.
                Assert.AreEqual(3941.94671058465, .u.Value(Linear.mm), 0.0001, "Ergebnisse  .u")
                ' This section starts where section 0 ends, at 3564.96 mm.
                Assert.AreEqual(3564.95559215388, .uStart.Value(Linear.mm), 0.0001, "Ergebnisse  .uStart")
                Assert.AreEqual(4318.93782901543, .uEnd.Value(Linear.mm), 0.0001, "Ergebnisse  .uEnd")
                ' Au = 3941.95 · 120 = 473034 mm² = 0.47303 m².
                Assert.AreEqual(0.473033605270158, .Au.Value(Surface.m2), 0.0001, "Ergebnisse  .Au")
                ' veda here is section 0's vede.
                Assert.AreEqual(1.27069367441619, .veda.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .veda")
                Assert.AreEqual(1.14595628874412, .ved.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .ved")
                Assert.AreEqual(1.04270044129223, .vede.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vede")
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_c")
                ' 0.408 + 1.519 + 0.148 = 2.074 N/mm² against ved 1.146, so no ZT is required.
                Assert.AreEqual(1.51863204612346, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_HDB")
                Assert.AreEqual(0.147581444057971, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_MT")
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_ZT_1m")
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .req_vRd_sy_ZT")
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001, "Ergebnisse  .req_Distance_ZT")
            End With
            ' Section 2, at lu = 480 mm, is the last one whose veda continues the previous vede
            ' within the first run.
            With .BoundProofList(2)
                Assert.AreEqual(480, .lu.Value(Linear.mm), 0.0001, "Ergebnisse  .lu")
                Assert.AreEqual(120, .b.Value(Linear.mm), 0.0001, "Ergebnisse  .b")
                ' u = 1680 + 2π · 480 = 4695.93 mm.
                Assert.AreEqual(4695.9289474462, .u.Value(Linear.mm), 0.0001, "Ergebnisse  .u")
                Assert.AreEqual(4318.93782901543, .uStart.Value(Linear.mm), 0.0001, "Ergebnisse  .uStart")
                Assert.AreEqual(5072.92006587698, .uEnd.Value(Linear.mm), 0.0001, "Ergebnisse  .uEnd")
                ' Au = 4695.93 · 120 mm² = 0.56351 m².
                Assert.AreEqual(0.563511473693544, .Au.Value(Surface.m2), 0.0001, "Ergebnisse  .Au")
                Assert.AreEqual(1.04270044129223, .veda.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .veda")
                Assert.AreEqual(0.955752491737254, .ved.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .ved")
                Assert.AreEqual(0.881476704100164, .vede.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vede")
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_c")
                ' 0.408 + 0.790 + 0.148 = 1.346 N/mm² against ved 0.956.
                Assert.AreEqual(0.790262987450986, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_HDB")
                Assert.AreEqual(0.147581444057971, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_MT")
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_ZT_1m")
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .req_vRd_sy_ZT")
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001, "Ergebnisse  .req_Distance_ZT")
            End With
            ' Section 3, at lu = 600 mm, starts a new run. Its veda of 0.73456 is not section 2's
            ' vede of 0.88148.
            With .BoundProofList(3)
                Assert.AreEqual(600, .lu.Value(Linear.mm), 0.0001, "Ergebnisse  .lu")
                Assert.AreEqual(120, .b.Value(Linear.mm), 0.0001, "Ergebnisse  .b")
                ' u = 1680 + 2π · 600 = 5449.91 mm.
                Assert.AreEqual(5449.91118430775, .u.Value(Linear.mm), 0.0001, "Ergebnisse  .u")
                Assert.AreEqual(5072.92006587698, .uStart.Value(Linear.mm), 0.0001, "Ergebnisse  .uStart")
                Assert.AreEqual(5826.90230273853, .uEnd.Value(Linear.mm), 0.0001, "Ergebnisse  .uEnd")
                Assert.AreEqual(0.65398934211693, .Au.Value(Surface.m2), 0.0001, "Ergebnisse  .Au")
                ' veda drops from section 2's vede here rather than continuing it.
                Assert.AreEqual(0.73456392008347, .veda.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .veda")
                Assert.AreEqual(0.681036111029131, .ved.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .ved")
                Assert.AreEqual(0.634252662467335, .vede.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vede")
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_c")
                ' 0.408 + 0.201 + 0.148 = 0.7566 N/mm² still covers ved 0.6810, so req_vRd_sy_ZT
                ' stays zero.
                Assert.AreEqual(0.200970108171698, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_HDB")
                Assert.AreEqual(0.147581444057971, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_MT")
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_ZT_1m")
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .req_vRd_sy_ZT")
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001, "Ergebnisse  .req_Distance_ZT")
            End With
            ' Section 4 is centred at lu = 720 mm and spans 660 to 780 mm.
            With .BoundProofList(4)
                Assert.AreEqual(720, .lu.Value(Linear.mm), 0.0001, "Ergebnisse  .lu")
                Assert.AreEqual(120, .b.Value(Linear.mm), 0.0001, "Ergebnisse  .b")
                ' u = 1680 + 2π · 720 = 6203.89 mm.
                Assert.AreEqual(6203.8934211693, .u.Value(Linear.mm), 0.0001, "Ergebnisse  .u")
                Assert.AreEqual(5826.90230273853, .uStart.Value(Linear.mm), 0.0001, "Ergebnisse  .uStart")
                Assert.AreEqual(6580.88453960008, .uEnd.Value(Linear.mm), 0.0001, "Ergebnisse  .uEnd")
                ' Au = 6203.89 · 120 mm² = 0.74447 m².
                Assert.AreEqual(0.744467210540316, .Au.Value(Surface.m2), 0.0001, "Ergebnisse  .Au")
                ' veda here is section 3's vede, 0.63425.
                Assert.AreEqual(0.634252662467335, .veda.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .veda")
                Assert.AreEqual(0.592984073583398, .ved.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .ved")
                Assert.AreEqual(0.556282575226179, .vede.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vede")
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_c")
                ' From this section on, no lattice girder resistance is expected.
                Assert.AreEqual(0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_HDB")
                ' With the lattice girder share gone, only vRd_c and vRd_sy_MT remain against ved.
                Assert.AreEqual(0.147581444057971, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_MT")
                ' This value is unchanged even where ZT resistance is required.
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_ZT_1m")
                ' req_vRd_sy_ZT = ved − vRd_c − vRd_sy_MT = 0.592984 − 0.408 − 0.147581 = 0.037403
                ' N/mm².
                Assert.AreEqual(0.0374026295254261, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .req_vRd_sy_ZT")
                ' Equals Arrangement.MaxDistanceZoneD.
                Assert.AreEqual(400, .req_Distance_ZT.Value(Linear.mm), 0.0001, "Ergebnisse  .req_Distance_ZT")
            End With
            With .BoundProofList(5)
                ' The last section is only 2.44 mm wide and spans lu 780 to 782.44 mm, so uStart
                ' and uEnd differ by 2π · 2.44 = 15.33 mm. The floating residue in the expected b
                ' lies far inside the tolerance.
                Assert.AreEqual(781.22, .lu.Value(Linear.mm), 0.0001, "Ergebnisse  .lu")
                Assert.AreEqual(2.44000000000005, .b.Value(Linear.mm), 0.0001, "Ergebnisse  .b")
                ' u = 1680 + 2π · 781.22 = 6588.55 mm, taken at the section centre.
                Assert.AreEqual(6588.55002567484, .u.Value(Linear.mm), 0.0001, "Ergebnisse  .u")
                ' This section continues from section 4's uEnd.
                Assert.AreEqual(6580.88453960008, .uStart.Value(Linear.mm), 0.0001, "Ergebnisse  .uStart")
                Assert.AreEqual(6596.2155117496, .uEnd.Value(Linear.mm), 0.0001, "Ergebnisse  .uEnd")
                ' Au = 6588.55 · 2.44 = 16076 mm² = 0.016076 m². The 0.0001 tolerance in m² allows
                ' 100 mm² of deviation here.
                Assert.AreEqual(0.0160760620626472, .Au.Value(Surface.m2), 0.0001, "Ergebnisse  .Au")
                ' veda continues section 4's vede.
                Assert.AreEqual(0.556282575226179, .veda.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .veda")
                ' Over this narrow section the values barely move: 0.55628, 0.55558, 0.55488.
                Assert.AreEqual(0.555578210861403, .ved.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .ved")
                Assert.AreEqual(0.554875417127614, .vede.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vede")
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_c")
                ' There is still no lattice girder share in this section.
                Assert.AreEqual(0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_HDB")
                Assert.AreEqual(0.147581444057971, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_MT")
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .vRd_sy_ZT_1m")
                ' ved − vRd_c − vRd_sy_MT = 0.5555782 − 0.5555814 is slightly negative, so zero is
                ' expected.
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001, "Ergebnisse  .req_vRd_sy_ZT")
                ' No ZT spacing is required in the last section.
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001, "Ergebnisse  .req_Distance_ZT")
            End With
        End With


    End Sub

End Class
