Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Common.Logging
Imports SellaVia.Math
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Contracts
Imports System.Windows.Forms

Partial Public Class UnitTest_GHZ_Brack_BKSi

    ''' <summary>
    ''' Checks one fixed edge-column case end to end. Every expected number below follows from the
    ''' inputs set here, so changing any input means recomputing most asserts.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_D_EG_10()
        ' Lengths are entered in cm and loads in kN, but the calculation reports mm and N. For
        ' example, 32 cm becomes h = 320 and 830 kN becomes VEd = 830000.
        Dim a As New ProFi.Project.HDBPosition
        ' The result is read further down through MultipleCalculation and CalculationEU from the
        ' ETA namespace, so the design code and product set here must lead Start to that strategy,
        ' or the two casts after Start throw InvalidCastException.
        a.Common.DesignCode = "ETAD"
        ' ETADTest_D_E1_10 sets 8 here. Its edge flags, column size, load and reinforcement ratio
        ' also differ, so the effect of this value alone cannot be read by comparing the two
        ' tests.
        a.Common.UnitCase = 9
        a.Common.Product = EProduct.Pririra

        ' The result lays its 250 mm girders along ±X, in rows parallel to the free upper edge.
        ' Only the 240 mm girders run across them, along -Y.
        a.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        ' The load acts in compression. Only this direction is covered, so a tension case needs
        ' its own expected values.
        a.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression

        ' Both joint flags are off, and every girder row in the result runs unbroken from the
        ' column face outwards.
        a.Pririra.JointParallelToFDB = False
        a.Pririra.JointPerpendicularToFDB = False

        ' The "/ 5" in every expected girder name matches this 5 cm value, which is taken as
        ' entered because the input option below is Manual.
        a.Pririra.UpperLoopOfDiagonals.Value(SellaVia.Measurement.Linear.cm) = 5
        ' Shear verification is switched on. The punching results asserted below (vRdc, VRdmax,
        ' ls_req, ua_req) are what this test checks.
        a.Pririra.VerificationOfShear = True

        a.Pririra.DistanceBesideColumn.Value(SellaVia.Measurement.Linear.cm) = 3.9
        ' Zero distance to the column face agrees with the layout. The X rows start exactly at X =
        ' ±200 and the Y girders at Y = -200, which are the faces of the 400 mm column.
        a.Pririra.DistanceToFaceOfColumn.Value(SellaVia.Measurement.Linear.cm) = 0
        ' The 40 and 80 cm bounds show in the result. Every placed girder is 400 or 600 mm long,
        ' and each 1000 mm run is split into one 600 piece and one 400 piece.
        a.Pririra.MinLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 40
        ' With the 80 cm upper bound, no single girder can cover a 1000 mm run, so each run needs
        ' two pieces.
        a.Pririra.MaxLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 80
        ' FDB II elements are not placed constructively. The six 240 mm girders (12 to 17) come
        ' from the arrangement itself.
        a.Pririra.ArrangeFdbIIConstructively = False
        ' The crosswise strategy gives girders in two directions: rows along ±X and girders along
        ' -Y between them.
        a.Pririra.ArrangementStrategy = EArrangementStrategy.Crosswise
        ' Without staggering, every X row is split at the same place. All of them change from the
        ' 600 piece to the 400 piece at X = ±800.
        a.Pririra.ElementStaggering = False
        a.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        ' ETADTest_D_E1_10 uses Top here. The joint flags above are both off in either test.
        a.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        a.Pririra.JointWidth.Value(SellaVia.Measurement.Linear.cm) = 4

        ' ETADTest_D_E1_10 uses a smooth surface, so this test also covers the rough setting.
        a.Pririra.SurfaceRoughness = Contracts.ESurfaceRoughness.rough
        a.Pririra.UpperLoopOfDiagonalsInputOption = Contracts.UpperLoopOfDiagonalsInputOption.Manual
        ' MN/m² equals N/mm², so both yield strengths are 500 N/mm², matching the N and mm units
        ' of the results.
        a.Pririra.YieldStrengthFyk.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500
        a.Pririra.YieldStrengthFykFDBII.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500
        ' Both bar diameters are given directly in mm, unlike the other lengths in this test,
        ' which are given in cm.
        a.Pririra.DiameterTransverseReinforcement.Value(SellaVia.Measurement.Linear.mm) = 16
        a.Pririra.DiameterLongitudinalReinforcement.Value(SellaVia.Measurement.Linear.mm) = 16

        a.Geometry.Slab.h.Value(SellaVia.Measurement.Linear.cm) = 32
        ' 24.5 cm becomes d = 245 mm. kappa, u1, ls_req, ua_req and every resistance asserted
        ' below scale with d, so this input moves nearly every expected number.
        a.Geometry.Slab.dm.Value(SellaVia.Measurement.Linear.cm) = 24.5

        ' The 40 cm sides give a = b = 400 mm, u0 = 4 × 400 = 1600, and a half-width of 200. That
        ' half-width is where every girder row and column of girders starts.
        a.Geometry.Column.a.Value(SellaVia.Measurement.Linear.cm) = 40
        a.Geometry.Column.b.Value(SellaVia.Measurement.Linear.cm) = 40
        ' c and e are zero and come back as 0 in the result.
        a.Geometry.Column.c.Value(SellaVia.Measurement.Linear.cm) = 0
        a.Geometry.Column.e.Value(SellaVia.Measurement.Linear.cm) = 0

        ' Left and right stay closed, so the layout is mirrored about X = 0. Each girder on the +X
        ' side has a partner on the -X side with the same length and Y.
        a.Geometry.Column.IsEdgeLeft = False
        a.Geometry.Column.IsEdgeRight = False
        ' Only the upper edge is free. No girder points in +Y, and the u1 asserted below has three
        ' column faces.
        a.Geometry.Column.IsEdgeUp = True
        ' With the lower edge closed and the upper one free, girders extend only below the column,
        ' down to Y = -1200.
        a.Geometry.Column.IsEdgeDown = False
        a.Geometry.Column.IsAutoInfluence = True

        ' Zero penetration depth. No result below depends on it in a way the asserts single out.
        a.Geometry.Column.PenetrationDepth.Value(SellaVia.Measurement.Linear.cm) = 0

        ' 600 cm spans, or 6000 mm. The farthest girder ends, at ±1200 in X and -1200 in Y, stay
        ' well inside them.
        a.Geometry.Slab.LX(SellaVia.Measurement.Linear.cm) = 600
        a.Geometry.Slab.LY(SellaVia.Measurement.Linear.cm) = 600

        a.Geometry.Slab.SlabType = SlabTyp.Slab

        ' Entered in kN. It is read back as 830000 N, and with the 35 % increase below the design
        ' value is 1120.5 kN.
        a.Loads.StaticLoad.VEd.Value(SellaVia.Measurement.Pointload.kN) = 830
        ' Gives BetaFactor = 1 + 35/100 = 1.35, so the design shear is 1.35 × 830 = 1120.5 kN.
        a.Loads.StaticLoad.LoadIncreasePercent = 35

        ' Must be set before the cast below. The test relies on the Ratio option leaving a
        ' rhoSimple in RhoProvider.
        a.Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Ratio
        ' The CType throws InvalidCastException if RhoProvider is not a rhoSimple at this point.
        ' Rho is used as a percentage: with fck = 30, 1.92 × 30 = 57.6, whose cube root 3.862
        ' reproduces vRdc1_m2 below.
        CType(a.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.92
        ' Top and bottom cover of 3 cm come back as co = cu = 30 mm.
        a.Geometry.Slab.Co.Value(SellaVia.Measurement.Linear.cm) = 3
        a.Geometry.Slab.Cu.Value(SellaVia.Measurement.Linear.cm) = 3
        ' fck = 30 from this class enters vRdc1_m2, vRdc_a_m2 and vmin_m2 through (ρ × fck)^(1/3)
        ' and √fck.
        a.Geometry.Slab.Concrete = "C30/37"

        ' Anchor and element choice are left to the program, so the 22 girders asserted below are
        ' its own pick for these inputs.
        a.Arrangement.AnchorChoice = "auto"

        a.Arrangement.Combinations.IsSpecialArrangement = False
        a.Arrangement.Combinations.ElementsArrangement = "auto"

        ' ETADTest_D_E1_10 sets the same undefined type.
        a.Arrangement.Art = HDBArt.Undefiniert

        '2x16 Perimeters Inner Rect, none outer


        a.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2

        ' The model is assigned before Start so the calculation runs on these inputs. InnerOptions
        ' = 2 above is expected to yield PerFDBII_NewRect for both perimeters.
        Me.ViewController.Model = a

        ' The asserts read results directly after this call, so the test depends on Start
        ' finishing the whole calculation before it returns.
        Me.Calculation.Start()
        ' Both casts throw InvalidCastException if the strategy is not a MultipleCalculation or
        ' its StaticCalculation is not a CalculationEU.
        Dim calculation_ As CalculationEU = CType(CType(Me.Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)


        ' Force results are in N, hence the division by 1000 before comparing in kN.
        Assert.AreEqual(830.0, calculation_.VEd / 1000, 0.0001)

        ' 1 + 35/100 = 1.35, the LoadIncreasePercent set above.
        Assert.AreEqual(1.35, calculation_.BetaFactor, 0.0001)
        Assert.AreEqual(320, calculation_.h, 0.0001)
        ' 24.5 cm × 10 = 245 mm, the d used in every worked value below.
        Assert.AreEqual(245, calculation_.d, 0.0001)
        Assert.AreEqual(400, calculation_.a, 0.0001)
        Assert.AreEqual(400, calculation_.b, 0.0001)
        Assert.AreEqual(0, calculation_.c, 0.0001)
        Assert.AreEqual(0, calculation_.e, 0.0001)
        Assert.AreEqual(30, calculation_.co, 0.0001)
        Assert.AreEqual(30, calculation_.cu, 0.0001)
        Assert.AreEqual("C30/37", calculation_.Concrete)
        ' 1.92 has no exact binary form, so the stored value differs in its last digit; the 0.0001
        ' tolerance absorbs it.
        Assert.AreEqual(1.9200000000000002, calculation_.roh, 0.0001)
        ' u0 = 4 × 400 = 1600 mm.
        Assert.AreEqual(1600.0, calculation_.u0, 0.0001)
        ' u1 = 3 × 400 + π × 2 × 245 = 1200 + 1539.38 = 2739.38 mm, i.e. three column faces plus a
        ' half circle of radius 2d.
        Assert.AreEqual(2739.3804002589993, calculation_.u1, 0.0001)
        ' kappa = 1 + √(200 / 245) = 1 + 0.9035 = 1.9035.
        Assert.AreEqual(1.90350790290525, calculation_.kappa, 0.0001)
        ' 0.12 is the CRdc taken for the inner perimeter. The outer perimeter uses CRdc_a = 0.1
        ' further down.
        Assert.AreEqual(0.12, calculation_.CRdc, 0.0001)
        ' vRdc1_m2 = 0.12 × 1.9035 × 57.6^(1/3) = 0.12 × 1.9035 × 3.862 ≈ 0.8822 N/mm².
        Assert.AreEqual(0.88215200340861256, calculation_.vRdc1_m2, 0.0001)
        ' Equals vmin_m2 × d = 0.50345 × 245 ≈ 123.35 N/mm; min_vRdc_m_a below has the same value.
        Assert.AreEqual(123.346486279635, calculation_.min_vRdc_m_crit, 0.0001)
        ' VEd is read back unchanged at 830 kN after the intermediate results. The 35 % increase
        ' is held in BetaFactor, not in VEd.
        Assert.AreEqual(830.0, calculation_.VEd / 1000, 0.0001)
        ' VRdmax = 2.1 × vRdc1_m2 × u1 × d = 2.1 × 0.88215 × 2739.38 × 245 ≈ 1243315 N. The 1120.5
        ' kN design shear lies between 592 kN (the same product without 2.1) and this limit.
        Assert.AreEqual(1243.3149277620938, calculation_.VRdmax / 1000, 0.0001)
        ' vmin_m2 = 0.035 × 1.9035^1.5 × √30 = 0.035 × 2.626 × 5.477 ≈ 0.5035.
        Assert.AreEqual(0.50345504603932834, calculation_.vmin_m2, 0.0001)

        ' ua_req = 1200 + π × (ls_req + 1.5 × 245) = 1200 + π × 1231.62 ≈ 5069.24 mm, so ua_req
        ' and ls_req must change together.
        Assert.AreEqual(5069.2353505078939, calculation_.ua_req, 0.0001)
        ' ls_req + 1.5d = 864.116 + 367.5 = 1231.616 mm, the radius term in ua_req above. It also
        ' equals ls_prov here and in the arrangement.
        Assert.AreEqual(864.11612689495057, calculation_.ls_req, 0.0001)
        Assert.AreEqual(864.11612689495057, calculation_.ls_prov, 0.0001)
        ' The outer perimeter uses 0.1 in place of 0.12, so vRdc_a_m2 is exactly 0.1 / 0.12 of
        ' vRdc1_m2: 0.88215 × 0.8333 = 0.73513.
        Assert.AreEqual(0.1, calculation_.CRdc_a, 0.0001)
        ' Same form as vRdc1_m2 but with CRdc_a = 0.1: 0.1 × 1.9035 × 3.862 ≈ 0.7351.
        Assert.AreEqual(0.73512666950717719, calculation_.vRdc_a_m2, 0.0001)
        ' With d and kappa the same as for the inner perimeter, the minimum value is the same
        ' 123.346. The expected ls_req makes VRdc_a land at 1.1 × 830 = 913 kN, to within 0.00003
        ' kN.
        Assert.AreEqual(123.346486279635, calculation_.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a_m2 × ua_req × d = 0.73513 × 5069.24 × 245 ≈ 913000 N.
        Assert.AreEqual(913.00002327029622, calculation_.VRdc_a / 1000, 0.0001)
        ' Equal to vmin_m2 because kappa and fck are the same for both perimeters.
        Assert.AreEqual(0.50345504603932834, calculation_.vmin_a_m2, 0.0001)

        ' This is the geometric mean of the two directions: √(0.89 × 0.45) = √0.4005 ≈ 0.6329.
        Assert.AreEqual(0.63285069329187, calculation_.MinRhoMoments, 0.0001)
        ' The X value is about twice the Y value. Their geometric mean is the MinRhoMoments
        ' asserted above.
        Assert.AreEqual(0.89000000000000001, calculation_.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.45000000000000001, calculation_.MinRhoMomentsY, 0.0001)


        ' As_Req and AsReq are expected to hold the same five values. Entry 0 is twice entries 1
        ' to 3 (2 × 1288.575 = 2577.15), and entry 4 is the first value of AsReqUaDelta1cm.
        Assert.AreEqual(5, calculation_.As_Req.Count)
        Assert.AreEqual(2577.1500000000001, calculation_.As_Req(0), 0.0001)
        Assert.AreEqual(1288.5749999999998, calculation_.As_Req(1), 0.0001)
        Assert.AreEqual(1288.5749999999998, calculation_.As_Req(2), 0.0001)
        Assert.AreEqual(1288.5749999999998, calculation_.As_Req(3), 0.0001)
        Assert.AreEqual(261.159102523327, calculation_.As_Req(4), 0.0001)
        Assert.AreEqual(5, calculation_.AsReq.Count)
        Assert.AreEqual(2577.1500000000001, calculation_.AsReq(0), 0.0001)
        Assert.AreEqual(1288.5749999999998, calculation_.AsReq(1), 0.0001)
        Assert.AreEqual(1288.5749999999998, calculation_.AsReq(2), 0.0001)
        Assert.AreEqual(1288.5749999999998, calculation_.AsReq(3), 0.0001)
        Assert.AreEqual(261.159102523327, calculation_.AsReq(4), 0.0001)
        ' Fifteen values, starting from As_Req(4) and rising by a constant ≈ 70.1265 per step.
        Assert.AreEqual(15, calculation_.AsReqUaDelta1cm.Count)
        Assert.AreEqual(261.159102523327, calculation_.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(331.285633135572, calculation_.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(401.412163747817, calculation_.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(471.538694360062, calculation_.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(541.665224972306, calculation_.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(611.791755584551, calculation_.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(681.918286196796, calculation_.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(752.044816809041, calculation_.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(822.171347421286, calculation_.AsReqUaDelta1cm(8), 0.0001)
        Assert.AreEqual(892.297878033531, calculation_.AsReqUaDelta1cm(9), 0.0001)
        Assert.AreEqual(962.424408645776, calculation_.AsReqUaDelta1cm(10), 0.0001)
        Assert.AreEqual(1032.55093925802, calculation_.AsReqUaDelta1cm(11), 0.0001)
        Assert.AreEqual(1102.67746987027, calculation_.AsReqUaDelta1cm(12), 0.0001)
        Assert.AreEqual(1172.80400048251, calculation_.AsReqUaDelta1cm(13), 0.0001)
        Assert.AreEqual(1242.93053109476, calculation_.AsReqUaDelta1cm(14), 0.0001)

        ' Girders are checked by list index, so a change in the order they are emitted fails this
        ' test even if their positions are unchanged.
        Assert.AreEqual(22, calculation_.Arrangement.LatticeGirders.Count)
        ' Five provided areas, one for each As_Req entry, compared index by index.
        Assert.AreEqual(5, calculation_.Arrangement.AsProv.Count)
        ' Each provided area covers its required one (2970 ≥ 2577, 2211 ≥ 1289, 2211 ≥ 1289, 2591
        ' ≥ 1289, 380 ≥ 261), which matches IsSufficientReinforcement below.
        Assert.AreEqual(2970.1711294766774, calculation_.Arrangement.AsProv(0), 0.0001)
        ' Entries 1 and 2 are equal here, and both exceed the required 1288.575 by about 922.
        Assert.AreEqual(2210.9442688386441, calculation_.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(2210.9442688386441, calculation_.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(2590.557699157661, calculation_.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(379.61343031902514, calculation_.Arrangement.AsProv(4), 0.0001)

        ' All three flags must hold together. A layout that fits but lacks area, or the reverse,
        ' fails here.
        Assert.AreEqual(True, calculation_.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calculation_.Arrangement.IsSuccess)
        Assert.AreEqual(True, calculation_.Arrangement.IsSufficientReinforcement)

        ' Matches the calculation's own ls_prov of 864.116, so the arrangement and the shear check
        ' agree on the provided length.
        Assert.AreEqual(864.11612689495057, calculation_.Arrangement.ls_prov.Value(SellaVia.Measurement.Linear.mm), 0.0001)

        ' Zero for zone C, while zone D below is non-zero.
        Assert.AreEqual(0.0, calculation_.Arrangement.MaxDistanceZoneC.Value(SellaVia.Measurement.Linear.mm), 0.0001)
        ' Equals the 400 mm gap between the girder rows at Y = -430 and Y = -830.
        Assert.AreEqual(400.0, calculation_.Arrangement.MaxDistanceZoneD.Value(SellaVia.Measurement.Linear.mm), 0.0001)

        ' Inner and outer perimeters get the same type. ETADTest_D_E1_10 expects a different type
        ' for both of its perimeters.
        Assert.AreEqual(PerimeterType.RundstuetzeInnenlage, calculation_.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.RundstuetzeInnenlage, calculation_.OuterPerimeterType)

        '###############################################################################################################################

        Assert.AreEqual(-200.0, calculation_.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Girders 0 to 11 and 18 to 21 run along X in rows at Y = -830, -430, -230 and 0. On each
        ' side, a row starts at the column face, X = ±200, with a 600 piece followed by a 400
        ' piece, reaching ±1200. Only the outermost row (0 to 3) is not in front of the column and
        ' carries no diagonals.
        Assert.AreEqual(-830.0, calculation_.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Girders left of the column point in -X. Starting at -200 with length 600, girder 0 ends
        ' at -800, where girder 1 begins.
        Assert.AreEqual(-1.0, calculation_.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' The name repeats height and length in cm, so height 250 and length 600 give "FDB 25 / 5
        ' - 60".
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' Only row Y = -830, the one farthest from the column, has both flags false.
        Assert.AreEqual(False, calculation_.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' 600 mm, which lies within the 40 to 80 cm bounds and pairs with the 400 piece to fill
        ' the 1000 mm run.
        Assert.AreEqual(600.0, calculation_.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", calculation_.Arrangement.LatticeGirders(0).Name)

        ' -200 - 600 = -800. Girder 1 then runs 400 mm on to -1200.
        Assert.AreEqual(-800.0, calculation_.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-830.0, calculation_.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculation_.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, calculation_.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculation_.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calculation_.Arrangement.LatticeGirders(1).Name)

        ' Mirror of girder 0 on the +X side, pointing in +X.
        Assert.AreEqual(200.0, calculation_.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-830.0, calculation_.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculation_.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, calculation_.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculation_.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", calculation_.Arrangement.LatticeGirders(2).Name)

        ' 200 + 600 = 800. The 400 piece then ends at 1200, mirroring girder 1.
        Assert.AreEqual(800.0, calculation_.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-830.0, calculation_.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculation_.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, calculation_.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculation_.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calculation_.Arrangement.LatticeGirders(3).Name)

        Assert.AreEqual(-200.0, calculation_.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        ' The second row, 400 mm above the outermost one. That gap is the MaxDistanceZoneD
        ' asserted above.
        Assert.AreEqual(-430.0, calculation_.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculation_.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(4).Height, 0.0001)
        ' From this row inwards, every X-direction girder is in front of the column and carries
        ' diagonals.
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculation_.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", calculation_.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(-800.0, calculation_.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-430.0, calculation_.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculation_.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculation_.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calculation_.Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(200.0, calculation_.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-430.0, calculation_.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculation_.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculation_.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", calculation_.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(800.0, calculation_.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-430.0, calculation_.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculation_.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculation_.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calculation_.Arrangement.LatticeGirders(7).Name)

        Assert.AreEqual(-200.0, calculation_.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        ' 200 mm above the previous row and 230 mm below the centre-line row at Y = 0.
        Assert.AreEqual(-230.0, calculation_.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculation_.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculation_.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", calculation_.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(-800.0, calculation_.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-230.0, calculation_.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculation_.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculation_.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calculation_.Arrangement.LatticeGirders(9).Name)


        ' Same pattern as girders 2 and 3: 600 from the column face, then 400.
        Assert.AreEqual(200.0, calculation_.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-230.0, calculation_.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculation_.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculation_.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", calculation_.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(800.0, calculation_.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-230.0, calculation_.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculation_.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculation_.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calculation_.Arrangement.LatticeGirders(11).Name)

        ' hier sind dann die FDB IIer in der Position der große
        ' Hätte erst abstand Spalte dann größeres Längsmaß

        Assert.AreEqual(-170.0, calculation_.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        ' Girders 12 to 17 run along -Y only, away from the free upper edge. They sit at X = -170,
        ' 0 and 170, start at Y = -200, and have height 240 instead of 250.
        Assert.AreEqual(-200.0, calculation_.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        ' These girders point in -Y, away from the free upper edge, starting at the lower column
        ' face.
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calculation_.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        ' 240 mm, 10 mm lower than the X-direction girders. The name changes to "FDB 24"
        ' accordingly.
        Assert.AreEqual(240.0, calculation_.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculation_.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 24 / 5 - 60", calculation_.Arrangement.LatticeGirders(12).Name)

        ' -200 - 600 = -800. The 400 piece then runs on to Y = -1200.
        Assert.AreEqual(-170.0, calculation_.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-800.0, calculation_.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calculation_.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(240.0, calculation_.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculation_.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 24 / 5 - 40", calculation_.Arrangement.LatticeGirders(13).Name)

        ' X = 0 is the column centre line. X = -170 and 170 sit symmetrically on either side of
        ' it.
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-200.0, calculation_.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calculation_.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(240.0, calculation_.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculation_.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 24 / 5 - 60", calculation_.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(-800.0, calculation_.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calculation_.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(240.0, calculation_.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculation_.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 24 / 5 - 40", calculation_.Arrangement.LatticeGirders(15).Name)

        ' Mirror of girder 12 at X = +170.
        Assert.AreEqual(170.0, calculation_.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(-200.0, calculation_.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calculation_.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(240.0, calculation_.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculation_.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 24 / 5 - 60", calculation_.Arrangement.LatticeGirders(16).Name)

        ' Same split as girders 13 and 15: 600 from the face, then 400 down to -1200.
        Assert.AreEqual(170.0, calculation_.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-800.0, calculation_.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calculation_.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(240.0, calculation_.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculation_.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 24 / 5 - 40", calculation_.Arrangement.LatticeGirders(17).Name)

        Assert.AreEqual(-200.0, calculation_.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        ' The row at Y = 0 lies on the column centre line. It comes last in the list, after the
        ' Y-direction girders.
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        ' Points in -X like the other left-side girders, starting at the face, X = -200.
        Assert.AreEqual(-1.0, calculation_.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculation_.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", calculation_.Arrangement.LatticeGirders(18).Name)

        ' -200 - 600 = -800, the same split as in every other row.
        Assert.AreEqual(-800.0, calculation_.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculation_.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculation_.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calculation_.Arrangement.LatticeGirders(19).Name)

        ' Right-hand half of the centre-line row, mirroring girders 18 and 19.
        Assert.AreEqual(200.0, calculation_.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculation_.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculation_.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 60", calculation_.Arrangement.LatticeGirders(20).Name)

        ' Ends at 800 + 400 = 1200, the outer limit of every X row.
        Assert.AreEqual(800.0, calculation_.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculation_.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculation_.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(250.0, calculation_.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        ' The last entry. A 23rd girder, or any change in order, fails the count or the index
        ' checks.
        Assert.AreEqual(400.0, calculation_.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 5 - 40", calculation_.Arrangement.LatticeGirders(21).Name)

    End Sub


End Class
