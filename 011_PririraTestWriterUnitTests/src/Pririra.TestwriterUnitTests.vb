Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project

Partial Public Class TestWriterUnitTest1


    ''' <summary>
    ''' Regression test for an interior square column under punching shear with FDB II lattice
    ''' girders. It pins the resistances, the required and provided reinforcement, and every placed
    ''' girder by list index. Reordering the girder list fails the test even if the layout itself is
    ''' unchanged.
    ''' </summary>
    <TestMethod,
     TestCategory("FDB II")>
    Sub ETADTest_BSP_0005()
        ' Geometry is entered in cm and the load in kN. The calculation reports lengths in mm and
        ' forces in N, so the asserts below expect values scaled by 10 and 1000.
        Dim mdata As HDBPosition = New HDBPosition()

#Region "Common"

        ' The results are later read by casting the calculation strategy to MultipleCalculation
        ' and its StaticCalculation to CalculationEU. Whatever strategy these Common settings lead
        ' to must have exactly that shape. Otherwise the casts after Calculation.Start throw
        ' InvalidCastException before any assert runs.
        mdata.Common.DesignCode = "ETAD"
        mdata.Common.UnitCase = 1
        mdata.Common.Product = EProduct.Pririra

#End Region

#Region "Pririra"

        ' Every asserted girder has Direction.Y = 0 and Direction.X = ±1, so all girders in this
        ' case run along X.
        mdata.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        mdata.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        ' Both joint flags are False, but the 40 mm JointWidth still separates the +20 and −20
        ' starts in every row that is not in front of the column. In the two front rows the
        ' girders start at X = ±200 instead, so no joint gap shows there.
        mdata.Pririra.JointParallelToFDB = False
        mdata.Pririra.JointPerpendicularToFDB = False
        ' This 5.0 cm value goes with UpperLoopOfDiagonalsInputOption.Manual, set a few lines
        ' further down. The second number in every asserted girder name, the "/ 5" in "FDB 16 / 5
        ' - 40", equals this 5.0 cm.
        mdata.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5.0
        mdata.Pririra.VerificationOfShear = False
        ' 3.9 cm reaches the calculation as 39 mm after the same cm-to-mm scaling as the other
        ' lengths. No assert in this test reads the value back directly, so its effect shows only
        ' through the asserted layout.
        mdata.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' Zero here matches the front-of-column girders 18 to 25, which start exactly at X = ±200.
        ' That is a/2 = 400 / 2 from the column centre, with no extra offset from the face.
        mdata.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        ' Every placed girder is 400, 600 or 800 mm long, which stays within these 40 cm and 80 cm
        ' limits.
        mdata.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        ' The longest asserted girders, 800 mm in rows ±352, sit exactly at this 80 cm maximum.
        ' The shortest, 400 mm, sit exactly at the 40 cm minimum, so the asserted layout uses both
        ' limits to the millimetre.
        mdata.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        ' In the asserted result no row is offset against another: every row not in front of the
        ' column begins at X = +20 and X = −20 on both sides of the joint. The rows at −Y and +Y
        ' carry the same X positions, lengths and directions.
        mdata.Pririra.ArrangeFdbIIConstructively = False
        mdata.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        mdata.Pririra.ElementStaggering = False
        ' A centred horizontal joint puts the 40 mm gap symmetric about X = 0. That is why the
        ' inner girder ends are at +20 and −20 rather than at 0 and −40.
        mdata.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        ' The layout is also symmetric about Y = 0. The +Y rows take the −Y rows in reverse row
        ' order, so row −972 pairs with row 972 and row −87.333 with row 87.333, while the order
        ' of girders within each row is kept.
        mdata.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        ' A 4.0 cm joint is 40 mm, the gap between the paired girders at X = +20 and X = -20 in
        ' every non-front row.
        mdata.Pririra.JointWidth.Value(Linear.cm) = 4.0
        mdata.Pririra.SurfaceRoughness = ESurfaceRoughness.Smooth
        mdata.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        ' With fyk = 500, the first required area is 759000 × 1.15 / 500 = 1745.7 mm².
        mdata.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500.0
        ' The FDB II steel uses the same 500 as fyk. MN/m² equals N/mm², so 500 enters the
        ' required-area arithmetic directly as 500 N/mm² against forces in N, giving areas in mm².
        mdata.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500.0
        ' Both diameters are entered in mm directly, unlike the cm inputs around them. No assert
        ' below reads them back.
        mdata.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8.0
        mdata.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12.0


