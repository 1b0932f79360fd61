Option Strict Off
Option Explicit On

Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports SellaVia.Measurement.Conversion
Imports SellaVia.TestWriter.Contracts
Imports SellaVia.TestWriter.Data
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project

Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB

    ''' <summary>
    ''' Builds a round slab on a 1200 x 450 mm interior column with a 40 mm joint perpendicular
    ''' to the lattice girders, placed on the right. It runs the full calculation and pins the
    ''' shear values, the reinforcement areas, all 48 girder placements and six bond-proof
    ''' strips. Every expected number below depends on these inputs, so changing any input
    ''' changes most of the assertions.
    ''' </summary>
    <TestMethod>
    Public Sub ETADTest_Fuge_rechts_Case10()
        ' Inputs are given in cm, mm, kN or MN/m² through the unit indexers. The calculation
        ' object reports lengths in mm and forces in N, which the asserts below rely on.
        Dim pos10 As New HDBPosition
        ' None of the three common settings is read back by an assertion. A wrong mapping here
        ' would show only indirectly, through the computed shear values, areas and girder layout
        ' checked further down.
        pos10.Common.DesignCode = "ETAD"
        pos10.Common.UnitCase = 10
        ' The test fills the nested Common, Pririra, Geometry, Loads and Arrangement objects of
        ' the one HDBPosition in place and never replaces them. The calculation and the results
        ' read at the end both see these values.
        pos10.Common.Product = EProduct.Pririra
        ' Girders run along x, so every girder in the arrangement has Direction (±1, 0).
        pos10.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        pos10.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        ' Only the joint perpendicular to the girders is active. It shows up as a 40 mm gap in
        ' x between girders at x = 560 and x = 600.
        pos10.Pririra.JointParallelToFDB = False
        ' With the parallel joint off and this one on, the JointHorizontalAlignment and JointWidth
        ' lines further down place a single gap, which appears only in x, between base points 560
        ' and 600.
        pos10.Pririra.JointPerpendicularToFDB = True
        ' The 5 cm entered here is the 5 in every asserted girder name "FDB 22 / 5 - L", next to
        ' the 22 cm girder height.
        pos10.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        pos10.Pririra.VerificationOfShear = True
        ' The value is entered as 3.9 cm, which is 39 mm. Like the other cm inputs it passes
        ' through the unit indexer, so writing 39 on this line would mean 390 mm.
        pos10.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' A zero distance to the column face fits the front-of-column girders, which start exactly
        ' at x = ±600, the faces of the 1200 mm column, with no gap.
        pos10.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' Min 40 cm and max 80 cm bound the girder lengths. Every placed girder is 400, 600 or
        ' 800 mm long.
        pos10.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        ' A row that needs more than 800 mm of girder on one side gets several girders chained end
        ' to start. For example, the left side of row y = -725 runs 560 → -240 → -1040 → -1440
        ' with lengths 800, 800 and 400.
        pos10.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        pos10.Pririra.ArrangeFdbIIConstructively = False
        pos10.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        ' With staggering off, every row outside the column band begins at the same x. Girders
        ' running +x start at 600 and girders running -x start at 560, as every such base point
        ' below shows.
        pos10.Pririra.ElementStaggering = False
        ' Right alignment with a 4 cm width puts the joint between x = 560 and x = 600 mm. The
        ' 600 is the column's right face at a/2.
        pos10.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Right
        pos10.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        pos10.Pririra.JointWidth.Value(Linear.cm) = 4
        pos10.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        pos10.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        ' fyk = 500 MN/m² gives fyd = 500 / 1.15 ≈ 434.78 N/mm². As_Req(0) below is based on
        ' that value.
        pos10.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        pos10.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        ' Bar diameters are entered in mm, unlike most of the slab and column geometry, which is
        ' given in cm. No assertion reads these two values back.
        pos10.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        pos10.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        ' h = 300 mm with co = 55 and cu = 25 leaves 300 - 55 - 25 = 220 mm. This is the
        ' Height asserted for every girder and the "22" in the girder names.
        pos10.Geometry.Slab.h.Value(Linear.cm) = 30
        ' dm = 213 mm is the d used throughout. Examples: 1.5d = 319.5 (MaxDistanceZoneD and
        ' the first bond-strip lu) and 0.75d = 159.75 (the bond-strip width b).
        pos10.Geometry.Slab.dm.Value(Linear.cm) = 21.3
        ' Column side a = 1200 lies along x and b = 450 along y. The column faces are at x =
        ' ±600 and y = ±225 about the origin used for the girder base points.
        pos10.Geometry.Column.a.Value(Linear.cm) = 120
        ' b = 45 cm comes back as 450 mm. The resulting 225 mm half-width in y separates the two
        ' front-of-column rows at |Y| = 99.667 from every other row, all of which lie at |Y| ≥
        ' 299.
        pos10.Geometry.Column.b.Value(Linear.cm) = 45
        ' c and e are entered as 0 cm and are asserted as 0 below. Being zero, they add nothing to
        ' the column dimensions in the worked values.
        pos10.Geometry.Column.c.Value(Linear.cm) = 0
        pos10.Geometry.Column.e.Value(Linear.cm) = 0
        ' All four edge flags are False, so girders are placed on every side of the column. The
        ' asserted base points span Y from -1006.663 to +1006.663, and the girders reach x = +1600
        ' on the right and x = -1640 on the left.
        pos10.Geometry.Column.IsEdgeLeft = False
        pos10.Geometry.Column.IsEdgeRight = False
        pos10.Geometry.Column.IsEdgeUp = False
        pos10.Geometry.Column.IsEdgeDown = False
        pos10.Geometry.Column.IsAutoInfluence = True
        pos10.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        ' LX and LY of 600 cm give 6000 mm spans. These are far larger than the farthest girder
        ' positions asserted below: rows at ±1006.663 mm, and girder ends at +1600 and -1640 mm.
        pos10.Geometry.Slab.LX(Linear.cm) = 600
        pos10.Geometry.Slab.LY(Linear.cm) = 600
        ' The composite slab type is set together with the bond-proof inputs that follow. The six
        ' bond strips asserted at the end are read from the results of this same run.
        pos10.Geometry.Slab.SlabType = SlabTyp.Composite
        ' With a 10 % increase the asserted BetaFactor is 1.1, so the design force is 1.1 *
        ' 1175 = 1292.5 kN. VRdc_a and As_Req(0) both come out at this force.
        pos10.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1175
        pos10.Loads.StaticLoad.LoadIncreasePercent = 10
        ' The Rho input option has to be set first. The cast on the next line succeeds only if
        ' RhoProvider is a rhoSimple and throws InvalidCastException otherwise.
        pos10.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' Rho is entered in percent: 1.26 here is used as 100 * rho in the concrete
        ' resistance, with (1.26 * 30)^(1/3) = 37.8^(1/3) ≈ 3.3561.
        CType(pos10.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
        ' co = 55 mm and cu = 25 mm are asserted unchanged. The asserted d stays at the entered
        ' 213 mm, although h - co would be 245 mm, so d is not taken from these covers.
        pos10.Geometry.Slab.Co.Value(Linear.cm) = 5.5
        pos10.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' The 30 in C30/37 is the fck = 30 N/mm² behind the worked values below. Examples are
        ' (1.26 * 30)^(1/3) in vRdc1_m2 and sqrt(30) ≈ 5.477 in vmin_m2.
        pos10.Geometry.Slab.Concrete = "C30/37"
        ' Anchor choice and element arrangement are both left on "auto", so the 48 girders
        ' asserted later are the arrangement's own choice, not a prescribed layout. A change in
        ' the selection logic shows up in those index-by-index checks.
        pos10.Arrangement.AnchorChoice = "auto"
        pos10.Arrangement.Combinations.IsSpecialArrangement = False
        pos10.Arrangement.Combinations.ElementsArrangement = "auto"
        pos10.Arrangement.Art = HDBArt.Undefiniert
        ' A short local name for the bond-proof settings. The deductible load, both girder
        ' property sets and the assembling girder distance are all set through it and its two
        ' sub-objects.
        Dim bondProof = pos10.Pririra.BondProof
        ' The deductible load is entered in kN/m². 10.125 kN/m² equals 0.010125 N/mm², the unit in
        ' which the strip shear values are asserted at the end.
        bondProof.DeductibleLoad.Value(Distributedload.kN_m2) = 10.125
        Dim assemblingGirderProps = bondProof.AssemblingLatticeGirderProperties
        ' Chord, diagonal and height values for both girder sets are entered in mm through
        ' Linear.mm, unlike the slab geometry, which is given in cm.
        assemblingGirderProps.BottomChord.Value(Linear.mm) = 6
        assemblingGirderProps.Diagonal.Value(Linear.mm) = 6
        assemblingGirderProps.TopChord.Value(Linear.mm) = 10
        assemblingGirderProps.Height.Value(Linear.mm) = 110
        assemblingGirderProps.Type = ELatticeGirderType.E
        bondProof.AssemblingGirderDistance.Value(Linear.mm) = 500
        Dim additionalGirderProps = bondProof.AdditionalLatticeGirderProperties
        ' The additional girders differ from the assembling ones. Their bottom chord, diagonal and
        ' top chord are 5, 7 and 5 mm with a 120 mm height, against 6, 6 and 10 mm with a 110 mm
        ' height, and the type is EQ instead of E. No assertion reads these properties back.
        additionalGirderProps.BottomChord.Value(Linear.mm) = 5
        additionalGirderProps.Diagonal.Value(Linear.mm) = 7
        additionalGirderProps.TopChord.Value(Linear.mm) = 5
        additionalGirderProps.Height.Value(Linear.mm) = 120
        additionalGirderProps.Type = ELatticeGirderType.EQ
        ' Sets the perimeter calc option before the model is handed over, so the calculation
        ' picks it up.
        pos10.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2
        ' Assigning the model must come after all inputs are set and before Calculation.Start,
        ' because the results are read from this same pos10 instance afterwards.
        DirectCast(ViewController, IController).Model = pos10

        ' Runs synchronously as far as this test relies on it: the assertions read results
        ' immediately after the call returns.
        Calculation.Start()

        ' The double cast requires the strategy to be a MultipleCalculation whose
        ' StaticCalculation is a CalculationEU. Any other type throws InvalidCastException
        ' before an assertion runs.
        Dim ETA As Pririra.Calculation.ETA.CalculationEU = DirectCast(DirectCast(Me.Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)
        ' The delta 0.0001 is absolute in the unit being compared. Dividing by 1000 compares
        ' in kN, so the force tolerance is 0.1 N.
        Assert.AreEqual(1175, ETA.VEd / 1000, 0.0001)
        Assert.AreEqual(1.1, ETA.BetaFactor, 0.0001)
        ' From h to roh the asserts echo the inputs back in mm or as entered. A failure in this
        ' group points to unit conversion or input mapping, not to the shear formulas checked
        ' after it.
        Assert.AreEqual(300, ETA.h, 0.0001)
        ' d is asserted at the entered 213 mm. Every later 1.5d (319.5), 0.75d (159.75) and 2d
        ' (426) in these checks uses this value.
        Assert.AreEqual(213, ETA.d, 0.0001)
        Assert.AreEqual(1200, ETA.a, 0.0001)
        Assert.AreEqual(450, ETA.b, 0.0001)
        Assert.AreEqual(0, ETA.c, 0.0001)
        Assert.AreEqual(0, ETA.e, 0.0001)
        Assert.AreEqual(55, ETA.co, 0.0001)
        Assert.AreEqual(25, ETA.cu, 0.0001)
        Assert.AreEqual("C30/37", ETA.Concrete)
        ' roh comes back as 1.26, the entered percentage, not as 0.0126.
        Assert.AreEqual(1.26, ETA.roh, 0.0001)
        ' u0 and u1 differ by a circular band: u1 = u0 + 2π * 2d = 2169.717 + 2π * 426 ≈
        ' 4846.354 mm. The later perimeters follow the same form u0 + 2π * r.
        Assert.AreEqual(2169.71669411541, ETA.u0, 0.0001)
        Assert.AreEqual(4846.35363497391, ETA.u1, 0.0001)
        ' kappa = 1 + sqrt(200 / d) = 1 + sqrt(200 / 213) ≈ 1.96900. This is below 2, so no
        ' upper bound is hit.
        Assert.AreEqual(1.96900316622302, ETA.kappa, 0.0001)
        ' 0.12 equals 0.18 / 1.5, and CRdc_a = 0.1 is used for the outer perimeter.
        Assert.AreEqual(0.12, ETA.CRdc, 0.0001)
        ' vRdc1 = CRdc * kappa * (100 * rho * fck)^(1/3) = 0.12 * 1.96900 * 37.8^(1/3) ≈
        ' 0.79297 N/mm².
        Assert.AreEqual(0.792972744831702, ETA.vRdc1_m2, 0.0001)
        ' This equals vmin_m2 * d = 0.529661 * 213 ≈ 112.818. The same value is asserted for
        ' min_vRdc_m_a.
        Assert.AreEqual(112.81787023501, ETA.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(1175, ETA.VEd / 1000, 0.0001)
        ' VRdmax = 2.1 * vRdc1 * u1 * d = 2.1 * 0.792973 * 4846.354 * 213 ≈ 1718985.7 N. Both
        ' 1.1 * 1175 = 1292.5 kN and VRdc_a stay below this.
        Assert.AreEqual(1718.98568382791, ETA.VRdmax / 1000, 0.0001)
        ' vmin_m2 = 0.035 * kappa^1.5 * sqrt(fck) = 0.035 * 1.969^1.5 * sqrt(30) ≈ 0.52966
        ' N/mm².
        Assert.AreEqual(0.529661362605679, ETA.vmin_m2, 0.0001)
        ' ua_req is the perimeter at which vRdc_a * ua * d reaches the design force: 1292500 /
        ' (0.660811 * 213) ≈ 9182.77 mm.
        Assert.AreEqual(9182.77383819788, ETA.ua_req, 0.0001)
        ' ls_req comes from ua_req = u0 + 2π * (ls + 1.5d): (9182.774 - 2169.717) / 2π - 319.5
        ' ≈ 796.663 mm. ls_prov is expected to equal it exactly.
        Assert.AreEqual(796.663167715073, ETA.ls_req, 0.0001)
        Assert.AreEqual(796.663167715073, ETA.ls_prov, 0.0001)
        ' Because CRdc_a = 0.1 is lower than CRdc = 0.12, the outer check needs a much longer
        ' perimeter than u1. ua_req = 9182.77 mm compares with u1 = 4846.35 mm, nearly twice as
        ' long.
        Assert.AreEqual(0.1, ETA.CRdc_a, 0.0001)
        ' vRdc_a = 0.1 * 1.96900 * 37.8^(1/3) ≈ 0.66081. This is vRdc1 scaled by 0.1 / 0.12.
        Assert.AreEqual(0.660810620693085, ETA.vRdc_a_m2, 0.0001)
        Assert.AreEqual(112.81787023501, ETA.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a * ua_req * d ≈ 1292500 N. It lands on the design force 1.1 * 1175 kN
        ' because ua_req was solved for that equality.
        Assert.AreEqual(1292.50026837912, ETA.VRdc_a / 1000, 0.0001)
        ' The outer minimum equals vmin_m2, 0.529661 N/mm². That is why min_vRdc_m_a and
        ' min_vRdc_m_crit share the value 112.818.
        Assert.AreEqual(0.529661362605679, ETA.vmin_a_m2, 0.0001)
        ' All three minimum ratios are expected to be 0.83, so in this case the x and y directions
        ' give the same result as the combined value.
        Assert.AreEqual(0.83, ETA.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.83, ETA.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.83, ETA.MinRhoMomentsY, 0.0001)
        ' Entry 0 is 1292500 / (500 / 1.15) = 2972.75 mm². Entries 1 to 3 are exactly half of
        ' that. The last entry equals AsReqUaDelta1cm(0).
        Assert.AreEqual(5, ETA.As_Req.Count)
        Assert.AreEqual(2972.75, ETA.As_Req(0), 0.0001)
        Assert.AreEqual(1486.375, ETA.As_Req(1), 0.0001)
        Assert.AreEqual(1486.375, ETA.As_Req(2), 0.0001)
        Assert.AreEqual(1486.375, ETA.As_Req(3), 0.0001)
        Assert.AreEqual(723.770815571149, ETA.As_Req(4), 0.0001)
        ' AsReq is checked to hold the same five values as As_Req.
        Assert.AreEqual(5, ETA.AsReq.Count)
        Assert.AreEqual(2972.75, ETA.AsReq(0), 0.0001)
        Assert.AreEqual(1486.375, ETA.AsReq(1), 0.0001)
        Assert.AreEqual(1486.375, ETA.AsReq(2), 0.0001)
        Assert.AreEqual(1486.375, ETA.AsReq(3), 0.0001)
        Assert.AreEqual(723.770815571149, ETA.AsReq(4), 0.0001)
        ' Nine values rise by a constant ≈ 93.0438 mm² per entry, starting from As_Req(4) =
        ' 723.771. Example: 723.771 + 93.044 ≈ 816.815.
        Assert.AreEqual(9, ETA.AsReqUaDelta1cm.Count)
        Assert.AreEqual(723.770815571149, ETA.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(816.814634037503, ETA.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(909.858452503857, ETA.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(1002.90227097021, ETA.AsReqUaDelta1cm(3), 0.0001)
        ' This is the middle entry of the series: 723.771 + 4 * 93.0438 ≈ 1095.946.
        Assert.AreEqual(1095.94608943656, ETA.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(1188.98990790292, ETA.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(1282.03372636927, ETA.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(1375.07754483562, ETA.AsReqUaDelta1cm(7), 0.0001)
        ' The last entry is 723.771 + 8 * 93.0438 ≈ 1468.121, so the nine entries span eight equal
        ' steps.
        Assert.AreEqual(1468.12136330198, ETA.AsReqUaDelta1cm(8), 0.0001)
        ' The girders are asserted by index. Any change in the order the arrangement emits
        ' them breaks these checks even if the layout is the same. The order is by Y
        ' ascending, and within a row the girders pointing +x come first in increasing X, then
        ' the girders pointing -x along the chain.
        Assert.AreEqual(48, ETA.Arrangement.LatticeGirders.Count)
        ' AsProv has the same count as As_Req, five, so the entries can be compared index by index
        ' with the requirement list.
        Assert.AreEqual(5, ETA.Arrangement.AsProv.Count)
        ' Each provided area is at least the matching As_Req entry, for example 4063.34 ≥
        ' 2972.75 and 1641.71 ≥ 723.77. IsSufficientReinforcement below is expected to be
        ' True.
        Assert.AreEqual(4063.34453378011, ETA.Arrangement.AsProv(0), 0.0001)
        ' Provided areas do not follow the requirements' pattern. Entries 1 to 3 all require
        ' 1486.375 mm², yet they are provided with 2800.49, 3431.92 and 3179.34 mm².
        Assert.AreEqual(2800.48698595488, ETA.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(3431.91575986749, ETA.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(3179.34425030245, ETA.Arrangement.AsProv(3), 0.0001)
        ' Entry 4 has the largest ratio of provided to required: 1641.71 / 723.77 ≈ 2.27. Entry 0
        ' gives 4063.34 / 2972.75 ≈ 1.37, and entry 1 gives 2800.49 / 1486.375 ≈ 1.88.
        Assert.AreEqual(1641.7148121728, ETA.Arrangement.AsProv(4), 0.0001)
        ' The flags are checked with AreEqual(True, …), so a failure reports the expected and
        ' actual values instead of only a failed condition.
        Assert.AreEqual(True, ETA.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, ETA.Arrangement.IsSuccess)
        Assert.AreEqual(True, ETA.Arrangement.IsSufficientReinforcement)
        ' Read in mm through the unit indexer, this value has to match ETA.ls_prov and ETA.ls_req,
        ' 796.663 mm. The arrangement therefore reports exactly the required length, with no
        ' rounding up.
        Assert.AreEqual(796.663167715073, ETA.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' 199.333 mm is both the gap between the two rows in front of the column (-99.667 to
        ' 99.667) and the step from there to the rows at ±299.
        Assert.AreEqual(199.333333333333, ETA.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' MaxDistanceZoneD = 1.5d = 1.5 * 213 = 319.5 mm. This is also the first bond-strip
        ' lu.
        Assert.AreEqual(319.5, ETA.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Both inner and outer perimeters are expected to be of the Rectangular type. The u0, u1
        ' and ua_req values asserted above were computed under that choice.
        Assert.AreEqual(PerimeterType.Rectangular, ETA.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.Rectangular, ETA.OuterPerimeterType)
        ' The layout is mirror-symmetric about y = 0. The outermost rows sit at ±1006.663,
        ' which is ls_prov + 210.
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-1006.66316771507, ETA.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, ETA.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Every girder is 220 mm high, h - co - cu. The name "FDB 22 / 5 - L" carries that
        ' height in cm and the length L in cm.
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' Outside the column band both flags are False. This row is 1006.663 mm from y = 0, far
        ' beyond the 225 mm half-width.
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' Right of the joint a girder starts at x = 600 and runs +x. Here it covers 600 to
        ' 1000.
        Assert.AreEqual(400, ETA.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", ETA.Arrangement.LatticeGirders(0).Name)
        ' Left of the joint girders start at x = 560, 40 mm past x = 600, and chain toward -x.
        ' Each next base point is the previous one minus its length: 560 - 800 = -240.
        Assert.AreEqual(560, ETA.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        ' Next to the joint the longest girder comes first: 800 mm, then 400. Lengths within a
        ' chain are therefore not sorted.
        Assert.AreEqual(-1006.66316771507, ETA.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(1).Name)
        ' Continues the chain: -240 - 400 = -640 ends this row on the left.
        Assert.AreEqual(-240, ETA.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-1006.66316771507, ETA.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400, ETA.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", ETA.Arrangement.LatticeGirders(2).Name)
        ' This row has no girder right of the joint. The rows at ±884.75 and ±565.25 hold only
        ' two girders each, both on the left.
        Assert.AreEqual(560, ETA.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        ' -884.75 lies 121.913 mm inside the outermost row. From here inward the rows step by
        ' 159.75 mm, which is 0.75d: -884.75, -725, -565.25 and -405.5.
        Assert.AreEqual(-884.75, ETA.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(3).Name)
        ' The left chain goes 560 - 800 = -240, then -240 - 600 = -840, where this row ends.
        Assert.AreEqual(-240, ETA.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-884.75, ETA.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(4).Name)
        ' Row y = -725 has four girders. One 800 mm girder runs right of the joint, from 600 to
        ' 1400, and three are chained to the left: 560 → -240 → -1040.
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, ETA.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, ETA.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(5).Name)
        Assert.AreEqual(560, ETA.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, ETA.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(6).Name)
        Assert.AreEqual(-240, ETA.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, ETA.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(7).Name)
        ' The last girder of the left chain is shorter, 400 mm, so this row ends at -1040 - 400 =
        ' -1440.
        Assert.AreEqual(-1040, ETA.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, ETA.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400, ETA.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", ETA.Arrangement.LatticeGirders(8).Name)
        ' Lengths are 800 then 600, the same as in row -884.75, so both of these left-only rows
        ' end at -840.
        Assert.AreEqual(560, ETA.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-565.25, ETA.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(9).Name)
        Assert.AreEqual(-240, ETA.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-565.25, ETA.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(10).Name)
        ' Rows with five girders chain on both sides. Right: 600 + 600 = 1200, then 1200 + 400
        ' = 1600. Left: 560 → -240 → -1040 → -1640.
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, ETA.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, ETA.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(11).Name)
        Assert.AreEqual(1200, ETA.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, ETA.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, ETA.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400, ETA.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", ETA.Arrangement.LatticeGirders(12).Name)
        ' The left chain of row -405.5 is 800 + 800 + 600 = 2200 mm long, running from 560 down to
        ' -1640. This is the farthest left reach of any row.
        Assert.AreEqual(560, ETA.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, ETA.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(13).Name)
        Assert.AreEqual(-240, ETA.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, ETA.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(14).Name)
        Assert.AreEqual(-1040, ETA.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, ETA.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(15).Name)
        ' All four girders of row -299 are 600 mm long. One runs right, from 600 to 1200, and
        ' three are chained left from 560.
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, ETA.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, ETA.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(16).Name)
        Assert.AreEqual(560, ETA.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, ETA.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(17).Name)
        ' The left chain steps by 600: 560 → -40 → -640. It ends at -1240 after girder 19.
        Assert.AreEqual(-40, ETA.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, ETA.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(18).Name)
        Assert.AreEqual(-640, ETA.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, ETA.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(19).Name)
        ' The four rows at |Y| = 99.667 lie within the column half-width of 225 mm. These are
        ' the only girders with IsFrontOfColumn and IsIncludingDiagonals True.
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(-99.6666666666667, ETA.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, ETA.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(20).Name)
        ' The right part of this front row is 600 → 1200 → 1600, with a 600 mm and then a 400 mm
        ' girder, the same lengths as on the right of row -405.5.
        Assert.AreEqual(1200, ETA.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(-99.6666666666667, ETA.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, ETA.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400, ETA.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", ETA.Arrangement.LatticeGirders(21).Name)
        ' In front of the column the girders start at the faces x = ±600 and run outward. The
        ' joint gap from 560 to 600 lies inside the column's x-range, so there is no 40 mm
        ' offset in these rows.
        Assert.AreEqual(-600, ETA.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(-99.6666666666667, ETA.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(22).Name)
        ' The left part mirrors the right exactly: -600 → -1200 → -1600. Front rows are symmetric
        ' about x = 0, unlike the rows outside the column band, whose left chains start at 560.
        Assert.AreEqual(-1200, ETA.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(-99.6666666666667, ETA.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400, ETA.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", ETA.Arrangement.LatticeGirders(23).Name)
        ' Row +99.667 repeats row -99.667 girder for girder. From here on, each row copies its
        ' negative-Y counterpart in X, length, direction and name.
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, ETA.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, ETA.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(24).Name)
        Assert.AreEqual(1200, ETA.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, ETA.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, ETA.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400, ETA.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", ETA.Arrangement.LatticeGirders(25).Name)
        Assert.AreEqual(-600, ETA.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, ETA.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(26).Name)
        Assert.AreEqual(-1200, ETA.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, ETA.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, ETA.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400, ETA.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", ETA.Arrangement.LatticeGirders(27).Name)
        ' This row mirrors row -299: base points 600, 560, -40 and -640, with four 600 mm girders.
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        Assert.AreEqual(299, ETA.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, ETA.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(28).Name)
        Assert.AreEqual(560, ETA.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(299, ETA.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(29).Name)
        Assert.AreEqual(-40, ETA.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(299, ETA.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(30).Name)
        Assert.AreEqual(-640, ETA.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(299, ETA.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(31).Name)
        ' This row mirrors row -405.5 and has five girders. The step from the previous row is
        ' 405.5 - 299 = 106.5 mm, which is 0.5d.
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, ETA.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, ETA.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(32).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(32).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(32).Name)
        Assert.AreEqual(1200, ETA.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, ETA.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, ETA.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(33).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(400, ETA.Arrangement.LatticeGirders(33).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", ETA.Arrangement.LatticeGirders(33).Name)
        Assert.AreEqual(560, ETA.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, ETA.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(34).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(34).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(34).Name)
        Assert.AreEqual(-240, ETA.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, ETA.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(35).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(35).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(35).Name)
        Assert.AreEqual(-1040, ETA.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, ETA.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(36).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(36).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(36).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(36).Name)
        ' This row mirrors row -565.25: a left chain only, with girders of 800 and then 600 mm.
        Assert.AreEqual(560, ETA.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
        Assert.AreEqual(565.25, ETA.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(37).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(37).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(37).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(37).Name)
        Assert.AreEqual(-240, ETA.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
        Assert.AreEqual(565.25, ETA.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(38).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(38).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(38).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(38).Name)
        ' This row mirrors row -725: one 800 mm girder on the right, then 800, 800 and 400 mm
        ' girders chained to the left.
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
        Assert.AreEqual(725, ETA.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, ETA.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(39).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(39).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(39).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(39).Name)
        Assert.AreEqual(560, ETA.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
        Assert.AreEqual(725, ETA.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(40).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(40).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(40).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(40).Name)
        Assert.AreEqual(-240, ETA.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
        Assert.AreEqual(725, ETA.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(41).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(41).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(41).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(41).Name)
        Assert.AreEqual(-1040, ETA.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
        Assert.AreEqual(725, ETA.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(42).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(42).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
        Assert.AreEqual(400, ETA.Arrangement.LatticeGirders(42).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", ETA.Arrangement.LatticeGirders(42).Name)
        ' This row mirrors row -884.75 and is the second of the two-girder rows on the positive
        ' side.
        Assert.AreEqual(560, ETA.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
        Assert.AreEqual(884.75, ETA.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(43).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(43).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(43).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(43).Name)
        Assert.AreEqual(-240, ETA.Arrangement.LatticeGirders(44).BasePoint.X, 0.0001)
        Assert.AreEqual(884.75, ETA.Arrangement.LatticeGirders(44).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(44).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(44).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(44).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(44).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(44).IsIncludingDiagonals)
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(44).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", ETA.Arrangement.LatticeGirders(44).Name)
        ' The last row, girders 45 to 47, mirrors girders 0 to 2. Index 47 is the 48th and final
        ' girder in the count asserted above.
        Assert.AreEqual(600, ETA.Arrangement.LatticeGirders(45).BasePoint.X, 0.0001)
        Assert.AreEqual(1006.66316771507, ETA.Arrangement.LatticeGirders(45).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, ETA.Arrangement.LatticeGirders(45).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(45).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(45).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(45).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(45).IsIncludingDiagonals)
        Assert.AreEqual(400, ETA.Arrangement.LatticeGirders(45).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", ETA.Arrangement.LatticeGirders(45).Name)
        Assert.AreEqual(560, ETA.Arrangement.LatticeGirders(46).BasePoint.X, 0.0001)
        Assert.AreEqual(1006.66316771507, ETA.Arrangement.LatticeGirders(46).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(46).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(46).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(46).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(46).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(46).IsIncludingDiagonals)
        Assert.AreEqual(800, ETA.Arrangement.LatticeGirders(46).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", ETA.Arrangement.LatticeGirders(46).Name)
        Assert.AreEqual(-240, ETA.Arrangement.LatticeGirders(47).BasePoint.X, 0.0001)
        Assert.AreEqual(1006.66316771507, ETA.Arrangement.LatticeGirders(47).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, ETA.Arrangement.LatticeGirders(47).Direction.X, 0.0001)
        Assert.AreEqual(0, ETA.Arrangement.LatticeGirders(47).Direction.Y, 0.0001)
        Assert.AreEqual(220, ETA.Arrangement.LatticeGirders(47).Height, 0.0001)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(47).IsFrontOfColumn)
        Assert.AreEqual(False, ETA.Arrangement.LatticeGirders(47).IsIncludingDiagonals)
        Assert.AreEqual(400, ETA.Arrangement.LatticeGirders(47).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", ETA.Arrangement.LatticeGirders(47).Name)
        ' The bond results are read from pos10.Results, not from the calculation object, and
        ' the list has to hold at least six strips for indices 0 to 5.
        Dim BoundProof As IList(Of IBondProofValues) = CType(pos10.Results, IETAMultipleResults).BoundProofList
        Dim BoundProof_x As IBondProofValues
        ' BoundProof_x is reassigned for each strip. The assertions after each assignment belong
        ' to the strip assigned just before them, so each block's expected values stay tied to
        ' that index.
        BoundProof_x = BoundProof(0)
        ' Strips 0 to 4 each have width b = 0.75d = 159.75 mm and centres lu = 1.5d + k *
        ' 0.75d: 319.5, 479.25, 639, 798.75, 958.5.
        Assert.AreEqual(319.5, BoundProof_x.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, BoundProof_x.b.Value(Linear.mm), 0.0001)
        ' u = u0 + 2π * lu = 2169.717 + 2π * 319.5 ≈ 4177.194 mm. uStart and uEnd use lu ∓
        ' b/2, and u is their mean.
        Assert.AreEqual(4177.19439975928, BoundProof_x.u.Value(Linear.mm), 0.0001)
        ' uEnd - uStart = 2π * b ≈ 1003.74 mm. Each strip's uEnd is asserted equal to the next
        ' strip's uStart.
        Assert.AreEqual(3675.32497334832, BoundProof_x.uStart.Value(Linear.mm), 0.0001)
        ' uEnd = u0 + 2π * (lu + b/2) = 2169.717 + 2π * 399.375 ≈ 4679.064 mm.
        Assert.AreEqual(4679.06382617025, BoundProof_x.uEnd.Value(Linear.mm), 0.0001)
        ' Au = b * u = 159.75 * 4177.194 ≈ 667307 mm² = 0.6673 m².
        Assert.AreEqual(0.667306805361546, BoundProof_x.Au.Value(Surface.m2), 0.0001)
        ' ved lies between veda and vede in every strip. vede here equals veda of strip 1, and
        ' the same hand-over holds from 1 to 2, 2 to 3 and 4 to 5.
        Assert.AreEqual(2.14008336050985, BoundProof_x.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.87829933054646, BoundProof_x.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.67214026233355, BoundProof_x.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are the same in all six strips. Only vRd_sy_HDB
        ' varies.
        Assert.AreEqual(0.453333333333333, BoundProof_x.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB falls from strip to strip: 2.356, 2.311, 2.028, 1.530, 0.638, then 0 in the
        ' last strip. In strips 0 to 3 it alone exceeds ved, for example 2.356 against 1.878 here.
        Assert.AreEqual(2.3558296418398, BoundProof_x.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, BoundProof_x.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundProof_x.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Zero required value and zero required distance are expected in every strip.
        Assert.AreEqual(0, BoundProof_x.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof_x.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Strip 1 starts where strip 0 ended. lu = 319.5 + 159.75 = 479.25, and its uStart equals
        ' the previous uEnd of 4679.064.
        BoundProof_x = BoundProof(1)
        Assert.AreEqual(479.25, BoundProof_x.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, BoundProof_x.b.Value(Linear.mm), 0.0001)
        ' u = 2169.717 + 2π * 479.25 ≈ 5180.933 mm.
        Assert.AreEqual(5180.93325258122, BoundProof_x.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4679.06382617025, BoundProof_x.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5682.80267899219, BoundProof_x.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 159.75 * 5180.933 ≈ 827654 mm², which is 0.8277 m².
        Assert.AreEqual(0.82765408709985, BoundProof_x.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.67214026233355, BoundProof_x.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.50544122981232, BoundProof_x.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.36774764573204, BoundProof_x.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, BoundProof_x.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.31077798304918, BoundProof_x.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, BoundProof_x.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundProof_x.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof_x.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof_x.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' lu = 479.25 + 159.75 = 639, which is 3d.
        BoundProof_x = BoundProof(2)
        Assert.AreEqual(639, BoundProof_x.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, BoundProof_x.b.Value(Linear.mm), 0.0001)
        ' u = 2169.717 + 2π * 639 ≈ 6184.672 mm, and Au = 159.75 * 6184.672 ≈ 0.9880 m².
        Assert.AreEqual(6184.67210540316, BoundProof_x.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5682.80267899219, BoundProof_x.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6686.54153181413, BoundProof_x.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.988001368838155, BoundProof_x.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.36774764573204, BoundProof_x.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.25199836884361, BoundProof_x.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.15325220040732, BoundProof_x.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, BoundProof_x.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB is 2.028 here, still above this strip's ved of 1.252.
        Assert.AreEqual(2.02770252251004, BoundProof_x.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, BoundProof_x.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundProof_x.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof_x.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof_x.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' lu = 639 + 159.75 = 798.75, just beyond ls_prov = 796.663.
        BoundProof_x = BoundProof(3)
        Assert.AreEqual(798.75, BoundProof_x.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, BoundProof_x.b.Value(Linear.mm), 0.0001)
        ' u = 2169.717 + 2π * 798.75 ≈ 7188.411 mm, and Au = 159.75 * 7188.411 ≈ 1.1483 m².
        Assert.AreEqual(7188.4109582251, BoundProof_x.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6686.54153181413, BoundProof_x.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7690.28038463607, BoundProof_x.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.14834865057646, BoundProof_x.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.15325220040732, BoundProof_x.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.06794784975587, BoundProof_x.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.993453668739573, BoundProof_x.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, BoundProof_x.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The drop from strip 2 is larger than the earlier ones: 0.498, against 0.045 from strip 0
        ' to 1 and 0.283 from strip 1 to 2.
        Assert.AreEqual(1.52962967045999, BoundProof_x.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, BoundProof_x.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundProof_x.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof_x.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof_x.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Between strips 3 and 4 the shear drops from vede = 0.99345 to veda = 0.84472 instead
        ' of carrying over. vRd_sy_HDB falls to 0.638 here.
        BoundProof_x = BoundProof(4)
        ' lu = 798.75 + 159.75 = 958.5, which is 4.5d.
        Assert.AreEqual(958.5, BoundProof_x.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, BoundProof_x.b.Value(Linear.mm), 0.0001)
        ' u = 2169.717 + 2π * 958.5 ≈ 8192.150 mm, and Au = 159.75 * 8192.150 ≈ 1.3087 m².
        Assert.AreEqual(8192.14981104704, BoundProof_x.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7690.28038463607, BoundProof_x.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8694.01923745801, BoundProof_x.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.30869593231476, BoundProof_x.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.844720646867764, BoundProof_x.veda.Value(Distributedload.N_mm2), 0.0001)
        ' Here vRd_sy_HDB = 0.638 is below ved = 0.789. The sum vRd_c + vRd_sy_HDB = 0.453 + 0.638
        ' = 1.092 N/mm² is still above ved.
        Assert.AreEqual(0.788881645108032, BoundProof_x.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.739245817329558, BoundProof_x.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, BoundProof_x.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.638428339974138, BoundProof_x.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, BoundProof_x.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundProof_x.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Both required values remain 0 in this strip, even though the girder resistance alone is
        ' below ved.
        Assert.AreEqual(0, BoundProof_x.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof_x.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundProof_x = BoundProof(5)
        ' The last strip is narrower: b = 70.73 mm, starting at 958.5 + 79.875 = 1038.375. So
        ' lu = 1038.375 + 35.365 = 1073.74, and Au = 70.73 * 8916.224 ≈ 0.6306 m².
        Assert.AreEqual(1073.74, BoundProof_x.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(70.73, BoundProof_x.b.Value(Linear.mm), 0.0001)
        ' u = 2169.717 + 2π * 1073.74 ≈ 8916.224 mm. uEnd = u0 + 2π * (1073.74 + 35.365) ≈
        ' 9138.429 mm.
        Assert.AreEqual(8916.22408584642, BoundProof_x.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8694.01923745801, BoundProof_x.uStart.Value(Linear.mm), 0.0001)
        ' uEnd = 9138.429 mm stays below ua_req = 9182.774 mm from the shear check above.
        Assert.AreEqual(9138.42893423482, BoundProof_x.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.630644529591917, BoundProof_x.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.739245817329558, BoundProof_x.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved = 0.718978 matches vRd_c + vRd_sy_MT = 0.453333 + 0.265647 = 0.718980 within the
        ' 0.0001 tolerance.
        Assert.AreEqual(0.71897817677461, BoundProof_x.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.699650751036417, BoundProof_x.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, BoundProof_x.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' No girder resistance is counted in this last strip, so vRd_sy_HDB is expected to be
        ' exactly 0.
        Assert.AreEqual(0, BoundProof_x.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, BoundProof_x.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundProof_x.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof_x.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundProof_x.req_Distance_ZT.Value(Linear.mm), 0.0001)

    End Sub
End Class
