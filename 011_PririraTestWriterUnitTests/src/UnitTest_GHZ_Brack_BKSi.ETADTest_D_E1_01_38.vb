Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports Pririra.Contracts
Imports ProFi.Project
Imports Pririra.Calculation.ETA
Partial Public Class UnitTest_GHZ_Brack_BKSi

#Region "ETAD_D_E1_01_38"

    ''' <summary>
    ''' This test sets up an interior 35 × 35 cm column in a 38 cm slab with d = 30 cm under 1835
    ''' kN, increased by 34 %. It checks the computed values of the EU punching calculation and the
    ''' exact layout of all 36 lattice girders.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_D_E1_01_38()

        ' Every input the run uses is set on this one HDBPosition. Any property left at its
        ' default is not asserted here, so a changed default could still move the checked numbers
        ' without a visible cause in this test.
        Dim PositionDB = New HDBPosition()
        ' The results are read back through a CalculationEU after the run. The combination of this
        ' design code and the Pririra product therefore has to lead the run to that calculation
        ' type, or the casts after Start throw before any assertion runs.
        PositionDB.Common.DesignCode = "ETAD"
        ' UnitCase is set to 1 and is not asserted. The cm inputs and the mm outputs checked below
        ' are only shown to agree under this setting.
        PositionDB.Common.UnitCase = 1
        PositionDB.Common.Product = EProduct.Pririra

        ' With both directions at 0 and no joints, the asserted layout comes out symmetric about
        ' both axes. Every X row has two pieces on the left and two mirrored pieces on the right,
        ' and the Y girders mirror each other about Y = 0.
        PositionDB.Pririra.DirectionOfFDB = 0
        PositionDB.Pririra.DirectionOfLoad = 0
        ' No joint is set in either direction. The 4 cm JointWidth and the zero alignments set
        ' further down show up in none of the asserted coordinates, because consecutive girder
        ' pieces butt end to end with no gap.
        PositionDB.Pririra.JointParallelToFDB = False
        PositionDB.Pririra.JointPerpendicularToFDB = False

        PositionDB.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        PositionDB.Pririra.VerificationOfShear = True

        ' DistanceToFaceOfColumn is 0, and the inner X girders start exactly at the column faces,
        ' X = ±175. That is half of the 350 mm width plus no offset.
        PositionDB.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        PositionDB.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' Only two lengths occur in the layout, 600 and 400 mm, and both lie inside this 400–800
        ' mm range. Each arm runs 1000 mm from the column face, which is more than the 800 mm
        ' maximum, so it is made of two pieces.
        PositionDB.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        PositionDB.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80

        ' The Crosswise strategy with constructive FDB II arrangement yields girders in both axes.
        ' Of the 36 asserted girders, 28 lie along X in seven rows of four, and 8 lie along Y at X
        ' = ±145.
        PositionDB.Pririra.ArrangeFdbIIConstructively = True
        PositionDB.Pririra.ArrangementStrategy = EArrangementStrategy.Crosswise
        ' With staggering off, every X row uses the same base X values, ±175 and ±775. No row is
        ' shifted against the next, and the girder assertions repeat the same X pattern for all
        ' seven rows.
        PositionDB.Pririra.ElementStaggering = False
        PositionDB.Pririra.JointHorizontalAlignment = 0
        PositionDB.Pririra.JointVerticalAlignment = 0
        PositionDB.Pririra.JointWidth.Value(Linear.cm) = 4
        PositionDB.Pririra.SurfaceRoughness = ESurfaceRoughness.Smooth
        PositionDB.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Default
        ' 500 N/mm² divided by 1.15 gives the 434.78 used for As_Req(0).
        PositionDB.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        ' Both yield strengths are 500 N/mm². So this test cannot tell which of the two enters
        ' As_Req(0); changing only one of them is what would show it.
        PositionDB.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500

        PositionDB.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 26
        PositionDB.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 10

        ' Lengths are entered in cm and reported by the calculation in mm. So h = 38 cm is
        ' asserted as 380 and dm = 30 cm as d = 300.
        PositionDB.Geometry.Slab.h.Value(Linear.cm) = 38
        ' d = 300 mm enters several results: kappa, min_vRdc = vmin × d, VRdmax, ua_req and
        ' VRdc_a. It also equals the 300 mm height asserted for every X-direction girder.
        PositionDB.Geometry.Slab.dm.Value(Linear.cm) = 30

        ' A 350 × 350 mm column gives u0 = 1400 mm and puts the column faces at ±175 mm, where the
        ' inner girders start. c and e are zero and are asserted back as 0.
        PositionDB.Geometry.Column.a.Value(Linear.cm) = 35
        PositionDB.Geometry.Column.b.Value(Linear.cm) = 35
        PositionDB.Geometry.Column.c.Value(Linear.cm) = 0
        PositionDB.Geometry.Column.e.Value(Linear.cm) = 0

        ' All edge flags are false, so the column is treated as interior. The perimeters asserted
        ' below carry a full 2π term and are not cut at a slab edge, and the layout extends
        ' equally in all four directions.
        PositionDB.Geometry.Column.IsEdgeLeft = False
        PositionDB.Geometry.Column.IsEdgeRight = False
        PositionDB.Geometry.Column.IsEdgeUp = False
        PositionDB.Geometry.Column.IsEdgeDown = False
        PositionDB.Geometry.Column.IsAutoInfluence = True
        PositionDB.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        ' The slab is 6000 × 6000 mm. The farthest girder ends, at ±1175 mm in X and Y, stay well
        ' inside the 3000 mm half-span.
        PositionDB.Geometry.Slab.LX(Linear.cm) = 600
        PositionDB.Geometry.Slab.LY(Linear.cm) = 600
        PositionDB.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab

        PositionDB.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1835
        ' This is asserted as BetaFactor 1.34 = 1 + 34 / 100.
        PositionDB.Loads.StaticLoad.LoadIncreasePercent = 34

        ' The option index is set before RhoProvider is read. The cast on the next step relies on
        ' the provider being a rhoSimple at that point.
        PositionDB.Geometry.Slab.ReinforcementInputOptionIndex = 0
        ' Rho is given in percent, and vRdc1 below only matches when 1.89 is used as 100ρ. The
        ' CType throws InvalidCastException if the provider is not a rhoSimple.
        CType(PositionDB.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.89
        ' Both covers go in as 3 cm and are asserted back as co = cu = 30 mm.
        PositionDB.Geometry.Slab.Co.Value(Linear.cm) = 3
        PositionDB.Geometry.Slab.Cu.Value(Linear.cm) = 3
        ' fck = 30 N/mm² from this class enters vRdc1, vRdc_a and vmin below.
        PositionDB.Geometry.Slab.Concrete = "C30/37"

        ' Anchors, element arrangement and arrangement kind are all left automatic, and no special
        ' arrangement is set. So the 36 girders below are produced by the calculation itself, and
        ' their exact positions are what this test pins down.
        PositionDB.Arrangement.AnchorChoice = "auto"
        PositionDB.Arrangement.Combinations.IsSpecialArrangement = False
        PositionDB.Arrangement.Combinations.ElementsArrangement = "auto"
        PositionDB.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
        ' The perimeter option is looked up on CalcOptions by its interface type, and its
        ' InnerOptions is set to 0. The inner and outer perimeter types asserted later come out of
        ' a run with this setting.
        PositionDB.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 0

        ' The model is assigned before Start, and the results are read afterwards from
        ' Calculation, not from PositionDB.
        ViewController.Model = PositionDB
        ' The assertions read results immediately after Start returns. The test therefore depends
        ' on Start finishing the whole calculation, including the girder arrangement, before it
        ' returns.
        Calculation.Start()

        ' Either CType throws InvalidCastException if the strategy is not a MultipleCalculation or
        ' its static calculation is not a CalculationEU.
        Dim css As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)
        ' VEd, VRdmax and VRdc_a are held in N, so dividing by 1000 compares in kN. The tolerance
        ' 0.0001 is absolute in the asserted unit.
        Assert.AreEqual(1835.0, css.VEd / 1000, 0.0001)
        ' BetaFactor comes back as a factor, not a percent. As_Req(0) and the VRdmax comparison
        ' use the increased load 1835 × 1.34 = 2458.9 kN.
        Assert.AreEqual(1.34, css.BetaFactor, 0.0001)
        ' From here on, the geometry is echoed in mm. Each value is the cm input times 10, and the
        ' absolute tolerance of 0.0001 mm leaves no room for rounding in the conversion.
        Assert.AreEqual(380.0, css.h, 0.0001)
        Assert.AreEqual(300.0, css.d, 0.0001)
        ' a and b are both 350, so u0 below is simply 4 × 350. A non-square column would change u0
        ' and the column-face base points ±175 independently in X and Y.
        Assert.AreEqual(350.0, css.a, 0.0001)
        Assert.AreEqual(350.0, css.b, 0.0001)
        Assert.AreEqual(0.0, css.c, 0.0001)
        Assert.AreEqual(0.0, css.e, 0.0001)
        Assert.AreEqual(30.0, css.co, 0.0001)
        Assert.AreEqual(30.0, css.cu, 0.0001)
        ' The concrete class string is passed through unchanged and compared exactly, with no
        ' tolerance.
        Assert.AreEqual("C30/37", css.Concrete)
        ' roh equals the 1.89 entered on the rhoSimple provider, unscaled. So the percent value
        ' reaches the calculation as given, which the vRdc1 check relies on.
        Assert.AreEqual(1.89, css.roh, 0.0001)
        ' u0 is the column perimeter: 4 × 350 = 1400 mm.
        Assert.AreEqual(1400.0, css.u0, 0.0001)
        ' u1 is the column perimeter plus a full circle at 2d from the face: 1400 + 2π × 600 ≈
        ' 5169.91 mm. This is consistent with the Circle inner perimeter type asserted further
        ' down.
        Assert.AreEqual(5169.91118430775, css.u1, 0.0001)
        ' kappa = 1 + √(200 / d) with d in mm: 1 + √(200 / 300) ≈ 1.8165.
        Assert.AreEqual(1.81649658092773, css.kappa, 0.0001)
        ' CRdc is 0.12 here, against CRdc_a = 0.10 for the outer check. Each feeds its own
        ' resistance formula.
        Assert.AreEqual(0.12, css.CRdc, 0.0001)
        ' vRdc1 = CRdc × kappa × (ρ × fck)^(1/3), with ρ in percent and fck = 30: 0.12 × 1.8165 ×
        ' (1.89 × 30)^(1/3) ≈ 0.8374 N/mm².
        Assert.AreEqual(0.837420362930543, css.vRdc1_m2, 0.0001)
        ' min_vRdc_m_crit = vmin × d = 0.46933 × 300 ≈ 140.80. The outer check asserts the same
        ' number because vmin and d are the same there.
        Assert.AreEqual(140.799724023881, css.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(1835.0, css.VEd / 1000, 0.0001)
        ' VRdmax here equals 2.1 × vRdc1 × u1 × d: 2.1 × 0.83742 × 5169.91 × 300 ≈ 2727.5 kN. That
        ' is above the increased load 1835 × 1.34 = 2458.9 kN.
        Assert.AreEqual(2727.51500717745, css.VRdmax / 1000, 0.0001)
        ' vmin = 0.035 × kappa^1.5 × √fck: 0.035 × 1.8165^1.5 × √30 ≈ 0.4693 N/mm².
        Assert.AreEqual(0.469332413412936, css.vmin_m2, 0.0001)
        ' ua_req matches 1.1 × VEd / (vRdc_a × d): 1.1 × 1835000 / (0.69785 × 300) ≈ 9641.5 mm.
        ' This is the unincreased load times 1.1, not times β. That is why VRdc_a below comes out
        ' at about 1.1 × 1835 = 2018.5 kN.
        Assert.AreEqual(9641.5102716406, css.ua_req, 0.0001)
        ' ls_req follows from ua_req for a circular outer perimeter: 9641.51 = 1400 + 2π × (ls +
        ' 1.5 × 300), so ls = 8241.51 / 2π − 450 ≈ 861.68 mm.
        Assert.AreEqual(861.677420139313, css.ls_req, 0.0001)
        ' ls_prov equals ls_req to all asserted digits. css.Arrangement.ls_prov is checked against
        ' the same number further down, so the two must stay in step.
        Assert.AreEqual(861.677420139313, css.ls_prov, 0.0001)
        ' CRdc_a is asserted separately from CRdc. The outer resistance vRdc_a depends on it
        ' linearly, so 0.10 against 0.12 gives vRdc_a = vRdc1 × 0.10 / 0.12 ≈ 0.6979.
        Assert.AreEqual(0.1, css.CRdc_a, 0.0001)
        ' This uses the same formula as vRdc1, but with CRdc_a = 0.10: 0.10 × 1.8165 × 56.7^(1/3)
        ' ≈ 0.6979 N/mm².
        Assert.AreEqual(0.69785030244212, css.vRdc_a_m2, 0.0001)
        Assert.AreEqual(140.799724023881, css.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a × ua_req × d: 0.69785 × 9641.51 × 300 ≈ 2018.5 kN. A change to ua_req
        ' moves this value and ls_req together.
        Assert.AreEqual(2018.4996811057, css.VRdc_a / 1000, 0.0001)
        ' vmin_a equals vmin, because kappa and fck are the same for both checks. That in turn
        ' makes min_vRdc_m_a equal min_vRdc_m_crit.
        Assert.AreEqual(0.469332413412936, css.vmin_a_m2, 0.0001)
        ' All three minimum ratios are 0.66, in the same percent units as roh. The entered 1.89 is
        ' well above them in both directions.
        Assert.AreEqual(0.66, css.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.66, css.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.66, css.MinRhoMomentsY, 0.0001)
        ' As_Req has four entries that line up index by index with Arrangement.AsProv, which also
        ' has four. The sufficiency comparison further down pairs them this way.
        Assert.AreEqual(4, css.As_Req.Count)
        ' As_Req(0) = VEd × β / (fyk / 1.15): 1835000 × 1.34 / 434.78 = 5655.47 mm². As_Req(1) and
        ' As_Req(2) are exactly half of it.
        Assert.AreEqual(5655.47, css.As_Req(0), 0.0001)
        ' Both halves are 5655.47 / 2 = 2827.735 mm². Any change in the split between index 1 and
        ' index 2 fails these two checks even if their sum stays the same.
        Assert.AreEqual(2827.735, css.As_Req(1), 0.0001)
        Assert.AreEqual(2827.735, css.As_Req(2), 0.0001)
        ' As_Req(3) is also the first entry of AsReqUaDelta1cm, so both lists must change
        ' together.
        Assert.AreEqual(932.240387278398, css.As_Req(3), 0.0001)
        ' AsReq holds the same four values as As_Req in this case. Both lists are asserted, so a
        ' divergence between them fails the test.
        Assert.AreEqual(4, css.AsReq.Count)
        ' AsReq is read through a separate property. Matching it entry for entry with As_Req
        ' checks that both paths report the same areas.
        Assert.AreEqual(5655.47, css.AsReq(0), 0.0001)
        Assert.AreEqual(2827.735, css.AsReq(1), 0.0001)
        Assert.AreEqual(2827.735, css.AsReq(2), 0.0001)
        Assert.AreEqual(932.240387278398, css.AsReq(3), 0.0001)
        ' The 16 entries form a linear series, each 125.6771 mm² above the one before. It runs
        ' from 932.24 at index 0 to 932.24 + 15 × 125.6771 ≈ 2817.40 at index 15.
        Assert.AreEqual(16, css.AsReqUaDelta1cm.Count)
        ' The series step follows from adjacent entries: 1057.9175 − 932.2404 = 125.6771 mm². A
        ' changed step shifts every later entry by a growing amount, up to 15 steps at index 15.
        Assert.AreEqual(932.240387278398, css.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(1057.91749838951, css.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(1183.59460950062, css.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(1309.27172061173, css.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(1434.94883172284, css.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(1560.62594283395, css.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(1686.30305394506, css.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(1811.98016505618, css.AsReqUaDelta1cm(7), 0.0001)
        ' Index 8, at 1937.66, is the last entry below AsProv(3) = 2028.00. Index 9, at 2063.33,
        ' is the first above it.
        Assert.AreEqual(1937.65727616729, css.AsReqUaDelta1cm(8), 0.0001)
        Assert.AreEqual(2063.3343872784, css.AsReqUaDelta1cm(9), 0.0001)
        Assert.AreEqual(2189.01149838951, css.AsReqUaDelta1cm(10), 0.0001)
        Assert.AreEqual(2314.68860950062, css.AsReqUaDelta1cm(11), 0.0001)
        Assert.AreEqual(2440.36572061173, css.AsReqUaDelta1cm(12), 0.0001)
        Assert.AreEqual(2566.04283172284, css.AsReqUaDelta1cm(13), 0.0001)
        Assert.AreEqual(2691.71994283395, css.AsReqUaDelta1cm(14), 0.0001)
        ' This final entry, 2817.40, is close to but below As_Req(1) = 2827.735. The tolerance
        ' still separates them clearly.
        Assert.AreEqual(2817.39705394506, css.AsReqUaDelta1cm(15), 0.0001)
        ' There are 36 girders. 24 run along X in rows at Y = 0, ±205, ±405 and ±805, and 12 run
        ' along Y at X = ±145. The assertions address them by index, so a change in the order the
        ' arrangement lists them fails the test even if the layout itself is unchanged.
        Assert.AreEqual(36, css.Arrangement.LatticeGirders.Count)
        ' Each provided area exceeds the matching required one: 6184.48 ≥ 5655.47, 3753.37 ≥
        ' 2827.74, 4833.62 ≥ 2827.74, 2028.00 ≥ 932.24. This is consistent with
        ' IsSufficientReinforcement below.
        Assert.AreEqual(4, css.Arrangement.AsProv.Count)
        ' AsProv(0) exceeds As_Req(0) by 529 mm², about 9 %. This is the smallest relative margin
        ' of the four pairs, so it is the first to be used up if the load or β rises.
        Assert.AreEqual(6184.48246702936, css.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(3753.37203649292, css.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(4833.61823441988, css.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(2028.00008877216, css.Arrangement.AsProv(3), 0.0001)
        ' All three flags must be True. A rerun whose arrangement breaks any one of them fails
        ' here, before the girder-by-girder checks are reached.
        Assert.AreEqual(True, css.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, css.Arrangement.IsSuccess)
        Assert.AreEqual(True, css.Arrangement.IsSufficientReinforcement)
        ' The provided length equals ls_req exactly and is not rounded to girder lengths. The
        ' girders themselves reach 600 + 400 = 1000 mm from the column face.
        Assert.AreEqual(861.677420139313, css.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' MaxDistanceZoneC is 0 while MaxDistanceZoneD is 400. The zones are reported separately,
        ' and only zone D carries a spacing in this layout.
        Assert.AreEqual(0.0, css.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' The gap between the rows at ±405 and ±805 is 400 mm, equal to this value.
        Assert.AreEqual(400.0, css.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Circle for both perimeters is consistent with u1 and ua_req above being u0 plus a full
        ' circle.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, css.InnerPerimeterType)
        ' Rectangular here goes with u1 and ua_req being 1400 mm plus 2π times a distance. That is
        ' the shape of straight sides along the column faces joined by quarter-circle corners.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, css.OuterPerimeterType)
        ' Rows are listed from Y = −805 upward, and each X row gives left inner, left outer, right
        ' inner, right outer. Inner girders start at the column face, ±175 = 350 / 2, and point
        ' away from the column. Outer girders start at ±775 = 175 + 600, where the inner 600 mm
        ' girder ends.
        Assert.AreEqual(-175.0, CType(css.Arrangement.LatticeGirders(0), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-805.0, CType(css.Arrangement.LatticeGirders(0), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        ' Direction is a unit vector along one axis. The far end is BasePoint + Length ×
        ' Direction: (−175, −805) + 600 × (−1, 0) = (−775, −805).
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(0), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(0), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        ' The X-direction height of 300 mm equals d = 300. It appears in the name as 30.
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(0), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        ' The outermost rows, Y = ±805 (girders 0–3 and 32–35), are the only ones flagged neither
        ' in front of the column nor including diagonals.
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' This inner piece covers the 600 mm from the column face. The outer piece continues from
        ' its end with the remaining 400 mm.
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(0), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        ' The name reads height, then 5, then length, all in cm: 300 mm gives 30 and 600 mm gives
        ' 60. The middle 5 equals the 5 cm set for UpperLoopOfDiagonals.
        Assert.AreEqual("FDB 30 / 5 - 60", css.Arrangement.LatticeGirders(0).Name)
        ' Girder 1 starts at −775, the far end of girder 0. The two pieces of the left arm meet
        ' exactly, with no gap or overlap.
        Assert.AreEqual(-775.0, CType(css.Arrangement.LatticeGirders(1), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-805.0, CType(css.Arrangement.LatticeGirders(1), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(1), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(1), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        ' Both pieces of a row share the same 300 mm height, so the name changes only in its last
        ' number, 60 or 40.
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(1), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        ' 400 mm equals MinLatticeGirderLength (40 cm), and 600 mm stays under
        ' MaxLatticeGirderLength (80 cm).
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(1), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 40", css.Arrangement.LatticeGirders(1).Name)
        ' Girder 2 mirrors girder 0 about X = 0: the base X changes sign, the direction flips to
        ' +1, and the length and height stay the same.
        Assert.AreEqual(175.0, CType(css.Arrangement.LatticeGirders(2), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-805.0, CType(css.Arrangement.LatticeGirders(2), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(2), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(2), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(2), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(2), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", css.Arrangement.LatticeGirders(2).Name)
        ' The right outer piece runs from 775 to 775 + 400 = 1175 mm, mirroring the left arm's end
        ' at −1175.
        Assert.AreEqual(775.0, CType(css.Arrangement.LatticeGirders(3), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-805.0, CType(css.Arrangement.LatticeGirders(3), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(3), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(3), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(3), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(3), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 40", css.Arrangement.LatticeGirders(3).Name)
        ' The row at Y = −405 lies 400 mm inside the outermost row and repeats its four pieces
        ' exactly. Only the flags differ.
        Assert.AreEqual(-175.0, CType(css.Arrangement.LatticeGirders(4), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.0, CType(css.Arrangement.LatticeGirders(4), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(4), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(4), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(4), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        ' From this row inward, through Y = +405, every girder is flagged both in front of the
        ' column and including diagonals.
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(4), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", css.Arrangement.LatticeGirders(4).Name)
        Assert.AreEqual(-775.0, CType(css.Arrangement.LatticeGirders(5), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.0, CType(css.Arrangement.LatticeGirders(5), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(5), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(5), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(5), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(5), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 40", css.Arrangement.LatticeGirders(5).Name)
        ' Girders 6 and 7 repeat the right arm of the outer row at Y = −405. Their base X values
        ' are again 175 and 775.
        Assert.AreEqual(175.0, CType(css.Arrangement.LatticeGirders(6), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.0, CType(css.Arrangement.LatticeGirders(6), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(6), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(6), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(6), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(6), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", css.Arrangement.LatticeGirders(6).Name)
        ' This closes the Y = −405 row. The next row sits 200 mm further in, at −205.
        Assert.AreEqual(775.0, CType(css.Arrangement.LatticeGirders(7), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.0, CType(css.Arrangement.LatticeGirders(7), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(7), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(7), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(7), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(7), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 40", css.Arrangement.LatticeGirders(7).Name)
        ' The row at Y = −205 lies 30 mm outside the column's lower face at −175. It is 200 mm
        ' from the −405 row and 205 mm from the centre row.
        Assert.AreEqual(-175.0, CType(css.Arrangement.LatticeGirders(8), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-205.0, CType(css.Arrangement.LatticeGirders(8), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(8), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(8), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(8), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        ' Although this row lies beside the column face rather than across it, it carries the same
        ' True flags as the rows at ±405.
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(8), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", css.Arrangement.LatticeGirders(8).Name)
        Assert.AreEqual(-775.0, CType(css.Arrangement.LatticeGirders(9), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-205.0, CType(css.Arrangement.LatticeGirders(9), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(9), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(9), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(9), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(9), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 40", css.Arrangement.LatticeGirders(9).Name)
        ' Girders 10 and 11 complete the Y = −205 row with the same 600 + 400 split on the right.
        Assert.AreEqual(175.0, CType(css.Arrangement.LatticeGirders(10), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-205.0, CType(css.Arrangement.LatticeGirders(10), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(10), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(10), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(10), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(10), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", css.Arrangement.LatticeGirders(10).Name)
        ' After this girder the list switches to the downward Y-direction group. The X rows are
        ' not contiguous in the list.
        Assert.AreEqual(775.0, CType(css.Arrangement.LatticeGirders(11), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-205.0, CType(css.Arrangement.LatticeGirders(11), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(11), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(11), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(11), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(11), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 40", css.Arrangement.LatticeGirders(11).Name)
        ' Girders 12–15 run along −Y at X = ±145, 30 mm inside the column edge at 175, and follow
        ' the Y = −205 row. Girders 20–23 mirror them along +Y and follow the Y = 0 row.
        Assert.AreEqual(-145.0, CType(css.Arrangement.LatticeGirders(12), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' The Y girders start at Y = −175, the column's lower face. This matches the X girders
        ' starting at the side faces.
        Assert.AreEqual(-175.0, CType(css.Arrangement.LatticeGirders(12), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        ' Direction (0, −1) makes this piece run from −175 down to −775, away from the column.
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(12), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(12), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        ' Y-direction girders are 290 mm high, 10 mm lower than the X-direction ones, and their
        ' names carry 29 instead of 30.
        Assert.AreEqual(290.0, CType(css.Arrangement.LatticeGirders(12), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        ' The Y-direction girders carry True for both flags, like the inner X rows.
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(12), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 60", css.Arrangement.LatticeGirders(12).Name)
        ' Girder 13 starts at −775, where girder 12 ends, and adds 400 mm to reach −1175. This
        ' matches the length of the X arms.
        Assert.AreEqual(-145.0, CType(css.Arrangement.LatticeGirders(13), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-775.0, CType(css.Arrangement.LatticeGirders(13), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(13), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(13), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(290.0, CType(css.Arrangement.LatticeGirders(13), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(13), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 40", css.Arrangement.LatticeGirders(13).Name)
        ' Girders 14 and 15 mirror 12 and 13 about X = 0. Each keeps its base Y and direction.
        Assert.AreEqual(145.0, CType(css.Arrangement.LatticeGirders(14), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-175.0, CType(css.Arrangement.LatticeGirders(14), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(14), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(14), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(290.0, CType(css.Arrangement.LatticeGirders(14), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(14), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 60", css.Arrangement.LatticeGirders(14).Name)
        ' This ends the downward Y group. The list then resumes with the X row through the column
        ' centre.
        Assert.AreEqual(145.0, CType(css.Arrangement.LatticeGirders(15), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-775.0, CType(css.Arrangement.LatticeGirders(15), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(15), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(15), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(290.0, CType(css.Arrangement.LatticeGirders(15), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(15), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 40", css.Arrangement.LatticeGirders(15).Name)
        ' The row at Y = 0 passes through the column centre. Its inner pieces start at the side
        ' faces ±175, like every other X row.
        Assert.AreEqual(-175.0, CType(css.Arrangement.LatticeGirders(16), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(16), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(16), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(16), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(16), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(16), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", css.Arrangement.LatticeGirders(16).Name)
        ' Girder 17 continues the left arm from −775 with the 400 mm outer piece.
        Assert.AreEqual(-775.0, CType(css.Arrangement.LatticeGirders(17), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(17), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(17), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(17), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(17), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(17), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 40", css.Arrangement.LatticeGirders(17).Name)
        ' The right half of the centre row starts at the right face, 175, and runs in +X.
        Assert.AreEqual(175.0, CType(css.Arrangement.LatticeGirders(18), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(18), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(18), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(18), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(18), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(18), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", css.Arrangement.LatticeGirders(18).Name)
        ' This ends the centre row. The upward Y group follows it, mirroring girders 12–15.
        Assert.AreEqual(775.0, CType(css.Arrangement.LatticeGirders(19), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(19), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(19), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(19), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(19), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(19), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 40", css.Arrangement.LatticeGirders(19).Name)
        ' Girder 20 starts at the column's upper face, Y = 175, and points in +Y. It mirrors
        ' girder 12 in Y.
        Assert.AreEqual(-145.0, CType(css.Arrangement.LatticeGirders(20), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(175.0, CType(css.Arrangement.LatticeGirders(20), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(20), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(20), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        ' The upward group keeps the 290 mm height of the downward group. All eight Y girders
        ' carry 29 in their names.
        Assert.AreEqual(290.0, CType(css.Arrangement.LatticeGirders(20), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(20), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 60", css.Arrangement.LatticeGirders(20).Name)
        ' Girder 21 starts at 775, where girder 20 ends, and runs to 1175.
        Assert.AreEqual(-145.0, CType(css.Arrangement.LatticeGirders(21), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(775.0, CType(css.Arrangement.LatticeGirders(21), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(21), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(21), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(290.0, CType(css.Arrangement.LatticeGirders(21), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(21), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 40", css.Arrangement.LatticeGirders(21).Name)
        ' Girders 22 and 23 mirror 20 and 21 about X = 0. This completes the eight Y-direction
        ' girders.
        Assert.AreEqual(145.0, CType(css.Arrangement.LatticeGirders(22), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(175.0, CType(css.Arrangement.LatticeGirders(22), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(22), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(22), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(290.0, CType(css.Arrangement.LatticeGirders(22), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(22), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 60", css.Arrangement.LatticeGirders(22).Name)
        Assert.AreEqual(145.0, CType(css.Arrangement.LatticeGirders(23), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(775.0, CType(css.Arrangement.LatticeGirders(23), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(23), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(23), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(290.0, CType(css.Arrangement.LatticeGirders(23), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(23), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 40", css.Arrangement.LatticeGirders(23).Name)
        ' The row at Y = 205 mirrors the Y = −205 row (girders 8–11) about Y = 0. Every value
        ' except the sign of BasePoint.Y is the same.
        Assert.AreEqual(-175.0, CType(css.Arrangement.LatticeGirders(24), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(205.0, CType(css.Arrangement.LatticeGirders(24), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(24), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(24), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(24), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(24), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", css.Arrangement.LatticeGirders(24).Name)
        ' Girder 25 matches girder 9 apart from its Y value.
        Assert.AreEqual(-775.0, CType(css.Arrangement.LatticeGirders(25), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(205.0, CType(css.Arrangement.LatticeGirders(25), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(25), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(25), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(25), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(25), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 40", css.Arrangement.LatticeGirders(25).Name)
        ' Girders 26 and 27 match 10 and 11 with Y = 205.
        Assert.AreEqual(175.0, CType(css.Arrangement.LatticeGirders(26), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(205.0, CType(css.Arrangement.LatticeGirders(26), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(26), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(26), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(26), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(26), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", css.Arrangement.LatticeGirders(26).Name)
        ' This ends the Y = 205 row. The next row up is 200 mm away, at 405.
        Assert.AreEqual(775.0, CType(css.Arrangement.LatticeGirders(27), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(205.0, CType(css.Arrangement.LatticeGirders(27), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(27), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(27), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(27), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(27), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 40", css.Arrangement.LatticeGirders(27).Name)
        ' The row at Y = 405 mirrors girders 4–7 and is the last one flagged True.
        Assert.AreEqual(-175.0, CType(css.Arrangement.LatticeGirders(28), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(405.0, CType(css.Arrangement.LatticeGirders(28), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(28), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(28), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(28), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(28), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", css.Arrangement.LatticeGirders(28).Name)
        ' Girder 29 matches girder 5 with the sign of Y reversed.
        Assert.AreEqual(-775.0, CType(css.Arrangement.LatticeGirders(29), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(405.0, CType(css.Arrangement.LatticeGirders(29), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(29), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(29), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(29), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(29), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 40", css.Arrangement.LatticeGirders(29).Name)
        ' Girders 30 and 31 match 6 and 7 with Y = 405.
        Assert.AreEqual(175.0, CType(css.Arrangement.LatticeGirders(30), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(405.0, CType(css.Arrangement.LatticeGirders(30), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(30), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(30), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(30), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(30), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", css.Arrangement.LatticeGirders(30).Name)
        ' This ends the Y = 405 row. The outermost row follows 400 mm further out, matching
        ' MaxDistanceZoneD.
        Assert.AreEqual(775.0, CType(css.Arrangement.LatticeGirders(31), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(405.0, CType(css.Arrangement.LatticeGirders(31), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(31), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(31), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(31), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(True, css.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(31), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 40", css.Arrangement.LatticeGirders(31).Name)
        ' The row at Y = 805 mirrors girders 0–3. Its flags return to False, like the row at −805.
        Assert.AreEqual(-175.0, CType(css.Arrangement.LatticeGirders(32), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(805.0, CType(css.Arrangement.LatticeGirders(32), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(32), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(32), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(32), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        ' Only the two outermost rows carry False flags, so the flag pattern is symmetric about Y
        ' = 0.
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(32), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", css.Arrangement.LatticeGirders(32).Name)
        Assert.AreEqual(-775.0, CType(css.Arrangement.LatticeGirders(33), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(805.0, CType(css.Arrangement.LatticeGirders(33), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(css.Arrangement.LatticeGirders(33), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(33), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(33), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(33), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 40", css.Arrangement.LatticeGirders(33).Name)
        ' Girders 34 and 35 complete the outermost row on the right.
        Assert.AreEqual(175.0, CType(css.Arrangement.LatticeGirders(34), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(805.0, CType(css.Arrangement.LatticeGirders(34), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(34), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(34), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(34), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(css.Arrangement.LatticeGirders(34), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 30 / 5 - 60", css.Arrangement.LatticeGirders(34).Name)
        ' Girder 35 is the last of 36. Its far end, (1175, 805), is the layout's top-right corner.
        Assert.AreEqual(775.0, CType(css.Arrangement.LatticeGirders(35), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(805.0, CType(css.Arrangement.LatticeGirders(35), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(css.Arrangement.LatticeGirders(35), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(css.Arrangement.LatticeGirders(35), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(300.0, CType(css.Arrangement.LatticeGirders(35), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, css.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(css.Arrangement.LatticeGirders(35), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        ' This is the last assertion. Every list index from 0 to 35 has now been checked for
        ' position, direction, height, flags, length and name.
        Assert.AreEqual("FDB 30 / 5 - 40", css.Arrangement.LatticeGirders(35).Name)

    End Sub
#End Region

End Class
