Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.Measurement

Partial Public Class UnitTest_220530_Beispiele_Druckfugen

  ''' <summary>
  ''' Builds one complete interior-column position, runs the calculation through
  ''' ViewController.Model, and pins the outcome at three levels. The first level is the punching
  ''' values on CalculationEU. The second is all 58 lattice girders of the automatic arrangement,
  ''' with base point, direction, height, flags, length and name. The third is the seven strip
  ''' proofs in BoundProofList. Nearly every expected value is a full-precision number from one run,
  ''' so changing a single input generally moves many asserts at once.
  ''' </summary>
  <TestMethod()>
  Public Sub ETADTest_Innensütze___aufgelöst___Warum_2_lange_oberhalb_der_Fuge()
    ' Every input below goes onto this one object, filled section by section: Common, Pririra,
    ' Geometry, Loads, Arrangement and BondProof. The same instance is handed to the calculation,
    ' and its Results are read back at the end for the strip proofs.
    Dim pos = New HDBPosition
    ' Kept as a plain string literal. Every expected number below was produced with this design
    ' code, so changing it invalidates the whole set of expected values as well as the casts after
    ' Calculation.Start.
    pos.Common.DesignCode = "ETAD"
    pos.Common.UnitCase = 1
    ' The pos.Pririra section filled next belongs to this product. The results are read back
    ' through Calculation.PririraCalculationStrategy, so the product and the strategy read later
    ' must agree.
    pos.Common.Product = EProduct.Pririra

    ' Every asserted girder has Direction.Y = 0 and Direction.X = ±1, so all 58 girders lie along
    ' X, in line with this horizontal setting.
    pos.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
    pos.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
    pos.Pririra.JointParallelToFDB = True
    pos.Pririra.JointPerpendicularToFDB = False
    ' Given as an explicit 4 cm because the input option set further down is Manual; the two
    ' settings belong together when this value is edited.
    pos.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
    pos.Pririra.VerificationOfShear = True

    pos.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
    ' With 0 here, the girders in front of the column start exactly at the column face X = ±a/2 =
    ' ±120, as asserted for indices 22 to 35, and not at some offset from it.
    pos.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0

    ' All asserted girder lengths, 400, 600 and 800 mm, fall inside this 40–80 cm range.
    pos.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
    pos.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80

    pos.Pririra.ArrangeFdbIIConstructively = False
    pos.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
    ' In the asserted layout every row on one side starts at the same X: ±20 outside the column
    ' band and ±120 in front of it. No row is shifted against its neighbour.
    pos.Pririra.ElementStaggering = False
    ' Joint alignment on both sides with the 4 cm width below puts girder base points at ±20 mm
    ' from the joint axis.
    pos.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
    pos.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom
    pos.Pririra.JointWidth.Value(Linear.cm) = 4

    pos.Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.rough

    ' Manual entry is the reason UpperLoopOfDiagonals above carries a hand-set value instead of
    ' being left to the calculation.
    pos.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
    ' fyk = 500 gives 500/1.15 = 434.78 N/mm², the divisor behind As_Req(0) = 1771 mm².
    pos.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
    pos.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500

    pos.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8.0
    pos.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12.0

    ' Inputs are given in cm; the calculation reports them in mm, so 20 cm is asserted as h = 200
    ' and dm = 16 cm as d = 160.
    pos.Geometry.Slab.h.Value(Linear.cm) = 20
    pos.Geometry.Slab.dm.Value(Linear.cm) = 16

    ' a runs along X and b along Y. Girders in front of the column start at X = ±120, and only
    ' rows with |Y| < 450 count as in front of it.
    pos.Geometry.Column.a.Value(Linear.cm) = 24
    pos.Geometry.Column.b.Value(Linear.cm) = 90
    pos.Geometry.Column.c.Value(Linear.cm) = 0
    pos.Geometry.Column.e.Value(Linear.cm) = 0
    ' No edge is flagged, so every perimeter asserted below is closed all round. u1 adds a full
    ' 2π·320 to u0, and each strip perimeter adds a full 2π·lu, with no side cut off.
    pos.Geometry.Column.IsEdgeLeft = False
    pos.Geometry.Column.IsEdgeRight = False
    pos.Geometry.Column.IsEdgeUp = False
    pos.Geometry.Column.IsEdgeDown = False
    pos.Geometry.Column.IsAutoInfluence = True
    pos.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
    pos.Geometry.Slab.LX(Linear.cm) = 600
    pos.Geometry.Slab.LY(Linear.cm) = 600
    pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

    ' With the 10 % increase below, BetaFactor is 1.1 and the design load becomes 770 kN. VRdc_a,
    ' ua_req and As_Req(0) are all matched against that 770 kN.
    pos.Loads.StaticLoad.VEd.Value(Pointload.kN) = 700
    pos.Loads.StaticLoad.LoadIncreasePercent = 10

    pos.Geometry.Slab.ReinforcementInputOptionIndex = 0
    ' CType to rhoSimple throws InvalidCastException if RhoProvider is any other type, so this
    ' depends on the input option chosen on the line above. Rho = 1 is a percentage, read back as
    ' roh = 1 and used as 0.01 in the resistance.
    CType(pos.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1
    pos.Geometry.Slab.Co.Value(Linear.cm) = 2
    ' With co = cu = 2 cm the asserted d = 160 also equals h − co − cu = 200 − 20 − 20, so
    ' changing either cover next to dm changes the consistency of these inputs.
    pos.Geometry.Slab.Cu.Value(Linear.cm) = 2
    ' The 25 in C25/30 is the value that appears in the asserted resistances: as 25 in the cube
    ' root (100·0.01·25)^(1/3) and as √25 in vmin.
    pos.Geometry.Slab.Concrete = "C25/30"

    pos.Arrangement.AnchorChoice = "auto"
    pos.Arrangement.Combinations.IsSpecialArrangement = False
    ' With automatic arrangement the 58 girders, their lengths of 400, 600 or 800 mm and their
    ' base points are all chosen by the calculation. Nothing here fixes them directly, so the
    ' girder asserts depend on the arrangement logic as a whole.
    pos.Arrangement.Combinations.ElementsArrangement = "auto"
    pos.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

    With pos.Pririra.BondProof
      .DeductibleLoad.Value(Distributedload.kN_m2) = 6.75

      With .AssemblingLatticeGirderProperties
        .BottomChord.Value(Linear.mm) = 6
        .Diagonal.Value(Linear.mm) = 6
        .TopChord.Value(Linear.mm) = 10
        ' Neither this 110 mm nor the 120 mm of the additional girder type below equals the 160 mm
        ' Height asserted for every arranged girder; that value matches the asserted d instead.
        .Height.Value(Linear.mm) = 110
        .Type = ELatticeGirderType.E
      End With

      .AssemblingGirderDistance.Value(Linear.mm) = 500


      With .AdditionalLatticeGirderProperties
        .BottomChord.Value(Linear.mm) = 5
        .Diagonal.Value(Linear.mm) = 7
        .TopChord.Value(Linear.mm) = 5
        .Height.Value(Linear.mm) = 120
        .Type = ELatticeGirderType.EQ
      End With
    End With

    ' VB is case-insensitive, so pos.loads is the same Loads member filled above. The asserted u0
    ' of 1440 and both Rectangular perimeter types were obtained with this option set to 2.
    pos.loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2
    ' Calculation.Start takes no argument and reads the position only through
    ' ViewController.Model, so this assignment must come first. The results are read back from
    ' pos.Results afterwards.
    ViewController.Model = pos


    ' The results are read on the very next line with no waiting, so the test depends on Start
    ' having finished its work when it returns.
    Calculation.Start()

    ' Both DirectCasts throw InvalidCastException if the strategy or its StaticCalculation is of
    ' another type, for example after changing DesignCode or Product.
    Dim calc = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)

    ' calc.VEd is in N, hence the division by 1000 to compare with the 700 kN input.
    Assert.AreEqual(700, calc.VEd / 1000, 0.0001)
    Assert.AreEqual(1.1, calc.BetaFactor, 0.0001)
    Assert.AreEqual(200, calc.h, 0.0001)
    Assert.AreEqual(160, calc.d, 0.0001)
    ' These echo asserts check the unit conversion of the cm inputs: 24 cm becomes a = 240, 90 cm
    ' becomes b = 900, and the 2 cm covers become co = cu = 20, all in mm.
    Assert.AreEqual(240, calc.a, 0.0001)
    Assert.AreEqual(900, calc.b, 0.0001)
    Assert.AreEqual(0, calc.c, 0.0001)
    Assert.AreEqual(0, calc.e, 0.0001)
    Assert.AreEqual(20, calc.co, 0.0001)
    Assert.AreEqual(20, calc.cu, 0.0001)
    ' Compared as an exact string, so the concrete name must come back character for character as
    ' entered.
    Assert.AreEqual("C25/30", calc.Concrete)
    Assert.AreEqual(1, calc.roh, 0.0001)
    ' This is not the full column outline 2·(240 + 900) = 2280. It equals 2·(240 + 480) with 480 =
    ' 3·d, so only part of the long column side counts.
    Assert.AreEqual(1440, calc.u0, 0.0001)
    ' u1 is u0 plus a full circle of radius 2·d: 1440 + 2π·320 = 3450.619 mm.
    Assert.AreEqual(3450.61929829747, calc.u1, 0.0001)
    ' The formula 1 + √(200/160) would give 2.118, so the asserted 2 shows the value is capped.
    Assert.AreEqual(2, calc.kappa, 0.0001)
    Assert.AreEqual(0.12, calc.CRdc, 0.0001)
    ' With ρ = 1 % entered as 1, this is 0.12 · 2 · (100 · 0.01 · 25)^(1/3) = 0.7018 N/mm².
    Assert.AreEqual(0.701764257171088, calc.vRdc1_m2, 0.0001)
    Assert.AreEqual(79.1959594928933, calc.min_vRdc_m_crit, 0.0001)
    ' Checked again after the resistance values: VEd still holds the 700 kN input, not the 770 kN
    ' increased load, so the 10 % increase lives only in BetaFactor.
    Assert.AreEqual(700, calc.VEd / 1000, 0.0001)
    ' VRdmax is exactly 2.1 times vRdc1·u1·d: 0.701764 · 3450.62 · 160 = 387443 N, and 2.1 ·
    ' 387443 N = 813.63 kN.
    Assert.AreEqual(813.631152986381, calc.VRdmax / 1000, 0.0001)
    ' 0.035 · 2^1.5 · √25 = 0.49497 N/mm². Multiplied by d = 160, it gives the 79.196 N/mm
    ' asserted for min_vRdc_m_crit and min_vRdc_m_a.
    Assert.AreEqual(0.494974746830583, calc.vmin_m2, 0.0001)
    ' ua_req is the outer perimeter at which the outer resistance just reaches β·VEd. For example,
    ' 0.584804 · 8229.26 · 160 = 770000 N, which is why VRdc_a below comes out at 770.0000886 kN.
    Assert.AreEqual(8229.26234701793, calc.ua_req, 0.0001)
    ' ls_req follows from ua_req = u0 + 2π·(ls_req + 1.5·d). For example, (8229.26 − 1440) / 2π =
    ' 1080.54, and 1080.54 − 240 = 840.54 mm. ls_prov and the arrangement's ls_prov are expected
    ' to equal it exactly.
    Assert.AreEqual(840.544319152832, calc.ls_req, 0.0001)
    Assert.AreEqual(840.544319152832, calc.ls_prov, 0.0001)
    ' The outer factor scales the resistance linearly. vRdc_a_m2 / vRdc1_m2 = 0.584804 / 0.701764
    ' = 0.8333, exactly 0.1 / 0.12.
    Assert.AreEqual(0.1, calc.CRdc_a, 0.0001)
    ' This uses CRdc_a = 0.1 in place of 0.12, with the same kappa and ρ: 0.1 · 2 · 2.924 = 0.5848
    ' N/mm².
    Assert.AreEqual(0.584803547642573, calc.vRdc_a_m2, 0.0001)
    Assert.AreEqual(79.1959594928933, calc.min_vRdc_m_a, 0.0001)
    ' The 770 kN increased load stays below the 813.63 kN VRdmax asserted earlier. The gap is
    ' 43.63 kN, or about 5.7 % of 770 kN.
    Assert.AreEqual(770.000088560388, calc.VRdc_a / 1000, 0.0001)
    Assert.AreEqual(0.494974746830583, calc.vmin_a_m2, 0.0001)
    Assert.AreEqual(0.88, calc.MinRhoMoments, 0.0001)
    Assert.AreEqual(0.88, calc.MinRhoMomentsX, 0.0001)
    Assert.AreEqual(0.88, calc.MinRhoMomentsY, 0.0001)
    ' As_Req and AsReq are expected to hold identical values entry by entry.
    Assert.AreEqual(7, calc.As_Req.Count)
    ' The first required steel area carries the whole increased load at fyk/1.15: 770000 N /
    ' (500/1.15) N/mm² = 1771 mm². The next five entries are exactly half of it, 885.5 mm².
    Assert.AreEqual(1771, calc.As_Req(0), 0.0001)
    Assert.AreEqual(885.5, calc.As_Req(1), 0.0001)
    Assert.AreEqual(885.5, calc.As_Req(2), 0.0001)
    Assert.AreEqual(885.5, calc.As_Req(3), 0.0001)
    Assert.AreEqual(885.5, calc.As_Req(4), 0.0001)
    Assert.AreEqual(885.5, calc.As_Req(5), 0.0001)
    ' The last entry equals AsReqUaDelta1cm(0), so both lists must change together.
    Assert.AreEqual(446.766621748606, calc.As_Req(6), 0.0001)
    ' AsReq has its own count assert next to the one on As_Req, so both lists must keep exactly
    ' seven entries for the index asserts that follow.
    Assert.AreEqual(7, calc.AsReq.Count)
    Assert.AreEqual(1771, calc.AsReq(0), 0.0001)
    Assert.AreEqual(885.5, calc.AsReq(1), 0.0001)
    Assert.AreEqual(885.5, calc.AsReq(2), 0.0001)
    Assert.AreEqual(885.5, calc.AsReq(3), 0.0001)
    Assert.AreEqual(885.5, calc.AsReq(4), 0.0001)
    Assert.AreEqual(885.5, calc.AsReq(5), 0.0001)
    Assert.AreEqual(446.766621748606, calc.AsReq(6), 0.0001)
    ' Each further entry adds about 73.79 mm², e.g. 520.558 − 446.767.
    Assert.AreEqual(6, calc.AsReqUaDelta1cm.Count)
    Assert.AreEqual(446.766621748606, calc.AsReqUaDelta1cm(0), 0.0001)
    Assert.AreEqual(520.558288415273, calc.AsReqUaDelta1cm(1), 0.0001)
    Assert.AreEqual(594.34995508194, calc.AsReqUaDelta1cm(2), 0.0001)
    Assert.AreEqual(668.141621748606, calc.AsReqUaDelta1cm(3), 0.0001)
    Assert.AreEqual(741.933288415273, calc.AsReqUaDelta1cm(4), 0.0001)
    ' Even the largest entry, 815.725 mm² at index 5, stays well under the 1998.346 mm² provided
    ' at AsProv(6).
    Assert.AreEqual(815.72495508194, calc.AsReqUaDelta1cm(5), 0.0001)

    ' The girder asserts below go by index, so they depend on the list order as well as the count.
    ' The order is ascending Y; within a row come the +X girders from the joint outward, then the
    ' −X girders from the joint outward. The positive-Y half does not mirror the negative-Y half
    ' girder for girder. For example, the row at −1066 holds four girders but the row at +1066
    ' only two, so indices cannot be derived by symmetry.
    Assert.AreEqual(58, calc.Arrangement.LatticeGirders.Count)
    ' Every AsProv entry must exceed the As_Req entry at the same index, e.g. 1998.35 > 446.77 at
    ' index 6. That comparison is what IsSufficientReinforcement asserts below.
    Assert.AreEqual(7, calc.Arrangement.AsProv.Count)
    ' Index 0 has the smallest margin of the seven in relative terms. 3037.743 / 1771 = 1.715,
    ' while the other entries provide between about 2.4 and 4.5 times their requirement, for
    ' example 2108.427 / 885.5 = 2.381 at index 3.
    Assert.AreEqual(3037.74328576292, calc.Arrangement.AsProv(0), 0.0001)
    Assert.AreEqual(2538.15688229079, calc.Arrangement.AsProv(1), 0.0001)
    Assert.AreEqual(2747.72521909673, calc.Arrangement.AsProv(2), 0.0001)
    Assert.AreEqual(2108.42659108731, calc.Arrangement.AsProv(3), 0.0001)
    Assert.AreEqual(2248.1388156246, calc.Arrangement.AsProv(4), 0.0001)
    Assert.AreEqual(2608.01299455944, calc.Arrangement.AsProv(5), 0.0001)
    Assert.AreEqual(1998.34561388853, calc.Arrangement.AsProv(6), 0.0001)
    ' These three flags together make the arrangement count as valid; a single failing rule in the
    ' layout turns one of them False.
    Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
    Assert.AreEqual(True, calc.Arrangement.IsSuccess)
    Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
    Assert.AreEqual(840.544319152832, calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
    ' The front-of-column rows are this far apart: 361.43 − 216.86 = 144.571 mm. Zone D allows
    ' exactly twice that, 289.14 mm.
    Assert.AreEqual(144.571428571429, calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
    Assert.AreEqual(289.142857142857, calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
    ' A rectangular perimeter type matches u0 being a rectangle and u1 being that rectangle plus a
    ' full circle of radius 2·d.
    Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, calc.InnerPerimeterType)
    Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, calc.OuterPerimeterType)

    ' Base points outside the column band sit at X = ±20 mm, half the 40 mm joint on each side of
    ' x = 0. Direction X of ±1 points each girder away from the joint.
    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
    ' Index 0 opens the ascending-Y order at the most negative row. Index 56 mirrors it at Y =
    ' +1275.544, and both outermost rows hold one 400 mm girder per side.
    Assert.AreEqual(-1275.54431915283, calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
    ' Height 160 mm appears in every girder name as "16".
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(0).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
    ' Lengths are in mm and show in the name in cm: 400 mm gives "- 40". Every girder here lies
    ' between the 400 mm minimum and the 800 mm maximum length set in the input.
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(0).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(0).Name)

    ' Index 1 is the −X twin of index 0: same Y, mirrored base point and direction, and the same
    ' length. In every asserted row the −X side repeats the +X side with the same lengths in the
    ' same order.
    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
    Assert.AreEqual(-1275.54431915283, calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(1).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(1).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(1).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
    ' This second row lies 1275.544 − 1186 = 89.544 mm inside the outermost one. From here inward
    ' to Y = −586, neighbouring rows are exactly 120 mm apart.
    Assert.AreEqual(-1186, calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(2).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(2).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(2).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
    Assert.AreEqual(-1186, calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(3).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(3).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(3).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
    ' This is the first row with two girders per side. The 600 mm girder is laid from the joint
    ' and a 400 mm girder follows, so the row reaches X = ±(20 + 600 + 400) = ±1020.
    Assert.AreEqual(-1066, calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(4).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
    Assert.AreEqual(600, calc.Arrangement.LatticeGirders(4).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(4).Name)

    ' Girders in one row are chained end to end: this one starts at 620 = 20 + 600, where the
    ' previous girder ends.
    Assert.AreEqual(620, calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
    Assert.AreEqual(-1066, calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(5).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(5).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(5).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
    Assert.AreEqual(-1066, calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(6).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
    Assert.AreEqual(600, calc.Arrangement.LatticeGirders(6).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(6).Name)

    ' −620 = −20 − 600. On the −X side the second girder starts where the first one ends,
    ' mirroring the chain at +620 at index 5.
    Assert.AreEqual(-620, calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
    Assert.AreEqual(-1066, calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(7).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(7).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(7).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
    ' Row at −946 holds a single 400 mm girder per side, reaching only X = ±420, while both
    ' neighbouring rows have two girders per side.
    Assert.AreEqual(-946, calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(8).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(8).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(8).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
    Assert.AreEqual(-946, calc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(9).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(9).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(9).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
    ' Here the 800 mm girder comes first from the joint, then a 400 mm one, so this row reaches X
    ' = ±(20 + 800 + 400) = ±1220. That is the farthest reach of any asserted row.
    Assert.AreEqual(-826, calc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(10).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
    Assert.AreEqual(800, calc.Arrangement.LatticeGirders(10).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(10).Name)

    ' 820 = 20 + 800, the end of the 800 mm girder at index 10 in the same row.
    Assert.AreEqual(820, calc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
    Assert.AreEqual(-826, calc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(11).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(11).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(11).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
    Assert.AreEqual(-826, calc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(12).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
    Assert.AreEqual(800, calc.Arrangement.LatticeGirders(12).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(12).Name)

    Assert.AreEqual(-820, calc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
    Assert.AreEqual(-826, calc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(13).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(13).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(13).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
    ' The row at −706 repeats the pattern of −946: one 400 mm girder per side between two rows
    ' that reach ±1220.
    Assert.AreEqual(-706, calc.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(14).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(14).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(14).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
    Assert.AreEqual(-706, calc.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(15).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(15).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(15).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
    ' The row at −586 repeats the 800 + 400 chain of the row at −826, again reaching X = ±1220.
    Assert.AreEqual(-586, calc.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(16).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(16).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
    Assert.AreEqual(800, calc.Arrangement.LatticeGirders(16).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(16).Name)

    Assert.AreEqual(820, calc.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
    Assert.AreEqual(-586, calc.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(17).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(17).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(17).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(17).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
    Assert.AreEqual(-586, calc.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(18).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(18).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
    Assert.AreEqual(800, calc.Arrangement.LatticeGirders(18).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(18).Name)

    Assert.AreEqual(-820, calc.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
    Assert.AreEqual(-586, calc.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(19).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(19).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(19).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(19).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
    ' This is the last row outside the column band on the negative side. It lies only 80 mm from
    ' the −586 row, against 120 mm further out. Its distance to the first front-of-column row at
    ' −361.429 is 144.571, equal to MaxDistanceZoneC.
    Assert.AreEqual(-506, calc.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(20).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(20).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
    Assert.AreEqual(600, calc.Arrangement.LatticeGirders(20).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(20).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
    Assert.AreEqual(-506, calc.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(21).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(21).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
    Assert.AreEqual(600, calc.Arrangement.LatticeGirders(21).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(21).Name)

    ' Rows with |Y| below b/2 = 450 lie in front of the column. They start at the column face X =
    ' ±a/2 = ±120 instead of at the joint, and only these rows are flagged IsFrontOfColumn and
    ' IsIncludingDiagonals.
    Assert.AreEqual(120, calc.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
    ' −361.429 is 2.5 × 144.571, so this front row sits two and a half MaxDistanceZoneC steps from
    ' Y = 0.
    Assert.AreEqual(-361.428571428571, calc.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(22).Height, 0.0001)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(22).IsFrontOfColumn)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
    Assert.AreEqual(600, calc.Arrangement.LatticeGirders(22).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(22).Name)

    ' 720 = 120 + 600. Front-of-column chains start at the column face, so this row reaches X =
    ' ±(120 + 600 + 400) = ±1120.
    Assert.AreEqual(720, calc.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
    Assert.AreEqual(-361.428571428571, calc.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(23).Height, 0.0001)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(23).IsFrontOfColumn)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(23).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(23).Name)

    Assert.AreEqual(-120, calc.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
    Assert.AreEqual(-361.428571428571, calc.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(24).Height, 0.0001)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(24).IsFrontOfColumn)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
    Assert.AreEqual(600, calc.Arrangement.LatticeGirders(24).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(24).Name)

    Assert.AreEqual(-720, calc.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
    Assert.AreEqual(-361.428571428571, calc.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(25).Height, 0.0001)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(25).IsFrontOfColumn)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(25).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(25).Name)

    Assert.AreEqual(120, calc.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
    ' −216.857 is 1.5 × 144.571, one MaxDistanceZoneC step inward from the row at −361.429, and it
    ' holds the same 600 + 400 chain per side.
    Assert.AreEqual(-216.857142857143, calc.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(26).Height, 0.0001)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(26).IsFrontOfColumn)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
    Assert.AreEqual(600, calc.Arrangement.LatticeGirders(26).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(26).Name)

    Assert.AreEqual(720, calc.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
    Assert.AreEqual(-216.857142857143, calc.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(27).Height, 0.0001)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(27).IsFrontOfColumn)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(27).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(27).Name)

    Assert.AreEqual(-120, calc.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
    Assert.AreEqual(-216.857142857143, calc.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(28).Height, 0.0001)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(28).IsFrontOfColumn)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
    Assert.AreEqual(600, calc.Arrangement.LatticeGirders(28).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(28).Name)

    Assert.AreEqual(-720, calc.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
    Assert.AreEqual(-216.857142857143, calc.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(29).Height, 0.0001)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(29).IsFrontOfColumn)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(29).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(29).Name)

    Assert.AreEqual(120, calc.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
    ' The order jumps straight from Y = −216.857 to +216.857. No girder in the list lies between
    ' them, a gap of 433.714 mm, three times MaxDistanceZoneC.
    Assert.AreEqual(216.857142857143, calc.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(30).Height, 0.0001)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(30).IsFrontOfColumn)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
    Assert.AreEqual(600, calc.Arrangement.LatticeGirders(30).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(30).Name)

    Assert.AreEqual(720, calc.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
    Assert.AreEqual(216.857142857143, calc.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(31).Height, 0.0001)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(31).IsFrontOfColumn)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(31).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(31).Name)

    Assert.AreEqual(-120, calc.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
    Assert.AreEqual(216.857142857143, calc.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(32).Height, 0.0001)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(32).IsFrontOfColumn)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
    Assert.AreEqual(600, calc.Arrangement.LatticeGirders(32).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(32).Name)

    Assert.AreEqual(-720, calc.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
    Assert.AreEqual(216.857142857143, calc.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(33).Height, 0.0001)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(33).IsFrontOfColumn)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(33).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(33).Name)

    Assert.AreEqual(120, calc.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
    ' This row holds only one 400 mm girder per side, reaching ±520, while its mirror row at
    ' −361.429 reaches ±1120. The last-digit difference from −361.428571428571 lies far inside the
    ' 0.0001 tolerance.
    Assert.AreEqual(361.428571428572, calc.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(34).Height, 0.0001)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(34).IsFrontOfColumn)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(34).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(34).Name)

    Assert.AreEqual(-120, calc.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
    Assert.AreEqual(361.428571428572, calc.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(35).Height, 0.0001)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(35).IsFrontOfColumn)
    Assert.AreEqual(True, calc.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(35).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(35).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
    ' At +506 each side gets an 800 + 400 chain, whereas the row at −506 has a single 600 mm
    ' girder per side. Asserts for one half cannot be copied to the other with a sign flip.
    Assert.AreEqual(506, calc.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(36).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(36).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
    Assert.AreEqual(800, calc.Arrangement.LatticeGirders(36).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(36).Name)

    Assert.AreEqual(820, calc.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
    Assert.AreEqual(506, calc.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(37).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(37).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(37).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(37).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
    Assert.AreEqual(506, calc.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(38).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(38).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
    Assert.AreEqual(800, calc.Arrangement.LatticeGirders(38).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(38).Name)

    Assert.AreEqual(-820, calc.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
    Assert.AreEqual(506, calc.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(39).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(39).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(39).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(39).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
    ' The row at +586 holds one 600 mm girder per side, where the row at −586 has the 800 + 400
    ' chain.
    Assert.AreEqual(586, calc.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(40).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(40).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
    Assert.AreEqual(600, calc.Arrangement.LatticeGirders(40).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(40).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
    Assert.AreEqual(586, calc.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(41).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(41).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
    Assert.AreEqual(600, calc.Arrangement.LatticeGirders(41).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(41).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
    ' The row at +706 holds the 800 + 400 chain reaching ±1220, where the row at −706 has a single
    ' 400 mm girder.
    Assert.AreEqual(706, calc.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(42).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(42).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
    Assert.AreEqual(800, calc.Arrangement.LatticeGirders(42).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(42).Name)

    Assert.AreEqual(820, calc.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
    Assert.AreEqual(706, calc.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(43).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(43).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(43).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(43).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(44).BasePoint.X, 0.0001)
    Assert.AreEqual(706, calc.Arrangement.LatticeGirders(44).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(44).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(44).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(44).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(44).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(44).IsIncludingDiagonals)
    Assert.AreEqual(800, calc.Arrangement.LatticeGirders(44).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(44).Name)

    Assert.AreEqual(-820, calc.Arrangement.LatticeGirders(45).BasePoint.X, 0.0001)
    Assert.AreEqual(706, calc.Arrangement.LatticeGirders(45).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(45).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(45).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(45).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(45).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(45).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(45).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(45).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(46).BasePoint.X, 0.0001)
    ' The row at +826 holds a single 400 mm girder per side, where the row at −826 reaches ±1220
    ' with 800 + 400.
    Assert.AreEqual(826, calc.Arrangement.LatticeGirders(46).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(46).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(46).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(46).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(46).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(46).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(46).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(46).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(47).BasePoint.X, 0.0001)
    Assert.AreEqual(826, calc.Arrangement.LatticeGirders(47).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(47).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(47).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(47).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(47).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(47).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(47).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(47).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(48).BasePoint.X, 0.0001)
    ' The row at +946 holds the 600 + 400 chain reaching ±1020, where the row at −946 has a single
    ' 400 mm girder.
    Assert.AreEqual(946, calc.Arrangement.LatticeGirders(48).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(48).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(48).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(48).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(48).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(48).IsIncludingDiagonals)
    Assert.AreEqual(600, calc.Arrangement.LatticeGirders(48).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(48).Name)

    ' 620 = 20 + 600, the end of the 600 mm girder at index 48, the same chaining as at index 5.
    Assert.AreEqual(620, calc.Arrangement.LatticeGirders(49).BasePoint.X, 0.0001)
    Assert.AreEqual(946, calc.Arrangement.LatticeGirders(49).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(49).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(49).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(49).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(49).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(49).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(49).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(49).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(50).BasePoint.X, 0.0001)
    Assert.AreEqual(946, calc.Arrangement.LatticeGirders(50).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(50).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(50).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(50).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(50).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(50).IsIncludingDiagonals)
    Assert.AreEqual(600, calc.Arrangement.LatticeGirders(50).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(50).Name)

    Assert.AreEqual(-620, calc.Arrangement.LatticeGirders(51).BasePoint.X, 0.0001)
    Assert.AreEqual(946, calc.Arrangement.LatticeGirders(51).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(51).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(51).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(51).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(51).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(51).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(51).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(51).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(52).BasePoint.X, 0.0001)
    Assert.AreEqual(1066, calc.Arrangement.LatticeGirders(52).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(52).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(52).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(52).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(52).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(52).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(52).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(52).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(53).BasePoint.X, 0.0001)
    Assert.AreEqual(1066, calc.Arrangement.LatticeGirders(53).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(53).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(53).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(53).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(53).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(53).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(53).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(53).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(54).BasePoint.X, 0.0001)
    ' The row at +1186 holds one 800 mm girder per side, reaching ±820, where the row at −1186 has
    ' a single 400 mm girder.
    Assert.AreEqual(1186, calc.Arrangement.LatticeGirders(54).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(54).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(54).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(54).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(54).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(54).IsIncludingDiagonals)
    Assert.AreEqual(800, calc.Arrangement.LatticeGirders(54).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(54).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(55).BasePoint.X, 0.0001)
    Assert.AreEqual(1186, calc.Arrangement.LatticeGirders(55).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(55).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(55).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(55).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(55).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(55).IsIncludingDiagonals)
    Assert.AreEqual(800, calc.Arrangement.LatticeGirders(55).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 80", calc.Arrangement.LatticeGirders(55).Name)

    Assert.AreEqual(20, calc.Arrangement.LatticeGirders(56).BasePoint.X, 0.0001)
    ' The outermost rows sit at |Y| = 1275.544, which differs from ls_prov = 840.544 by exactly
    ' 435 mm. Any change to ls_prov moves these base points.
    Assert.AreEqual(1275.54431915283, calc.Arrangement.LatticeGirders(56).BasePoint.Y, 0.0001)
    Assert.AreEqual(1, calc.Arrangement.LatticeGirders(56).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(56).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(56).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(56).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(56).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(56).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(56).Name)

    Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(57).BasePoint.X, 0.0001)
    ' Index 57 is the last entry, consistent with the count of 58 asserted before the girder
    ' checks.
    Assert.AreEqual(1275.54431915283, calc.Arrangement.LatticeGirders(57).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(57).Direction.X, 0.0001)
    Assert.AreEqual(0, calc.Arrangement.LatticeGirders(57).Direction.Y, 0.0001)
    Assert.AreEqual(160, calc.Arrangement.LatticeGirders(57).Height, 0.0001)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(57).IsFrontOfColumn)
    Assert.AreEqual(False, calc.Arrangement.LatticeGirders(57).IsIncludingDiagonals)
    Assert.AreEqual(400, calc.Arrangement.LatticeGirders(57).Length, 0.0001)
    Assert.AreEqual("FDB 16 / 4 - 40", calc.Arrangement.LatticeGirders(57).Name)

    'geprüfte Durchstanznachweise
    With CType(pos.Results, Pririra.Contracts.IETAMultipleResults).BoundProofList

      ' Each strip proof works on a band of width b around the distance lu from the column. u = u0
      ' + 2π·lu, and uStart/uEnd use lu ∓ b/2. For item 0: 1440 + 2π·240 = 2947.96, 1440 + 2π·180
      ' = 2570.97 and 1440 + 2π·300 = 3324.96. Au = b·u, so 120·2947.96 mm² = 0.35376 m².
      Dim proof = .Item(0)
      ' The first strip is centred at lu = 240. That equals both 1.5·d and the column side a, and
      ' it is the same 1.5·d offset that appears in the ls_req relation.
      Assert.AreEqual(240, proof.lu.Value(Linear.mm), 0.0001)
      ' proof.b is the strip width, not the column side b = 900. It is 120 mm in all seven items.
      Assert.AreEqual(120, proof.b.Value(Linear.mm), 0.0001)
      Assert.AreEqual(2947.9644737231, proof.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(2570.97335529233, proof.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(3324.95559215388, proof.uEnd.Value(Linear.mm), 0.0001)
      Assert.AreEqual(0.353755736846772, proof.Au.Value(Surface.m2), 0.0001)
      ' Within each strip the stress falls from the inner edge to the outer edge as the perimeter
      ' grows: veda 2.485 > ved 2.164 > vede 1.916 here.
      Assert.AreEqual(2.48539375209859, proof.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(2.16439782885537, proof.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(1.91580975363688, proof.vede.Value(Distributedload.N_mm2), 0.0001)
      ' ved exceeds this 0.408 in every strip, down to the lowest ved of 0.674 in item 6. The
      ' value also differs from both vRdc1_m2 = 0.702 and vRdc_a_m2 = 0.585 asserted earlier.
      Assert.AreEqual(0.408, proof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      ' ved = 2.164 uses about 58 % of this 3.735 in the first strip.
      Assert.AreEqual(3.73499515098707, proof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.265646599304348, proof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.201547485837833, proof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      ' The required values stay 0 in every strip, while vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are the
      ' same constants in all seven items. Only the geometry and stress values and vRd_sy_HDB vary
      ' from strip to strip.
      Assert.AreEqual(0, proof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, proof.req_Distance_ZT.Value(Linear.mm), 0.0001)

      ' Strips step outward by b = 120 mm in lu. Through item 5, each uStart equals the previous
      ' uEnd, and each veda equals the previous vede (here 1.91580975), so a change in one strip
      ' ripples into every later one.
      proof = .Item(1)
      ' 360 = 240 + 120, one strip width further out. u = 1440 + 2π·360 = 3701.95.
      Assert.AreEqual(360, proof.lu.Value(Linear.mm), 0.0001)
      Assert.AreEqual(120, proof.b.Value(Linear.mm), 0.0001)
      Assert.AreEqual(3701.94671058465, proof.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(3324.95559215388, proof.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(4078.93782901543, proof.uEnd.Value(Linear.mm), 0.0001)
      ' Au = 120 · 3701.947 = 444233.6 mm², shown here in m² as 0.4442.
      Assert.AreEqual(0.444233605270158, proof.Au.Value(Surface.m2), 0.0001)
      Assert.AreEqual(1.91580975363688, proof.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(1.71750836878412, proof.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(1.55555060644133, proof.vede.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.408, proof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      ' vRd_sy_HDB falls from 3.735 to 3.442, while ved falls from 2.164 to 1.718.
      Assert.AreEqual(3.44243716303988, proof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.265646599304348, proof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.201547485837833, proof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, proof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, proof.req_Distance_ZT.Value(Linear.mm), 0.0001)

      proof = .Item(2)
      Assert.AreEqual(480, proof.lu.Value(Linear.mm), 0.0001)
      Assert.AreEqual(120, proof.b.Value(Linear.mm), 0.0001)
      Assert.AreEqual(4455.9289474462, proof.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(4078.93782901543, proof.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(4832.92006587698, proof.uEnd.Value(Linear.mm), 0.0001)
      Assert.AreEqual(0.534711473693544, proof.Au.Value(Surface.m2), 0.0001)
      Assert.AreEqual(1.55555060644133, proof.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(1.42071197735421, proof.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(1.30664621121149, proof.vede.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.408, proof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      ' This step drops vRd_sy_HDB sharply, from 3.442 to 2.239, much more than between the first
      ' two strips.
      Assert.AreEqual(2.23894403233245, proof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.265646599304348, proof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.201547485837833, proof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, proof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, proof.req_Distance_ZT.Value(Linear.mm), 0.0001)

      proof = .Item(3)
      Assert.AreEqual(600, proof.lu.Value(Linear.mm), 0.0001)
      Assert.AreEqual(120, proof.b.Value(Linear.mm), 0.0001)
      ' 1440 + 2π·600 = 5209.91, the same u0-plus-circle rule as in the earlier strips.
      Assert.AreEqual(5209.91118430775, proof.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(4832.92006587698, proof.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(5586.90230273853, proof.uEnd.Value(Linear.mm), 0.0001)
      Assert.AreEqual(0.625189342116931, proof.Au.Value(Surface.m2), 0.0001)
      Assert.AreEqual(1.30664621121149, proof.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(1.20884391165841, proof.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(1.12401281647505, proof.vede.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.408, proof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(2.20676619563202, proof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.265646599304348, proof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.201547485837833, proof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, proof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, proof.req_Distance_ZT.Value(Linear.mm), 0.0001)

      proof = .Item(4)
      Assert.AreEqual(720, proof.lu.Value(Linear.mm), 0.0001)
      Assert.AreEqual(120, proof.b.Value(Linear.mm), 0.0001)
      Assert.AreEqual(5963.8934211693, proof.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(5586.90230273853, proof.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(6340.88453960008, proof.uEnd.Value(Linear.mm), 0.0001)
      Assert.AreEqual(0.715667210540316, proof.Au.Value(Surface.m2), 0.0001)
      Assert.AreEqual(1.12401281647505, proof.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(1.04969310864388, proof.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.984009955253454, proof.vede.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.408, proof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      ' vRd_sy_HDB dips to 2.0196 here and rises again to 2.2072 in the next strip, so it does not
      ' fall steadily with distance and cannot be interpolated from neighbouring items.
      Assert.AreEqual(2.01960190320307, proof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.265646599304348, proof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.201547485837833, proof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, proof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, proof.req_Distance_ZT.Value(Linear.mm), 0.0001)

      proof = .Item(5)
      ' lu = 840 lies 0.544 mm short of the ls_req of 840.544 asserted earlier. This is the last
      ' strip on the regular 120 mm step from 240.
      Assert.AreEqual(840, proof.lu.Value(Linear.mm), 0.0001)
      Assert.AreEqual(120, proof.b.Value(Linear.mm), 0.0001)
      Assert.AreEqual(6717.87565803085, proof.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(6340.88453960008, proof.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(7094.86677646163, proof.uEnd.Value(Linear.mm), 0.0001)
      Assert.AreEqual(0.806145078963702, proof.Au.Value(Surface.m2), 0.0001)
      Assert.AreEqual(0.984009955253454, proof.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.925509367952213, proof.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.8730463934767, proof.vede.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.408, proof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      ' ved = 0.9255 uses only about 42 % of this 2.207, the widest margin of all seven strips,
      ' just before the near-limit last strip.
      Assert.AreEqual(2.20723862540051, proof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.265646599304348, proof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.201547485837833, proof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, proof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, proof.req_Distance_ZT.Value(Linear.mm), 0.0001)

      ' The last strip does not follow the 120 mm step. Its lu of 983.53 gives u = 1440 +
      ' 2π·983.53 = 7619.70, but its uStart of 7242.71 is not the previous uEnd of 7094.87, and
      ' its veda is not the previous vede. Its vRd_sy_HDB of 0.6807 is only just above ved at
      ' 0.6736, so small input changes can flip this strip first.
      proof = .Item(6)
      Assert.AreEqual(983.53, proof.lu.Value(Linear.mm), 0.0001)
      Assert.AreEqual(120, proof.b.Value(Linear.mm), 0.0001)
      Assert.AreEqual(7619.70124517034, proof.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(7242.71012673956, proof.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(7996.69236360111, proof.uEnd.Value(Linear.mm), 0.0001)
      ' Au = 120 · 7619.701 = 914364.1 mm², about 0.9144 m².
      Assert.AreEqual(0.914364149420441, proof.Au.Value(Surface.m2), 0.0001)
      Assert.AreEqual(0.71159591317772, proof.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.673646183146681, proof.ved.Value(Distributedload.N_mm2), 0.0001)
      ' vede = 0.639 is the lowest stress asserted in any strip, still above vRd_c = 0.408.
      Assert.AreEqual(0.639142019552826, proof.vede.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.408, proof.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.680657679589286, proof.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.265646599304348, proof.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.201547485837833, proof.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, proof.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, proof.req_Distance_ZT.Value(Linear.mm), 0.0001)

    End With

  End Sub

End Class
