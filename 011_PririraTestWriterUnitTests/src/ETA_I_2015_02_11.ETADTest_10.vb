Imports ProFi.Project
Imports ProFi.Contracts
Imports SellaVia.Common
Imports Pririra.TestWriterInfrastructure
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia.Measurement

Partial Public Class ETA_I_2015_02_11

    ''' <summary>
    '''Unit case 10
    ''' </summary>
    <TestMethod()> <TestCategory("FDB II")> Public Sub ETADTest_10()
        ' Inputs are entered with explicit units (cm, mm, kN, MN/m²), but CalculationEU reports in
        ' mm and N. So 18 cm is asserted as 180, and VEd is divided by 1000 to compare in kN.
        ' Changing any input below shifts most of the expected values, which are checked to an
        ' absolute tolerance of 0.0001.
        Dim hdbItem As New ProFi.Project.HDBPosition()
        ' The design code, the unit case on the next line and the product tag this position as
        ' ETAD case 10 for Pririra. Every expected number in this method belongs to this one
        ' combination of code and case, read back through CalculationEU after the run.
        hdbItem.Common.DesignCode = "ETAD"
        ' The case number agrees with the method name ETADTest_10. Copying the method for another
        ' case means changing this value and every expected number below together.
        hdbItem.Common.UnitCase = 10
        hdbItem.Common.Product = EProduct.Pririra
        ' In the expected layout all 32 girders have Direction.X = 0 and Direction.Y = ±1, so they
        ' run along Y. This is the only input here that names a girder direction.
        hdbItem.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        ' The compression direction applies to the single static load, VEd, entered further down.
        ' No other load is set on hdbItem.Loads in this case.
        hdbItem.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        ' Both joint flags are False even though a joint width and two joint alignments are
        ' entered below, so no joint is declared in either direction.
        hdbItem.Pririra.JointParallelToFDB = False
        hdbItem.Pririra.JointPerpendicularToFDB = False
        ' 4 cm is 40 mm. The value is typed in, and UpperLoopOfDiagonalsInputOption is set to
        ' Manual further down to go with it.
        hdbItem.Pririra.UpperLoopOfDiagonals.Value(SellaVia.Measurement.Linear.cm) = 4.00000000000000
        ' Shear verification is on. The shear results vRdc1_m2, VRdmax, vRdc_a_m2 and VRdc_a are
        ' among the values asserted below.
        hdbItem.Pririra.VerificationOfShear = True
        ' 3.9 cm is 39 mm. The next line gives zero for the distance to the column face, entered
        ' like any other length.
        hdbItem.Pririra.DistanceBesideColumn.Value(SellaVia.Measurement.Linear.cm) = 3.90000000000000
        hdbItem.Pririra.DistanceToFaceOfColumn.Value(SellaVia.Measurement.Linear.cm) = 0.00000000000000
        ' In mm the bounds are 400 and 800. Of the 32 expected girders, 16 have the 400 mm
        ' minimum, 8 have the 800 mm maximum and 8 lie between at 600.
        hdbItem.Pririra.MinLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 40.0000000000000
        hdbItem.Pririra.MaxLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 80.0000000000000
        ' Constructive arrangement is off and the standard strategy is chosen. With these settings
        ' the run still reports IsSuccess, IsSufficientReinforcement and
        ' IsAllowableDistanceMaintained as True.
        hdbItem.Pririra.ArrangeFdbIIConstructively = False
        hdbItem.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        ' Staggering is off. In the expected layout every X position holds exactly two girders,
        ' one starting at negative Y and one at positive Y, with no shift between them along X.
        hdbItem.Pririra.ElementStaggering = False
        hdbItem.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        hdbItem.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        hdbItem.Pririra.JointWidth.Value(SellaVia.Measurement.Linear.cm) = 4.00000000000000
        hdbItem.Pririra.SurfaceRoughness = ESurfaceRoughness.Smooth
        hdbItem.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        ' The required steel area As_Req(0) matches the 500 MN/m² value on the next line, not this
        ' 420.
        hdbItem.Pririra.YieldStrengthFyk.Value(SellaVia.Measurement.Distributedload.MN_m2) = 420.000000000000
        ' As_Req(0) = 1.35·600000 / (500/1.15) = 810000 / 434.78 = 1863.0 mm², so this is the
        ' yield strength the required areas use.
        hdbItem.Pririra.YieldStrengthFykFDBII.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500.000000000000
        ' The reinforcement diameters are the only lengths here entered in mm rather than cm, so
        ' the values are the sizes themselves: 8 mm transverse and 12 mm longitudinal.
        hdbItem.Pririra.DiameterTransverseReinforcement.Value(SellaVia.Measurement.Linear.mm) = 8.00000000000000
        hdbItem.Pririra.DiameterLongitudinalReinforcement.Value(SellaVia.Measurement.Linear.mm) = 12.0000000000000
        ' Besides eta.h, this depth shows up in the 140 mm girder Height, which equals h minus Co
        ' and Cu. A new h therefore changes all 32 Height assertions and the first number in every
        ' Name.
        hdbItem.Geometry.Slab.h.Value(SellaVia.Measurement.Linear.cm) = 18.0000000000000
        ' dm comes back unchanged as eta.d = 150 mm. That d appears in kappa, in u1 − u0 = 2π ·
        ' 2d, in vmin_m2 · d and as the last factor of VRdmax and VRdc_a, so changing it moves
        ' most shear assertions.
        hdbItem.Geometry.Slab.dm.Value(SellaVia.Measurement.Linear.cm) = 15.0000000000000
        ' Read back as eta.a = 800 and, on the next line, eta.b = 400. The girder coordinates
        ' below treat a as the column's extent along X and b as its extent along Y.
        hdbItem.Geometry.Column.a.Value(SellaVia.Measurement.Linear.cm) = 80.0000000000000
        hdbItem.Geometry.Column.b.Value(SellaVia.Measurement.Linear.cm) = 40.0000000000000
        ' c and e come back as 300 and 120 mm. The test checks only these echoes and asserts no
        ' other result named after c or e.
        hdbItem.Geometry.Column.c.Value(SellaVia.Measurement.Linear.cm) = 30.0000000000000
        hdbItem.Geometry.Column.e.Value(SellaVia.Measurement.Linear.cm) = 12.0000000000000
        ' None of the four edge flags is set, so the column has no free edge. Both
        ' InnerPerimeterType and OuterPerimeterType are expected as Rectangular.
        hdbItem.Geometry.Column.IsEdgeLeft = False
        hdbItem.Geometry.Column.IsEdgeRight = False
        hdbItem.Geometry.Column.IsEdgeUp = False
        hdbItem.Geometry.Column.IsEdgeDown = False
        hdbItem.Geometry.Column.IsAutoInfluence = False
        ' The penetration depth is zero, like DistanceToFaceOfColumn above, and automatic
        ' influence on the line before is off.
        hdbItem.Geometry.Column.PenetrationDepth.Value(SellaVia.Measurement.Linear.cm) = 0.00000000000000
        ' The slab spans 6000 mm each way. The expected layout reaches at most |X| = 944.5 and,
        ' taking each Length along its Direction, |Y| = 200 + 800 = 1000, well inside those spans.
        hdbItem.Geometry.Slab.LX(SellaVia.Measurement.Linear.cm) = 600.000000000000
        hdbItem.Geometry.Slab.LY(SellaVia.Measurement.Linear.cm) = 600.000000000000
        hdbItem.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab
        ' VEd is 600000 N inside the calculation. The test reads it back twice, before and after
        ' the resistance checks, and expects 600 kN both times.
        hdbItem.Loads.StaticLoad.VEd.Value(SellaVia.Measurement.Pointload.kN) = 600.000000000000
        ' BetaFactor is 1 + 35/100 = 1.35, and it multiplies VEd in the required steel area.
        hdbItem.Loads.StaticLoad.LoadIncreasePercent = 35.0000000000000
        ' Ratio input goes with the percentage entered through RhoProvider on the next statement,
        ' and eta.roh later reads back that same 1.445.
        hdbItem.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' CType throws InvalidCastException at run time if RhoProvider is not a rhoSimple. The
        ' value is a percentage: the resistance below uses ρ = 0.01445.
        CType(hdbItem.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1.445
        ' Each cover is 2 cm and returns as eta.co and eta.cu = 20 mm. Together they account for
        ' the 40 mm between h = 180 and the 140 mm girder height.
        hdbItem.Geometry.Slab.Co.Value(SellaVia.Measurement.Linear.cm) = 2.00000000000000
        hdbItem.Geometry.Slab.Cu.Value(SellaVia.Measurement.Linear.cm) = 2.00000000000000
        ' fck = 30 from this class feeds vmin and vRdc below.
        hdbItem.Geometry.Slab.Concrete = "C30/37"

        ' Anchor choice and element arrangement are both the string "auto", and the special
        ' arrangement flag is off. The 32-girder layout asserted below is the one the run produces
        ' from these settings.
        hdbItem.Arrangement.AnchorChoice = "auto"
        hdbItem.Arrangement.Combinations.IsSpecialArrangement = False
        hdbItem.Arrangement.Combinations.ElementsArrangement = "auto"
        hdbItem.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
        ' The perimeter option is looked up by its interface type and its InnerOptions set to 0.
        ' This happens before the model is handed to the controller, so the run started afterwards
        ' sees it.
        hdbItem.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0

        ' The model is assigned before Start so that the run uses these inputs.
        CType(ViewController, SellaVia.Common.IController).Model = hdbItem
        ' The assertions read results straight after this call with no wait, so the test relies on
        ' Start finishing the calculation before it returns.
        Calculation.Start()

        ' Both casts throw if the strategy is not a MultipleCalculation or its StaticCalculation
        ' is not a CalculationEU.
        Dim eta As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)
        Assert.AreEqual(600.000000000000, eta.VEd / 1000, 0.0001)
        Assert.AreEqual(1.35000000000000, eta.BetaFactor, 0.0001)
        ' Each echo here checks unit handling: a cm input must arrive multiplied by 10, so 15, 80,
        ' 40, 30 and 12 cm become 150, 800, 400, 300 and 120 mm.
        Assert.AreEqual(180.000000000000, eta.h, 0.0001)
        Assert.AreEqual(150.000000000000, eta.d, 0.0001)
        Assert.AreEqual(800.000000000000, eta.a, 0.0001)
        Assert.AreEqual(400.000000000000, eta.b, 0.0001)
        Assert.AreEqual(300.000000000000, eta.c, 0.0001)
        Assert.AreEqual(120.000000000000, eta.e, 0.0001)
        Assert.AreEqual(20.0000000000000, eta.co, 0.0001)
        Assert.AreEqual(20.0000000000000, eta.cu, 0.0001)
        ' The concrete class is compared as a string with no tolerance, so spelling and case must
        ' match "C30/37" exactly.
        Assert.AreEqual("C30/37", eta.Concrete)
        ' Compared as the entered percentage, not as the 0.01445 ratio used in the resistance, so
        ' eta.roh keeps the scale of the input.
        Assert.AreEqual(1.44500000000000, eta.roh, 0.0001)
        ' With d = 150, u1 − u0 = 3341.59 − 1456.64 = 1884.96 = 2π·300. In other words, u1 is u0
        ' widened by a round offset of 2d.
        Assert.AreEqual(1456.63706143592, eta.u0, 0.0001)
        ' u1 is about 2.29 times u0 (3341.59 / 1456.64).
        Assert.AreEqual(3341.59265358979, eta.u1, 0.0001)
        ' 1 + √(200/150) = 2.155, so the asserted 2.0 is the capped value.
        Assert.AreEqual(2.00000000000000, eta.kappa, 0.0001)
        ' 0.18 / 1.5 = 0.12.
        Assert.AreEqual(0.120000000000000, eta.CRdc, 0.0001)
        ' 0.12 · 2 · (100 · 0.01445 · 30)^(1/3) = 0.24 · 3.513 = 0.8431 N/mm².
        Assert.AreEqual(0.843090655262528, eta.vRdc1_m2, 0.0001)
        ' vmin_m2 · d = 0.5422 · 150 = 81.33 N/mm.
        Assert.AreEqual(81.3326502703557, eta.min_vRdc_m_crit, 0.0001)
        ' The same 600 kN check is repeated after the resistance values. Between the two reads
        ' nothing in the test writes to the calculation.
        Assert.AreEqual(600.000000000000, eta.VEd / 1000, 0.0001)
        ' 2.1 · vRdc1_m2 · u1 · d = 2.1 · 0.8431 · 3341.59 · 150 ≈ 887438 N, which is about 1.48 ·
        ' VEd.
        Assert.AreEqual(887.438645079672, eta.VRdmax / 1000, 0.0001)
        ' 0.035 · 2^1.5 · √30 = 0.035 · 2.828 · 5.477 = 0.5422 N/mm².
        Assert.AreEqual(0.542217668469038, eta.vmin_m2, 0.0001)
        ' ua_req − u0 = 2π · (ls_req + 1.5·d) = 2π · (539.90 + 225) = 4806.03, and 1456.64 +
        ' 4806.03 = 6262.67.
        Assert.AreEqual(6262.67152424512, eta.ua_req, 0.0001)
        ' ls_prov equals ls_req here, and the arrangement reports the same 539.90 mm below.
        Assert.AreEqual(539.904463291168, eta.ls_req, 0.0001)
        Assert.AreEqual(539.904463291168, eta.ls_prov, 0.0001)
        ' CRdc_a is 0.10 against CRdc = 0.12, so vRdc_a_m2 is five sixths of vRdc1_m2: 0.8431 ·
        ' 5/6 = 0.7026.
        Assert.AreEqual(0.100000000000000, eta.CRdc_a, 0.0001)
        ' This is the same form as vRdc1_m2 with CRdc_a = 0.10: 0.10 · 2 · 3.513 = 0.7026 N/mm².
        Assert.AreEqual(0.702575546052106, eta.vRdc_a_m2, 0.0001)
        ' This is again vmin · d, so it equals min_vRdc_m_crit.
        Assert.AreEqual(81.3326502703557, eta.min_vRdc_m_a, 0.0001)
        ' vRdc_a_m2 · ua_req · d = 0.7026 · 6262.67 · 150 ≈ 660000 N, which is 1.1 · VEd (600 kN).
        Assert.AreEqual(660.000193010503, eta.VRdc_a / 1000, 0.0001)
        ' vmin_a_m2 equals vmin_m2 = 0.5422 N/mm², so min_vRdc_m_crit and min_vRdc_m_a come out
        ' the same at 81.33 N/mm.
        Assert.AreEqual(0.542217668469038, eta.vmin_a_m2, 0.0001)
        ' The entered ρ of 1.445 exceeds this 1.02 by 0.425. The X and Y values on the next two
        ' lines are the same 1.02.
        Assert.AreEqual(1.02000000000000, eta.MinRhoMoments, 0.0001)
        Assert.AreEqual(1.02000000000000, eta.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(1.02000000000000, eta.MinRhoMomentsY, 0.0001)
        ' As_Req and AsReq below are asserted with the same five values, so both must change
        ' together.
        Assert.AreEqual(5, eta.As_Req.Count)
        ' AsProv(0) = 2771.33 covers this 1863 with a margin of about 49 % (2771.33 / 1863 =
        ' 1.49).
        Assert.AreEqual(1863.00000000000, eta.As_Req(0), 0.0001)
        ' Entries 1 to 3 are each half of entry 0: 1863 / 2 = 931.5.
        Assert.AreEqual(931.500000000000, eta.As_Req(1), 0.0001)
        Assert.AreEqual(931.500000000000, eta.As_Req(2), 0.0001)
        Assert.AreEqual(931.500000000000, eta.As_Req(3), 0.0001)
        ' The fifth entry, 278.66, is about 15 % of entry 0 and is the smallest of the five
        ' required areas.
        Assert.AreEqual(278.658956050873, eta.As_Req(4), 0.0001)
        Assert.AreEqual(5, eta.AsReq.Count)
        Assert.AreEqual(1863.00000000000, eta.AsReq(0), 0.0001)
        Assert.AreEqual(931.500000000000, eta.AsReq(1), 0.0001)
        Assert.AreEqual(931.500000000000, eta.AsReq(2), 0.0001)
        Assert.AreEqual(931.500000000000, eta.AsReq(3), 0.0001)
        Assert.AreEqual(278.658956050873, eta.AsReq(4), 0.0001)
        ' The first entry equals As_Req(4), and each following entry adds 82.8 mm². For example,
        ' 278.66 + 7 · 82.8 = 858.26.
        Assert.AreEqual(8, eta.AsReqUaDelta1cm.Count)
        Assert.AreEqual(278.658956050873, eta.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(361.458956050873, eta.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(444.258956050873, eta.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(527.058956050873, eta.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(609.858956050873, eta.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(692.658956050873, eta.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(775.458956050873, eta.AsReqUaDelta1cm(6), 0.0001)
        ' The last entry, 858.26, is below AsProv(4) = 923.78. One more step of 82.8 would give
        ' 941.06 and pass it.
        Assert.AreEqual(858.258956050873, eta.AsReqUaDelta1cm(7), 0.0001)
        ' The 32 girders are indices 0–11 on the negative X side, 12–19 in front of the column,
        ' and 20–31 on the positive X side.
        Assert.AreEqual(32, eta.Arrangement.LatticeGirders.Count)
        ' Five provided areas are expected, the same count as As_Req, so index k of AsProv lines
        ' up with index k of As_Req.
        Assert.AreEqual(5, eta.Arrangement.AsProv.Count)
        ' Each provided area is at least the matching required area: 2771 ≥ 1863, 1984, 2523 and
        ' 2411 ≥ 931.5, and 924 ≥ 278.7. This agrees with IsSufficientReinforcement below.
        Assert.AreEqual(2771.33228031859, eta.Arrangement.AsProv(0), 0.0001)
        ' Entries 1 to 3 are required at the same 931.5 but provided at three different areas, so
        ' their margins differ: about 2.13, 2.71 and 2.59 times the requirement.
        Assert.AreEqual(1983.57423281451, eta.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(2523.38550121678, eta.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(2411.45810138375, eta.Arrangement.AsProv(3), 0.0001)
        ' AsProv(4) = 923.78 is about 3.3 times As_Req(4) = 278.66, the widest margin of the five.
        Assert.AreEqual(923.777426772864, eta.Arrangement.AsProv(4), 0.0001)
        ' The three status flags are checked with AreEqual against True. If any one comes back
        ' False, the test fails here, before the girder-by-girder checks.
        Assert.AreEqual(True, eta.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, eta.Arrangement.IsSuccess)
        Assert.AreEqual(True, eta.Arrangement.IsSufficientReinforcement)
        ' Here ls_prov is read from the arrangement as a measurement and converted to mm through
        ' Value, whereas eta.ls_prov above is compared as a plain number. Both give 539.90.
        Assert.AreEqual(539.904463291168, eta.Arrangement.ls_prov.Value(SellaVia.Measurement.Linear.mm), 0.0001)
        ' ZoneD is twice ZoneC. The front girders sit at X = ±150.67 and ±301.33, one and two
        ' ZoneC spacings from the column axis. The widest gap between them, across the axis, is
        ' 301.33, which equals ZoneD.
        Assert.AreEqual(150.666666666700, eta.Arrangement.MaxDistanceZoneC.Value(SellaVia.Measurement.Linear.mm), 0.0001)
        Assert.AreEqual(301.333333333300, eta.Arrangement.MaxDistanceZoneD.Value(SellaVia.Measurement.Linear.mm), 0.0001)
        ' Both perimeter types are Rectangular. The column has no edge flag set, and the perimeter
        ' option's InnerOptions is 0.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, eta.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, eta.OuterPerimeterType)
        ' Girders come in pairs with the same X and Y = ∓, ordered by ascending X. Girder i
        ' mirrors girder 31 − i in X.
        Assert.AreEqual(-944.500000000000, eta.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Side girders start 20 mm from the X axis, at Y = −20 or +20, while the front girders
        ' start at Y = ±200.
        Assert.AreEqual(-20.0000000000000, eta.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction.X is 0 for every girder and Direction.Y is ±1, so each Direction is a unit
        ' vector along Y.
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        ' Direction.Y takes the sign of BasePoint.Y, so each girder runs away from the column.
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' 180 − co 20 − cu 20 = 140 mm. Every girder carries this height.
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' Side girders carry False for both IsFrontOfColumn and IsIncludingDiagonals. Each
        ' girder's flags are asserted separately, so a change for one girder fails at its own
        ' index.
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' Lengths are only 400, 600 or 800 mm, which stays within the 40 cm minimum and 80 cm
        ' maximum set on the inputs.
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' In the name, 14 is the 140 mm height in cm and the last number is the length in cm. The
        ' middle number is asserted literally as 4.
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(0).Name)
        ' Girder 1 shares girder 0's X of −944.5 and differs only in the sign of Y and of
        ' Direction.Y. Every even index pairs this way with the next odd one.
        Assert.AreEqual(-944.500000000000, eta.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0000000000000, eta.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(1).Name)
        ' The next X position, 80 mm further in at −864.5, again holds a 400 mm pair.
        Assert.AreEqual(-864.500000000000, eta.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0000000000000, eta.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        ' Taking the 400 mm Length along Direction.Y = −1 from Y = −20 reaches Y = −420.
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(2).Name)
        ' Girders 2 and 3 complete the two outer 400 mm pairs, and the next X position switches to
        ' a 600 mm length.
        Assert.AreEqual(-864.500000000000, eta.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0000000000000, eta.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(3).Name)
        ' The spacing along X on this side is 80, then 112.5 three times, then 75 (−944.5, −864.5,
        ' −752, −639.5, −527, −452).
        Assert.AreEqual(-752.000000000000, eta.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0000000000000, eta.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        ' Girders 4 and 5 are the first 600 mm pair, and the trailing 60 in their Name follows
        ' that length in cm.
        Assert.AreEqual(600.000000000000, eta.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", eta.Arrangement.LatticeGirders(4).Name)
        Assert.AreEqual(-752.000000000000, eta.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0000000000000, eta.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600.000000000000, eta.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", eta.Arrangement.LatticeGirders(5).Name)
        ' At −639.5 the length drops back to 400 mm, so lengths along this side run 400, 400, 600,
        ' 400, 800, 600 from the outside in.
        Assert.AreEqual(-639.500000000000, eta.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0000000000000, eta.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(6).Name)
        Assert.AreEqual(-639.500000000000, eta.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0000000000000, eta.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(7).Name)
        ' −527 is 112.5 mm in from −639.5, one of the three widest side spacings.
        Assert.AreEqual(-527.000000000000, eta.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0000000000000, eta.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        ' Girders 8 and 9 are the only 800 mm pair on this side. From Y = ∓20 they reach Y = ∓820.
        Assert.AreEqual(800.000000000000, eta.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", eta.Arrangement.LatticeGirders(8).Name)
        Assert.AreEqual(-527.000000000000, eta.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0000000000000, eta.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(800.000000000000, eta.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", eta.Arrangement.LatticeGirders(9).Name)
        ' The innermost side girders sit at |X| = 452, beyond half of a (800/2 = 400).
        Assert.AreEqual(-452.000000000000, eta.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        ' From this innermost side girder at −452 to the front girder at −301.33 is 150.67 mm, the
        ' same as MaxDistanceZoneC.
        Assert.AreEqual(-20.0000000000000, eta.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600.000000000000, eta.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", eta.Arrangement.LatticeGirders(10).Name)
        Assert.AreEqual(-452.000000000000, eta.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0000000000000, eta.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600.000000000000, eta.Arrangement.LatticeGirders(11).Length, 0.0001)
        ' The side group ends here at index 11, and index 12 starts the front group at X =
        ' −301.33.
        Assert.AreEqual("FDB 14 / 4 - 60", eta.Arrangement.LatticeGirders(11).Name)
        ' The front girders start at Y = ±200, half of b (400 mm), and lie within |X| ≤ 301.33 <
        ' 400. They are the only girders with IsFrontOfColumn and IsIncludingDiagonals set.
        Assert.AreEqual(-301.333333333300, eta.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-200.000000000000, eta.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        ' The outer front pair is 800 mm long and the inner front pair at ±150.67 only 400 mm, so
        ' the longest front girders sit furthest from the column axis.
        Assert.AreEqual(800.000000000000, eta.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", eta.Arrangement.LatticeGirders(12).Name)
        Assert.AreEqual(-301.333333333300, eta.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(200.000000000000, eta.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(800.000000000000, eta.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", eta.Arrangement.LatticeGirders(13).Name)
        Assert.AreEqual(-150.666666666700, eta.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-200.000000000000, eta.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        ' From Y = −200, a 400 mm length reaches Y = −600, while the 800 mm front girders reach
        ' −1000.
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(14).Name)
        Assert.AreEqual(-150.666666666700, eta.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(200.000000000000, eta.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(15).Name)
        ' Girder 16 at (+150.67, −200) is the point reflection of girder 15 at (−150.67, +200).
        ' Both X and Y change sign, as they do for every index i and 31 − i.
        Assert.AreEqual(150.666666666700, eta.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(-200.000000000000, eta.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(16).Name)
        Assert.AreEqual(150.666666666700, eta.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(200.000000000000, eta.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(17).Name)
        Assert.AreEqual(301.333333333300, eta.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(-200.000000000000, eta.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(800.000000000000, eta.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", eta.Arrangement.LatticeGirders(18).Name)
        ' Girder 19 closes the front group, and the next index jumps to the positive side's
        ' innermost X of 452.
        Assert.AreEqual(301.333333333300, eta.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(200.000000000000, eta.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(800.000000000000, eta.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", eta.Arrangement.LatticeGirders(19).Name)
        ' The positive X side repeats the negative side's X values, lengths and names in mirror
        ' order.
        Assert.AreEqual(452.000000000000, eta.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        ' Girder 20 at (452, −20) reflects girder 11 at (−452, +20) through the column centre.
        Assert.AreEqual(-20.0000000000000, eta.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600.000000000000, eta.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", eta.Arrangement.LatticeGirders(20).Name)
        Assert.AreEqual(452.000000000000, eta.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0000000000000, eta.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(600.000000000000, eta.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", eta.Arrangement.LatticeGirders(21).Name)
        ' 527 − 452 = 75, the same innermost spacing as on the negative side.
        Assert.AreEqual(527.000000000000, eta.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0000000000000, eta.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(800.000000000000, eta.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", eta.Arrangement.LatticeGirders(22).Name)
        Assert.AreEqual(527.000000000000, eta.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0000000000000, eta.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(800.000000000000, eta.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", eta.Arrangement.LatticeGirders(23).Name)
        Assert.AreEqual(639.500000000000, eta.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0000000000000, eta.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(24).Name)
        Assert.AreEqual(639.500000000000, eta.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0000000000000, eta.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(25).Name)
        ' From 639.5 to 752 is 112.5, one of the three equal middle spacings.
        Assert.AreEqual(752.000000000000, eta.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0000000000000, eta.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600.000000000000, eta.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", eta.Arrangement.LatticeGirders(26).Name)
        Assert.AreEqual(752.000000000000, eta.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0000000000000, eta.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(600.000000000000, eta.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", eta.Arrangement.LatticeGirders(27).Name)
        Assert.AreEqual(864.500000000000, eta.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0000000000000, eta.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(28).Name)
        Assert.AreEqual(864.500000000000, eta.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0000000000000, eta.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(29).Name)
        ' The outermost pair at X = 944.5 is 80 mm beyond 864.5, matching the outermost step on
        ' the negative side.
        Assert.AreEqual(944.500000000000, eta.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0000000000000, eta.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(30).Name)
        ' Girder 31 at (944.5, +20) reflects girder 0 at (−944.5, −20). It is the last index, as
        ' the count of 32 requires.
        Assert.AreEqual(944.500000000000, eta.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0000000000000, eta.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(140.000000000000, eta.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(400.000000000000, eta.Arrangement.LatticeGirders(31).Length, 0.0001)
        ' Names on this side run 60, 80, 40, 60, 40, 40 from the inside out. This Name check on
        ' the last girder ends the test.
        Assert.AreEqual("FDB 14 / 4 - 40", eta.Arrangement.LatticeGirders(31).Name)

    End Sub

End Class
