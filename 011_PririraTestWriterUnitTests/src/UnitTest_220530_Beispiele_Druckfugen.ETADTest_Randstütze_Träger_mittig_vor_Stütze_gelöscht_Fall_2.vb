Imports Pririra.Contracts
Imports Pririra.Calculation.ETA
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project

Partial Public Class UnitTest_220530_Beispiele_Druckfugen

    ''' <summary>
    ''' Edge column at the upper slab edge, 480 × 240 mm, under a 210 mm slab with d = 130 mm and
    ''' VEd = 250 kN raised by 40 %. Every expected value is a reference number compared with an
    ''' absolute tolerance of 0.0001, so a change of rounding or summation order anywhere in the
    ''' chain can fail many asserts at once.
    ''' </summary>
    <TestMethod>
    Public Sub ETADTest_Randstütze_Träger_mittig_vor_Stütze_gelöscht_Fall_2()
        'Arrange
        Dim Model As New HDBPosition
        ' Inputs are written in mixed units (cm, mm, MN/m², kN) through the Value(unit) setters,
        ' while most results below are read as plain doubles in mm and N, so an input usually
        ' shows up in the asserts only after conversion.
        Model.Common.DesignCode = "ETAD"
        Model.Common.UnitCase = 2
        Model.Common.Product = EProduct.Pririra

        ' Every one of the 22 girders asserted below has Direction (0, −1), so all of them run
        ' along Y, downward from their base points.
        Model.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        Model.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression

        Model.Pririra.JointParallelToFDB = True
        Model.Pririra.JointPerpendicularToFDB = False
        ' The 4 cm loop value lines up with the "/ 4" in the girder names asserted below.
        Model.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        Model.Pririra.VerificationOfShear = True

        Model.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        Model.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' Every girder asserted below is 400, 600 or 800 mm long, inside this 40 to 80 cm range,
        ' and the "- 40" / "- 60" / "- 80" name suffixes give the length in cm.
        Model.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        Model.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80

        Model.Pririra.ArrangeFdbIIConstructively = False
        Model.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        ' No assert reads staggering back, but every pair of girders in one X line (indices 4/5,
        ' 7/8, 13/14, 16/17) is split at the same Y = −530, with no offset between neighbouring
        ' lines.
        Model.Pririra.ElementStaggering = False
        Model.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Left
        Model.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
        Model.Pririra.JointWidth.Value(Linear.cm) = 4
        Model.Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.rough
        Model.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
        ' 1 MN/m² equals 1 N/mm², so both yield strengths are 500 N/mm² in the N and mm units the
        ' results use.
        Model.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        Model.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500

        Model.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        Model.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        Model.Geometry.Slab.h.Value(Linear.cm) = 21
        ' dm comes back as d = 130 mm; d enters kappa (200 / 130), u1 (2·d = 260), ls_req (1.5·d =
        ' 195) and the bond section width (0.75·d = 97.5), so changing it moves most of the
        ' reference values at once.
        Model.Geometry.Slab.dm.Value(Linear.cm) = 13

        ' In the result coordinates a lies along X and b along Y: u1 takes a once and b twice, and
        ' the girders in front of the column start at Y = −120 = −b/2. Together with the outer
        ' girders mirroring about X = 0, this fits a column centred at the origin.
        Model.Geometry.Column.a.Value(Linear.cm) = 48
        Model.Geometry.Column.b.Value(Linear.cm) = 24
        Model.Geometry.Column.c.Value(Linear.cm) = 0
        Model.Geometry.Column.e.Value(Linear.cm) = 0

        Model.Geometry.Column.IsEdgeLeft = False
        Model.Geometry.Column.IsEdgeRight = False
        ' Only the upper edge is free; this is why u1 and the bond perimeters below carry a + 2·b
        ' plus a half circle instead of a full ring.
        Model.Geometry.Column.IsEdgeUp = True
        Model.Geometry.Column.IsEdgeDown = False
        Model.Geometry.Column.IsAutoInfluence = True
        Model.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        ' LX and LY are set through an indexer with a unit rather than through Value(unit). 600 cm
        ' is 6000 mm, well beyond the arranged girders, which reach X = ±820 and Y down to −930.
        Model.Geometry.Slab.LX(Linear.cm) = 600
        Model.Geometry.Slab.LY(Linear.cm) = 600

        Model.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

        Model.Loads.StaticLoad.VEd.Value(Pointload.kN) = 250
        ' 40 % gives the BetaFactor of 1.4 asserted below; VEd itself is still asserted as the
        ' unraised 250 kN.
        Model.Loads.StaticLoad.LoadIncreasePercent = 40

        ' The input option is switched before the cast on the next line, which expects RhoProvider
        ' to be a rhoSimple; DirectCast throws InvalidCastException otherwise.
        Model.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' Rho is in percent: the vRdc1 value below is 0.12 · 2 · (1.41 · 25)^(1/3) = 0.12 · 2 ·
        ' 3.279 = 0.787.
        DirectCast(Model.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.41

        ' With co = cu = 30 mm the girder height becomes 210 − 30 − 30 = 150 mm, as asserted for
        ' every girder.
        Model.Geometry.Slab.Co.Value(Linear.cm) = 3
        Model.Geometry.Slab.Cu.Value(Linear.cm) = 3
        ' The 25 in the vRdc1 and vmin worked numbers below is the characteristic strength of this
        ' class in N/mm². The class string itself is asserted back unchanged.
        Model.Geometry.Slab.Concrete = "C25/30"

        'Anchor
        Model.Arrangement.AnchorChoice = "auto"
        Model.Arrangement.Combinations.IsSpecialArrangement = False
        Model.Arrangement.Combinations.ElementsArrangement = "auto"

        Model.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        ' 7.0875 kN/m² is 0.0070875 N/mm², the unit the bond stresses below are read in (1 kN/m² =
        ' 0.001 N/mm²).
        With Model.Pririra.BondProof
            ' 7.0875 = 0.21 · 25 · 1.35; it is a fixed input and does not follow a change of h.
            .DeductibleLoad.Value(Distributedload.kN_m2) = 7.0875

            ' The heights given here (80 mm) and for the additional girders (90 mm) differ from
            ' the 150 mm asserted for every arranged girder, and no assert reads these properties
            ' back.
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 6
                .Diagonal.Value(Linear.mm) = 6
                .TopChord.Value(Linear.mm) = 10
                .Height.Value(Linear.mm) = 80
                .Type = ELatticeGirderType.E
            End With
            .AssemblingGirderDistance.Value(Linear.mm) = 500
            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 7
                .TopChord.Value(Linear.mm) = 5
                .Height.Value(Linear.mm) = 90
                .Type = ELatticeGirderType.EQ
            End With
        End With

        ' The option object returned for IPerimeterOption is written in place. No assert below
        ' reads InnerOptions back.
        Model.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2

        ' All inputs are set before the model is handed over and the calculation started.
        DirectCast(ViewController, IController).Model = Model

        'Act
        Me.Calculation.Start()
        ' Both casts are DirectCast, so a different strategy or static calculation type fails the
        ' test with InvalidCastException before any assert runs.
        Dim StaticCalculation As CalculationEU = DirectCast(DirectCast(Me.Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' StaticCalculation reports forces in N and lengths in mm, hence the /1000 here and the cm
        ' inputs reappearing ×10 (21 cm → 210, 48 cm → 480).
        Assert.AreEqual(250, StaticCalculation.VEd / 1000, 0.0001)
        Assert.AreEqual(1.4, StaticCalculation.BetaFactor, 0.0001)
        Assert.AreEqual(210, StaticCalculation.h, 0.0001)
        Assert.AreEqual(130, StaticCalculation.d, 0.0001)
        Assert.AreEqual(480, StaticCalculation.a, 0.0001)
        Assert.AreEqual(240, StaticCalculation.b, 0.0001)
        Assert.AreEqual(0, StaticCalculation.c, 0.0001)
        Assert.AreEqual(0, StaticCalculation.e, 0.0001)
        Assert.AreEqual(30, StaticCalculation.co, 0.0001)
        Assert.AreEqual(30, StaticCalculation.cu, 0.0001)
        ' Unlike the numeric asserts, the class is compared as a string with no tolerance, so it
        ' must match exactly.
        Assert.AreEqual("C25/30", StaticCalculation.Concrete)
        ' roh comes back as the same 1.41 that was set as a percentage. It is not converted to a
        ' fraction.
        Assert.AreEqual(1.41, StaticCalculation.roh, 0.0001)
        ' u0 = 2 · (480 + 240) = 1440, the full column perimeter even though the column sits at an
        ' edge.
        Assert.AreEqual(1440, StaticCalculation.u0, 0.0001)
        ' u1 = a + 2·b + π·2d = 480 + 480 + π · 260 = 960 + 816.81 = 1776.81.
        Assert.AreEqual(1776.81408993335, StaticCalculation.u1, 0.0001)
        ' 1 + √(200 / 130) = 2.24, capped at 2.
        Assert.AreEqual(2, StaticCalculation.kappa, 0.0001)

        ' 0.12 = 0.18 / 1.5; the same divisor 1.5 appears in the vmin worked number below (0.0525
        ' / 1.5).
        Assert.AreEqual(0.12, StaticCalculation.CRdc, 0.0001)
        ' 0.12 · 2 · (1.41 · 25)^(1/3) = 0.78692.
        Assert.AreEqual(0.786920662340365, StaticCalculation.vRdc1_m2, 0.0001)
        ' Equals vmin_m2 · d = 0.494975 · 130 = 64.3467, so the minimum governs this value.
        Assert.AreEqual(64.3467170879758, StaticCalculation.min_vRdc_m_crit, 0.0001)

        Assert.AreEqual(250, StaticCalculation.VEd / 1000, 0.0001)
        ' 2.1 · vRdc1 · u1 · d = 1.65253 · 1776.81 · 130 = 381712 N.
        Assert.AreEqual(381.711799698149, StaticCalculation.VRdmax / 1000, 0.0001)
        ' 0.0525 / 1.5 · 2^1.5 · √25 = 0.035 · 2.828 · 5 = 0.494975.
        Assert.AreEqual(0.494974746830583, StaticCalculation.vmin_m2, 0.0001)
        ' Together with the next values: VRdc_a = vRdc_a_m2 · ua_req · d = 0.655767 · 3225.82 ·
        ' 130 ≈ 275000 N.
        Assert.AreEqual(3225.81691115587, StaticCalculation.ua_req, 0.0001)
        ' ls_req = (ua_req − a − 2·b) / π − 1.5·d = (3225.82 − 960) / π − 195 = 721.23 − 195 =
        ' 526.23.
        Assert.AreEqual(526.231644153595, StaticCalculation.ls_req, 0.0001)
        ' Provided length equals the required one exactly; the arrangement asserts the same 526.23
        ' again.
        Assert.AreEqual(526.231644153595, StaticCalculation.ls_prov, 0.0001)

        Assert.AreEqual(0.1, StaticCalculation.CRdc_a, 0.0001)
        ' vRdc1 scaled by CRdc_a / CRdc = 0.1 / 0.12: 0.78692 · 0.8333 = 0.65577.
        Assert.AreEqual(0.655767218616971, StaticCalculation.vRdc_a_m2, 0.0001)
        ' Same as min_vRdc_m_crit because vmin_a equals vmin and d is unchanged.
        Assert.AreEqual(64.3467170879758, StaticCalculation.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(274.99997315921, StaticCalculation.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, StaticCalculation.vmin_a_m2, 0.0001)

        'Mindestbewehrung
        Assert.AreEqual(0.675277720645365, StaticCalculation.MinRhoMoments, 0.0001)
        ' The MinRhoMoments value asserted just above is the geometric mean of these two: √(0.95 ·
        ' 0.48) = √0.456 = 0.67528.
        Assert.AreEqual(0.95, StaticCalculation.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.48, StaticCalculation.MinRhoMomentsY, 0.0001)
        'Erforderliche Fläche
        Assert.AreEqual(5, StaticCalculation.As_Req.Count)
        ' Entries 1 to 3 are half of entry 0: 805 / 2 = 402.5.
        Assert.AreEqual(805, StaticCalculation.As_Req(0), 0.0001)
        Assert.AreEqual(402.5, StaticCalculation.As_Req(1), 0.0001)
        Assert.AreEqual(402.5, StaticCalculation.As_Req(2), 0.0001)
        Assert.AreEqual(402.5, StaticCalculation.As_Req(3), 0.0001)
        Assert.AreEqual(361.142172018687, StaticCalculation.As_Req(4), 0.0001)
        'Erforderliche bewehrung
        Assert.AreEqual(5, StaticCalculation.AsReq.Count)
        ' Same five values as As_Req above.
        Assert.AreEqual(805, StaticCalculation.AsReq(0), 0.0001)
        Assert.AreEqual(402.5, StaticCalculation.AsReq(1), 0.0001)
        Assert.AreEqual(402.5, StaticCalculation.AsReq(2), 0.0001)
        Assert.AreEqual(402.5, StaticCalculation.AsReq(3), 0.0001)
        Assert.AreEqual(361.142172018687, StaticCalculation.AsReq(4), 0.0001)

        Assert.AreEqual(2, StaticCalculation.AsReqUaDelta1cm.Count)
        ' The first entry repeats As_Req(4).
        Assert.AreEqual(361.142172018687, StaticCalculation.AsReqUaDelta1cm(0), 0.0001)
        ' The second entry is about 1.114 times the first (402.424 / 361.142). Both stay below the
        ' 402.5 of entries 1 to 3 of As_Req.
        Assert.AreEqual(402.424223300738, StaticCalculation.AsReqUaDelta1cm(1), 0.0001)
        'Bewehrungsverlegung
        Assert.AreEqual(22, StaticCalculation.Arrangement.LatticeGirders.Count)
        ' There are five provided areas, one per entry of As_Req. Each one exceeds the required
        ' value with the same index: 1853.34 ≥ 805; 1369.01, 1231.06 and 995.64 ≥ 402.5; and
        ' 1175.58 ≥ 361.14. This agrees with IsSufficientReinforcement being True below.
        Assert.AreEqual(5, StaticCalculation.Arrangement.AsProv.Count)
        Assert.AreEqual(1853.33736566593, StaticCalculation.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(1369.00792117016, StaticCalculation.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(1231.06103786131, StaticCalculation.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(995.642124487391, StaticCalculation.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(1175.57921395481, StaticCalculation.Arrangement.AsProv(4), 0.0001)
        ' All three flags are expected True. IsAllowableDistanceMaintained holds even though the
        ' front girders at −57 and 57 sit exactly at the 114 mm Zone C limit asserted below.
        Assert.AreEqual(True, StaticCalculation.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, StaticCalculation.Arrangement.IsSuccess)
        Assert.AreEqual(True, StaticCalculation.Arrangement.IsSufficientReinforcement)
        ' Read back in mm from a measured value, unlike the plain doubles above.
        Assert.AreEqual(526.231644153595, StaticCalculation.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' Zone D allows twice the Zone C spacing: 228 = 2 · 114. The girders in front of the
        ' column at X = −57 and 57 are exactly 114 apart, right at the Zone C limit.
        Assert.AreEqual(114, StaticCalculation.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(228, StaticCalculation.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, StaticCalculation.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, StaticCalculation.OuterPerimeterType)
        ' Outer girders mirror about X = 0 (±820, ±740, ±642.5, …) and all run in −Y from their
        ' base point.
        Assert.AreEqual(-820, StaticCalculation.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Every girder outside the front group starts at Y = 70, or at Y = −530 when it is the
        ' second girder of a pair. Only the four front girders start at −120.
        Assert.AreEqual(70, StaticCalculation.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction is a unit vector along −Y, so a girder's far end is BasePoint + Length ·
        ' Direction. For example, index 0 ends at (−820, 70 − 400) = (−820, −330).
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' 150 = h − co − cu = 210 − 30 − 30.
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' Lengths here are only 400, 600 and 800 mm. Length is compared as a number, while Name
        ' encodes the same value in cm.
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' Name parts line up with Height 150 mm (15), the 4 cm loop input and Length 400 mm (40).
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(0).Name)

        ' This girder is 80 mm from index 0 (−820 → −740). The next four steps, up to −350, are
        ' 97.5 mm each, the same as the bond section width 0.75 · d.
        Assert.AreEqual(-740, StaticCalculation.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(70, StaticCalculation.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(1).Name)

        Assert.AreEqual(-642.5, StaticCalculation.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(70, StaticCalculation.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        ' Running 800 mm from Y = 70, this girder ends at Y = −730, the farthest reach of any
        ' single outer girder. The split pairs reach −930.
        Assert.AreEqual(800, StaticCalculation.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", StaticCalculation.Arrangement.LatticeGirders(2).Name)

        ' −545 lies 97.5 mm from −642.5 and, like the girders at −740 and −820, is only 400 mm
        ' long.
        Assert.AreEqual(-545, StaticCalculation.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(70, StaticCalculation.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(3).Name)

        ' This is the first of two girders on the line X = −447.5: 600 mm from Y = 70, then 400 mm
        ' from −530. Together they cover Y = 70 down to −930.
        Assert.AreEqual(-447.5, StaticCalculation.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(70, StaticCalculation.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, StaticCalculation.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", StaticCalculation.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(-447.5, StaticCalculation.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        ' −530 = 70 − 600, the end of girder 4 (600 mm from Y = 70); the two girders sit end to
        ' end in one line.
        Assert.AreEqual(-530, StaticCalculation.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(5).Name)

        ' This line is 97.5 mm from −447.5 but only 65 mm from the next line at −285.
        Assert.AreEqual(-350, StaticCalculation.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(70, StaticCalculation.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600, StaticCalculation.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", StaticCalculation.Arrangement.LatticeGirders(6).Name)

        ' −285 is the innermost outer line on this side. Its pair covers Y = 70 down to −930, like
        ' the one at −447.5, and the first front girder at −170 lies 115 mm away.
        Assert.AreEqual(-285, StaticCalculation.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(70, StaticCalculation.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600, StaticCalculation.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", StaticCalculation.Arrangement.LatticeGirders(7).Name)

        Assert.AreEqual(-285, StaticCalculation.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        ' Again 70 − 600: girder 7 is 600 mm long and girder 8 continues from its end.
        Assert.AreEqual(-530, StaticCalculation.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(8).Name)

        ' The front girders sit at X = −170, −57, 57 and 171, spaced 113, 114 and 114 mm apart.
        ' Running 800 mm from the column face, this one ends at Y = −920.
        Assert.AreEqual(-170, StaticCalculation.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        ' −120 = −240 / 2, the column face; matches DistanceToFaceOfColumn = 0.
        Assert.AreEqual(-120, StaticCalculation.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(9).Height, 0.0001)
        ' Indices 9 to 12 are the only girders in front of the column, and only they include
        ' diagonals.
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(800, StaticCalculation.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", StaticCalculation.Arrangement.LatticeGirders(9).Name)

        ' Running 400 mm from Y = −120, this girder ends at −520. In X order the front lengths
        ' alternate 800, 400, 800, 400.
        Assert.AreEqual(-57, StaticCalculation.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, StaticCalculation.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(57, StaticCalculation.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, StaticCalculation.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(800, StaticCalculation.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", StaticCalculation.Arrangement.LatticeGirders(11).Name)

        ' 171 is 114 mm from 57. Its length of 400 differs from the 800 of the girder at −170, so
        ' the front group does not mirror about X = 0 the way the outer girders do.
        Assert.AreEqual(171, StaticCalculation.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, StaticCalculation.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, StaticCalculation.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(12).Name)

        ' From here the right-hand outer girders repeat the left-hand ones in reverse X order with
        ' X negated, including the split pairs at 285 and 447.5 and the 800 mm girder at 642.5.
        Assert.AreEqual(285, StaticCalculation.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(70, StaticCalculation.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600, StaticCalculation.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", StaticCalculation.Arrangement.LatticeGirders(13).Name)

        Assert.AreEqual(285, StaticCalculation.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-530, StaticCalculation.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(350, StaticCalculation.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(70, StaticCalculation.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(600, StaticCalculation.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", StaticCalculation.Arrangement.LatticeGirders(15).Name)

        Assert.AreEqual(447.5, StaticCalculation.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(70, StaticCalculation.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, StaticCalculation.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", StaticCalculation.Arrangement.LatticeGirders(16).Name)

        Assert.AreEqual(447.5, StaticCalculation.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-530, StaticCalculation.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(17).Name)

        Assert.AreEqual(545, StaticCalculation.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(70, StaticCalculation.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(18).Name)

        Assert.AreEqual(642.5, StaticCalculation.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(70, StaticCalculation.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(800, StaticCalculation.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", StaticCalculation.Arrangement.LatticeGirders(19).Name)

        Assert.AreEqual(740, StaticCalculation.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(70, StaticCalculation.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(20).Name)

        ' This is the last entry in X order and the highest valid index for a count of 22; 820
        ' mirrors index 0 at −820.
        Assert.AreEqual(820, StaticCalculation.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(70, StaticCalculation.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, StaticCalculation.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(-1, StaticCalculation.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(150, StaticCalculation.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, StaticCalculation.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400, StaticCalculation.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", StaticCalculation.Arrangement.LatticeGirders(21).Name)

        ' Bond results are read from Model.Results, not from StaticCalculation; both casts throw
        ' InvalidCastException if the results object lacks those interfaces.
        Dim ValuesList As IList(Of IBondProofValues) = DirectCast(DirectCast(Model.Results, IETAMultipleResults), IBondProofResults).BoundProofList
        ' Indices 0 to 9 are read below, so the list must hold at least ten sections. A shorter
        ' list fails at the indexer before the later sections are checked.
        Dim Values As IBondProofValues = ValuesList(0)

        ' lu = 1.5 · d = 195 for the first section, and each following one steps by b = 0.75 · d =
        ' 97.5 up to section 8 (975).
        Assert.AreEqual(195, Values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, Values.b.Value(Linear.mm), 0.0001)
        ' u = a + 2·b + π·lu = 960 + π · 195 = 1572.61; uStart and uEnd use lu ∓ b/2 (146.25 and
        ' 243.75 mm), giving 1419.46 and 1725.76.
        Assert.AreEqual(1572.61056745001, Values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1419.45792558751, Values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1725.76320931251, Values.uEnd.Value(Linear.mm), 0.0001)
        ' Au = b · u = 97.5 · 1572.61 = 153329 mm² = 0.15333 m².
        Assert.AreEqual(0.153329530326376, Values.Au.Value(Surface.m2), 0.0001)
        ' Within every section the stress falls from start to end (veda > ved > vede), while the
        ' perimeter grows from uStart to uEnd.
        Assert.AreEqual(3.50184294087884, Values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(3.15611155602401, Values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.87130590970332, Values.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c is 0.408 in all ten sections. vRd_c + vRd_sy_MT = 0.408 + 0.232164 = 0.640164 is
        ' the base that the later demand figures subtract from ved.
        Assert.AreEqual(0.408, Values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' Check for this section: ved = 3.156 is below vRd_c + vRd_sy_HDB + vRd_sy_MT = 0.408 +
        ' 4.118 + 0.232 = 4.758, so no further reinforcement is asked for and both demand values
        ' below are 0.
        Assert.AreEqual(4.1180443788558, Values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_MT and vRd_sy_ZT_1m are the same in all ten sections. Only vRd_sy_HDB, the
        ' stresses and the demand change from section to section.
        Assert.AreEqual(0.232163533334322, Values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Values.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Values is reassigned for each section, and every block below asserts the same properties
        ' in the same order as section 0.
        Values = ValuesList(1)

        ' Sections chain: uStart here is uEnd of section 0 (1725.76), and veda here is vede of
        ' section 0 (2.8713).
        Assert.AreEqual(292.5, Values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, Values.b.Value(Linear.mm), 0.0001)
        ' π · 292.5 = 918.92, so u = 960 + 918.92 = 1878.92. Each section adds π · 97.5 = 306.31
        ' to u, uStart and uEnd.
        Assert.AreEqual(1878.91585117501, Values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1725.76320931251, Values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2032.06849303752, Values.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 97.5 · 1878.916 = 183194 mm² = 0.183194 m².
        Assert.AreEqual(0.183194295489564, Values.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.87130590970332, Values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.63252761600753, Values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.42936972653418, Values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' ved = 2.633 is below 0.408 + 4.069 + 0.232 = 4.709, so there is again no demand.
        Assert.AreEqual(4.0685087581804, Values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Values.req_Distance_ZT.Value(Linear.mm), 0.0001)

        Values = ValuesList(2)

        Assert.AreEqual(390, Values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, Values.b.Value(Linear.mm), 0.0001)
        ' u = 960 + π · 390 = 960 + 1225.22 = 2185.22.
        Assert.AreEqual(2185.22113490002, Values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2032.06849303752, Values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2338.37377676252, Values.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.213059060652752, Values.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.42936972653418, Values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.25434280382027, Values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.10191950413637, Values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' ved = 2.254 is below 0.408 + 2.632 + 0.232 = 3.272, so both demand values stay 0.
        Assert.AreEqual(2.63201330608761, Values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Values.req_Distance_ZT.Value(Linear.mm), 0.0001)

        Values = ValuesList(3)

        Assert.AreEqual(487.5, Values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, Values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2491.52641862502, Values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2338.37377676252, Values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2644.67906048753, Values.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.24292382581594, Values.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.10191950413637, Values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.96793153383306, Values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.84917613824673, Values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB rises here (2.849 against 2.632 in section 2), so it does not fall steadily
        ' with lu. ved = 1.968 is still below 0.408 + 2.849 + 0.232 = 3.490.
        Assert.AreEqual(2.84948003401454, Values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Values.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Unlike sections 1 to 3, veda here (1.1063) is not the vede of section 3 (1.8492); the u
        ' values still chain.
        Values = ValuesList(4)

        Assert.AreEqual(585, Values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, Values.b.Value(Linear.mm), 0.0001)
        ' u = 960 + π · 585 = 2797.83. uStart still equals section 3's uEnd (2644.68), even though
        ' veda does not chain here.
        Assert.AreEqual(2797.83170235003, Values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2644.67906048753, Values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2950.98434421253, Values.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.272788590979128, Values.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.10634469809633, Values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.04291135417032, Values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.98590897947347, Values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' ved = 1.043 is below 0.408 + 2.389 + 0.232 = 3.029.
        Assert.AreEqual(2.38895891916144, Values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Values.req_Distance_ZT.Value(Linear.mm), 0.0001)

        Values = ValuesList(5)

        Assert.AreEqual(682.5, Values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, Values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3104.13698607503, Values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2950.98434421253, Values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3257.28962793754, Values.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.302653356142316, Values.Au.Value(Surface.m2), 0.0001)
        ' veda again equals the previous section's vede (0.98591 from section 4). From here the
        ' chain holds through section 8 and breaks again at section 9.
        Assert.AreEqual(0.98590897947347, Values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.934385695981459, Values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.88756864890806, Values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' ved = 0.934 is still below 0.408 + 0.952 + 0.232 = 1.592, but with a much smaller margin
        ' than in the earlier sections.
        Assert.AreEqual(0.951765153899749, Values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Values.req_Distance_ZT.Value(Linear.mm), 0.0001)

        Values = ValuesList(6)

        ' This section's range lu ∓ 48.75, from 731.25 to 828.75, contains 800, the distance the
        ' 800 mm front girders run from Y = −120 to −920. vRd_sy_HDB drops to 0.198 here and is 0
        ' from section 7 on.
        Assert.AreEqual(780, Values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, Values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3410.44226980004, Values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3257.28962793754, Values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3563.59491166254, Values.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.332518121305504, Values.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.88756864890806, Values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.844823809745777, Values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.805626144576395, Values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' Demand left for further reinforcement: req_vRd_sy_ZT = ved − (vRd_c + vRd_sy_HDB +
        ' vRd_sy_MT) = 0.844824 − (0.408 + 0.197632 + 0.232164) = 0.007028.
        Assert.AreEqual(0.197631798700713, Values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Non-zero only in sections 6 to 8; each value stays below vRd_sy_ZT_1m (0.2015) and comes
        ' with the 420 mm spacing.
        Assert.AreEqual(0.00702847771074219, Values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(420, Values.req_Distance_ZT.Value(Linear.mm), 0.0001)

        Values = ValuesList(7)

        ' The range lu ∓ 48.75, from 828.75 to 926.25, lies wholly beyond 800, and vRd_sy_HDB is 0
        ' from here on.
        Assert.AreEqual(877.5, Values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, Values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3716.74755352504, Values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3563.59491166254, Values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3869.90019538755, Values.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 97.5 · 3716.75 = 362383 mm² = 0.362383 m².
        Assert.AreEqual(0.362382886468692, Values.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.805626144576395, Values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.769537157865577, Values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.736187768530149, Values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' From here on the girders contribute nothing, so the demand is ved − 0.640164: 0.769537 −
        ' 0.640164 = 0.129373.
        Assert.AreEqual(0, Values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.129373624531255, Values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(420, Values.req_Distance_ZT.Value(Linear.mm), 0.0001)

        Values = ValuesList(8)

        Assert.AreEqual(975, Values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, Values.b.Value(Linear.mm), 0.0001)
        ' u = 960 + π · 975 = 960 + 3063.05 = 4023.05.
        Assert.AreEqual(4023.05283725005, Values.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3869.90019538755, Values.uStart.Value(Linear.mm), 0.0001)
        ' uEnd corresponds to lu + 48.75 = 1023.75. Section 9 starts at lu 1041.84, so 18.09 mm of
        ' lu lies in no section.
        Assert.AreEqual(4176.20547911255, Values.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.39224765163188, Values.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.736187768530149, Values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.705265097326918, Values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.676502161492565, Values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.705265 − 0.640164 = 0.065101.
        Assert.AreEqual(0.0651015639925963, Values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(420, Values.req_Distance_ZT.Value(Linear.mm), 0.0001)

        Values = ValuesList(9)

        ' lu leaves the 97.5 mm step here (975 + 97.5 would be 1072.5), but u still follows 960 +
        ' π·lu and uStart uses lu − 48.75 = 1041.84.
        Assert.AreEqual(1090.59, Values.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, Values.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4386.18953207849, Values.u.Value(Linear.mm), 0.0001)
        ' 4233.04 is not section 8's uEnd (4176.21). The u chain holds through sections 0 to 8 and
        ' breaks here.
        Assert.AreEqual(4233.03689021599, Values.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4539.342173941, Values.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 97.5 · 4386.19 = 427654 mm² = 0.427654 m², so b stays 97.5 even though lu has left
        ' the regular step.
        Assert.AreEqual(0.427653479377653, Values.Au.Value(Surface.m2), 0.0001)
        ' veda (0.66633) also differs from section 8's vede (0.67650), the second break in the
        ' stress chain after section 4.
        Assert.AreEqual(0.666331177611889, Values.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.640163314622532, Values.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.615661568773528, Values.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Values.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB stays 0, so only vRd_c + vRd_sy_MT = 0.640164 stand against ved = 0.640163.
        Assert.AreEqual(0, Values.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Values.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Values.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' ved − 0.640164 = 0.640163 − 0.640164 is slightly negative, and the asserted result is 0,
        ' so the demand is clamped at zero; the margin is far inside the tolerance.
        Assert.AreEqual(0, Values.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, Values.req_Distance_ZT.Value(Linear.mm), 0.0001)
    End Sub

End Class
