Imports System.Windows.Forms
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Math.MoreMath
Imports SellaVia.Measurement
Imports SellaVia.TestWriter.Contracts
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project

Partial Public Class TestWriterUnitTest1
#Region "BSP-0003"
    ''' <summary>
    ''' 840-500-h21-co2.5_cu2.5
    ''' Zuschlag und Abstand: ls_prov Aufflug
    ''' </summary>
    <TestCategory("FDB II")>
    <TestMethod()>
    Public Sub ETADTest_BSP_0003()
        'Arange
        Dim hdbposition As New HDBPosition
        ' Inputs are entered in cm, kN and MN/m2. CalculationEU reports lengths in mm and forces
        ' in N, so the asserts compare 21 cm as 210 and 840 kN as VEd / 1000.
        hdbposition.Common.DesignCode = "ETAD"
        hdbposition.Common.UnitCase = 1
        ' All 52 girders asserted below carry an "FDB" name and run along ±x.
        hdbposition.Common.Product = EProduct.Pririra
        ' Setting the girders horizontal agrees with every asserted Direction being (1, 0) or (−1,
        ' 0). The rows are therefore stacked along Y, and every piece runs along X from its
        ' BasePoint.
        hdbposition.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        ' The load direction and the two joint flags below are not echoed by any assert. They act
        ' only through Start, so changing them can move any of the expected numbers further down.
        hdbposition.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        ' Neither joint flag is set, and every row asserted below is one unbroken chain per side.
        ' Pieces abut exactly: girder 6 ends at 20 + 800 = 820, where girder 7 starts, with no gap
        ' left between them.
        hdbposition.Pririra.JointParallelToFDB = False
        hdbposition.Pririra.JointPerpendicularToFDB = False
        ' The value 5 cm matches the "5" in every asserted girder name "FDB 16 / 5 - …". The "16"
        ' comes from the covers and the last number from the length.
        hdbposition.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        ' Shear verification is off. No shear-verification result is asserted, only the punching
        ' values, the reinforcement lists and the layout.
        hdbposition.Pririra.VerificationOfShear = False
        ' This is 3.9 cm, or 39 mm. No asserted coordinate equals 39. The beside-column chains
        ' start at x = ±20, so this distance does not appear directly in the expected layout.
        hdbposition.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' A distance of 0 matches the front-of-column girders starting at x = ±150 mm, exactly on
        ' the faces of the 300 mm column.
        hdbposition.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' These bounds are the 400 and 800 mm girder lengths seen below. Every asserted Length
        ' lies in 400..800 mm, and every name ends in that length in cm.
        hdbposition.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        ' No asserted piece is longer than 800 mm. Rows whose chain must reach farther than 820
        ' therefore use two pieces per side: 800 + 400 at Y = ±707 and ±437, and 800 + 600 at Y =
        ' ±212.
        hdbposition.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        ' The arrangement is computed, not built constructively. The counts, positions and lengths
        ' asserted below are the layout Start produces for these inputs.
        hdbposition.Pririra.ArrangeFdbIIConstructively = False
        ' With LeftRight the expected layout is made of mirrored pairs: each girder pointing +x
        ' has a twin at the negated X pointing −x.
        hdbposition.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        ' With staggering off, the +x and −x halves of each row start at the same |X| with the
        ' same lengths. For example, girder 18 starts at 20 with 800 mm and girder 20 starts at
        ' −20 with 800 mm.
        hdbposition.Pririra.ElementStaggering = False
        ' The joint alignment is Left and Bottom. No joints fall inside a chain in the expected
        ' layout, so the alignment has no asserted effect of its own here.
        hdbposition.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Left
        hdbposition.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom
        ' JointWidth is 4.0 cm = 40 mm. This equals the gap between the two beside-column chains,
        ' which start at x = −20 and x = +20.
        hdbposition.Pririra.JointWidth.Value(Linear.cm) = 4.0
        hdbposition.Pririra.SurfaceRoughness = Contracts.ESurfaceRoughness.smooth
        hdbposition.Pririra.UpperLoopOfDiagonalsInputOption = Contracts.UpperLoopOfDiagonalsInputOption.Default
        ' MN/m2 equals N/mm2, so 500 enters on the same scale as the mm² areas asserted for As_Req
        ' and AsProv. The FDB II yield strength below is set to the same 500.
        hdbposition.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        hdbposition.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        ' Both bar diameters are entered in mm, unlike the other lengths, which are entered in cm.
        hdbposition.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        hdbposition.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
        ' h and dm come back as 210 and 180 mm. d = 180 feeds u1, kappa, ua_req and the 1.5 · d =
        ' 270 mm zone D spacing.
        hdbposition.Geometry.Slab.h.Value(Linear.cm) = 21.0
        ' dm = 18 cm comes back as d = 180 mm, so h − d = 210 − 180 = 30 mm.
        hdbposition.Geometry.Slab.dm.Value(Linear.cm) = 18.0
        ' A centred 300 × 300 mm column with c = e = 0 gives u0 = 4 · 300 = 1200 mm, and the
        ' expected layout is symmetric about both axes.
        hdbposition.Geometry.Column.a.Value(Linear.cm) = (30.0)
        hdbposition.Geometry.Column.b.Value(Linear.cm) = (30.0)
        hdbposition.Geometry.Column.c.Value(Linear.cm) = (0.00)
        hdbposition.Geometry.Column.e.Value(Linear.cm) = (0.00)
        ' With no free edges, u1 and ua_req below are consistent with a full circular arc of 2π ·
        ' r around the column.
        hdbposition.Geometry.Column.IsEdgeLeft = False
        hdbposition.Geometry.Column.IsEdgeRight = False
        hdbposition.Geometry.Column.IsEdgeUp = False
        hdbposition.Geometry.Column.IsEdgeDown = False
        ' The column influence is automatic and there is no penetration depth. u0 therefore stays
        ' the plain outline of the 300 × 300 column.
        hdbposition.Geometry.Column.IsAutoInfluence = True
        hdbposition.Geometry.Column.PenetrationDepth.Value(Linear.cm) = (0.00)
        ' LX and LY are 600 cm = 6000 mm each. The largest asserted extents are 1420 in x (820 +
        ' 600 at Y = ±212) and 1057 in y.
        hdbposition.Geometry.Slab.LX(Linear.cm) = (600.0)
        hdbposition.Geometry.Slab.LY(Linear.cm) = (600.0)
        ' The slab type is a plain slab. Together with the four False edge flags, this gives the
        ' interior case that the perimeter values below are worked for.
        hdbposition.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab
        ' With LoadIncreasePercent 10 the design load is β · VEd = 1.1 · 840 = 924 kN, which is
        ' the value VRdc_a is matched to.
        hdbposition.Loads.StaticLoad.VEd.Value(Pointload.kN) = 840
        hdbposition.Loads.StaticLoad.LoadIncreasePercent = 10.0
        ' The DirectCast two lines down throws InvalidCastException unless RhoProvider is a
        ' rhoSimple at that point. Rho is in percent, so 1.3 enters the resistance as 100 · 0.013.
        hdbposition.Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Ratio
        'use Rho to avoid rounding for input of As
        DirectCast(hdbposition.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.3
        ' Covers of 25 mm top and bottom leave 210 − 25 − 25 = 160 mm. That is the Height of every
        ' girder and the "16" in its name.
        hdbposition.Geometry.Slab.Co.Value(Linear.cm) = 2.5
        hdbposition.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' Of this class only fck = 20 MN/m2 shows up in the numbers, e.g. sqrt(20) in vmin and 100
        ' · ρ · fck = 100 · 0.013 · 20 = 26 in vRdc1.
        hdbposition.Geometry.Slab.Concrete = "C20/25"
        ' AnchorChoice and ElementsArrangement below are both "auto", and the test sets no girder
        ' type or length anywhere. The 400, 600 and 800 mm mix asserted below is therefore chosen
        ' by Start within the 40 to 80 cm bounds.
        hdbposition.Arrangement.AnchorChoice = "auto"
        ' The special-arrangement path is off, so the layout follows the standard arrangement
        ' selected above.
        hdbposition.Arrangement.Combinations.IsSpecialArrangement = False
        hdbposition.Arrangement.Combinations.ElementsArrangement = "auto"
        ' With a one-way arrangement every girder below has Direction (±1, 0).
        hdbposition.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
        ' GetCalcOption(Of IPerimeterOption) fetches the perimeter option object by its type, and
        ' InnerOptions is then set to 0. With this setting, both InnerPerimeterType and
        ' OuterPerimeterType are expected to come back Rectangular.
        hdbposition.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 0

        ' Start takes no arguments, so the model has to be assigned before it runs.
        ViewController.Model = hdbposition
        'Act
        Calculation.Start()

        ' Both casts throw InvalidCastException if Start left a different strategy or static
        ' calculation type. The test then fails here, before any assert.
        Dim calculation_eu As CalculationEU = CType(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        'Assert
        ' Main Variables
        Assert.AreEqual(840, calculation_eu.VEd / 1000, 0.0001)
        ' BetaFactor = 1 + 10 / 100, from LoadIncreasePercent.
        Assert.AreEqual(1.1, calculation_eu.BetaFactor, 0.0001)
        ' Lengths come back in mm: 21 → 210, 18 → 180, 30 → 300 and 2.5 → 25. The tolerance of
        ' 0.0001 makes each of these an exact check in practice.
        Assert.AreEqual(210, calculation_eu.h, 0.0001)
        Assert.AreEqual(180, calculation_eu.d, 0.0001)
        ' a and b are both 300, and this square section is what makes the expected layout
        ' symmetric under mirroring in x and in y alike.
        Assert.AreEqual(300, calculation_eu.a, 0.0001)
        Assert.AreEqual(300, calculation_eu.b, 0.0001)
        ' c and e stay zero, matching the centred column. A nonzero offset would break the ±X and
        ' ±Y mirror pairs that the layout asserts rely on.
        Assert.AreEqual(0, calculation_eu.c, 0.0001)
        Assert.AreEqual(0, calculation_eu.e, 0.0001)
        ' The two covers are read back separately. Their sum of 50 is what separates h = 210 from
        ' the girder Height of 160.
        Assert.AreEqual(25, calculation_eu.co, 0.0001)
        Assert.AreEqual(25, calculation_eu.cu, 0.0001)
        ' The concrete grade is compared as a string with no tolerance, so it must match character
        ' for character.
        Assert.AreEqual("C20/25", calculation_eu.Concrete)
        ' roh stays in percent, as entered.
        Assert.AreEqual(1.3, calculation_eu.roh, 0.0001)
        ' u0 = 2 · (a + b) = 2 · (300 + 300) = 1200 mm. With no edges and no penetration, nothing
        ' is cut from this outline.
        Assert.AreEqual(1200, calculation_eu.u0, 0.0001)
        ' u1 = u0 + 2π · 2d = 1200 + 2π · 360 = 3461.947 mm.
        Assert.AreEqual(3461.94671058465, calculation_eu.u1, 0.0001)
        ' 1 + sqrt(200 / 180) = 2.054, so 2.0 is the capped size factor for d = 180 mm.
        Assert.AreEqual(2.0, calculation_eu.kappa, 0.0001)
        ' CRdc = 0.12 applies at the control perimeter u1. The outer perimeter uses CRdc_a = 0.1,
        ' asserted further down.
        Assert.AreEqual(0.12, calculation_eu.CRdc, 0.0001)
        ' vRdc1 = CRdc · kappa · (100 · ρ · fck)^(1/3) = 0.12 · 2 · 26^(1/3) = 0.24 · 2.9625 =
        ' 0.711 MN/m2.
        Assert.AreEqual(0.710999056417769, calculation_eu.vRdc1_m2, 0.0001)
        ' This equals vmin_m2 · d = 0.442719 · 180 = 79.689 N per mm of perimeter. The
        ' corresponding vRdc1 · d = 0.711 · 180 = 127.98 lies well above it.
        Assert.AreEqual(79.6893970362432, calculation_eu.min_vRdc_m_crit, 0.0001)
        ' VEd is checked again after the derived values and is still 840000 N. Reading the other
        ' results does not change the stored load.
        Assert.AreEqual(840, calculation_eu.VEd / 1000, 0.0001)
        ' VRdmax of 930.42 kN leaves a margin of about 6.4 kN over β · VEd = 924 kN.
        Assert.AreEqual(930.42463925664, calculation_eu.VRdmax / 1000, 0.0001)
        ' vmin = 0.035 · kappa^1.5 · sqrt(fck) = 0.035 · 2.828 · 4.472 = 0.4427 MN/m2. The same
        ' value is asserted for the outer perimeter as vmin_a_m2.
        Assert.AreEqual(0.442718872423573, calculation_eu.vmin_m2, 0.0001)
        ' ua_req is the outer perimeter at which VRdc_a reaches β · VEd: 924000 / (0.5925 · 180) ≈
        ' 8663.87 mm.
        Assert.AreEqual(8663.8696468272, calculation_eu.ua_req, 0.0001)
        ' ls_req = (ua_req − u0) / 2π − 1.5d = (8663.87 − 1200) / 6.2832 − 270 = 1187.91 − 270 =
        ' 917.91 mm.
        Assert.AreEqual(917.91136264801, calculation_eu.ls_req, 0.0001)
        ' The provided length equals the required one exactly in this case, with no rounding up.
        Assert.AreEqual(917.91136264801, calculation_eu.ls_prov, 0.0001)
        ' The outer perimeter uses 0.1 instead of 0.12. This gives vRdc_a = 0.1 · 2 · 26^(1/3) =
        ' 0.5925, five sixths of vRdc1.
        Assert.AreEqual(0.1, calculation_eu.CRdc_a, 0.0001)
        ' vRdc_a_m2 is in MN/m2, the same as vRdc1_m2, so the two can be compared directly: 0.5925
        ' against 0.7110.
        Assert.AreEqual(0.592499213681474, calculation_eu.vRdc_a_m2, 0.0001)
        ' This equals min_vRdc_m_crit because vmin_a_m2 equals vmin_m2 and d is the same 180. At
        ' the outer perimeter, vRdc_a · d = 0.5925 · 180 = 106.65 N/mm stays above 79.69.
        Assert.AreEqual(79.6893970362432, calculation_eu.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a · ua_req · d = 0.5925 · 8663.87 · 180 ≈ 924000 N, equal to 1.1 · 840 kN
        ' within the tolerance.
        Assert.AreEqual(924.000212754636, calculation_eu.VRdc_a / 1000, 0.0001)
        ' kappa and fck are the same at both perimeters, so vmin comes out identical for the outer
        ' perimeter.
        Assert.AreEqual(0.442718872423573, calculation_eu.vmin_a_m2, 0.0001)

        ' All three minimum ratios are 0.83, and the X and Y values agree with the combined value.
        ' The entered roh of 1.3 lies above them.
        Assert.AreEqual(0.83, calculation_eu.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.83, calculation_eu.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.83, calculation_eu.MinRhoMomentsY, 0.0001)

        ' As-Req
        Assert.AreEqual(7, calculation_eu.As_Req.Count)
        ' The first entry is exactly twice each of the next five: 2 · 1062.6 = 2125.2.
        Assert.AreEqual(2125.2, calculation_eu.As_Req(0), 0.0001)
        ' Entries 1 to 5 are all exactly 1062.6 mm². Only the first entry, twice as large, and the
        ' last entry, much smaller, differ from them.
        Assert.AreEqual(1062.6, calculation_eu.As_Req(1), 0.0001)
        Assert.AreEqual(1062.6, calculation_eu.As_Req(2), 0.0001)
        Assert.AreEqual(1062.6, calculation_eu.As_Req(3), 0.0001)
        Assert.AreEqual(1062.6, calculation_eu.As_Req(4), 0.0001)
        Assert.AreEqual(1062.6, calculation_eu.As_Req(5), 0.0001)
        ' The last entry equals AsReqUaDelta1cm(0), i.e. 318.0823.
        Assert.AreEqual(318.082325553894, calculation_eu.As_Req(6), 0.0001)

        ' AsReq
        Assert.AreEqual(7, calculation_eu.AsReq.Count)
        Assert.AreEqual(2125.2, calculation_eu.AsReq(0), 0.0001)
        Assert.AreEqual(1062.6, calculation_eu.AsReq(1), 0.0001)
        Assert.AreEqual(1062.6, calculation_eu.AsReq(2), 0.0001)
        Assert.AreEqual(1062.6, calculation_eu.AsReq(3), 0.0001)
        Assert.AreEqual(1062.6, calculation_eu.AsReq(4), 0.0001)
        Assert.AreEqual(1062.6, calculation_eu.AsReq(5), 0.0001)
        Assert.AreEqual(318.082325553894, calculation_eu.AsReq(6), 0.0001)

        ' As-Req-Ua-Delta-1cm
        Assert.AreEqual(10, calculation_eu.AsReqUaDelta1cm.Count)
        ' The first entry is the same value as the last As_Req and AsReq entry, 318.0823.
        Assert.AreEqual(318.082325553894, calculation_eu.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(396.793436665005, calculation_eu.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(475.504547776116, calculation_eu.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(554.215658887228, calculation_eu.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(632.926769998339, calculation_eu.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(711.63788110945, calculation_eu.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(790.348992220561, calculation_eu.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(869.060103331672, calculation_eu.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(947.771214442783, calculation_eu.AsReqUaDelta1cm(8), 0.0001)
        ' The last entry follows from the first and the step: 318.0823 + 9 · 78.7111 = 1026.4823.
        Assert.AreEqual(1026.48232555389, calculation_eu.AsReqUaDelta1cm(9), 0.0001)

        ' Arrangement
        Assert.AreEqual(52, calculation_eu.Arrangement.LatticeGirders.Count)
        ' Each AsProv(i) exceeds its AsReq(i), e.g. 4036.9 against 2125.2 and 1428.9 against
        ' 318.1, which agrees with IsSufficientReinforcement below.
        Assert.AreEqual(7, calculation_eu.Arrangement.AsProv.Count)
        Assert.AreEqual(4036.91609270719, calculation_eu.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(2538.15688229079, calculation_eu.Arrangement.AsProv(1), 0.0001)
        ' Index 2 has the smallest margin: 1998.35 / 1062.6 ≈ 1.88. Index 6 has the largest:
        ' 1428.90 / 318.08 ≈ 4.49.
        Assert.AreEqual(1998.34561388853, calculation_eu.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(2428.07590509202, calculation_eu.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(2927.66230856415, calculation_eu.Arrangement.AsProv(4), 0.0001)
        Assert.AreEqual(2248.1388156246, calculation_eu.Arrangement.AsProv(5), 0.0001)
        Assert.AreEqual(1428.90309814775, calculation_eu.Arrangement.AsProv(6), 0.0001)
        ' Every row step asserted below is at most 135 mm beside the column and 106 mm in front of
        ' it, within the zone limits of 270 and 106.
        Assert.AreEqual(True, calculation_eu.Arrangement.IsAllowableDistanceMaintained)
        ' IsSuccess is asserted together with the two flags around it. A layout that met the
        ' spacing but lacked reinforcement, or the reverse, would fail here.
        Assert.AreEqual(True, calculation_eu.Arrangement.IsSuccess)
        Assert.AreEqual(True, calculation_eu.Arrangement.IsSufficientReinforcement)
        ' Arrangement.ls_prov is a measured value and is read in mm here, unlike the plain doubles
        ' compared above.
        Assert.AreEqual(917.91136264801, calculation_eu.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' The zone C limit of 106 mm is exactly the Y step of the front rows at 0 and ±106, and on
        ' to the first beside-column rows at ±212. The zone D limit is 1.5 · d = 1.5 · 180 = 270
        ' mm.
        Assert.AreEqual(106, calculation_eu.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(270, calculation_eu.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Both perimeters are reported Rectangular for this square column with InnerOptions set to
        ' 0.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, calculation_eu.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, calculation_eu.OuterPerimeterType)

        ' Base points are in mm with the origin at the column centre: the front-of-column girders
        ' start at x = ±150, half of a = 300. The beside-column chains start at x = ±20.
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' The outermost row at |Y| = 1057 lies 1057 − 150 = 907 mm beyond the column face, inside
        ' ls_prov = 917.91 mm.
        Assert.AreEqual(-1057, calculation_eu.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' A girder covers BasePoint to BasePoint + Length · Direction. Girder 6 runs from 20 to 20
        ' + 800 = 820, which is exactly where girder 7 starts.
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Height 160 = h − co − cu = 210 − 25 − 25 mm, the same for all 52 girders.
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' This row lies at |Y| = 1057, far outside the column half-width of 150, so the girder is
        ' not in front of the column.
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' Length in mm matches the name suffix in cm: 400 for "- 40", 800 for "- 80", 600 for "-
        ' 60".
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(0).Name)
        ' This is the mirror of girder 0: X is negated and Direction.X is −1, with Y, length and
        ' type unchanged.
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-1057, calculation_eu.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(1).Name)
        ' Girders are listed row by row from the most negative Y upwards. Within a row, the +x
        ' pieces come first going outward, then the −x pieces. Every assert uses a fixed index, so
        ' any change in this order shifts all later indices.
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        ' This row is 1057 − 977 = 80 mm from the outermost row, the smallest row step in the
        ' layout.
        Assert.AreEqual(-977, calculation_eu.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        ' A single 800 piece per side brings this row out to 20 + 800 = 820, twice as far as the
        ' 400 pieces in the rows beside it.
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(2).Name)
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-977, calculation_eu.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(3).Name)
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        ' From here the rows step by 977 − 842 = 135 mm, and this step holds through Y = −302.
        Assert.AreEqual(-842, calculation_eu.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        ' Single 400 pieces per side reach 420 in this row. Rows with |Y| = 842, 572 and 1057 use
        ' this short form.
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(4).Name)
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-842, calculation_eu.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(5).Name)
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        ' At Y = −707, the first row with two pieces per side, 800 + 400 carry the +x chain to
        ' 1220.
        Assert.AreEqual(-707, calculation_eu.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(6).Name)
        ' A second girder continues the +x chain at 20 + 800 = 820, where girder 6 ends. The chain
        ' reaches 820 + 400 = 1220.
        Assert.AreEqual(820, calculation_eu.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-707, calculation_eu.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(7).Name)
        ' The −x chain of this row starts at −20, mirroring girder 6, and continues with girder 9
        ' at −820.
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-707, calculation_eu.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(8).Name)
        ' The −x chain mirrors the +x chain and ends at −820 − 400 = −1220.
        Assert.AreEqual(-820, calculation_eu.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-707, calculation_eu.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(9).Name)
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        ' This row is 707 − 572 = 135 mm in, and back to one 400 piece per side.
        Assert.AreEqual(-572, calculation_eu.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(10).Name)
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-572, calculation_eu.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(11).Name)
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        ' The row at Y = −437 repeats the 800 + 400 pattern of Y = −707, one 135 mm step later.
        Assert.AreEqual(-437, calculation_eu.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(12).Name)
        Assert.AreEqual(820, calculation_eu.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-437, calculation_eu.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(13).Name)
        ' The −x half mirrors girders 12 and 13, and its pieces are listed in the same outward
        ' order.
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-437, calculation_eu.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(14).Name)
        Assert.AreEqual(-820, calculation_eu.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(-437, calculation_eu.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(15).Name)
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        ' This row is 437 − 302 = 135 mm in, with a single 600 piece per side reaching 620.
        Assert.AreEqual(-302, calculation_eu.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        ' 600 mm pieces appear only in the rows at Y = ±302 and ±212, and they stay between the
        ' 400 and 800 mm limits.
        Assert.AreEqual(600, calculation_eu.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calculation_eu.Arrangement.LatticeGirders(16).Name)
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-302, calculation_eu.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600, calculation_eu.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calculation_eu.Arrangement.LatticeGirders(17).Name)
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        ' The step from −302 is 90 mm. At |Y| = 212 this row lies 212 − 150 = 62 mm beyond the
        ' column edge in y, the nearest beside-column row.
        Assert.AreEqual(-212, calculation_eu.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(18).Name)
        ' The second piece runs from 820 to 820 + 600 = 1420. This is the farthest x reached by
        ' any of the 52 girders, matched only by girders 21, 31 and 33.
        Assert.AreEqual(820, calculation_eu.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(-212, calculation_eu.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(600, calculation_eu.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calculation_eu.Arrangement.LatticeGirders(19).Name)
        ' The −x chain of Y = −212 mirrors girders 18 and 19: 800 from −20, then 600 from −820.
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(-212, calculation_eu.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(20).Name)
        Assert.AreEqual(-820, calculation_eu.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(-212, calculation_eu.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(600, calculation_eu.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calculation_eu.Arrangement.LatticeGirders(21).Name)
        ' Girders 22 to 29 are the only ones in front of the column (|Y| ≤ 106, inside the
        ' half-width of 150). They are also the only ones with IsIncludingDiagonals True, and they
        ' start at the column face, x = ±150.
        Assert.AreEqual(150, calculation_eu.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        ' The step from Y = −212 is 212 − 106 = 106 mm, exactly the zone C limit asserted for
        ' MaxDistanceZoneC.
        Assert.AreEqual(-106, calculation_eu.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(22).Name)
        ' The −x girder starts at the opposite column face, −150. The 300 mm between the two
        ' starting points is the column width a.
        Assert.AreEqual(-150, calculation_eu.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(-106, calculation_eu.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(23).Name)
        ' The row through the column centre runs 150 + 800 = 950 and then adds a 400 piece out to
        ' 1350, the farthest x reached.
        Assert.AreEqual(150, calculation_eu.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(24).Name)
        ' The second piece starts at 950 = 150 + 800, where girder 24 ends. It is the only second
        ' piece that does not start at ±820.
        Assert.AreEqual(950, calculation_eu.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(25).Name)
        ' The −x chain of the centre row mirrors girders 24 and 25: 800 from −150, then 400 from
        ' −950.
        Assert.AreEqual(-150, calculation_eu.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(26).Name)
        Assert.AreEqual(-950, calculation_eu.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(27).Name)
        Assert.AreEqual(150, calculation_eu.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        ' The row at Y = +106 mirrors girders 22 and 23 across Y = 0. It is the last
        ' front-of-column row.
        Assert.AreEqual(106, calculation_eu.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(28).Name)
        Assert.AreEqual(-150, calculation_eu.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(106, calculation_eu.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(True, calculation_eu.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(29).Name)
        ' The beside-column rows resume at Y = 212, one zone C step of 106 past the last front
        ' row.
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(212, calculation_eu.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(30).Name)
        ' As at Y = −212, the second piece is 600 long and ends at 820 + 600 = 1420.
        Assert.AreEqual(820, calculation_eu.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(212, calculation_eu.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(600, calculation_eu.Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calculation_eu.Arrangement.LatticeGirders(31).Name)
        ' The −x half at Y = 212 mirrors girders 30 and 31, in the same outward order.
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
        Assert.AreEqual(212, calculation_eu.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(32).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(32).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(32).Name)
        Assert.AreEqual(-820, calculation_eu.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
        Assert.AreEqual(212, calculation_eu.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(33).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(600, calculation_eu.Arrangement.LatticeGirders(33).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calculation_eu.Arrangement.LatticeGirders(33).Name)
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
        ' Row steps are 90 from 212 to 302, then 135 per row out to 977, then 80 to the last row
        ' at 1057. All of them stay under the 270 mm zone D limit.
        Assert.AreEqual(302, calculation_eu.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(34).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(600, calculation_eu.Arrangement.LatticeGirders(34).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calculation_eu.Arrangement.LatticeGirders(34).Name)
        ' The −x 600 piece mirrors girder 34, as at Y = −302.
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
        Assert.AreEqual(302, calculation_eu.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(35).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(600, calculation_eu.Arrangement.LatticeGirders(35).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 60", calculation_eu.Arrangement.LatticeGirders(35).Name)
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
        ' Back to the 135 mm step: 437 − 302 = 135, with the 800 + 400 pattern of Y = −437.
        Assert.AreEqual(437, calculation_eu.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(36).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(36).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(36).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(36).Name)
        ' The second +x piece again starts at 820, the end of the 800 piece before it.
        Assert.AreEqual(820, calculation_eu.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
        Assert.AreEqual(437, calculation_eu.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(37).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(37).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(37).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(37).Name)
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
        Assert.AreEqual(437, calculation_eu.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(38).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(38).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(38).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(38).Name)
        Assert.AreEqual(-820, calculation_eu.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
        Assert.AreEqual(437, calculation_eu.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(39).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(39).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(39).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(39).Name)
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
        ' 572 − 437 = 135, with one 400 piece per side, mirroring girders 10 and 11.
        Assert.AreEqual(572, calculation_eu.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(40).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(40).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(40).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(40).Name)
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
        Assert.AreEqual(572, calculation_eu.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(41).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(41).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(41).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(41).Name)
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
        ' 707 − 572 = 135, with the 800 + 400 pattern out to 1220, mirroring girders 6 to 9.
        Assert.AreEqual(707, calculation_eu.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(42).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(42).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(42).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(42).Name)
        ' This 400 piece closes the +x chain at 820 + 400 = 1220.
        Assert.AreEqual(820, calculation_eu.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
        Assert.AreEqual(707, calculation_eu.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(43).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(43).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(43).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(43).Name)
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(44).BasePoint.X, 0.0001)
        Assert.AreEqual(707, calculation_eu.Arrangement.LatticeGirders(44).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(44).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(44).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(44).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(44).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(44).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(44).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(44).Name)
        Assert.AreEqual(-820, calculation_eu.Arrangement.LatticeGirders(45).BasePoint.X, 0.0001)
        Assert.AreEqual(707, calculation_eu.Arrangement.LatticeGirders(45).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(45).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(45).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(45).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(45).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(45).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(45).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(45).Name)
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(46).BasePoint.X, 0.0001)
        ' 842 − 707 = 135, with single 400 pieces mirroring girders 4 and 5.
        Assert.AreEqual(842, calculation_eu.Arrangement.LatticeGirders(46).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(46).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(46).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(46).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(46).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(46).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(46).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(46).Name)
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(47).BasePoint.X, 0.0001)
        Assert.AreEqual(842, calculation_eu.Arrangement.LatticeGirders(47).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(47).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(47).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(47).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(47).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(47).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(47).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(47).Name)
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(48).BasePoint.X, 0.0001)
        ' 977 − 842 = 135, the last 135 mm step, with single 800 pieces mirroring girders 2 and 3.
        Assert.AreEqual(977, calculation_eu.Arrangement.LatticeGirders(48).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(48).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(48).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(48).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(48).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(48).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(48).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(48).Name)
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(49).BasePoint.X, 0.0001)
        ' The −x 800 piece ends at −820, the mirror of girder 48's end at 820.
        Assert.AreEqual(977, calculation_eu.Arrangement.LatticeGirders(49).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(49).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(49).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(49).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(49).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(49).IsIncludingDiagonals)
        Assert.AreEqual(800, calculation_eu.Arrangement.LatticeGirders(49).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 80", calculation_eu.Arrangement.LatticeGirders(49).Name)
        Assert.AreEqual(20, calculation_eu.Arrangement.LatticeGirders(50).BasePoint.X, 0.0001)
        ' The last row mirrors girder 0 across Y = 0. The whole layout is symmetric row for row,
        ' as expected for the centred interior column.
        Assert.AreEqual(1057, calculation_eu.Arrangement.LatticeGirders(50).BasePoint.Y, 0.0001)
        ' The outermost row steps 1057 − 977 = 80 mm, matching the 80 mm step at the negative
        ' side.
        Assert.AreEqual(1, calculation_eu.Arrangement.LatticeGirders(50).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(50).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(50).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(50).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(50).IsIncludingDiagonals)
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(50).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(50).Name)
        ' Girder 51 is the mirror of girder 1 across Y = 0 and the last entry of the 52.
        Assert.AreEqual(-20, calculation_eu.Arrangement.LatticeGirders(51).BasePoint.X, 0.0001)
        Assert.AreEqual(1057, calculation_eu.Arrangement.LatticeGirders(51).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, calculation_eu.Arrangement.LatticeGirders(51).Direction.X, 0.0001)
        Assert.AreEqual(0, calculation_eu.Arrangement.LatticeGirders(51).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculation_eu.Arrangement.LatticeGirders(51).Height, 0.0001)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(51).IsFrontOfColumn)
        Assert.AreEqual(False, calculation_eu.Arrangement.LatticeGirders(51).IsIncludingDiagonals)
        ' Like every other outermost-row girder, it is a 400 piece, the minimum length allowed by
        ' MinLatticeGirderLength.
        Assert.AreEqual(400, calculation_eu.Arrangement.LatticeGirders(51).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 5 - 40", calculation_eu.Arrangement.LatticeGirders(51).Name)
    End Sub

#End Region
End Class
