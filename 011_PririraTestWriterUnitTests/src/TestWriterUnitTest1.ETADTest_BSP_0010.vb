Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Contracts
Imports Pririra.Calculation.ETA
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports SellaVia.Data
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Partial Public Class TestWriterUnitTest1

    ''' <summary>
    ''' Checks the punching-shear run for an interior 900 × 900 mm column under a 210 mm slab, with
    ''' VEd 570 kN raised by 50 %. Every expected value is a fixed number with an absolute tolerance
    ''' of 0.0001, so any change to a formula must be checked against the worked figures below.
    ''' </summary>
    <TestMethod()>
    <TestCategory("FDB II")>
    Public Sub ETADTest_BSP_0010()
        ' Every setting below fills this one position object. The calculation sees it only after
        ' it is assigned to ViewController.Model, so all inputs must be set before that
        ' assignment.
        Dim m As New HDBPosition()

        m.Common.DesignCode = "ETAD"
        m.Common.UnitCase = 1
        m.Common.Product = EProduct.Pririra

        'Diagonals
        m.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        ' Compression is the load direction in both tests of this class.
        m.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        m.Pririra.JointParallelToFDB = False
        ' Both joint flags are off here. The second test sets JointPerpendicularToFDB, and there
        ' the 4 cm joint width shows up as a 40 mm gap between girder base points. No such gap
        ' appears in the positions asserted in this test.
        m.Pririra.JointPerpendicularToFDB = False
        ' The 4 cm loop appears as the "/ 4" in every girder name.
        m.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4.0
        m.Pririra.VerificationOfShear = True
        m.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        m.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        ' Every placed element is 400 or 600 mm, which lies within these 40 to 80 cm bounds.
        m.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0
        m.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0

        'Arrangement
        m.Pririra.ArrangeFdbIIConstructively = False
        m.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        ' Staggering is off. The asserted middle rows (±602 and ±512) place their elements at the
        ' same X values, 200 and 800 on the +X side, in each of the four rows.
        m.Pririra.ElementStaggering = False
        ' The enum member is spelled right in lower case and must be written as it stands.
        m.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.right
        m.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom
        m.Pririra.JointWidth.Value(Linear.cm) = 4.0
        m.Pririra.SurfaceRoughness = ESurfaceRoughness.verySmooth

        m.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
        ' fyk 500 sets As_Req(0) through 500 / 1.15 ≈ 434.78 N/mm².
        m.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        m.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        m.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8.0
        m.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        ' Depths and column sides are entered in cm but come back in mm, so h 21 reads as 210, dm
        ' 18 as d 180 and a, b 90 as 900.
        m.Geometry.Slab.h.Value(Linear.cm) = 21.0
        m.Geometry.Slab.dm.Value(Linear.cm) = 18.0
        ' a and b are equal, which gives a square 900 × 900 mm column, and the girder layout
        ' asserted below is symmetric about both X = 0 and Y = 0.
        m.Geometry.Column.a.Value(Linear.cm) = 90.0
        m.Geometry.Column.b.Value(Linear.cm) = 90.0
        ' c and e are both 0 here. The second test in this class sets e = 100 cm, which comes back
        ' as 1000 mm.
        m.Geometry.Column.c.Value(Linear.cm) = 0.0
        m.Geometry.Column.e.Value(Linear.cm) = 0.0
        ' No edge flag is set, so the column is interior. This agrees with the Rectangular inner
        ' and outer perimeter types asserted below.
        m.Geometry.Column.IsEdgeLeft = False
        m.Geometry.Column.IsEdgeRight = False
        m.Geometry.Column.IsEdgeUp = False
        m.Geometry.Column.IsEdgeDown = False
        m.Geometry.Column.IsAutoInfluence = True
        m.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        'Geometry
        m.Geometry.Slab.LX(Linear.cm) = 600.0
        m.Geometry.Slab.LY(Linear.cm) = 600.0
        ' This test uses the plain Slab type. The second test uses Composite and is the only one
        ' of the two that sets bond-proof inputs.
        m.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab

        'Loads
        m.Loads.StaticLoad.VEd.Value(Pointload.kN) = 570
        ' A 50 % increase gives BetaFactor 1 + 50 / 100 = 1.5, which multiplies VEd in As_Req(0).
        m.Loads.StaticLoad.LoadIncreasePercent = 50.0


        'rho, utilization
        m.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' CType throws InvalidCastException unless RhoProvider is a rhoSimple. This value returns
        ' as roh = 1 and enters vRdc1_m2 as 1 %.
        CType(m.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.0

        m.Geometry.Slab.Co.Value(Linear.cm) = 2.5
        m.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' The fck of 35 from this grade enters the resistances as 35^(1/3) and vmin as √35.
        m.Geometry.Slab.Concrete = "C35/45"

        'Arrangement
        m.Arrangement.AnchorChoice = "auto"
        m.Arrangement.Combinations.IsSpecialArrangement = False
        m.Arrangement.Combinations.ElementsArrangement = "auto"
        m.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
        ' GetCalcOption(Of IPerimeterOption) returns the perimeter option from the load's calc
        ' options. Here InnerOptions gets a named member, while the second test assigns the bare
        ' number 2 to the same property.
        m.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor
        ' Start takes no arguments, so this assignment is the only way the position reaches the
        ' calculation, and it must come before Start.
        Me.ViewController.Model = m

        'act
        Me.Calculation.Start()
        ' Each CType throws InvalidCastException if the strategy is not a MultipleCalculation or
        ' its StaticCalculation is not a CalculationEU.
        Dim calcEU As CalculationEU = CType(CType(Me.Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        'assert
        Assert.AreEqual(570, calcEU.VEd / 1000, 0.0001)
        Assert.AreEqual(1.5, calcEU.BetaFactor, 0.0001)
        ' Each length is asserted in mm although it was entered in cm, so a unit slip in the setup
        ' shows up here as a factor of 10.
        Assert.AreEqual(210, calcEU.h, 0.0001)
        Assert.AreEqual(180, calcEU.d, 0.0001)
        Assert.AreEqual(900, calcEU.a, 0.0001)
        Assert.AreEqual(900, calcEU.b, 0.0001)
        Assert.AreEqual(0, calcEU.c, 0.0001)
        Assert.AreEqual(0, calcEU.e, 0.0001)
        Assert.AreEqual(25, calcEU.co, 0.0001)
        Assert.AreEqual(25, calcEU.cu, 0.0001)
        ' The grade string comes back unchanged from the input.
        Assert.AreEqual("C35/45", calcEU.Concrete)
        Assert.AreEqual(1, calcEU.roh, 0.0001)
        ' 2160 equals 12 · d = 12 · 180. That is less than the column outline 4 · 900 = 3600 mm,
        ' so u0 here is not the full column perimeter.
        Assert.AreEqual(2160, calcEU.u0, 0.0001)
        ' u1 = u0 + 2π · 2d = 2160 + 4π · 180 ≈ 2160 + 2261.95 = 4421.95 mm. A change to d moves
        ' this value and every resistance built on it.
        Assert.AreEqual(4421.94671058465, calcEU.u1, 0.0001)
        ' kappa is 2 even though 1 + √(200 / 180) ≈ 2.054, so the value is held at 2 for this
        ' depth.
        Assert.AreEqual(2, calcEU.kappa, 0.0001)
        ' 0.12 = 0.18 / 1.5, and CRdc_a 0.1 = 0.15 / 1.5.
        Assert.AreEqual(0.12, calcEU.CRdc, 0.0001)
        ' The numbers fit CRdc · kappa · (100 · ρ · fck)^(1/3) with ρ = 1 % and fck = 35, which
        ' gives 0.12 · 2 · 35^(1/3) = 0.24 · 3.2711 ≈ 0.78506.
        Assert.AreEqual(0.785055914445261, calcEU.vRdc1_m2, 0.0001)
        ' min_vRdc_m_crit = vmin_m2 · d = 0.585662 · 180 ≈ 105.419. The same value recurs as
        ' min_vRdc_m_a because d and vmin are unchanged.
        Assert.AreEqual(105.419163343294, calcEU.min_vRdc_m_crit, 0.0001)
        ' This repeats the first VEd check with the same value and tolerance.
        Assert.AreEqual(570, calcEU.VEd / 1000, 0.0001)
        ' This equals 2.1 · vRdc1_m2 · u1 · d = 2.1 · 0.785056 · 4421.95 · 180 ≈ 1312218 N.
        Assert.AreEqual(1312.21770819536, calcEU.VRdmax / 1000, 0.0001)
        ' vmin_m2 = 0.035 · kappa^1.5 · √fck = 0.035 · 2.8284 · 5.9161 ≈ 0.58566.
        Assert.AreEqual(0.585662018573853, calcEU.vmin_m2, 0.0001)
        ' ua_req is larger than u1 (5749.74 against 4421.95 mm). It feeds ls_req and VRdc_a below,
        ' so a change here moves three asserted values at once.
        Assert.AreEqual(5749.73669189203, calcEU.ua_req, 0.0001)
        ' This follows from ua_req = u0 + 2π · (ls + 1.5d), so (5749.737 − 2160) / (2π) − 270 ≈
        ' 301.325 mm. ls_prov equals ls_req here.
        Assert.AreEqual(301.324725151062, calcEU.ls_req, 0.0001)
        Assert.AreEqual(301.324725151062, calcEU.ls_prov, 0.0001)
        Assert.AreEqual(0.1, calcEU.CRdc_a, 0.0001)
        ' This uses the same form as vRdc1_m2 with CRdc_a: 0.1 · 2 · 35^(1/3) ≈ 0.65421.
        Assert.AreEqual(0.654213262037718, calcEU.vRdc_a_m2, 0.0001)
        Assert.AreEqual(105.419163343294, calcEU.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a_m2 · ua_req · d = 0.654213 · 5749.737 · 180 ≈ 677080 N.
        Assert.AreEqual(677.080005247622, calcEU.VRdc_a / 1000, 0.0001)
        ' Expected to equal vmin_m2, because both follow 0.035 · kappa^1.5 · √fck with the same
        ' kappa and fck.
        Assert.AreEqual(0.585662018573853, calcEU.vmin_a_m2, 0.0001)

        'MinRhoMoments
        Assert.AreEqual(0.57, calcEU.MinRhoMoments, 0.0001)
        ' The combined value equals both directional values, since √(0.57 · 0.57) = 0.57. This is
        ' the same geometric-mean relation the second test shows with unequal X and Y values.
        Assert.AreEqual(0.57, calcEU.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.57, calcEU.MinRhoMomentsY, 0.0001)

        'As,req
        Assert.AreEqual(2, calcEU.As_Req.Count)
        ' 1966.5 = β · VEd · 1.15 / fyk = 1.5 · 570000 · 1.15 / 500, in mm² with forces in N.
        Assert.AreEqual(1966.5, calcEU.As_Req(0), 0.0001)
        Assert.AreEqual(719.773414850235, calcEU.As_Req(1), 0.0001)

        ' AsReq is checked separately from As_Req, so both lists must keep the same count and the
        ' same values.
        Assert.AreEqual(2, calcEU.AsReq.Count)
        Assert.AreEqual(1966.5, calcEU.AsReq(0), 0.0001)
        Assert.AreEqual(719.773414850235, calcEU.AsReq(1), 0.0001)

        ' The four entries rise by 72.8333 each, and the first equals As_Req(1). A change to
        ' As_Req(1) therefore shifts all four.
        Assert.AreEqual(4, calcEU.AsReqUaDelta1cm.Count)
        Assert.AreEqual(719.773414850235, calcEU.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(792.606748183568, calcEU.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(865.440081516902, calcEU.AsReqUaDelta1cm(2), 0.0001)
        ' The last entry is 719.7734 + 3 · 72.8333 = 938.2734.
        Assert.AreEqual(938.273414850235, calcEU.AsReqUaDelta1cm(3), 0.0001)

        'Arrangement

        'LatticeGirders
        Assert.AreEqual(24, calcEU.Arrangement.LatticeGirders.Count)

        'AsProv
        Assert.AreEqual(2, calcEU.Arrangement.AsProv.Count)
        ' Both provided areas exceed the required ones (3856.98 ≥ 1966.5 and 1858.63 ≥ 719.77),
        ' which agrees with IsSufficientReinforcement being True.
        Assert.AreEqual(3856.97900323976, calcEU.Arrangement.AsProv(0), 0.0001)
        ' The margins differ between entries: 3856.98 / 1966.5 ≈ 1.96, and 1858.63 / 719.77 ≈
        ' 2.58.
        Assert.AreEqual(1858.63338935124, calcEU.Arrangement.AsProv(1), 0.0001)

        ' These flags are asserted before the per-girder values, so a failed arrangement is
        ' reported here before any position mismatch further down.
        Assert.AreEqual(True, calcEU.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calcEU.Arrangement.IsSuccess)
        Assert.AreEqual(True, calcEU.Arrangement.IsSufficientReinforcement)
        ' Arrangement.ls_prov holds the same 301.325 mm as calcEU.ls_prov, read here through
        ' Value(Linear.mm).
        Assert.AreEqual(301.324725151062, calcEU.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' The row spacing asserted below stays within this limit: 512 − 307.2 = 204.8, 602 − 512 =
        ' 90 and 736.325 − 602 = 134.325 mm.
        Assert.AreEqual(204.8, calcEU.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' The zone D limit is twice the zone C limit: 409.6 = 2 · 204.8.
        Assert.AreEqual(409.6, calcEU.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Rectangular on both perimeters fits the square column with c = 0 and no edge flags set.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, calcEU.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, calcEU.OuterPerimeterType)
        ' The asserts index girders by position. The list runs by BasePoint.Y ascending, and
        ' within a row the +X girders come first, inner before outer, then their −X mirrors. A
        ' change in output order breaks these checks even when the layout is the same.
        Assert.AreEqual(200.0, calcEU.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' The outermost rows at Y = ±736.325 lie exactly 435 mm beyond ls_prov (301.325).
        Assert.AreEqual(-736.324725151062, calcEU.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction is a unit vector, and (1, 0) points along +X. Every girder in this test has
        ' Direction.Y 0, in line with the Horizontal girder direction set at the top.
        Assert.AreEqual(1.0, calcEU.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' 160 = h − co − cu = 210 − 25 − 25 mm, so slab thickness or either cover changes every
        ' height and name.
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' Girders 0 to 9 and 14 to 23 are neither in front of the column nor include diagonals.
        ' Only girders 10 to 13 differ.
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' The outermost rows hold a single 400 mm element on each side, reaching from X = ±200 to
        ' ±600.
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The name holds the height, the upper diagonal loop and the length, all in cm: 160 mm →
        ' 16, the 4 cm loop → 4, and 400 mm → 40.
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(0).Name)
        ' Girder 1 mirrors girder 0: it lies in the same row, with X negated and Direction.X −1.
        Assert.AreEqual(-200.0, calcEU.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-736.324725151062, calcEU.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcEU.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(1).Name)
        Assert.AreEqual(200.0, calcEU.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        ' This row lies 90 mm beyond the −512 row and 134.325 mm inside the outermost row.
        Assert.AreEqual(-602.0, calcEU.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcEU.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        ' The rows at ±602 and ±512 carry two elements per side, the 600 mm piece inner and the
        ' 400 mm piece outer, so each side reaches from 200 to 1200 mm.
        Assert.AreEqual(600.0, calcEU.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calcEU.Arrangement.LatticeGirders(2).Name)
        ' Girder 2 runs from X 200 to 800 (length 600) and this one starts at 800, so elements in
        ' a row meet end to end.
        Assert.AreEqual(800.0, calcEU.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-602.0, calcEU.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcEU.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(3).Name)
        ' Girders at negative X point along −X, which mirrors each +X partner about X = 0.
        Assert.AreEqual(-200.0, calcEU.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-602.0, calcEU.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcEU.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcEU.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calcEU.Arrangement.LatticeGirders(4).Name)
        ' −800 = −200 − 600, which is the far end of the inner 600 mm element on the −X side.
        Assert.AreEqual(-800.0, calcEU.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-602.0, calcEU.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcEU.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(5).Name)
        Assert.AreEqual(200.0, calcEU.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        ' The ±512 rows repeat the ±602 pattern exactly: 600 mm from ±200, then 400 mm from ±800.
        Assert.AreEqual(-512.0, calcEU.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcEU.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcEU.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calcEU.Arrangement.LatticeGirders(6).Name)
        Assert.AreEqual(800.0, calcEU.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-512.0, calcEU.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcEU.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(7).Name)
        Assert.AreEqual(-200.0, calcEU.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-512.0, calcEU.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcEU.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcEU.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calcEU.Arrangement.LatticeGirders(8).Name)
        Assert.AreEqual(-800.0, calcEU.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-512.0, calcEU.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcEU.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(9).Name)
        ' The front-of-column girders start at X = ±450 = a / 2, the column face, which matches
        ' DistanceToFaceOfColumn = 0. They are the only ones with IsIncludingDiagonals True.
        Assert.AreEqual(450.0, calcEU.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        ' 307.2 = 1.5 · MaxDistanceZoneC (204.8), and the next row at 512 lies exactly 204.8
        ' further out.
        Assert.AreEqual(-307.2, calcEU.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        ' These front girders run outward from the column face, from 450 to 850 on the +X side and
        ' from −450 to −850 on the −X side.
        Assert.AreEqual(1.0, calcEU.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, calcEU.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, calcEU.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(10).Name)
        Assert.AreEqual(-450.0, calcEU.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-307.2, calcEU.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcEU.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, calcEU.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, calcEU.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(11).Name)
        Assert.AreEqual(450.0, calcEU.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        ' The two front rows sit at ±307.2, inside the column's half width of 450 in Y. Every
        ' other row lies beyond ±450.
        Assert.AreEqual(307.2, calcEU.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcEU.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(True, calcEU.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, calcEU.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(12).Name)
        Assert.AreEqual(-450.0, calcEU.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(307.2, calcEU.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcEU.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(True, calcEU.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(True, calcEU.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(13).Name)
        ' From here the +Y rows copy the −Y rows with Y negated. Girders 14 to 17 match 6 to 9,
        ' girders 18 to 21 match 2 to 5, and girders 22 and 23 match 0 and 1 in X, direction,
        ' length and name.
        Assert.AreEqual(200.0, calcEU.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(512.0, calcEU.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcEU.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcEU.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calcEU.Arrangement.LatticeGirders(14).Name)
        Assert.AreEqual(800.0, calcEU.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(512.0, calcEU.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcEU.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(15).Name)
        Assert.AreEqual(-200.0, calcEU.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(512.0, calcEU.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcEU.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcEU.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calcEU.Arrangement.LatticeGirders(16).Name)
        Assert.AreEqual(-800.0, calcEU.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(512.0, calcEU.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcEU.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(17).Name)
        Assert.AreEqual(200.0, calcEU.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(602.0, calcEU.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcEU.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcEU.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calcEU.Arrangement.LatticeGirders(18).Name)
        Assert.AreEqual(800.0, calcEU.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(602.0, calcEU.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcEU.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(19).Name)
        Assert.AreEqual(-200.0, calcEU.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(602.0, calcEU.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcEU.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcEU.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calcEU.Arrangement.LatticeGirders(20).Name)
        Assert.AreEqual(-800.0, calcEU.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(602.0, calcEU.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcEU.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(21).Name)
        Assert.AreEqual(200.0, calcEU.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(736.324725151062, calcEU.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcEU.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(22).Name)
        ' Girder 23 closes the list and mirrors girder 22 about X = 0, just as girder 1 mirrors
        ' girder 0.
        Assert.AreEqual(-200.0, calcEU.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(736.324725151062, calcEU.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcEU.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcEU.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calcEU.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(False, calcEU.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcEU.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calcEU.Arrangement.LatticeGirders(23).Name)

    End Sub
End Class
