Option Explicit On

Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Pririra.Contracts
Imports Pririra.Calculation.ETA
Imports ProFi.Contracts.EnumDictionary
Imports SellaVia.Common
Imports houdini = SellaVia.Measurement
Imports SellaVia.Math
Imports ProFi.Project
Imports ProFi.Contracts
Imports System.Windows.Forms

Partial Public Class UnitTest_GHZ_Brack_BKSi

#Region "Test A-A BKSi"

    ''' <summary>
    ''' Runs one full punching calculation for an interior 350 x 350 mm column. It pins the
    ''' intermediate values, the reinforcement areas and every lattice girder to fixed figures, so
    ''' any change in formulas, rounding or girder order fails here.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_D_E1_01_36()

        ' The position is built entirely in code, so every input the calculation reads has to be
        ' set below.
        Dim project As New HDBPosition


        ' Inputs below are entered in cm, kN or MN/m2 through the unit accessors, but the results
        ' come back in mm and N. The asserts depend on that conversion.
        project.Common.DesignCode = "ETAD"
        ' The expected figures below belong to this exact combination of design code, unit case
        ' and product. Changing any one of the three means re-checking every asserted value, not
        ' only the ones that look related to it.
        project.Common.UnitCase = 1
        project.Common.Product = EProduct.Pririra

        ' Girders along x come out with Direction (±1, 0) and girders along y with (0, ±1). The
        ' asserted layout has 28 of the first kind and 8 of the second.
        project.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        ' No assert reads the load direction back. Any effect it has can only show through the
        ' computed resistances and the girder layout that are checked further down.
        project.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        ' Both joint flags are off. The joint alignments and the joint width set further down are
        ' still given values, but no assert below reads a joint-related result back.
        project.Pririra.JointParallelToFDB = False
        project.Pririra.JointPerpendicularToFDB = False
        ' Entered by hand, which is why the manual input option is set below. The 5 matches the
        ' middle figure in every asserted girder name.
        project.Pririra.UpperLoopOfDiagonals.Value(houdini.Linear.cm) = 5
        ' Not read back by any assert. The shear figures checked below are the only place where a
        ' change to this flag could show up.
        project.Pririra.VerificationOfShear = True
        ' Entered as 3.9 cm, so 39 mm once converted. No asserted coordinate is 39 mm from the
        ' column. The gaps in the layout below are 30 mm: the rows at y = ±205 and the girders at
        ' x = ±145 each sit 30 mm from the face at ±175.
        project.Pririra.DistanceBesideColumn.Value(houdini.Linear.cm) = 3.9
        ' With zero distance to the face, girder base points sit exactly on the column face, at
        ' ±175 mm from the centre of a 350 mm column.
        project.Pririra.DistanceToFaceOfColumn.Value(houdini.Linear.cm) = 0
        ' Only 600 and 400 mm girders are asserted, and both lie inside this 40 to 80 cm range.
        project.Pririra.MinLatticeGirderLength.Value(houdini.Linear.cm) = 40
        ' A single 1000 mm girder per side would exceed this 800 mm maximum, so the asserted
        ' layout uses 600 + 400 mm instead. The 400 mm pieces sit exactly on the 40 cm minimum
        ' above, so raising that minimum at all would rule them out.
        project.Pririra.MaxLatticeGirderLength.Value(houdini.Linear.cm) = 80
        project.Pririra.ArrangeFdbIIConstructively = True
        ' With this strategy the asserted layout mixes both axes. The y-direction girders lie only
        ' inside the column width, at x = ±145, and every x-direction row starts at the faces, x =
        ' ±175.
        project.Pririra.ArrangementStrategy = EArrangementStrategy.Crosswise
        ' This matches the layout below, where every x-direction row has the same base points:
        ' -175, -775, 175 and 775.
        project.Pririra.ElementStaggering = False
        ' The left and bottom alignments are set even though both joint flags are False. The
        ' asserted layout is mirror-symmetric about both axes, so nothing below tells left from
        ' right or bottom from top.
        project.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Left
        project.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom
        ' 4 cm converts to 40 mm. No asserted coordinate or length shows a 40 mm joint gap, which
        ' fits with both joint flags being off.
        project.Pririra.JointWidth.Value(houdini.Linear.cm) = 4
        project.Pririra.SurfaceRoughness = Contracts.ESurfaceRoughness.smooth
        project.Pririra.UpperLoopOfDiagonalsInputOption = Contracts.UpperLoopOfDiagonalsInputOption.Manual
        ' Both yield strengths go through the distributed-load unit in MN/m2. That unit carries
        ' the same number as N/mm2, so 500 MN/m2 is 500 N/mm2.
        project.Pririra.YieldStrengthFyk.Value(houdini.Distributedload.MN_m2) = 500
        project.Pririra.YieldStrengthFykFDBII.Value(houdini.Distributedload.MN_m2) = 500
        ' These two diameters are entered in mm, unlike the cm inputs around them. The accessor
        ' converts by the unit passed, so the number and the unit always have to change together.
        project.Pririra.DiameterTransverseReinforcement.Value(houdini.Linear.mm) = 26.0
        project.Pririra.DiameterLongitudinalReinforcement.Value(houdini.Linear.mm) = 10.0

        ' Comes back as h = 360 and d = 300 in mm. The value of d drives kappa, u1, vmin and every
        ' force derived from a stress.
        project.Geometry.Slab.h.Value(houdini.Linear.cm) = 36
        ' The 300 mm this gives for d appears in the worked values below as 2d = 600 mm in u1 and
        ' as 1.5d = 450 mm in ua_req.
        project.Geometry.Slab.dm.Value(houdini.Linear.cm) = 30
        ' a = b = 35 cm gives u0 = 4 x 350 = 1400 mm.
        project.Geometry.Column.a.Value(houdini.Linear.cm) = 35
        ' b equals a, so the column is square. The asserted layout below mirrors exactly across
        ' both the x and y axes.
        project.Geometry.Column.b.Value(houdini.Linear.cm) = 35
        project.Geometry.Column.c.Value(houdini.Linear.cm) = 0
        project.Geometry.Column.e.Value(houdini.Linear.cm) = 0
        ' All four edge flags are off, so the column is interior and its perimeter u0 is closed on
        ' all four sides.
        project.Geometry.Column.IsEdgeLeft = False
        project.Geometry.Column.IsEdgeRight = False
        project.Geometry.Column.IsEdgeUp = False
        project.Geometry.Column.IsEdgeDown = False
        project.Geometry.Column.IsAutoInfluence = True
        project.Geometry.Column.PenetrationDepth.Value(houdini.Linear.cm) = 0
        ' Both spans are 6000 mm. The girder field asserted below reaches 775 + 400 = 1175 mm from
        ' the column centre on every side, which is well inside these spans.
        project.Geometry.Slab.LX(houdini.Linear.cm) = 600.0
        project.Geometry.Slab.LY(houdini.Linear.cm) = 600.0
        project.Geometry.Slab.SlabType = SlabTyp.Slab

        ' Entered in kN. The calculation holds VEd in N, hence the division by 1000 in the
        ' asserts.
        project.Loads.StaticLoad.VEd.Value(houdini.Pointload.kN) = 1835
        ' Checked as BetaFactor = 1 + 34 / 100 = 1.34.
        project.Loads.StaticLoad.LoadIncreasePercent = 34.0

        ' Must stay before the cast below, because DirectCast throws InvalidCastException unless
        ' RhoProvider is a rhoSimple at that point.
        project.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' Rho is given as a percentage. The stress formulas below use 1.89 directly as 100 x rho,
        ' so entering 0.0189 here would change every resistance.
        DirectCast(project.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.89
        ' Co and Cu are checked as 30 mm each.
        project.Geometry.Slab.Co.Value(houdini.Linear.cm) = 3
        project.Geometry.Slab.Cu.Value(houdini.Linear.cm) = 3
        ' The 30 in this class is the fck used in the worked values below, for example sqrt(30) in
        ' vmin.
        project.Geometry.Slab.Concrete = "C30/37"

        ' The anchor choice and the element arrangement are left to the calculation. The 36
        ' girders asserted below are what that automatic choice produces for this input, so any
        ' change to its rules shows up there first.
        project.Arrangement.AnchorChoice = "auto"
        project.Arrangement.Combinations.IsSpecialArrangement = False
        project.Arrangement.Combinations.ElementsArrangement = "auto"
        project.Arrangement.Art = HDBArt.Undefiniert
        ' After the run, both the inner and the outer perimeter type are checked as
        ' DesignPerimeter.
        project.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor

        ' Assigned before Start so that the run below works on this position.
        Me.ViewController.Model = project

        ' The asserts read results straight after this call. They therefore rely on Start having
        ' finished the whole run, including the girder arrangement, by the time it returns.
        Me.Calculation.Start()

        ' Typed as CalculationEU so that every property read below binds to that type's members
        ' directly.
        Dim calcPerimetereBausystem As CalculationEU

        ' Both CType conversions throw InvalidCastException if the strategy is not a
        ' MultipleCalculation or its static part is not a CalculationEU. A change of strategy type
        ' therefore fails here, before any assert.
        calcPerimetereBausystem = CType(CType(Me.Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' VEd comes back unscaled. The 1.34 is held separately in BetaFactor and is not folded
        ' into VEd.
        Assert.AreEqual(1835.0, calcPerimetereBausystem.VEd / 1000, 0.0001)
        ' Each AreEqual with a delta passes when the gap between expected and actual is at most
        ' the delta. The 0.0001 is absolute and in the asserted unit, so where a value is divided
        ' by 1000 it allows 0.1 N.
        Assert.AreEqual(1.34, calcPerimetereBausystem.BetaFactor, 0.0001)

        ' Results are in mm: 36 cm becomes 360 and 30 cm becomes 300.
        Assert.AreEqual(360.0, calcPerimetereBausystem.h, 0.0001)
        Assert.AreEqual(300.0, calcPerimetereBausystem.d, 0.0001)

        ' The column sides come back in mm, like h and d. a and b are the only non-zero sides
        ' here, and c and e come back as entered.
        Assert.AreEqual(350.0, calcPerimetereBausystem.a, 0.0001)
        Assert.AreEqual(350.0, calcPerimetereBausystem.b, 0.0001)
        Assert.AreEqual(0, calcPerimetereBausystem.c, 0.0001)
        Assert.AreEqual(0, calcPerimetereBausystem.e, 0.0001)

        ' The covers come back in mm. Together, 30 + 30 = 60 is also the difference between h =
        ' 360 and d = 300.
        Assert.AreEqual(30.0, calcPerimetereBausystem.co, 0.0001)
        Assert.AreEqual(30.0, calcPerimetereBausystem.cu, 0.0001)

        ' Compared as a string with exact, case-sensitive equality. The concrete class must
        ' therefore come back spelled exactly as it was entered.
        Assert.AreEqual("C30/37", calcPerimetereBausystem.Concrete)

        ' Case providing Moments between u0 and ua,red = ua
        Assert.AreEqual(1.89, calcPerimetereBausystem.roh, 0.0001)
        ' u0 = 350 + 350 + 350 + 350 = 1400 mm.
        Assert.AreEqual(1400.0, calcPerimetereBausystem.u0, 0.0001)
        ' u1 = u0 + 2 x pi x 2d = 1400 + 4 x pi x 300 = 5169.911 mm.
        Assert.AreEqual(5169.91118430775, calcPerimetereBausystem.u1, 0.0001)
        ' kappa = 1 + sqrt(200 / d) = 1 + sqrt(200 / 300) = 1.8165, with d in mm.
        Assert.AreEqual(1.81649658092773, calcPerimetereBausystem.kappa, 0.0001)
        ' 0.12 is the first factor of the vRdc1 worked value below. Its outer-perimeter
        ' counterpart, CRdc_a, is 0.1.
        Assert.AreEqual(0.12, calcPerimetereBausystem.CRdc, 0.0001)
        ' vRdc1 = CRdc x kappa x (rho x fck)^(1/3) = 0.12 x 1.8165 x (1.89 x 30)^(1/3) = 0.12 x
        ' 1.8165 x 3.842 = 0.8374.
        Assert.AreEqual(0.837420362930543, calcPerimetereBausystem.vRdc1_m2, 0.0001)
        ' Equals vmin_m2 x d = 0.469332 x 300 = 140.7997. The same figure is asserted again for
        ' the outer perimeter.
        Assert.AreEqual(140.799724023881, calcPerimetereBausystem.min_vRdc_m_crit, 0.0001) 'kN/m2
        ' Repeats the VEd check from the top of the test.
        Assert.AreEqual(1835.0, calcPerimetereBausystem.VEd / 1000, 0.0001)
        ' VRdmax = 2.1 x vRdc1 x u1 x d = 2.1 x 0.83742 x 5169.911 x 300 = 2727515 N.
        Assert.AreEqual(2727.51500717745, calcPerimetereBausystem.VRdmax / 1000, 0.0001)
        ' vmin = 0.035 x kappa^1.5 x sqrt(fck) = 0.035 x 2.4483 x 5.4772 = 0.46933.
        Assert.AreEqual(0.469332413412936, calcPerimetereBausystem.vmin_m2, 0.0001)
        ' ua_req = u0 + 2 x pi x (ls_req + 1.5d) = 1400 + 2 x pi x (861.677 + 450) = 9641.510 mm.
        ' A change in ls_req therefore moves this value too.
        Assert.AreEqual(9641.5102716406, calcPerimetereBausystem.ua_req, 0.0001)
        ' The figures tie together in reverse: 1.1 x 1835000 / (0.69785 x 300) gives an ua_req of
        ' 9641.5 mm. Then (9641.5 - 1400) / (2 x pi) - 450 gives an ls_req of 861.68 mm.
        Assert.AreEqual(861.677420139313, calcPerimetereBausystem.ls_req, 0.0001)
        ' The provided length equals the required one exactly and is not rounded up.
        Assert.AreEqual(861.677420139313, calcPerimetereBausystem.ls_prov, 0.0001)
        ' 0.1 is 0.12 x 5/6, so vRdc_a is exactly 5/6 of vRdc1: 0.83742 x 5/6 = 0.69785.
        Assert.AreEqual(0.1, calcPerimetereBausystem.CRdc_a, 0.0001)
        ' Same form as vRdc1 with 0.1 instead of 0.12: 0.1 x 1.8165 x 3.842 = 0.6979.
        Assert.AreEqual(0.69785030244212, calcPerimetereBausystem.vRdc_a_m2, 0.0001)
        ' Also equals vmin_a_m2 x d = 0.469332 x 300 = 140.7997, because vmin and d are the same
        ' at both perimeters.
        Assert.AreEqual(140.799724023881, calcPerimetereBausystem.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a x ua_req x d = 0.69785 x 9641.51 x 300 = 2018500 N, which is 1.1 x 1835
        ' kN.
        Assert.AreEqual(2018.4996811057, calcPerimetereBausystem.VRdc_a / 1000, 0.0001)
        ' Same value as vmin_m2, since kappa and fck do not change between the two perimeters.
        Assert.AreEqual(0.469332413412936, calcPerimetereBausystem.vmin_a_m2, 0.0001)

        ' All three minimum ratios are 0.66, well below the 1.89 entered. The X and Y values agree
        ' with the combined value for this square column with equal spans.
        Assert.AreEqual(0.66, calcPerimetereBausystem.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.66, calcPerimetereBausystem.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.66, calcPerimetereBausystem.MinRhoMomentsY, 0.0001)

        ' The count is checked first so that a different size fails here, not with an index error
        ' below.
        Assert.AreEqual(4, calcPerimetereBausystem.As_Req.Count)
        ' Items 1 and 2 are each half of item 0: 5655.47 / 2 = 2827.735.
        Assert.AreEqual(5655.47, calcPerimetereBausystem.As_Req.Item(0), 0.0001)
        ' Items 1 and 2 are equal and together add back to item 0: 2827.735 + 2827.735 = 5655.47.
        Assert.AreEqual(2827.735, calcPerimetereBausystem.As_Req.Item(1), 0.0001)
        Assert.AreEqual(2827.735, calcPerimetereBausystem.As_Req.Item(2), 0.0001)
        ' Item 3 equals the first entry of AsReqUaDelta1cm.
        Assert.AreEqual(932.240387278398, calcPerimetereBausystem.As_Req.Item(3), 0.0001)

        ' AsReq is checked against the same four values as As_Req, so the two lists must stay
        ' identical.
        Assert.AreEqual(4, calcPerimetereBausystem.AsReq.Count)
        ' Same four figures, in the same order, as the As_Req checks above.
        Assert.AreEqual(5655.47, calcPerimetereBausystem.AsReq.Item(0), 0.0001)
        Assert.AreEqual(2827.735, calcPerimetereBausystem.AsReq.Item(1), 0.0001)
        Assert.AreEqual(2827.735, calcPerimetereBausystem.AsReq.Item(2), 0.0001)
        Assert.AreEqual(932.240387278398, calcPerimetereBausystem.AsReq.Item(3), 0.0001)

        ' Sixteen entries rising by a constant 125.6771 each: item i = 932.2404 + i x 125.6771,
        ' reaching 2817.3971 at i = 15.
        Assert.AreEqual(16, calcPerimetereBausystem.AsReqUaDelta1cm.Count)
        ' Item 0 is the start of the series, and item 3 of both required-area lists repeats it.
        Assert.AreEqual(932.240387278398, calcPerimetereBausystem.AsReqUaDelta1cm.Item(0), 0.0001)
        Assert.AreEqual(1057.91749838951, calcPerimetereBausystem.AsReqUaDelta1cm.Item(1), 0.0001)
        Assert.AreEqual(1183.59460950062, calcPerimetereBausystem.AsReqUaDelta1cm.Item(2), 0.0001)
        Assert.AreEqual(1309.27172061173, calcPerimetereBausystem.AsReqUaDelta1cm.Item(3), 0.0001)
        Assert.AreEqual(1434.94883172284, calcPerimetereBausystem.AsReqUaDelta1cm.Item(4), 0.0001)
        ' Worked step: item 5 = 932.2404 + 5 x 125.6771 = 1560.6259.
        Assert.AreEqual(1560.62594283395, calcPerimetereBausystem.AsReqUaDelta1cm.Item(5), 0.0001)
        Assert.AreEqual(1686.30305394506, calcPerimetereBausystem.AsReqUaDelta1cm.Item(6), 0.0001)
        Assert.AreEqual(1811.98016505618, calcPerimetereBausystem.AsReqUaDelta1cm.Item(7), 0.0001)
        Assert.AreEqual(1937.65727616729, calcPerimetereBausystem.AsReqUaDelta1cm.Item(8), 0.0001)
        Assert.AreEqual(2063.3343872784, calcPerimetereBausystem.AsReqUaDelta1cm.Item(9), 0.0001)
        ' Worked step: item 10 = 932.2404 + 10 x 125.6771 = 2189.0115.
        Assert.AreEqual(2189.01149838951, calcPerimetereBausystem.AsReqUaDelta1cm.Item(10), 0.0001)
        Assert.AreEqual(2314.68860950062, calcPerimetereBausystem.AsReqUaDelta1cm.Item(11), 0.0001)
        Assert.AreEqual(2440.36572061173, calcPerimetereBausystem.AsReqUaDelta1cm.Item(12), 0.0001)
        Assert.AreEqual(2566.04283172284, calcPerimetereBausystem.AsReqUaDelta1cm.Item(13), 0.0001)
        Assert.AreEqual(2691.71994283395, calcPerimetereBausystem.AsReqUaDelta1cm.Item(14), 0.0001)
        Assert.AreEqual(2817.39705394506, calcPerimetereBausystem.AsReqUaDelta1cm.Item(15), 0.0001)

        ' Checked before the index-by-index asserts so that a different girder count fails
        ' cleanly.
        Assert.AreEqual(36, calcPerimetereBausystem.Arrangement.LatticeGirders.Count)

        ' AsProv has the same four entries as As_Req and is compared with it index by index, so
        ' both lists must keep the same order.
        Assert.AreEqual(4, calcPerimetereBausystem.Arrangement.AsProv.Count)
        ' Each provided area is at least the required one at the same index (6129 >= 5655, 3712 >=
        ' 2828, 4801 >= 2828, 2028 >= 932), consistent with IsSufficientReinforcement below.
        Assert.AreEqual(6129.06731587925, calcPerimetereBausystem.Arrangement.AsProv.Item(0), 0.0001)
        ' Item 1 provides 3711.94 / 2827.735 = 1.31 times its required area. Item 0 gives 6129.07
        ' / 5655.47 = 1.08.
        Assert.AreEqual(3711.94317801359, calcPerimetereBausystem.Arrangement.AsProv.Item(1), 0.0001)
        ' Item 2 differs from item 1 even though both have the same required 2827.735. 4801.34 is
        ' 1.70 times that requirement.
        Assert.AreEqual(4801.33689787673, calcPerimetereBausystem.Arrangement.AsProv.Item(2), 0.0001)
        ' Item 3 provides 2028.00 against 932.24 required, about 2.18 times. This is the widest
        ' margin of the four.
        Assert.AreEqual(2028.00008877216, calcPerimetereBausystem.Arrangement.AsProv.Item(3), 0.0001)

        ' All three outcome flags must be True. They are checked before the girder-by-girder
        ' asserts, so a run whose arrangement reports failure stops here.
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.IsSuccess)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.IsSufficientReinforcement)

        ' Same value as ls_prov above, read through the arrangement with an explicit mm unit.
        Assert.AreEqual(861.677420139313, calcPerimetereBausystem.Arrangement.ls_prov.Value(houdini.Linear.mm), 0.0001)
        ' Zone C comes back as zero while zone D is 400 mm. Both are read with an explicit mm unit
        ' rather than through an implicit default.
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.MaxDistanceZoneC.Value(houdini.Linear.mm), 0.0001)
        ' 400 mm is the gap between the girder rows at y = ±405 and y = ±805 below.
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.MaxDistanceZoneD.Value(houdini.Linear.mm), 0.0001)


        ' Both perimeter types are checked as Rectangular for this interior square column with no
        ' edge flags set.
        Assert.AreEqual(PerimeterType.Rectangular, calcPerimetereBausystem.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.Rectangular, calcPerimetereBausystem.OuterPerimeterType)

        'Lattice Girders
        '1. LEFT
        Assert.AreEqual(-175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Girders are compared by index, so the test fixes the order in which the arrangement
        ' emits them, not just the layout. Each x-direction row lists its four girders at base x =
        ' -175, -775, 175, 775.
        Assert.AreEqual(-805.0, calcPerimetereBausystem.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction X is -1 for every girder whose base x is negative, so each one points away
        ' from the column. The girders on the positive side use +1.
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Every x-direction girder is 280 mm high, against the slab's h = 360 mm and d = 300 mm.
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' The outermost rows at y = ±805 are the only ones with IsFrontOfColumn and
        ' IsIncludingDiagonals both False. All other rows have both True.
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' The 600 mm girder starting at the face x = 175 ends at 775, where the 400 mm girder of
        ' the same row starts. Each side therefore carries 1000 mm of girders end to end.
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The name carries 28, 5 and 60, which match Height 280 mm, the 5 cm upper loop and Length
        ' 600 mm in cm.
        Assert.AreEqual("FDB 28 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(0).Name)

        ' This is the second girder of the row. Its base at -775 = -175 - 600 is where the first
        ' girder ends, and its 400 mm take it to -1175.
        Assert.AreEqual(-775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-805.0, calcPerimetereBausystem.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        ' The outer piece on each side is 400 mm, exactly the minimum girder length set above.
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(1).Name)

        ' This is the positive side of the same row. The base is on the face at x = 175 and the
        ' direction is +1.
        Assert.AreEqual(175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-805.0, calcPerimetereBausystem.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(2).Name)

        ' The outer positive piece starts at 175 + 600 = 775 and reaches 1175 with its 400 mm.
        Assert.AreEqual(775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-805.0, calcPerimetereBausystem.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(3).Name)

        '2. Top

        Assert.AreEqual(-175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        ' The rows are listed by y in the order -805, -405, -205, then the y-direction girders on
        ' the negative side, then 0, 205, 405, 805.
        Assert.AreEqual(-405.0, calcPerimetereBausystem.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        ' Same direction pattern as the first row: -1 on the negative side and +1 on the positive
        ' side.
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(4).Height, 0.0001)
        ' From this row inward, through to y = 405, every girder carries both flags True.
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(-775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.0, calcPerimetereBausystem.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.0, calcPerimetereBausystem.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.0, calcPerimetereBausystem.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(7).Name)

        '3. Bottom

        Assert.AreEqual(-175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        ' Rows at y = 0, ±205 and ±405 are 200 mm apart. The step out to ±805 is 400 mm.
        Assert.AreEqual(-205.0, calcPerimetereBausystem.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        ' This row at y = -205 lies 30 mm beyond the column face at -175, the closest any
        ' x-direction row gets to the face apart from the row at y = 0.
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        ' Same 600 then 400 mm split as the outer rows, so the row spacing changes but the lengths
        ' do not.
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(-775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-205.0, calcPerimetereBausystem.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-205.0, calcPerimetereBausystem.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-205.0, calcPerimetereBausystem.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(11).Name)

        '4.

        Assert.AreEqual(-145.0, calcPerimetereBausystem.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        ' The eight y-direction girders lie at x = ±145, inside the column width. They start at y
        ' = ±175 on the column face and point away from the column.
        Assert.AreEqual(-175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        ' Direction X is 0 and Y is -1, so these girders run along y and away from the column's
        ' negative face.
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        ' These girders are 10 mm lower than the x-direction ones (270 against 280), and their
        ' names carry 27 instead of 28.
        Assert.AreEqual(270.0, calcPerimetereBausystem.Arrangement.LatticeGirders(12).Height, 0.0001)
        ' They start on the face y = -175 and, like the inner x-direction rows, carry both flags
        ' True.
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(12).Name)

        ' This is the second girder in the same line: 175 + 600 = 775, followed by 400 mm.
        Assert.AreEqual(-145.0, calcPerimetereBausystem.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calcPerimetereBausystem.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        ' The same 600 + 400 mm split as the x-direction rows, covering 1000 mm from the face out
        ' to y = -1175.
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(13).Name)

        ' This is the second line of the pair, at x = +145, which is 290 mm from the first line at
        ' -145.
        Assert.AreEqual(145.0, calcPerimetereBausystem.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        ' Height follows the girder direction in this layout: every y-direction girder is 270 mm
        ' and every x-direction girder 280 mm.
        Assert.AreEqual(270.0, calcPerimetereBausystem.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        ' The lengths repeat the 600 then 400 order of the x = -145 line.
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(145.0, calcPerimetereBausystem.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(-775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calcPerimetereBausystem.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(15).Name)

        '5

        Assert.AreEqual(-175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        ' The row through the column axis at y = 0 starts at the column faces, x = ±175.
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        ' This row runs through the column axis, between the start points of the y-direction
        ' girders on either face.
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        ' The same split again: 600 mm from the face, then 400 mm out to x = -1175.
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(16).Name)

        Assert.AreEqual(-775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(17).Name)

        ' The positive half of the axis row starts on the face x = 175 and points in +x.
        Assert.AreEqual(175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(18).Name)

        Assert.AreEqual(775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        ' Still 280 mm, like every other girder whose direction is along x.
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(19).Name)

        '6

        Assert.AreEqual(-145.0, calcPerimetereBausystem.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        ' Mirror of the negative-y group: same x values, base y = 175 and 775, direction (0, 1).
        Assert.AreEqual(175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        ' Direction Y is +1 here, so these girders point away from the positive face at y = 175.
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calcPerimetereBausystem.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(20).Name)

        Assert.AreEqual(-145.0, calcPerimetereBausystem.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        ' The outer piece starts at 775 = 175 + 600, as on the negative side.
        Assert.AreEqual(775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calcPerimetereBausystem.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(21).Name)

        ' This is the x = +145 line on the positive side, 290 mm from the x = -145 line.
        Assert.AreEqual(145.0, calcPerimetereBausystem.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calcPerimetereBausystem.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        ' 600 mm again, paired with the 400 mm piece that follows at y = 775.
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(22).Name)

        Assert.AreEqual(145.0, calcPerimetereBausystem.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calcPerimetereBausystem.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(23).Name)

        '7

        Assert.AreEqual(-175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        ' Mirror of the row at y = -205. Same base x values, lengths and names.
        Assert.AreEqual(205.0, calcPerimetereBausystem.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        ' Same direction pattern as every x-direction row: -1 for the two girders at negative x.
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(24).Height, 0.0001)
        ' Both flags are True, as at y = -205.
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(24).Name)

        Assert.AreEqual(-775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(205.0, calcPerimetereBausystem.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(25).Name)

        Assert.AreEqual(175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(205.0, calcPerimetereBausystem.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        ' +1 for the two girders at positive x, matching every other row.
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(26).Name)

        Assert.AreEqual(775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(205.0, calcPerimetereBausystem.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(27).Name)

        '9)

        Assert.AreEqual(-175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        ' Mirror of the row at y = -405. It is the outermost row on this side that still has both
        ' flags True.
        Assert.AreEqual(405.0, calcPerimetereBausystem.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(28).Height, 0.0001)
        ' True, like every row inward of ±805.
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(28).Name)

        Assert.AreEqual(-775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(405.0, calcPerimetereBausystem.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        ' The outer 400 mm piece ends at x = -1175, the same reach as every other line in the
        ' layout.
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(29).Name)

        Assert.AreEqual(175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(405.0, calcPerimetereBausystem.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        ' 600 mm from the face, as in every row.
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(30).Name)

        Assert.AreEqual(775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(405.0, calcPerimetereBausystem.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(True, calcPerimetereBausystem.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(31).Name)

        '10)

        Assert.AreEqual(-175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
        ' Mirror of the first row at y = -805, again with both the front-of-column and diagonal
        ' flags False.
        Assert.AreEqual(805.0, calcPerimetereBausystem.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
        ' Same -1 direction for the negative-x girders as in the first row.
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(32).Height, 0.0001)
        ' False, like the four girders at y = -805. Together these eight are the only girders of
        ' the 36 with IsFrontOfColumn False.
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        ' The outer rows keep the 600 then 400 mm split, so their lengths match the inner rows
        ' even though their flags differ.
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(32).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(32).Name)

        Assert.AreEqual(-775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
        Assert.AreEqual(805.0, calcPerimetereBausystem.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(33).Height, 0.0001)
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(33).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(33).Name)

        Assert.AreEqual(175.0, calcPerimetereBausystem.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
        Assert.AreEqual(805.0, calcPerimetereBausystem.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(34).Height, 0.0001)
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calcPerimetereBausystem.Arrangement.LatticeGirders(34).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 60", calcPerimetereBausystem.Arrangement.LatticeGirders(34).Name)

        ' Index 35 is the last girder, which matches the count of 36 checked before the girder
        ' asserts.
        Assert.AreEqual(775.0, calcPerimetereBausystem.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
        Assert.AreEqual(805.0, calcPerimetereBausystem.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calcPerimetereBausystem.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calcPerimetereBausystem.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
        Assert.AreEqual(280.0, calcPerimetereBausystem.Arrangement.LatticeGirders(35).Height, 0.0001)
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, calcPerimetereBausystem.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        ' The final outer piece ends at 775 + 400 = 1175, the same reach as every other line in
        ' the layout.
        Assert.AreEqual(400.0, calcPerimetereBausystem.Arrangement.LatticeGirders(35).Length, 0.0001)
        Assert.AreEqual("FDB 28 / 5 - 40", calcPerimetereBausystem.Arrangement.LatticeGirders(35).Name)

    End Sub


#End Region

End Class
