' Builds one ETAD design case with a square column at the top and left slab edges and a compressed
' joint, runs the whole calculation, and pins its intermediate and final values to fixed numbers.
' The HDBPosition model is filled section by section and handed to ViewController.Model, and only
' then is Calculation.Start called. Results are read from two places: the CalculationEU object
' reached through the calculation strategy, and the IETAMultipleResults stored back on
' HDBPosition.Results. Every double is compared with an absolute tolerance of 0.0001, so any
' change that moves a value past the fourth decimal fails the test.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia
Imports ProFi.Project
Imports ProFi.Contracts
Imports Pririra.Calculation
Imports Pririra.Calculation.ETA

Partial Public Class UnitTest_220427_Beispiele_Druckfugen
    ''' <summary>
    ''' MSTest runs this method as a test; it takes no arguments and gets all its input from the
    ''' model built below.
    ''' </summary>
    <TestMethod>
    Sub ETADTest_einspringende_Ecke_Fuge_oben()
        ' A new HDBPosition is created on each run, so any property not set below keeps whatever
        ' default the model itself supplies.
        Dim HDBPosition = New HDBPosition()

        ' DesignCode and Product decide which calculation strategy Calculation.Start sets up; if
        ' they lead to a strategy that is not ETA.MultipleCalculation, the CType after Start
        ' throws InvalidCastException.
        HDBPosition.Common.DesignCode = "ETAD"
        HDBPosition.Common.UnitCase = 8
        HDBPosition.Common.Product = ProFi.Contracts.EProduct.Pririra

        ' Every lattice girder asserted below has Direction (0, -1), so all of them run along the
        ' negative Y axis.
        HDBPosition.Pririra.DirectionOfFDB = ProFi.Contracts.ELatticeGirderDirection.vertical
        HDBPosition.Pririra.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression
        HDBPosition.Pririra.JointParallelToFDB = False
        HDBPosition.Pririra.JointPerpendicularToFDB = True
        ' Every girder name asserted below reads "FDB 16 / 4 - …": the 4 equals this value in cm
        ' and the 16 equals the 160 mm girder height in cm.
        HDBPosition.Pririra.UpperLoopOfDiagonals.Value(Measurement.Linear.cm) = 4
        HDBPosition.Pririra.VerificationOfShear = True
        HDBPosition.Pririra.DistanceBesideColumn.Value(Measurement.Linear.cm) = 3.9
        HDBPosition.Pririra.DistanceToFaceOfColumn.Value(Measurement.Linear.cm) = 0
        ' The min and max lengths of 40 and 80 cm bound the asserted girder lengths, which are all
        ' 400, 600 or 800 mm. Each name ends in its length in cm, for example 800 mm gives "- 80".
        HDBPosition.Pririra.MinLatticeGirderLength.Value(Measurement.Linear.cm) = 40
        HDBPosition.Pririra.MaxLatticeGirderLength.Value(Measurement.Linear.cm) = 80
        HDBPosition.Pririra.ArrangeFdbIIConstructively = False
        HDBPosition.Pririra.ArrangementStrategy = ProFi.Contracts.EArrangementStrategy.Standard
        HDBPosition.Pririra.ElementStaggering = False
        HDBPosition.Pririra.JointHorizontalAlignment = ProFi.Contracts.EJointHorizontalAlignment.Center
        HDBPosition.Pririra.JointVerticalAlignment = ProFi.Contracts.EJointVerticalAlignment.Top
        HDBPosition.Pririra.JointWidth.Value(Measurement.Linear.cm) = 4
        HDBPosition.Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.rough
        HDBPosition.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
        ' Both yield strengths are entered in MN/m², which equals N/mm², so they enter the
        ' calculation as 500 N/mm².
        HDBPosition.Pririra.YieldStrengthFyk.Value(Measurement.Distributedload.MN_m2) = 500
        HDBPosition.Pririra.YieldStrengthFykFDBII.Value(Measurement.Distributedload.MN_m2) = 500
        HDBPosition.Pririra.DiameterTransverseReinforcement.Value(Measurement.Linear.mm) = 8
        HDBPosition.Pririra.DiameterLongitudinalReinforcement.Value(Measurement.Linear.mm) = 12

        ' Lengths are entered in cm through the unit-aware Value accessor, but CalculationEU
        ' reports them in mm. The asserts below therefore expect h = 200 and d = 160.
        HDBPosition.Geometry.Slab.h.Value(Measurement.Linear.cm) = 20
        HDBPosition.Geometry.Slab.dm.Value(Measurement.Linear.cm) = 16
        ' A 24 × 24 cm column with c and e at zero gives a = b = 240 mm in the results. The 240 mm
        ' side also returns as lu and as the a + b = 480 term in the bond perimeters.
        HDBPosition.Geometry.Column.a.Value(Measurement.Linear.cm) = 24
        HDBPosition.Geometry.Column.b.Value(Measurement.Linear.cm) = 24
        HDBPosition.Geometry.Column.c.Value(Measurement.Linear.cm) = 0
        HDBPosition.Geometry.Column.e.Value(Measurement.Linear.cm) = 0
        ' Only the left and upper edges are set, so the column sits at a slab corner. The asserted
        ' inner and outer perimeter type for this setup is RundstuetzeRandlage.
        HDBPosition.Geometry.Column.IsEdgeLeft = True
        HDBPosition.Geometry.Column.IsEdgeRight = False
        HDBPosition.Geometry.Column.IsEdgeUp = True
        HDBPosition.Geometry.Column.IsEdgeDown = False
        HDBPosition.Geometry.Column.IsAutoInfluence = True
        HDBPosition.Geometry.Column.PenetrationDepth.Value(Measurement.Linear.cm) = 0
        ' LX and LY use an indexed unit setter instead of the .Value property used elsewhere.
        ' Either way the value is given in cm.
        HDBPosition.Geometry.Slab.LX(Measurement.Linear.cm) = 600
        HDBPosition.Geometry.Slab.LY(Measurement.Linear.cm) = 600
        HDBPosition.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

        ' VEd is entered in kN, but CalculationEU holds it in N, which is why the asserts divide
        ' by 1000 to compare with 150.
        HDBPosition.Loads.StaticLoad.VEd.Value(Measurement.Pointload.kN) = 150
        ' A 20 percent increase is what the asserted BetaFactor of 1.2 reflects: 1 + 20 / 100 =
        ' 1.2.
        HDBPosition.Loads.StaticLoad.LoadIncreasePercent = 20

        ' The input option is switched to Ratio before the provider is cast on the next line.
        HDBPosition.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' CType throws InvalidCastException unless RhoProvider is a rhoSimple at this point. Rho =
        ' 1 comes back unchanged as calc.roh = 1.0 and enters the shear resistance as 100·ρ = 1.
        CType(HDBPosition.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1
        ' Covers of 2 cm on top and bottom appear as co = cu = 20 mm in the results.
        HDBPosition.Geometry.Slab.Co.Value(Measurement.Linear.cm) = 2
        HDBPosition.Geometry.Slab.Cu.Value(Measurement.Linear.cm) = 2
        ' The concrete class string passes through unchanged to calc.Concrete. Its characteristic
        ' strength of 25 N/mm² is what the asserted resistances below are consistent with.
        HDBPosition.Geometry.Slab.Concrete = "C25/30"

        ' "auto" for anchors and element arrangement leaves the girder layout to the calculation;
        ' the nine girders asserted below are what it produces for this input.
        HDBPosition.Arrangement.AnchorChoice = "auto"
        HDBPosition.Arrangement.Combinations.IsSpecialArrangement = False
        HDBPosition.Arrangement.Combinations.ElementsArrangement = "auto"
        HDBPosition.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Undefiniert

        ' The bond-proof inputs describe a deductible area load and two lattice girder types, one
        ' for assembly and one additional. All girder dimensions are entered in mm.
        With HDBPosition.Pririra.BondProof
            .DeductibleLoad.Value(Measurement.Distributedload.kN_m2) = 6.75
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Measurement.Linear.mm) = 6
                .Diagonal.Value(Measurement.Linear.mm) = 6
                .TopChord.Value(Measurement.Linear.mm) = 10
                .Height.Value(Measurement.Linear.mm) = 110
                .Type = ProFi.Contracts.ELatticeGirderType.E
            End With
            ' The assembling girders are 500 mm apart, entered directly in mm, unlike the cm
            ' inputs above.
            .AssemblingGirderDistance.Value(Measurement.Linear.mm) = 500
            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Measurement.Linear.mm) = 5
                .Diagonal.Value(Measurement.Linear.mm) = 7
                .TopChord.Value(Measurement.Linear.mm) = 5
                .Height.Value(Measurement.Linear.mm) = 120
                .Type = ProFi.Contracts.ELatticeGirderType.EQ
            End With
        End With

        ' The perimeter option is fetched by interface type from the static load's calc options
        ' and changed in place. This has to happen before Calculation.Start, which runs on the
        ' model as it stands at that moment.
        HDBPosition.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2

        ' The model must be assigned before Start, because Start is called without arguments and
        ' works on whatever model ViewController holds.
        ViewController.Model = HDBPosition
        Calculation.Start()
        ' Two casts in a row: the strategy must be an ETA.MultipleCalculation, and its
        ' StaticCalculation must be a CalculationEU. Otherwise InvalidCastException is thrown
        ' before any assert runs.
        Dim calc As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, ETA.MultipleCalculation).StaticCalculation, CalculationEU)

        Assert.AreEqual(150.0, calc.VEd / 1000.0, 0.0001)
        ' BetaFactor is 1 + LoadIncreasePercent / 100, here 1.2.
        Assert.AreEqual(1.2, calc.BetaFactor, 0.0001)

        ' These geometry asserts check the cm-to-mm conversion: 20 cm → 200, 16 cm → 160, 24 cm →
        ' 240, and 2 cm covers → 20.
        Assert.AreEqual(200.0, calc.h, 0.0001)
        Assert.AreEqual(160.0, calc.d, 0.0001)
        Assert.AreEqual(240.0, calc.a, 0.0001)
        Assert.AreEqual(240.0, calc.b, 0.0001)
        Assert.AreEqual(0.0, calc.c, 0.0001)
        Assert.AreEqual(0.0, calc.e, 0.0001)
        Assert.AreEqual(20.0, calc.co, 0.0001)
        Assert.AreEqual(20.0, calc.cu, 0.0001)
        Assert.AreEqual("C25/30", calc.Concrete)

        Assert.AreEqual(1.0, calc.roh, 0.0001)
        ' The expected u0 of 960 mm equals 4 × 240 mm, four times the column side.
        Assert.AreEqual(960.0, calc.u0, 0.0001)
        Assert.AreEqual(982.654824574367, calc.u1, 0.0001)
        Assert.AreEqual(2.0, calc.kappa, 0.0001)
        Assert.AreEqual(0.12, calc.CRdc, 0.0001)
        ' The expected value matches CRdc × kappa × (roh × fck)^(1/3) = 0.12 × 2.0 × (1.0 ×
        ' 25)^(1/3) ≈ 0.7018.
        Assert.AreEqual(0.701764257171088, calc.vRdc1_m2, 0.0001)
        ' The expected value equals vmin_m2 × d: 0.494975 × 160 ≈ 79.196. The same product is
        ' asserted for min_vRdc_m_a.
        Assert.AreEqual(79.1959594928933, calc.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(150.0, calc.VEd / 1000.0, 0.0001)
        Assert.AreEqual(231.702923095733, calc.VRdmax / 1000.0, 0.0001)
        ' The expected value matches 0.035 × kappa^1.5 × √fck = 0.035 × 2.828 × 5 ≈ 0.49497.
        Assert.AreEqual(0.494974746830583, calc.vmin_m2, 0.0001)
        ' ua_req is the outer perimeter length in mm that feeds VRdc_a further down.
        Assert.AreEqual(1763.41257624621, calc.ua_req, 0.0001)
        ' The required length equals the provided length here, both in calc and in
        ' calc.Arrangement.ls_prov.
        Assert.AreEqual(577.046165466309, calc.ls_req, 0.0001)
        Assert.AreEqual(577.046165466309, calc.ls_prov, 0.0001)
        Assert.AreEqual(0.1, calc.CRdc_a, 0.0001)
        ' The expected value is vRdc1_m2 scaled by CRdc_a / CRdc: 0.701764 × 0.1 / 0.12 ≈
        ' 0.584804.
        Assert.AreEqual(0.584803547642573, calc.vRdc_a_m2, 0.0001)
        Assert.AreEqual(79.1959594928933, calc.min_vRdc_m_a, 0.0001)
        ' The expected value matches vRdc_a_m2 × ua_req × d: 0.584804 × 1763.41 × 160 ≈ 165000 N,
        ' which is about 165 kN after dividing by 1000.
        Assert.AreEqual(165.000039348014, calc.VRdc_a / 1000.0, 0.0001)
        Assert.AreEqual(0.494974746830583, calc.vmin_a_m2, 0.0001)
        ' The minimum moment reinforcement ratio is the same 0.19 overall and in both X and Y.
        Assert.AreEqual(0.19, calc.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.19, calc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.19, calc.MinRhoMomentsY, 0.0001)
        ' As_Req and AsReq hold the same five values. Their last entry, 63.90, is also the first
        ' entry of AsReqUaDelta1cm.
        Assert.AreEqual(5, calc.As_Req.Count)
        Assert.AreEqual(414.0, calc.As_Req(0), 0.0001)
        Assert.AreEqual(207.0, calc.As_Req(1), 0.0001)
        Assert.AreEqual(207.0, calc.As_Req(2), 0.0001)
        Assert.AreEqual(207.0, calc.As_Req(3), 0.0001)
        Assert.AreEqual(63.9046354293823, calc.As_Req(4), 0.0001)
        Assert.AreEqual(5, calc.AsReq.Count)
        Assert.AreEqual(414.0, calc.AsReq(0), 0.0001)
        Assert.AreEqual(207.0, calc.AsReq(1), 0.0001)
        Assert.AreEqual(207.0, calc.AsReq(2), 0.0001)
        Assert.AreEqual(207.0, calc.AsReq(3), 0.0001)
        Assert.AreEqual(63.9046354293823, calc.AsReq(4), 0.0001)
        ' The nine entries rise by a constant 17.25 each step: 63.9046, 81.1546, 98.4046 and so on
        ' up to 201.9046.
        Assert.AreEqual(9, calc.AsReqUaDelta1cm.Count)
        Assert.AreEqual(63.9046354293823, calc.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(81.1546354293823, calc.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(98.4046354293823, calc.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(115.654635429382, calc.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(132.904635429382, calc.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(150.154635429382, calc.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(167.404635429382, calc.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(184.654635429382, calc.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(201.904635429382, calc.AsReqUaDelta1cm(8), 0.0001)
        ' The nine girders match the count of entries in AsReqUaDelta1cm, while AsProv has five
        ' entries like AsReq.
        Assert.AreEqual(9, calc.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(5, calc.Arrangement.AsProv.Count)
        ' Each provided area exceeds the required one at the same index, for example 714.45 > 414
        ' and 187.34 > 63.90. This fits IsSufficientReinforcement being True.
        Assert.AreEqual(714.451549073876, calc.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(714.451549073876, calc.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(499.586403472133, calc.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(527.106647771826, calc.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(187.34490130205, calc.Arrangement.AsProv(4), 0.0001)
        Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calc.Arrangement.IsSuccess)
        Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
        Assert.AreEqual(577.046165466309, calc.Arrangement.ls_prov.Value(Measurement.Linear.mm), 0.0001)
        ' Zone C and D maximum distances are 176 = 1.1 × 160 and 256 = 1.6 × 160 mm. Girder 1 sits
        ' at X = 176 and girders 2 and 3 sit at X = 256.
        Assert.AreEqual(176.0, calc.Arrangement.MaxDistanceZoneC.Value(Measurement.Linear.mm), 0.0001)
        Assert.AreEqual(256.0, calc.Arrangement.MaxDistanceZoneD.Value(Measurement.Linear.mm), 0.0001)
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeRandlage, calc.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeRandlage, calc.OuterPerimeterType)
        ' Girder 0 is the only one in front of the column and the only one with diagonals. It
        ' starts at Y = -120 and runs 800 mm, ending at Y = -920.
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-120.0, calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(800.0, calc.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(0).Name)
        ' Girder 1 starts at Y = 80 and runs 600 mm in the negative Y direction, ending at Y =
        ' -520.
        Assert.AreEqual(176.0, calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(80.0, calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(1).Name)
        Assert.AreEqual(256.0, calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(80.0, calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(2).Name)
        ' Girder 3 starts at Y = -520, exactly where girder 2 (Y = 80, length 600) ends. The two
        ' form one continuous line at X = 256.
        Assert.AreEqual(256.0, calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-520.0, calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(3).Name)
        Assert.AreEqual(376.0, calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(80.0, calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(4).Name)
        Assert.AreEqual(496.0, calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(80.0, calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(5).Name)
        ' As at X = 256, girder 6 continues girder 5 at X = 496 from Y = -520. Both lines end at Y
        ' = -920, the same end point as girder 0.
        Assert.AreEqual(496.0, calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-520.0, calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(6).Name)
        ' Girders 7 and 8 start at Y = 80 but are only 400 mm long, ending at Y = -320.
        Assert.AreEqual(616.0, calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(80.0, calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(7).Name)
        Assert.AreEqual(696.0, calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(80.0, calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calc.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(8).Name)


        ' These results are read from HDBPosition.Results rather than from calc, which shows that
        ' Calculation.Start writes its results back into the model. The cast requires the results
        ' object to implement IETAMultipleResults.
        With CType(HDBPosition.Results, Pririra.Contracts.IETAMultipleResults).BoundProofList
            With .Item(0)
                ' lu is the distance of each section's centre line: lu(n) = lu(n-1) + b(n-1)/2 +
                ' b(n)/2. For example 240 + 60 + 60 = 360, and for the last section 720 + 60 +
                ' 51.44 = 831.44.
                Assert.AreEqual(240.0, .lu.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(120.0, .b.Value(Measurement.Linear.mm), 0.0001)
                ' u matches a + b + π·lu/2: 480 + π × 120 = 856.99. uStart and uEnd use lu ∓ b/2
                ' the same way, so u is their midpoint and uEnd − uStart = π·b/2 ≈ 188.50.
                Assert.AreEqual(856.991118430775, .u.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(762.743338823081, .uStart.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(951.238898038469, .uEnd.Value(Measurement.Linear.mm), 0.0001)
                ' Au equals u × b converted to m²: 856.99 × 120 = 102839 mm², which is 0.10284 m².
                Assert.AreEqual(0.102838934211693, .Au.Value(Measurement.Surface.m2), 0.0001)
                Assert.AreEqual(1.95408931941249, .veda.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.73599851615121, .ved.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.56078974993489, .vede.Value(Measurement.Distributedload.N_mm2), 0.0001)
                ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are expected to be the same in every section.
                ' req_vRd_sy_ZT and req_Distance_ZT are zero in all six sections.
                Assert.AreEqual(0.408, .vRd_c.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(3.3360451137857, .vRd_sy_HDB.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Measurement.Linear.mm), 0.0001)
            End With
            With .Item(1)
                Assert.AreEqual(360.0, .lu.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(120.0, .b.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(1045.48667764616, .u.Value(Measurement.Linear.mm), 0.0001)
                ' Each section's uStart equals the previous section's uEnd, so the six sections
                ' form a continuous band without gaps.
                Assert.AreEqual(951.238898038469, .uStart.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(1139.73445725386, .uEnd.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(0.12545840131754, .Au.Value(Measurement.Surface.m2), 0.0001)
                ' For this section and for sections 2, 3 and 5, veda equals the previous section's
                ' vede, here 1.56079. Section 4 is different: its veda of 0.802 does not match
                ' section 3's vede of 0.962.
                Assert.AreEqual(1.56078974993489, .veda.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.41686592384315, .ved.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.29646592442591, .vede.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.50194445759854, .vRd_sy_HDB.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Measurement.Linear.mm), 0.0001)
            End With
            With .Item(2)
                Assert.AreEqual(480.0, .lu.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(120.0, .b.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(1233.98223686155, .u.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(1139.73445725386, .uStart.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(1328.23001646924, .uEnd.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(0.148077868423386, .Au.Value(Measurement.Surface.m2), 0.0001)
                Assert.AreEqual(1.29646592442591, .veda.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.19419971842569, .ved.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.10620712407224, .vede.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.18763834944306, .vRd_sy_HDB.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Measurement.Linear.mm), 0.0001)
            End With
            With .Item(3)
                Assert.AreEqual(600.0, .lu.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(120.0, .b.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(1422.47779607694, .u.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(1328.23001646924, .uStart.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(1516.72557568463, .uEnd.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(0.170697335529233, .Au.Value(Measurement.Surface.m2), 0.0001)
                Assert.AreEqual(1.10620712407224, .veda.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.0296510013939, .ved.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.962399398350268, .vede.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.7799872450403, .vRd_sy_HDB.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Measurement.Linear.mm), 0.0001)
            End With
            With .Item(4)
                Assert.AreEqual(720.0, .lu.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(120.0, .b.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(1610.97335529233, .u.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(1516.72557568463, .uStart.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(1705.22113490002, .uEnd.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(0.193316802635079, .Au.Value(Measurement.Surface.m2), 0.0001)
                Assert.AreEqual(0.801999498625224, .veda.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.752349392153361, .ved.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.708032173315984, .vede.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Measurement.Distributedload.N_mm2), 0.0001)
                ' vRd_sy_HDB falls from 3.34 in the first section to 0.576 here. It drops further
                ' to 0.179 in the last section.
                Assert.AreEqual(0.575896992131351, .vRd_sy_HDB.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Measurement.Linear.mm), 0.0001)
            End With
            With .Item(5)
                ' The last section is narrower, with b = 102.88 instead of 120, and the same
                ' formulas still hold. For example uEnd − uStart = π × 51.44 ≈ 161.60 and Au =
                ' 1786.02 × 102.88 mm² ≈ 0.18375 m².
                Assert.AreEqual(831.44, .lu.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(102.88, .b.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(1786.02289795035, .u.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(1705.22113490002, .uStart.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(1866.82466100068, .uEnd.Value(Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(0.183746035741132, .Au.Value(Measurement.Surface.m2), 0.0001)
                Assert.AreEqual(0.708032173315984, .veda.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.673643264272388, .ved.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.642126899084181, .vede.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.178823325763533, .vRd_sy_HDB.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Measurement.Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Measurement.Linear.mm), 0.0001)
            End With
        End With
    End Sub
End Class