#End Region

#Region "Geometry"

        ' ### Slab ###
        mdata.Geometry.Slab.h.Value(Linear.cm) = 21.0       'Thickness of slab (h) 
        ' d = 180 mm drives almost every derived value below, including u1, kappa, the 1.5d radius
        ' and the 135 mm row spacing.
        mdata.Geometry.Slab.dm.Value(Linear.cm) = 18.0      'Effective depth in x-direction (dx)
        ' ### Column ###
        mdata.Geometry.Column.a.Value(Linear.cm) = 40.0        'Rectangular column, Side length a
        ' With a = b = 400 mm the column is square, which gives u0 = 1600 mm and the same 200 mm
        ' half-width on all four sides. The front girders at X = ±200 rely on that half-width.
        mdata.Geometry.Column.b.Value(Linear.cm) = 40.0        'Rectangular column, Side length b
        ' c and e are zero, and the asserts read them back as 0.0.
        mdata.Geometry.Column.c.Value(Linear.cm) = 0.0         'Distance, column access 
        mdata.Geometry.Column.e.Value(Linear.cm) = 0.0         'Distance, column access 
        ' All four edge flags are false and Art is Inner, so the asserted layout mirrors across X
        ' = 0 and across Y = 0.
        mdata.Geometry.Column.IsEdgeLeft = False               'The column away from edge
        mdata.Geometry.Column.IsEdgeRight = False              'The column away from edge
        mdata.Geometry.Column.IsEdgeUp = False                 'The column away from edge
        mdata.Geometry.Column.IsEdgeDown = False               'The column away from edge
        mdata.Geometry.Column.IsAutoInfluence = True
        mdata.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0     'penetration depth of the FDB in masonry (twicethe value atleast 4cm)

        ' LX and LY take the unit as an argument of the property itself, not through .Value as the
        ' other lengths do. 600 cm is 6000 mm per side. The farthest asserted girder end is 820 +
        ' 400 = 1220 mm and the outermost row is at 972 mm, both far below that size.
        mdata.Geometry.Slab.LX(Linear.cm) = 600.0              'Slabsize in x direction
        mdata.Geometry.Slab.LY(Linear.cm) = 600.0              'Slabsize in y direction
        mdata.Geometry.Slab.SlabType = SlabTyp.Slab     'Slab type: 1 - Solid slab  2 - Formwork slab 3 - Slab with hollow space
        ' VEd stays at 690 kN in the results even though the 10 % increase is set next. The
        ' asserts show the increase carried separately as BetaFactor, not folded into data.VEd.
        mdata.Loads.StaticLoad.VEd.Value(Pointload.kN) = 690
        ' A 10 % increase gives BetaFactor 1.1, so β·VEd = 1.1 × 690 = 759 kN. The required areas
        ' and perimeters below use this value.
        mdata.Loads.StaticLoad.LoadIncreasePercent = 10.0
        mdata.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' DirectCast throws InvalidCastException unless RhoProvider is a rhoSimple. The Rho_Simple
        ' option is selected on the line above first. Rho is given in percent: 1.0 means 1 %.
        DirectCast(mdata.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.0      'Tensile reinforcment ratio rho_x of bottom side
        ' Girder height is h − co − cu = 210 − 25 − 25 = 160 mm, the Height asserted for every
        ' girder.
        mdata.Geometry.Slab.Co.Value(Linear.cm) = 2.5  'Covering Top Side
        mdata.Geometry.Slab.Cu.Value(Linear.cm) = 2.5  'Covering Bottom Side
        ' fck = 20 from C20/25 enters vRdc as 20^(1/3) = 2.714 and vmin as √20 = 4.472.
        mdata.Geometry.Slab.Concrete = "C20/25"
#End Region

#Region "Arrangement"
        ' AnchorChoice and ElementsArrangement are plain strings, not enum values. A misspelled
        ' "auto" would still compile, and only the asserted results would show the difference.
        mdata.Arrangement.AnchorChoice = "auto"
        mdata.Arrangement.Combinations.IsSpecialArrangement = False
        mdata.Arrangement.Combinations.ElementsArrangement = "auto"
        mdata.Arrangement.Art = HDBArt.Undefiniert
#End Region

#Region "Options"
        ' InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor
        ' further down.
        mdata.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 0
#End Region


        ' The model is handed over through the IController interface. Calculation.Start() on the
        ' next line then runs on this input.
        CType(ViewController, IController).Model = mdata

        ' Every assert below reads results straight after this call, with no wait or callback. The
        ' test therefore relies on Start finishing the whole calculation, including the girder
        ' arrangement, before it returns.
        Calculation.Start()

        ' Both DirectCasts throw InvalidCastException if the strategy is not a MultipleCalculation
        ' or its static calculation is not a CalculationEU.
        Dim data = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)
        ' data.VEd is in N, hence the division by 1000 to compare with the 690 kN input. The
        ' tolerance 0.0001 is absolute, i.e. 0.1 N after scaling.
        Assert.AreEqual(690, data.VEd / 1000, 0.0001)
        ' The 0.0001 tolerance on a factor near 1 is tight. A 10.01 % increase would already give
        ' 1.1001 and fail this assert, and it would also move β·VEd and every area and perimeter
        ' derived from 759 kN.
        Assert.AreEqual(1.1, data.BetaFactor, 0.0001)
        ' Lengths come back in mm: 21 cm becomes 210, 18 cm becomes 180, 40 cm becomes 400 and 2.5
        ' cm becomes 25.
        Assert.AreEqual(210.0, data.h, 0.0001)
        ' data.d equals the entered 18 cm exactly. It is not the h − cu = 210 − 25 = 185 mm that
        ' the covers alone would give, so d is an independent input in this case.
        Assert.AreEqual(180.0, data.d, 0.0001)
        Assert.AreEqual(400.0, data.a, 0.0001)
        Assert.AreEqual(400.0, data.b, 0.0001)
        ' Both values are zero, and zero times 10 is still zero. These two asserts would pass
        ' whatever unit scaling the calculation applied, unlike the a, b, h and d asserts around
        ' them.
        Assert.AreEqual(0.0, data.c, 0.0001)
        Assert.AreEqual(0.0, data.e, 0.0001)
        Assert.AreEqual(25.0, data.co, 0.0001)
        Assert.AreEqual(25.0, data.cu, 0.0001)
        ' The string is compared exactly, with no tolerance. "C20/25" has to come through
        ' unchanged, including its case and the slash.
        Assert.AreEqual("C20/25", data.Concrete)
        ' roh is a ratio given in percent, so unlike the lengths it is not multiplied by 10. It is
        ' read through the property spelled roh, while the input side set Rho.
        Assert.AreEqual(1.0, data.roh, 0.0001)
        ' u0 is the column perimeter: 2 × (400 + 400) = 1600 mm.
        Assert.AreEqual(1600.0, data.u0, 0.0001)
        ' u1 lies 2d from the column face: 1600 + 2π × 360 = 1600 + 2261.95 = 3861.95 mm.
        Assert.AreEqual(3861.94671058465, data.u1, 0.0001)
        ' For d = 180 mm, 1 + √(200/180) = 2.054. The asserted 2.0 is that value capped at 2.0.
        Assert.AreEqual(2.0, data.kappa, 0.0001)
        ' 0.12 equals 0.18 / 1.5. This coefficient feeds the inner value vRdc1_m2, while the outer
        ' perimeter uses its own CRdc_a.
        Assert.AreEqual(0.12, data.CRdc, 0.0001)
        ' 0.12 × 2.0 × (1.0 × 20)^(1/3) = 0.24 × 2.7144 = 0.65146, with rho taken in percent.
        Assert.AreEqual(0.651460227982777, data.vRdc1_m2, 0.0001)
        ' This is vmin_m2 × d: 0.44272 × 180 = 79.689. The same value is asserted for the outer
        ' perimeter.
        Assert.AreEqual(79.6893970362432, data.min_vRdc_m_crit, 0.0001)

        ' Same check as the first assert; VEd is not changed by the reinforcement design.
        Assert.AreEqual(690, data.VEd / 1000, 0.0001)
        ' 951.012 kN equals 2.1 × vRdc1 × d × u1 = 2.1 × 0.65146 × 180 × 3861.95 N.
        Assert.AreEqual(951.01197075416, data.VRdmax / 1000, 0.0001)
        ' 0.0525 / 1.5 × 2.0^1.5 × √20 = 0.035 × 2.8284 × 4.4721 = 0.44272.
        Assert.AreEqual(0.442718872423573, data.vmin_m2, 0.0001)

        ' ua_req = β·VEd / (vRdc_a × d) = 759000 / (0.54288 × 180) = 7767.17 mm.
        Assert.AreEqual(7767.16920169043, data.ua_req, 0.0001)
        ' ls_req follows from ua_req = u0 + 2π(ls + 1.5d): (7767.17 − 1600) / 2π − 270 = 981.54 −
        ' 270 = 711.54 mm. The provided length is asserted equal to the required one here.
        Assert.AreEqual(711.535077095032, data.ls_req, 0.0001)
        ' Because ls_prov equals ls_req, the outer perimeter at the provided length is exactly
        ' ua_req = 7767.17 mm. That is why VRdc_a further down comes out at β·VEd: 0.54288 × 180 ×
        ' 7767.17 ≈ 759000 N.
        Assert.AreEqual(711.535077095032, data.ls_prov, 0.0001)

        ' The outer perimeter uses the lower coefficient 0.1 instead of 0.12 for u1.
        Assert.AreEqual(0.1, data.CRdc_a, 0.0001)
        ' 0.1 × 2.0 × 20^(1/3) = 0.54288.
        Assert.AreEqual(0.542883523318981, data.vRdc_a_m2, 0.0001)
        ' 79.689 is below vRdc_a × d = 0.54288 × 180 = 97.72 N/mm. The minimum therefore does not
        ' govern on the outer perimeter, which matches ua_req having been computed from 0.54288.
        Assert.AreEqual(79.6893970362432, data.min_vRdc_m_a, 0.0001)
        ' VRdc_a is 759.000036 kN, which is β·VEd = 759 kN to within 0.04 N. The outer perimeter
        ' at ls_prov carries exactly the increased load.
        Assert.AreEqual(759.000035692014, data.VRdc_a / 1000, 0.0001)
        ' The outer vmin equals the inner one, 0.442719, because no reduced coefficient enters it
        ' as CRdc_a does for vRdc_a. min_vRdc_m_a above is this value times 180.
        Assert.AreEqual(0.442718872423573, data.vmin_a_m2, 0.0001)

        ' Three separate properties are pinned to the same 0.69. A change that splits the X and Y
        ' values fails here even if the combined value stays the same.
        Assert.AreEqual(0.69, data.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.69, data.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.69, data.MinRhoMomentsY, 0.0001)

        ' As_Req and AsReq are separate lists, and both are checked to hold the same five values
        ' in the same order.
        Assert.AreEqual(5, data.As_Req.Count)
        ' Entry 0 is β·VEd × 1.15 / fyk = 759000 × 1.15 / 500 = 1745.7 mm². Entries 1 to 3 are
        ' half of it, 872.85 mm².
        Assert.AreEqual(1745.7, data.As_Req(0), 0.0001)
        ' 872.85 = 1745.7 / 2 = 379500 × 1.15 / 500. Each of entries 1 to 3 therefore corresponds
        ' to half of β·VEd, 379.5 kN.
        Assert.AreEqual(872.85, data.As_Req(1), 0.0001)
        Assert.AreEqual(872.85, data.As_Req(2), 0.0001)
        Assert.AreEqual(872.85, data.As_Req(3), 0.0001)
        ' The last required area equals the first entry of AsReqUaDelta1cm, 672.64 mm².
        Assert.AreEqual(672.644570684433, data.As_Req(4), 0.0001)


        ' The count of AsReq is checked on its own. A change that alters the length of only one of
        ' the two lists is caught even while the other still holds five items.
        Assert.AreEqual(5, data.AsReq.Count)
        Assert.AreEqual(1745.7, data.AsReq(0), 0.0001)
        Assert.AreEqual(872.85, data.AsReq(1), 0.0001)
        Assert.AreEqual(872.85, data.AsReq(2), 0.0001)
        Assert.AreEqual(872.85, data.AsReq(3), 0.0001)
        Assert.AreEqual(672.644570684433, data.AsReq(4), 0.0001)

        ' The entries rise by a constant 64.6556 mm² per step, e.g. 672.6446 + 64.6556 = 737.3001.
        Assert.AreEqual(4, data.AsReqUaDelta1cm.Count)
        Assert.AreEqual(672.644570684433, data.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(737.300126239989, data.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(801.955681795544, data.AsReqUaDelta1cm(2), 0.0001)
        ' After three steps of 64.6556 the last entry, 866.61, is still below the 872.85 of
        ' As_Req(1) to As_Req(3). All four entries stay under the middle required areas.
        Assert.AreEqual(866.6112373511, data.AsReqUaDelta1cm(3), 0.0001)

        ' There are 44 girders in 22 rows. Each row at −Y has a mirror row at +Y with the same X
        ' positions, directions and lengths.
        Assert.AreEqual(44, data.Arrangement.LatticeGirders.Count)
        ' Each provided area is at least the required area at the same index: 3357.39 ≥ 1745.7,
        ' 2358.22 ≥ 872.85, 2248.14 ≥ 872.85, 2608.01 ≥ 872.85 and 1858.63 ≥ 672.64. This is what
        ' IsSufficientReinforcement asserts.
        Assert.AreEqual(5, data.Arrangement.AsProv.Count)
        ' Index 0 has the smallest ratio of provided to required area, 3357.39 / 1745.7 ≈ 1.92.
        ' The other four lie between about 2.58 (index 2) and 2.99 (index 3).
        Assert.AreEqual(3357.39259976763, data.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(2358.21979282337, data.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(2248.1388156246, data.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(2608.01299455944, data.Arrangement.AsProv(3), 0.0001)
        ' 1858.63 covers not only As_Req(4) = 672.64 but also the largest AsReqUaDelta1cm entry,
        ' 866.61.
        Assert.AreEqual(1858.63338935124, data.Arrangement.AsProv(4), 0.0001)

        ' The gaps between neighbouring rows in the asserted layout are 80, 135, 90 and 174.667
        ' mm. None is above the 174.667 mm of MaxDistanceZoneC or the 270 mm of MaxDistanceZoneD,
        ' and the largest gap equals MaxDistanceZoneC exactly.
        Assert.AreEqual(True, data.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, data.Arrangement.IsSuccess)
        Assert.AreEqual(True, data.Arrangement.IsSufficientReinforcement)
        ' Read through Linear.mm this gives the same 711.535 as data.ls_prov, so that value is in
        ' mm.
        Assert.AreEqual(711.535077095032, data.Arrangement.ls_prov.Value(Linear.mm), 0.0001)

        ' 174.667 mm is both the gap between the front rows at Y = ±87.333 (2 × 87.333) and the
        ' gap from row 87.333 to row 262.
        Assert.AreEqual(174.666666666667, data.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' 270 mm is 1.5 × d, the same radius added to ls in the ua relation above.
        Assert.AreEqual(270.0, data.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Both perimeter types come back as 0, the same number as the InnerOptions value set in
        ' the Options region.
        Assert.AreEqual(0, data.InnerPerimeterType)
        Assert.AreEqual(0, data.OuterPerimeterType)

        ' The list runs by ascending Y. Within a row come first the +X girders from the inside
        ' out, then the −X girders in the same order. The first row, at Y = −972, is the outermost
        ' one.
        Assert.AreEqual(20.0, data.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-972.0, data.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction.X = +1 means the girder runs from its BasePoint toward +X. With −1 on the
        ' other side, BasePoint is always the end nearer the joint, so this girder spans X = 20 to
        ' 420.
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' In this case IsFrontOfColumn and IsIncludingDiagonals always go together. Both are False
        ' for girders 0 to 17 and 26 to 43, and both are True for girders 18 to 25.
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' The outermost rows, at ±972, use the 400 mm minimum on both sides. Each side spans 400
        ' mm, from ±20 to ±420.
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' In every name the middle number is the height in cm (16 for 160 mm) and the last is the
        ' length in cm (40 for 400 mm).
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(0).Name)

        ' Girder 1 mirrors girder 0 across X = 0: BasePoint.X and Direction.X change sign and
        ' everything else stays. The same sign swap links every +X girder to its counterpart
        ' listed after the +X girders of the same row.
        Assert.AreEqual(-20.0, data.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-972.0, data.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(1).Name)

        ' Rows −892, −757, −622, −487 and −352 lie 135 mm apart, which is 0.75 × d.
        Assert.AreEqual(20.0, data.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        ' Y = −892 lies 80 mm inside the outermost row at −972. This first gap is shorter than the
        ' 135 mm gaps that follow it toward the column.
        Assert.AreEqual(-892.0, data.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        ' Row −892 uses 600 mm girders, spanning X = 20 to 620 on the +X side.
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(2).Name)

        ' Girder 3 is girder 2 reflected across X = 0 and spans X = −20 to −620.
        Assert.AreEqual(-20.0, data.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-892.0, data.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(3).Name)

        Assert.AreEqual(20.0, data.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        ' Row −757 goes back to the 400 mm minimum, ending at X = ±420 like the outermost row.
        Assert.AreEqual(-757.0, data.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(-20.0, data.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-757.0, data.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(5).Name)

        ' Row −622 is the first with two girders per side. Its +X pair, girders 6 and 7, comes
        ' before the −X pair, girders 8 and 9, so the row takes four list indices instead of two.
        Assert.AreEqual(20.0, data.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-622.0, data.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        ' The 600 mm girder comes first, nearest the joint, and the 400 mm girder continues it.
        ' Each side of this row covers 1000 mm, from ±20 to ±1020.
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(6).Name)

        ' This girder continues the one before it end to end: 20 + 600 = 620.
        Assert.AreEqual(620.0, data.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-622.0, data.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(7).Name)

        ' On the −X side the longer 600 mm girder is also the inner one, in the same order as on
        ' the +X side.
        Assert.AreEqual(-20.0, data.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-622.0, data.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(8).Name)

        ' This mirrors the previous continuation on the −X side: −20 − 600 = −620.
        Assert.AreEqual(-620.0, data.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-622.0, data.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(20.0, data.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        ' Row −487 again holds one 400 mm girder per side, ending at X = ±420.
        Assert.AreEqual(-487.0, data.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(-20.0, data.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-487.0, data.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(11).Name)

        ' Row −352 holds the longest girders: 800 mm from X = 20, then 400 mm from 820. That
        ' covers 1200 mm per side, out to X = ±1220, the widest reach of any row.
        Assert.AreEqual(20.0, data.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-352.0, data.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800.0, data.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", data.Arrangement.LatticeGirders(12).Name)

        ' This girder continues the one before it end to end: 20 + 800 = 820.
        Assert.AreEqual(820.0, data.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-352.0, data.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(13).Name)

        ' The −X side of row −352 repeats the +X lengths: 800 mm from −20, then the 400 mm girder
        ' from −820.
        Assert.AreEqual(-20.0, data.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-352.0, data.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(800.0, data.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", data.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(-820.0, data.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(-352.0, data.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(15).Name)

        ' Row −262 lies 90 mm (0.5 × d) from row −352 and 174.667 mm from the front row at
        ' −87.333.
        Assert.AreEqual(20.0, data.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(-262.0, data.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        ' Row −262 uses a single 600 mm girder per side, ending at X = ±620 like row −892.
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(16).Name)

        ' Girder 17 is the −X mirror of girder 16 and spans −20 to −620.
        Assert.AreEqual(-20.0, data.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-262.0, data.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(17).Name)

        ' The front-of-column girders start at X = ±200, which is a/2, so they begin at the column
        ' face with DistanceToFaceOfColumn = 0. Y = ±87.333 lies inside the 400 mm column width,
        ' so these rows leave the column faces directly. Only these eight girders have
        ' IsFrontOfColumn and IsIncludingDiagonals set to True.
        Assert.AreEqual(200.0, data.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        ' −87.333 is −262 / 3. Rows −262, −87.333, 87.333 and 262 split the 524 mm between ±262
        ' into three equal gaps of 174.667 mm.
        Assert.AreEqual(-87.3333333333333, data.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        ' Girder 18 runs from X = 200 to 800. With girder 19 this side reaches X = 1200, 20 mm
        ' short of the 1220 reached in rows ±352.
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(18).Name)

        ' This girder continues the one before it end to end: 200 + 600 = 800.
        Assert.AreEqual(800.0, data.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(-87.3333333333333, data.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(19).Name)

        ' Girder 20 is the −X counterpart of girder 18. It starts at the opposite column face,
        ' −200 = −a/2, and runs to −800.
        Assert.AreEqual(-200.0, data.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(-87.3333333333333, data.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(20).Name)

        ' Girder 21 continues girder 20 end to end, −200 − 600 = −800, and runs to −1200.
        Assert.AreEqual(-800.0, data.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(-87.3333333333333, data.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(21).Name)

        ' The +Y half begins here and repeats the −Y rows in mirror order, from the column
        ' outward.
        Assert.AreEqual(200.0, data.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        ' +87.333 mirrors −87.333. Girders 22 to 25 repeat girders 18 to 21 in the same X order,
        ' with only the sign of Y changed.
        Assert.AreEqual(87.3333333333333, data.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(22).Name)

        Assert.AreEqual(800.0, data.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(87.3333333333333, data.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(23).Name)

        ' The −X side of the +Y front row again starts at the column face, −200.
        Assert.AreEqual(-200.0, data.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(87.3333333333333, data.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(24).Name)

        Assert.AreEqual(-800.0, data.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(87.3333333333333, data.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, data.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(25).Name)

        ' Row 262 mirrors row −262: 600 mm girders on both sides of the 40 mm joint.
        Assert.AreEqual(20.0, data.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(262.0, data.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(26).Name)

        ' Girder 27 is the −X half of row 262 and spans −20 to −620.
        Assert.AreEqual(-20.0, data.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(262.0, data.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(27).Name)

        ' Row 352 mirrors row −352: an 800 mm girder followed end to end by a 400 mm girder
        ' starting at 820.
        Assert.AreEqual(20.0, data.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        Assert.AreEqual(352.0, data.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(800.0, data.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", data.Arrangement.LatticeGirders(28).Name)

        Assert.AreEqual(820.0, data.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(352.0, data.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(29).Name)

        ' The −X side of row 352 again starts with the 800 mm girder from −20, then the 400 mm
        ' girder from −820, ending at −1220.
        Assert.AreEqual(-20.0, data.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(352.0, data.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(800.0, data.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", data.Arrangement.LatticeGirders(30).Name)

        Assert.AreEqual(-820.0, data.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(352.0, data.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(31).Name)

        ' Row 487 mirrors row −487, with 400 mm on each side ending at X = ±420.
        Assert.AreEqual(20.0, data.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
        Assert.AreEqual(487.0, data.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(32).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(32).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(32).Name)

        Assert.AreEqual(-20.0, data.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
        Assert.AreEqual(487.0, data.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(33).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(33).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(33).Name)

        ' Row 622 mirrors row −622: a 600 mm girder from ±20 is followed by a 400 mm girder from
        ' ±620.
        Assert.AreEqual(20.0, data.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
        Assert.AreEqual(622.0, data.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(34).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(34).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(34).Name)

        Assert.AreEqual(620.0, data.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
        Assert.AreEqual(622.0, data.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(35).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(35).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(35).Name)

        Assert.AreEqual(-20.0, data.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
        Assert.AreEqual(622.0, data.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(36).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(36).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(36).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(36).Name)

        ' −620 − 400 puts this girder's outer end at −1020, the same as girder 9 in row −622.
        Assert.AreEqual(-620.0, data.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
        Assert.AreEqual(622.0, data.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(37).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(37).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(37).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(37).Name)

        Assert.AreEqual(20.0, data.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
        ' Row 757 lies 135 mm beyond row 622 and holds 400 mm girders, like row −757.
        Assert.AreEqual(757.0, data.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(38).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(38).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(38).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(38).Name)

        Assert.AreEqual(-20.0, data.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
        Assert.AreEqual(757.0, data.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(39).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(39).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(39).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(39).Name)

        Assert.AreEqual(20.0, data.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
        ' Row 892 is 135 mm beyond row 757 and 80 mm inside row 972, the same gaps as on the −Y
        ' side.
        Assert.AreEqual(892.0, data.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(40).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(40).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(40).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(40).Name)

        Assert.AreEqual(-20.0, data.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
        Assert.AreEqual(892.0, data.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(41).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(41).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
        Assert.AreEqual(600.0, data.Arrangement.LatticeGirders(41).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", data.Arrangement.LatticeGirders(41).Name)

        ' The last row, at Y = 972, is the outermost and mirrors the first row at −972.
        Assert.AreEqual(20.0, data.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
        Assert.AreEqual(972.0, data.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, data.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(42).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(42).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(42).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(42).Name)

        ' Girder 43 is the last index: 44 girders give indices 0 to 43. A girder added or dropped
        ' anywhere shifts every later index, and the count assert above already fails before these
        ' position asserts are reached.
        Assert.AreEqual(-20.0, data.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
        Assert.AreEqual(972.0, data.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, data.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
        Assert.AreEqual(0.0, data.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, data.Arrangement.LatticeGirders(43).Height, 0.0001)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(43).IsFrontOfColumn)
        Assert.AreEqual(False, data.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
        Assert.AreEqual(400.0, data.Arrangement.LatticeGirders(43).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", data.Arrangement.LatticeGirders(43).Name)
    End Sub
End Class
