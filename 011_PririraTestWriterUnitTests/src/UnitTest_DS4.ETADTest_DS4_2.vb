Imports PririraCalculation = Pririra.Calculation.ETA
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.Measurement

Partial Public Class UnitTest_DS4

    ''' <summary>
    ''' Runs one end-to-end case. The HDBPosition built in the first block is handed to
    ''' ViewController as its IController model, and Calculation.Start runs the computation. Every
    ''' line after that only reads results, in three groups: scalar values on the CalculationEU, the
    ''' 44 arranged lattice girders walked by index, and the nine bond-proof rows taken from
    ''' model.Results. All inputs must be set before the Model assignment and the Start call,
    ''' because a setter moved below them could be left out of the run that the assertions check.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_DS4_2()

        '----------------- declare HDB variables --------------------
        Dim model As HDBPosition = New HDBPosition

        ' The casts after Calculation.Start expect a MultipleCalculation strategy that holds a
        ' CalculationEU. These Common settings are therefore tied to the rest of the test: a
        ' different design code or product may make those casts throw before any value is
        ' compared.
        model.Common.DesignCode = "ETAD"
        model.Common.UnitCase = 10
        model.Common.Product = EProduct.Pririra 'Pririra
        ' Every one of the 44 asserted girders has Direction.Y = 0 and Direction.X = +1 or -1, so
        ' all girders run along X. Rows differ only in their BasePoint.Y.
        model.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        model.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        model.Pririra.JointParallelToFDB = True
        model.Pririra.JointPerpendicularToFDB = True
        ' This is entered as 5 cm, and the input option is switched to Manual further down. No
        ' assertion reads this value back directly.
        model.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5.0
        model.Pririra.VerificationOfShear = True
        ' This is 39 mm. DistanceToFaceOfColumn shows up in the 291 mm x-start of the
        ' front-of-column girders, but this value appears directly in none of the asserted
        ' coordinates.
        model.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' This 41 mm is the gap between the column face and the first front-of-column girder.
        model.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 4.1
        ' Every arranged girder is either 600 or 800 mm long, the two limits set here.
        model.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 60.0
        ' The 800 mm maximum appears only in three rows of the result: the single pairs at Y =
        ' -680.5, +574 and +1000 (indices 10–11, 30–31 and 38–39). Every other girder is at the
        ' 600 mm minimum, and no intermediate length is asserted.
        model.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0
        model.Pririra.ArrangeFdbIIConstructively = False
        model.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        ' With staggering off, the asserted rows show no offset between neighbouring rows. Every
        ' row outside the column starts at x = ±20 and every row in front of it at x = ±291.
        ' Second girders, where a row has them, start at ±620 and ±891 respectively.
        model.Pririra.ElementStaggering = False
        ' Centric alignment with the 40 mm joint below puts the girder starts at x = ±20.
        model.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        model.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
        ' 40 mm here gives the ±20 mm girder starts asserted throughout the layout.
        model.Pririra.JointWidth.Value(Linear.cm) = 4.0
        model.Pririra.SurfaceRoughness = Contracts.ESurfaceRoughness.rough
        model.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
        ' 500 MN/m² is 500 N/mm², the unit in which the bond-proof stresses are read later. This
        ' and the FDB II yield strength get the same value, so no assertion below can tell the two
        ' inputs apart.
        model.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500.0
        model.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500.0
        ' The two bar diameters are entered in millimetres, while the slab geometry above uses
        ' centimetres. Each property takes its own unit argument, so the mix needs no conversion
        ' in the test.
        model.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8.0
        model.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12.0

        model.Geometry.Slab.h.Value(Linear.cm) = 30.0
        ' d = 213 mm drives most spacings in the results. 0.5d = 106.5 is the gap from the ±574
        ' rows to ±680.5. 0.75d = 159.75 is both the row step and the bond-proof band width b, and
        ' 1.5d = 319.5 is the first lu. d also enters kappa, u1 and ua_req. Changing dm therefore
        ' moves most asserted numbers at once, including girder Y coordinates and every lu.
        model.Geometry.Slab.dm.Value(Linear.cm) = 21.3
        ' a (500 mm) sets the x-start of the front-of-column girders (250 + 41). b (1000 mm)
        ' bounds the rows flagged as in front of the column (|Y| < 500).
        model.Geometry.Column.a.Value(Linear.cm) = 50.0
        model.Geometry.Column.b.Value(Linear.cm) = 100.0
        ' c and e are zero here and are read back as 0 mm. The later assertions rely on that value
        ' and on no other.
        model.Geometry.Column.c.Value(Linear.cm) = 0.0
        model.Geometry.Column.e.Value(Linear.cm) = 0.0
        ' All four edge flags are False. The asserted layout places girders on both sides in X
        ' (positive and negative BasePoint.X) and on both sides in Y (rows from -1254.91 to
        ' +1254.91).
        model.Geometry.Column.IsEdgeLeft = False
        model.Geometry.Column.IsEdgeRight = False
        model.Geometry.Column.IsEdgeUp = False
        model.Geometry.Column.IsEdgeDown = False
        model.Geometry.Column.IsAutoInfluence = True
        model.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0
        ' LX and LY are 6000 mm each. The farthest asserted girder end is x = 891 + 600 = 1491 and
        ' the farthest row is at |Y| = 1254.91, so every asserted girder lies within ±1500 mm of
        ' the origin used by BasePoint.
        model.Geometry.Slab.LX(Linear.cm) = 600.0
        model.Geometry.Slab.LY(Linear.cm) = 600.0
        model.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
        ' With the 35 % increase below, the design shear is 1.35 × 1148 = 1549.8 kN.
        model.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1148
        model.Loads.StaticLoad.LoadIncreasePercent = 35
        model.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The cast throws InvalidCastException unless RhoProvider is a rhoSimple. It is placed
        ' after selecting the ρSimple input option. Rho is given in percent.
        CType(model.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
        ' Together with h, these covers set the girder height: 300 - 55 - 25 = 220 mm.
        model.Geometry.Slab.Co.Value(Linear.cm) = 5.5
        model.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' fck = 30 from this class enters kappa-based resistances as √30 and (1.26 × 30)^(1/3).
        model.Geometry.Slab.Concrete = "C30/37"
        model.Arrangement.AnchorChoice = "auto"
        model.Arrangement.Combinations.IsSpecialArrangement = False
        model.Arrangement.Combinations.ElementsArrangement = "auto"
        model.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        ' The bond-proof inputs set on this object feed the nine result rows read back from
        ' model.Results at the end.
        Dim boundProof As IBondProofPririra = model.Pririra.BondProof

        ' 10.125 kN/m² is 0.010125 N/mm², the unit in which ved and the resistances of each
        ' bond-proof row are read. No assertion reads this input back.
        boundProof.DeductibleLoad.Value(Distributedload.kN_m2) = 10.125

        With boundProof.AssemblingLatticeGirderProperties
            .BottomChord.Value(Linear.mm) = 5
            .Diagonal.Value(Linear.mm) = 5
            .TopChord.Value(Linear.mm) = 8
            ' 160 mm is the height of the assembling girders used by the bond proof. It does not
            ' appear among the arranged girders, which all expect 220 mm, so the arranged heights
            ' do not take this value.
            .Height.Value(Linear.mm) = 160
            .Type = ELatticeGirderType.E
        End With

        ' The assembling girders are spaced 625 mm apart for the bond proof.
        boundProof.AssemblingGirderDistance.Value(Linear.mm) = 625

        ' The additional girders use different chords, diagonal and height (170 mm) from the
        ' assembling ones (160 mm).
        With boundProof.AdditionalLatticeGirderProperties
            .BottomChord.Value(Linear.mm) = 5
            .Diagonal.Value(Linear.mm) = 7
            .TopChord.Value(Linear.mm) = 5
            .Height.Value(Linear.mm) = 170
            .Type = ELatticeGirderType.EQ
        End With
        ' The test expects Standard inner and outer perimeter types with this option value.
        model.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0
        '------------------------------------------------------------
        CType(ViewController, SellaVia.Common.IController).Model = model
        '------------------------------------------------------------
        Calculation.Start()

        ' Both casts throw InvalidCastException if the strategy is not a MultipleCalculation or
        ' its static calculation is not a CalculationEU. The test only covers that combination.
        Dim calcEU As PririraCalculation.CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, PririraCalculation.MultipleCalculation).StaticCalculation, PririraCalculation.CalculationEU)

        ' VEd is held in newtons, hence the division by 1000 to compare with the 1148 kN input.
        Assert.AreEqual(1148.0, calcEU.VEd / 1000.0, 0.0001)
        ' BetaFactor is 1 + LoadIncreasePercent / 100 = 1 + 35 / 100.
        Assert.AreEqual(1.35, calcEU.BetaFactor, 0.0001)
        ' Geometry entered in centimetres comes back in millimetres, so every length below is in
        ' mm.
        Assert.AreEqual(300.0, calcEU.h, 0.0001)
        ' d comes straight from dm (21.3 cm). It does not come from h minus the covers, which
        ' would give 300 - 55 - 25 = 220.
        Assert.AreEqual(213.0, calcEU.d, 0.0001)
        Assert.AreEqual(500.0, calcEU.a, 0.0001)
        Assert.AreEqual(1000.0, calcEU.b, 0.0001)
        Assert.AreEqual(0.0, calcEU.c, 0.0001)
        Assert.AreEqual(0.0, calcEU.e, 0.0001)
        Assert.AreEqual(55.0, calcEU.co, 0.0001)
        Assert.AreEqual(25.0, calcEU.cu, 0.0001)
        ' Assert.AreEqual(Of String) compares with ordinary string equality, which is
        ' case-sensitive. The concrete name must therefore come back exactly as entered, slash
        ' included.
        Assert.AreEqual(Of String)("C30/37", calcEU.Concrete)
        ' roh stays in percent (1.26). The vRdc formulas use it as 1.26 × 30 under the cube root.
        Assert.AreEqual(1.26, calcEU.roh, 0.0001)
        ' u0 is the base of every perimeter in this test. u1 adds 4π·d, ua_req adds 2π·(ls_req +
        ' 1.5d), and each bond-proof u adds 2π·lu. A change in u0 therefore shifts u1, ua_req and
        ' all nine u, uStart and uEnd values by the same amount. It also moves every Au, because
        ' Au is u × b.
        Assert.AreEqual(2126.7963267949, calcEU.u0, 0.0001)
        ' u1 = u0 + 2π·2d: 2126.796 + 4π × 213 = 2126.796 + 2676.637 = 4803.433. Because the
        ' assertion pins u0 and u1 separately, both must move together if the perimeter rule
        ' changes.
        Assert.AreEqual(4803.4332676534, calcEU.u1, 0.0001)
        ' kappa = 1 + √(200 / d) = 1 + √(200 / 213) = 1 + 0.969003 = 1.969003.
        Assert.AreEqual(1.96900316622302, calcEU.kappa, 0.0001)
        ' CRdc and CRdc_a differ (0.12 against 0.1). That ratio alone separates vRdc1_m2 from
        ' vRdc_a_m2.
        Assert.AreEqual(0.12, calcEU.CRdc, 0.0001)
        ' vRdc1 = CRdc × kappa × (rho × fck)^(1/3) with rho in percent and fck = 30 from C30/37:
        ' 0.12 × 1.96900 × 37.8^(1/3) = 0.12 × 1.96900 × 3.35606 ≈ 0.79297 N/mm².
        Assert.AreEqual(0.792972744831702, calcEU.vRdc1_m2, 0.0001)
        ' This equals vmin_m2 × d, not vRdc1_m2 × d: 0.529661 × 213 = 112.818. min_vRdc_m_a below
        ' expects the same number.
        Assert.AreEqual(112.81787023501, calcEU.min_vRdc_m_crit, 0.0001)
        ' VEd is stored in newtons, so a delta of 0.0001 on the kN value means the stored figure
        ' must lie within 0.1 N of 1,148,000. The same 0.1 N window applies to VRdmax and VRdc_a,
        ' which are also divided by 1000 before comparison.
        Assert.AreEqual(1148.0, calcEU.VEd / 1000.0, 0.0001)
        ' VRdmax = 2.1 × vRdc1_m2 × d × u1: 2.1 × 0.792973 × 213 × 4803.433 ≈ 1,703,762 N. This
        ' stays above β·VEd = 1.35 × 1148 = 1549.8 kN.
        Assert.AreEqual(1703.76197080042, calcEU.VRdmax / 1000.0, 0.0001)
        ' vmin = 0.035 × kappa^1.5 × √fck = 0.035 × 2.762917 × 5.477226 ≈ 0.529661.
        Assert.AreEqual(0.529661362605679, calcEU.vmin_m2, 0.0001)
        ' ua_req = u0 + 2π·(ls_req + 1.5d): 2126.796 + 2π × (769.911 + 319.5) = 2126.796 +
        ' 6844.970 = 8971.766. This makes ua_req and ls_req consistent only as a pair.
        Assert.AreEqual(8971.76596210345, calcEU.ua_req, 0.0001)
        Assert.AreEqual(769.911209821701, calcEU.ls_req, 0.0001)
        ' ls_prov is expected to equal ls_req within the tolerance, so the provided length carries
        ' no surplus over the required one in this case.
        Assert.AreEqual(769.911209821701, calcEU.ls_prov, 0.0001)
        Assert.AreEqual(0.1, calcEU.CRdc_a, 0.0001)
        ' This is the same formula as vRdc1_m2 with CRdc_a = 0.1 instead of 0.12: 0.792973 × 0.1 /
        ' 0.12 = 0.660811.
        Assert.AreEqual(0.660810620693085, calcEU.vRdc_a_m2, 0.0001)
        ' This equals min_vRdc_m_crit because vmin_a_m2 (next) equals vmin_m2. Both give 0.529661
        ' × 213 = 112.818.
        Assert.AreEqual(112.81787023501, calcEU.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a_m2 × d × ua_req: 0.660811 × 213 × 8971.766 ≈ 1,262,800 N. That is about
        ' 1.1 × 1148 kN.
        Assert.AreEqual(1262.80034807205, calcEU.VRdc_a / 1000.0, 0.0001)
        ' This is the same value as vmin_m2 (0.529661). Of the paired critical and outer values
        ' asserted here, only vRdc differs, through CRdc_a.
        Assert.AreEqual(0.529661362605679, calcEU.vmin_a_m2, 0.0001)
        ' The overall minimum and the X and Y minima are all 0.81 here.
        Assert.AreEqual(0.81, calcEU.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.81, calcEU.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.81, calcEU.MinRhoMomentsY, 0.0001)
        ' The count is pinned before indexing, so a shorter list fails here instead of with an
        ' index error.
        Assert.AreEqual(Of Integer)(5, calcEU.As_Req.Count)
        ' The first entry is exactly twice each of the next three: 2 × 1782.27 = 3564.54.
        Assert.AreEqual(3564.54, calcEU.As_Req(0), 0.0001)
        Assert.AreEqual(1782.27, calcEU.As_Req(1), 0.0001)
        Assert.AreEqual(1782.27, calcEU.As_Req(2), 0.0001)
        Assert.AreEqual(1782.27, calcEU.As_Req(3), 0.0001)
        ' As_Req(4) is the smallest requirement. Its counterpart AsProv(4) = 1990.73 is about 3.50
        ' times larger (1990.73 / 569.39), the widest relative margin of the five pairs.
        Assert.AreEqual(569.391584844589, calcEU.As_Req(4), 0.0001)
        ' AsReq is expected to hold the same five values as As_Req.
        Assert.AreEqual(Of Integer)(5, calcEU.AsReq.Count)
        Assert.AreEqual(3564.54, calcEU.AsReq(0), 0.0001)
        Assert.AreEqual(1782.27, calcEU.AsReq(1), 0.0001)
        Assert.AreEqual(1782.27, calcEU.AsReq(2), 0.0001)
        Assert.AreEqual(1782.27, calcEU.AsReq(3), 0.0001)
        Assert.AreEqual(569.391584844589, calcEU.AsReq(4), 0.0001)
        ' There are eleven entries, indices 0 to 10. Entry 0 repeats As_Req(4) and AsReq(4) to
        ' full precision.
        Assert.AreEqual(Of Integer)(11, calcEU.AsReqUaDelta1cm.Count)
        ' The series starts at As_Req(4) and rises by a constant 111.566198 per entry. For
        ' example, entry 10 is 569.3916 + 10 × 111.5662 = 1685.0536.
        Assert.AreEqual(569.391584844589, calcEU.AsReqUaDelta1cm(0), 0.0001)
        ' The increment is 680.957782027688 - 569.391584844589 = 111.566197183099. Each later pair
        ' of neighbours differs by the same amount within the 0.0001 tolerance.
        Assert.AreEqual(680.957782027688, calcEU.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(792.523979210786, calcEU.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(904.090176393885, calcEU.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(1015.65637357698, calcEU.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(1127.22257076008, calcEU.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(1238.78876794318, calcEU.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(1350.35496512628, calcEU.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(1461.92116230938, calcEU.AsReqUaDelta1cm(8), 0.0001)
        Assert.AreEqual(1573.48735949248, calcEU.AsReqUaDelta1cm(9), 0.0001)
        ' The last entry, 1685.05, is still 305.68 below AsProv(4) = 1990.73.
        Assert.AreEqual(1685.05355667558, calcEU.AsReqUaDelta1cm(10), 0.0001)
        ' 44 = 16 girders on the -Y side beyond the column, 14 in front of the column and 14 on
        ' the +Y side. Any change in spacing, joint width or length limits changes this count and
        ' shifts every index below.
        Assert.AreEqual(Of Integer)(44, calcEU.Arrangement.LatticeGirders.Count)
        ' Each AsProv entry is at least its As_Req counterpart (3580.40 ≥ 3564.54, 4085.54 /
        ' 4338.12 / 3157.14 ≥ 1782.27, 1990.73 ≥ 569.39). This is consistent with
        ' IsSufficientReinforcement being True.
        Assert.AreEqual(Of Integer)(5, calcEU.Arrangement.AsProv.Count)
        ' AsProv(0) exceeds As_Req(0) by only 15.86 (3580.40 - 3564.54), about 0.44 %. This is the
        ' smallest margin of the five pairs.
        Assert.AreEqual(3580.40189538938, calcEU.Arrangement.AsProv(0), 0.0001)
        ' As_Req(1) to As_Req(3) are equal, but the provided areas are not: 4085.54, 4338.12 and
        ' 3157.14, with margins of 2303.27, 2555.85 and 1374.87. Provision varies by entry even
        ' where the requirement does not.
        Assert.AreEqual(4085.54491451948, calcEU.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(4338.11642408452, calcEU.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(3157.14386956308, calcEU.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(1990.72977023816, calcEU.Arrangement.AsProv(4), 0.0001)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.IsSuccess)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.IsSufficientReinforcement)
        ' Arrangement.ls_prov is expected in millimetres to equal both calcEU.ls_req and
        ' calcEU.ls_prov (769.911).
        Assert.AreEqual(769.911209821701, CType(calcEU.Arrangement.ls_prov, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' MaxDistanceZoneD is exactly twice MaxDistanceZoneC (2 × 191.333 = 382.667). Both values
        ' reappear as girder Y positions.
        Assert.AreEqual(191.333333333333, CType(calcEU.Arrangement.MaxDistanceZoneC, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' Each of these measurements is cast to MeasurementBase(Of Linear, MeasurementUnit(Of
        ' Linear)), which throws InvalidCastException if the property returns another type. It is
        ' then read with Value(Linear.mm), matching the millimetre figures used everywhere else in
        ' the assertions.
        Assert.AreEqual(382.666666666667, CType(calcEU.Arrangement.MaxDistanceZoneD, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' With InnerOptions set to 0, both the inner and the outer perimeter are expected to come
        ' back Standard.
        Assert.AreEqual(Of EnumDictionary.PerimeterType)(EnumDictionary.PerimeterType.Rectangular, calcEU.InnerPerimeterType)
        Assert.AreEqual(Of EnumDictionary.PerimeterType)(EnumDictionary.PerimeterType.Rectangular, calcEU.OuterPerimeterType)

        ' The list is ordered by BasePoint.Y ascending. Within one row, the +X girders come first,
        ' then the -X ones, each side from the joint outward. Indices are therefore tied to this
        ' order, and any reordering breaks every positional assertion below.
        Assert.AreEqual(20.0, CType(calcEU.Arrangement.LatticeGirders(0), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' -1254.9112098217 = -(769.9112098217 + 485). The outermost rows on both sides sit exactly
        ' 485 mm beyond ls_req and share its fractional digits.
        Assert.AreEqual(-1254.9112098217, CType(calcEU.Arrangement.LatticeGirders(0), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        ' Direction points away from the joint: +1 for girders starting at +20 and -1 for those
        ' starting at -20, so mirrored pairs grow outward from x = 0.
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(0), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        ' Direction.Y is 0 in all 44 girders; only Direction.X changes sign.
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(0), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        ' Girder height is h - co - cu = 300 - 55 - 25 = 220 mm. Every girder in the list expects
        ' this value, so changing the slab thickness or either cover moves all 44 height
        ' assertions.
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(0), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        ' IsFrontOfColumn, IsIncludingDiagonals and Name are read straight from the list element.
        ' BasePoint, Direction, Height and Length need the cast to ISimpleLatticeGirder, which
        ' throws InvalidCastException if an element does not implement it.
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        ' In this layout IsIncludingDiagonals takes the same value as IsFrontOfColumn for each of
        ' the 44 girders, so the two flags are asserted in lockstep throughout.
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(0), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        ' The 22 and 60 in the name match the 220 mm height and the 600 mm length asserted above.
        ' The 800 mm girders carry 80.
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(0).Name)

        ' Girder 1 mirrors girder 0: it has the same Y, X and Direction.X negated, and the same
        ' length, height, flags and name. Every row outside the column follows this pairing, with
        ' equal counts on the +X and -X sides.
        Assert.AreEqual(-20.0, CType(calcEU.Arrangement.LatticeGirders(1), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-1254.9112098217, CType(calcEU.Arrangement.LatticeGirders(1), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(1), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(1), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(1), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(1), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(1).Name)

        Assert.AreEqual(20.0, CType(calcEU.Arrangement.LatticeGirders(2), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' From here outward the rows are 159.75 = 0.75d apart (-1159.75, -1000, -840.25, -680.5).
        ' Only the outermost step is shorter: 1254.911 - 1159.75 = 95.161.
        Assert.AreEqual(-1159.75, CType(calcEU.Arrangement.LatticeGirders(2), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(2), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(2), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(2), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(2), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(-20.0, CType(calcEU.Arrangement.LatticeGirders(3), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-1159.75, CType(calcEU.Arrangement.LatticeGirders(3), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(3), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(3), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(3), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(3), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(3).Name)

        Assert.AreEqual(20.0, CType(calcEU.Arrangement.LatticeGirders(4), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' On the -Y side the ±1000 row uses one 600 mm girder per side (indices 4–5), covering x =
        ' 20 to 620 and -20 to -620. Its +Y counterpart uses 800 mm girders instead.
        Assert.AreEqual(-1000.0, CType(calcEU.Arrangement.LatticeGirders(4), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(4), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(4), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(4), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(4), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(-20.0, CType(calcEU.Arrangement.LatticeGirders(5), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-1000.0, CType(calcEU.Arrangement.LatticeGirders(5), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(5), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(5), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(5), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(5), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(5).Name)

        ' Row -840.25 is the first row with two girders per side (indices 6–9), placed end to end
        ' from x = 20 to 1220 and from -20 to -1220. Its mirror at +840.25 has only one girder per
        ' side (indices 36–37).
        Assert.AreEqual(20.0, CType(calcEU.Arrangement.LatticeGirders(6), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-840.25, CType(calcEU.Arrangement.LatticeGirders(6), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(6), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(6), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(6), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(6), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(6).Name)

        ' The second girder in a row starts where the first ends: 20 + 600 = 620.
        Assert.AreEqual(620.0, CType(calcEU.Arrangement.LatticeGirders(7), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-840.25, CType(calcEU.Arrangement.LatticeGirders(7), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(7), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(7), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(7), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(7), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(7).Name)

        ' On the -X side the order repeats the +X side: the girder nearest the joint comes first
        ' (-20), then the next one out (-620), each pointing in -X.
        Assert.AreEqual(-20.0, CType(calcEU.Arrangement.LatticeGirders(8), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-840.25, CType(calcEU.Arrangement.LatticeGirders(8), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(8), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(8), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(8), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(8), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(8).Name)

        ' -620 = -(20 + 600), so this girder reaches x = -1220, the farthest reach of the 600 mm
        ' pairs outside the column.
        Assert.AreEqual(-620.0, CType(calcEU.Arrangement.LatticeGirders(9), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-840.25, CType(calcEU.Arrangement.LatticeGirders(9), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(9), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(9), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(9), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(9), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(9).Name)

        ' Row -680.5 holds one 800 mm girder per side, spanning x = 20 to 820. It is the only row
        ' on the -Y side with 800 mm girders.
        Assert.AreEqual(20.0, CType(calcEU.Arrangement.LatticeGirders(10), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' -680.5 is 106.5 = 0.5d beyond the ±574 rows. The rows farther out then step by 0.75d.
        Assert.AreEqual(-680.5, CType(calcEU.Arrangement.LatticeGirders(10), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(10), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(10), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(10), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        ' Length 800 goes with the name suffix "- 80". Both are pinned, so a length change without
        ' a matching name change fails here.
        Assert.AreEqual(800.0, CType(calcEU.Arrangement.LatticeGirders(10), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 80", calcEU.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(-20.0, CType(calcEU.Arrangement.LatticeGirders(11), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-680.5, CType(calcEU.Arrangement.LatticeGirders(11), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(11), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(11), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(11), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calcEU.Arrangement.LatticeGirders(11), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 80", calcEU.Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(20.0, CType(calcEU.Arrangement.LatticeGirders(12), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' 574 = 3 × 191.333, the third multiple of MaxDistanceZoneC. The ±191.33 and ±382.67 rows
        ' in front of the column are the first two multiples.
        Assert.AreEqual(-574.0, CType(calcEU.Arrangement.LatticeGirders(12), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(12), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(12), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(12), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(12), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(12).Name)

        ' The second girder in row -574 starts at x = 620, giving two 600 mm girders per side
        ' (indices 12–15) that reach x = ±1220.
        Assert.AreEqual(620.0, CType(calcEU.Arrangement.LatticeGirders(13), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-574.0, CType(calcEU.Arrangement.LatticeGirders(13), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(13), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(13), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(13), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(13), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(13).Name)

        Assert.AreEqual(-20.0, CType(calcEU.Arrangement.LatticeGirders(14), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-574.0, CType(calcEU.Arrangement.LatticeGirders(14), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(14), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(14), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(14), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(14), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(-620.0, CType(calcEU.Arrangement.LatticeGirders(15), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-574.0, CType(calcEU.Arrangement.LatticeGirders(15), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(15), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(15), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(15), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(15), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(15).Name)

        ' Front-of-column girders start 41 mm (DistanceToFaceOfColumn) past the column face at
        ' a/2: 250 + 41 = 291. The next one starts at 291 + 600 = 891.
        Assert.AreEqual(291.0, CType(calcEU.Arrangement.LatticeGirders(16), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' -382.667 is -2 × 191.333, matching MaxDistanceZoneD.
        Assert.AreEqual(-382.666666666667, CType(calcEU.Arrangement.LatticeGirders(16), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(16), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(16), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        ' The 220 mm height holds for the front-of-column girders too, even though they differ
        ' from the others in both flags.
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(16), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        ' IsFrontOfColumn and IsIncludingDiagonals are True exactly for the rows with |Y| below
        ' b/2 = 500 (indices 16 to 29) and False for all others.
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(16), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(16).Name)

        ' At Y = -382.67 only one pair is placed, while at +382.67 two pairs are. The layout is
        ' not symmetric in Y.
        Assert.AreEqual(-291.0, CType(calcEU.Arrangement.LatticeGirders(17), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-382.666666666667, CType(calcEU.Arrangement.LatticeGirders(17), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(17), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(17), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(17), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(17), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(17).Name)

        ' Row -191.33 (that is, -MaxDistanceZoneC) holds two girders per side: 291 to 891 and 891
        ' to 1491 on +X, mirrored on -X.
        Assert.AreEqual(291.0, CType(calcEU.Arrangement.LatticeGirders(18), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-191.333333333333, CType(calcEU.Arrangement.LatticeGirders(18), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(18), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(18), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(18), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(18), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(18).Name)

        ' 891 = 291 + 600, so the second front girder starts exactly where the first ends. The
        ' front rows therefore reach x = ±1491.
        Assert.AreEqual(891.0, CType(calcEU.Arrangement.LatticeGirders(19), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-191.333333333333, CType(calcEU.Arrangement.LatticeGirders(19), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(19), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(19), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(19), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(19), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(19).Name)

        Assert.AreEqual(-291.0, CType(calcEU.Arrangement.LatticeGirders(20), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-191.333333333333, CType(calcEU.Arrangement.LatticeGirders(20), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(20), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(20), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(20), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(20), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(20).Name)

        Assert.AreEqual(-891.0, CType(calcEU.Arrangement.LatticeGirders(21), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-191.333333333333, CType(calcEU.Arrangement.LatticeGirders(21), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(21), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(21), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(21), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(21), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(21).Name)

        ' Indices 22 to 25 repeat indices 18 to 21 with Y negated. The ±191.33 rows are the only
        ' front rows that mirror each other in both count and X positions.
        Assert.AreEqual(291.0, CType(calcEU.Arrangement.LatticeGirders(22), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(191.333333333333, CType(calcEU.Arrangement.LatticeGirders(22), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(22), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(22), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(22), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(22), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(22).Name)

        Assert.AreEqual(891.0, CType(calcEU.Arrangement.LatticeGirders(23), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(191.333333333333, CType(calcEU.Arrangement.LatticeGirders(23), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(23), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(23), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(23), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(23), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(23).Name)

        Assert.AreEqual(-291.0, CType(calcEU.Arrangement.LatticeGirders(24), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(191.333333333333, CType(calcEU.Arrangement.LatticeGirders(24), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(24), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(24), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(24), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(24), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(24).Name)

        Assert.AreEqual(-891.0, CType(calcEU.Arrangement.LatticeGirders(25), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(191.333333333333, CType(calcEU.Arrangement.LatticeGirders(25), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(25), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(25), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(25), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(25), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(25).Name)

        Assert.AreEqual(291.0, CType(calcEU.Arrangement.LatticeGirders(26), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(382.666666666667, CType(calcEU.Arrangement.LatticeGirders(26), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(26), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(26), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(26), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(26), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(26).Name)

        Assert.AreEqual(891.0, CType(calcEU.Arrangement.LatticeGirders(27), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(382.666666666667, CType(calcEU.Arrangement.LatticeGirders(27), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(27), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(27), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(27), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(27), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(27).Name)

        Assert.AreEqual(-291.0, CType(calcEU.Arrangement.LatticeGirders(28), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(382.666666666667, CType(calcEU.Arrangement.LatticeGirders(28), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(28), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(28), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(28), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(28), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(28).Name)

        Assert.AreEqual(-891.0, CType(calcEU.Arrangement.LatticeGirders(29), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(382.666666666667, CType(calcEU.Arrangement.LatticeGirders(29), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(29), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(29), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(29), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(True, calcEU.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(29), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(29).Name)

        ' The +Y side does not mirror the -Y side in girder lengths. Here a single 800 mm pair
        ' sits at +574 and two 600 mm pairs at +680.5; on the -Y side it is the reverse, and at
        ' ±1000 the lengths differ as well.
        Assert.AreEqual(20.0, CType(calcEU.Arrangement.LatticeGirders(30), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(574.0, CType(calcEU.Arrangement.LatticeGirders(30), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(30), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(30), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(30), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calcEU.Arrangement.LatticeGirders(30), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 80", calcEU.Arrangement.LatticeGirders(30).Name)

        Assert.AreEqual(-20.0, CType(calcEU.Arrangement.LatticeGirders(31), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(574.0, CType(calcEU.Arrangement.LatticeGirders(31), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(31), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(31), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(31), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calcEU.Arrangement.LatticeGirders(31), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 80", calcEU.Arrangement.LatticeGirders(31).Name)

        Assert.AreEqual(20.0, CType(calcEU.Arrangement.LatticeGirders(32), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(680.5, CType(calcEU.Arrangement.LatticeGirders(32), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(32), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(32), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(32), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(32), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(32).Name)

        Assert.AreEqual(620.0, CType(calcEU.Arrangement.LatticeGirders(33), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(680.5, CType(calcEU.Arrangement.LatticeGirders(33), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(33), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(33), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(33), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(33), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(33).Name)

        Assert.AreEqual(-20.0, CType(calcEU.Arrangement.LatticeGirders(34), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(680.5, CType(calcEU.Arrangement.LatticeGirders(34), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(34), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(34), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(34), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(34), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(34).Name)

        Assert.AreEqual(-620.0, CType(calcEU.Arrangement.LatticeGirders(35), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(680.5, CType(calcEU.Arrangement.LatticeGirders(35), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(35), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(35), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(35), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(35), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(35).Name)

        Assert.AreEqual(20.0, CType(calcEU.Arrangement.LatticeGirders(36), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(840.25, CType(calcEU.Arrangement.LatticeGirders(36), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(36), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(36), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(36), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(36).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(36), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(36).Name)

        Assert.AreEqual(-20.0, CType(calcEU.Arrangement.LatticeGirders(37), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(840.25, CType(calcEU.Arrangement.LatticeGirders(37), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(37), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(37), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(37), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(37).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(37), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(37).Name)

        Assert.AreEqual(20.0, CType(calcEU.Arrangement.LatticeGirders(38), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(1000.0, CType(calcEU.Arrangement.LatticeGirders(38), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(38), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(38), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(38), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(38).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calcEU.Arrangement.LatticeGirders(38), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 80", calcEU.Arrangement.LatticeGirders(38).Name)

        Assert.AreEqual(-20.0, CType(calcEU.Arrangement.LatticeGirders(39), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(1000.0, CType(calcEU.Arrangement.LatticeGirders(39), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(39), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(39), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(39), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(39).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calcEU.Arrangement.LatticeGirders(39), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 80", calcEU.Arrangement.LatticeGirders(39).Name)

        ' Rows ±1159.75 match except for the sign of Y: indices 40–41 mirror 2–3, and indices
        ' 42–43 mirror 0–1 at ±1254.91.
        Assert.AreEqual(20.0, CType(calcEU.Arrangement.LatticeGirders(40), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(1159.75, CType(calcEU.Arrangement.LatticeGirders(40), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(40), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(40), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(40), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(40).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(40), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(40).Name)

        Assert.AreEqual(-20.0, CType(calcEU.Arrangement.LatticeGirders(41), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(1159.75, CType(calcEU.Arrangement.LatticeGirders(41), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(41), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(41), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(41), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(41).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(41), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(41).Name)

        Assert.AreEqual(20.0, CType(calcEU.Arrangement.LatticeGirders(42), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(1254.9112098217, CType(calcEU.Arrangement.LatticeGirders(42), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, CType(calcEU.Arrangement.LatticeGirders(42), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(42), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(42), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(42).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(42), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(42).Name)

        ' Index 43 is the last valid index for the 44 girders. With the list ordered by Y
        ' ascending, the two outermost +Y girders close it.
        Assert.AreEqual(-20.0, CType(calcEU.Arrangement.LatticeGirders(43), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(1254.9112098217, CType(calcEU.Arrangement.LatticeGirders(43), Pririra.Contracts.ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, CType(calcEU.Arrangement.LatticeGirders(43), Pririra.Contracts.ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(0.0, CType(calcEU.Arrangement.LatticeGirders(43), Pririra.Contracts.ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, CType(calcEU.Arrangement.LatticeGirders(43), Pririra.Contracts.ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(43).IsFrontOfColumn)
        Assert.AreEqual(Of Boolean)(False, calcEU.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calcEU.Arrangement.LatticeGirders(43), Pririra.Contracts.ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual(Of String)("FDB 22 / 5 - 60", calcEU.Arrangement.LatticeGirders(43).Name)

        ' Both casts throw InvalidCastException if model.Results does not implement
        ' IETAMultipleResults and IBondProofResults. The list is read after Calculation.Start, and
        ' its nine rows are indexed by position below.
        Dim boundProofList As IList(Of IBondProofValues) = CType(CType(model.Results, Pririra.Contracts.IETAMultipleResults), IBondProofResults).BoundProofList

        ' boundProofValues is reassigned for each of the nine rows, and each block reads the same
        ' fifteen properties in the same order. A row missing from the list therefore fails on the
        ' indexer rather than on a value.
        Dim boundProofValues As IBondProofValues = boundProofList(0)
        ' lu grows by 0.75d per row, starting at 1.5d: 1.5 × 213 = 319.5, then 479.25, 639, … up
        ' to 1437.75 = 6.75d in row 7. The 319.5 is the same 1.5d that separates ls from the outer
        ' perimeter in ua_req.
        Assert.AreEqual(319.5, CType(boundProofValues.lu, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' b is 0.75d = 0.75 × 213 = 159.75 in every row. It equals the lu step, so rows 0 to 7
        ' form adjacent bands.
        Assert.AreEqual(159.75, CType(boundProofValues.b, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' u is the perimeter at distance lu from u0: 2126.80 + 2π × 319.5 = 2126.80 + 2007.48 =
        ' 4134.27.
        Assert.AreEqual(4134.27403243877, CType(boundProofValues.u, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' uStart and uEnd lie π·b = π × 159.75 ≈ 501.87 on either side of u. This puts u in the
        ' middle of a band 2π × 159.75 ≈ 1003.74 long. uStart is 4134.27 - 501.87 = 3632.40.
        Assert.AreEqual(3632.40460602781, CType(boundProofValues.uStart, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' uEnd = u + π·b = 4134.274 + 501.869 = 4636.143, which is exactly row 1's uStart, so rows
        ' 0 and 1 share a boundary.
        Assert.AreEqual(4636.14345884974, CType(boundProofValues.uEnd, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' Au is the band area u × b: 4134.27 × 159.75 = 660,450 mm², which is 0.66045 m² after the
        ' unit conversion.
        Assert.AreEqual(0.660450276682094, CType(boundProofValues.Au, MeasurementBase(Of Surface, MeasurementUnit(Of Surface))).Value(Surface.m2), 0.0001)
        ' In every row veda > ved > vede, in step with uStart < u < uEnd.
        Assert.AreEqual(2.60000847553949, CType(boundProofValues.veda, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.27972680693476, CType(boundProofValues.ved, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.02824997620719, CType(boundProofValues.vede, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c is the same 0.453333 in every row. It does not depend on lu.
        Assert.AreEqual(0.453333333333333, CType(boundProofValues.vRd_c, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB is not monotonic across the rows: 2.925, 2.912, 1.847, 2.134, 0.465, 0.340,
        ' then 0 from row 6 on. Each row's value must be checked on its own and cannot be
        ' interpolated from its neighbours.
        Assert.AreEqual(2.92456798738118, CType(boundProofValues.vRd_sy_HDB, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_MT (0.138963) and vRd_sy_ZT_1m (0.204410) take the same value in all nine rows,
        ' as vRd_c does. In the remainder below, only ved and vRd_sy_HDB change from row to row.
        Assert.AreEqual(0.138962741821863, CType(boundProofValues.vRd_sy_MT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, CType(boundProofValues.vRd_sy_ZT_1m, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' The expected value fits max(0, ved - vRd_c - vRd_sy_MT - vRd_sy_HDB). Here that is
        ' 2.2797 - 0.4533 - 0.1390 - 2.9246, which is below 0, so it clamps to 0 with no ZT
        ' distance. Every row with a positive vRd_sy_HDB clamps the same way.
        Assert.AreEqual(0.0, CType(boundProofValues.req_vRd_sy_ZT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' req_Distance_ZT is 0 wherever req_vRd_sy_ZT is 0 (rows 0 to 5 and 8). It is 600 mm in
        ' the two rows with a positive remainder (rows 6 and 7).
        Assert.AreEqual(0.0, CType(boundProofValues.req_Distance_ZT, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)

        boundProofValues = boundProofList(1)
        ' Row 1's lu is row 0's plus one step: 319.5 + 159.75 = 479.25, which is 2.25d.
        Assert.AreEqual(479.25, CType(boundProofValues.lu, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, CType(boundProofValues.b, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' u = u0 + 2π·lu: 2126.796 + 2π × 479.25 = 2126.796 + 3011.217 = 5138.013.
        Assert.AreEqual(5138.01288526071, CType(boundProofValues.u, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' uStart = u0 + 2π·(lu - b/2): 2126.796 + 2π × 399.375 = 2126.796 + 2509.347 = 4636.143.
        ' This equals row 0's uEnd because lu - b/2 here equals row 0's lu + b/2.
        Assert.AreEqual(4636.14345884974, CType(boundProofValues.uStart, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(5639.88231167168, CType(boundProofValues.uEnd, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' Au = 5138.013 × 159.75 = 820,797.6 mm², or 0.82080 m². The 0.0001 tolerance in m²
        ' amounts to 100 mm² of band area.
        Assert.AreEqual(0.820797558420399, CType(boundProofValues.Au, MeasurementBase(Of Surface, MeasurementUnit(Of Surface))).Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.02824997620719, CType(boundProofValues.veda, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' ved falls from 2.2797 in row 0 to 1.8254 here, a factor of 1.249, while u rises by only
        ' 5138.01 / 4134.27 = 1.243. ved is therefore not exactly inversely proportional to u.
        Assert.AreEqual(1.82541588258504, CType(boundProofValues.ved, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.6582389877781, CType(boundProofValues.vede, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, CType(boundProofValues.vRd_c, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' Row 1 keeps nearly the HDB resistance of row 0 (2.9118 against 2.9246), so the remainder
        ' stays well below zero: 1.8254 - 0.4533 - 0.1390 - 2.9118 = -1.6786, which is clamped to
        ' 0.
        Assert.AreEqual(2.91175124367491, CType(boundProofValues.vRd_sy_HDB, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, CType(boundProofValues.vRd_sy_MT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, CType(boundProofValues.vRd_sy_ZT_1m, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, CType(boundProofValues.req_vRd_sy_ZT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, CType(boundProofValues.req_Distance_ZT, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)

        boundProofValues = boundProofList(2)
        ' lu = 639 = 3d, the third value in the 159.75 sequence after 319.5 and 479.25.
        Assert.AreEqual(639.0, CType(boundProofValues.lu, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, CType(boundProofValues.b, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' u = 2126.796 + 2π × 639 = 2126.796 + 4014.955 = 6141.751.
        Assert.AreEqual(6141.75173808265, CType(boundProofValues.u, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(5639.88231167168, CType(boundProofValues.uStart, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(6643.62116449362, CType(boundProofValues.uEnd, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' Au grows by the same amount each row while b is constant: (uEnd - uStart) × b = 1003.739
        ' × 159.75 = 160,347 mm². For example, 0.820798 + 0.160347 = 0.981145 m² here.
        Assert.AreEqual(0.981144840158704, CType(boundProofValues.Au, MeasurementBase(Of Surface, MeasurementUnit(Of Surface))).Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.6582389877781, CType(boundProofValues.veda, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.51797817426161, CType(boundProofValues.ved, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.39853359470353, CType(boundProofValues.vede, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, CType(boundProofValues.vRd_c, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' The remainder is 1.5180 - 0.4533 - 0.1390 - 1.8470 = -0.9213, which is clamped to 0.
        Assert.AreEqual(1.84699882718349, CType(boundProofValues.vRd_sy_HDB, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, CType(boundProofValues.vRd_sy_MT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, CType(boundProofValues.vRd_sy_ZT_1m, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, CType(boundProofValues.req_vRd_sy_ZT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, CType(boundProofValues.req_Distance_ZT, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)

        boundProofValues = boundProofList(3)
        ' lu = 798.75 = 3.75d. The band runs from lu - b/2 = 718.875 to lu + b/2 = 878.625 mm, and
        ' ls_req (769.911) falls inside it.
        Assert.AreEqual(798.75, CType(boundProofValues.lu, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, CType(boundProofValues.b, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' u = 2126.796 + 2π × 798.75 = 2126.796 + 5018.694 = 7145.491.
        Assert.AreEqual(7145.49059090459, CType(boundProofValues.u, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(6643.62116449362, CType(boundProofValues.uStart, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(7647.36001731556, CType(boundProofValues.uEnd, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.14149212189701, CType(boundProofValues.Au, MeasurementBase(Of Surface, MeasurementUnit(Of Surface))).Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.39853359470353, CType(boundProofValues.veda, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.29551911300984, CType(boundProofValues.ved, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.20569998002302, CType(boundProofValues.vede, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, CType(boundProofValues.vRd_c, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' The remainder is 1.2955 - 0.4533 - 0.1390 - 2.1341 = -1.4309, which is clamped to 0.
        Assert.AreEqual(2.13411903483667, CType(boundProofValues.vRd_sy_HDB, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, CType(boundProofValues.vRd_sy_MT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, CType(boundProofValues.vRd_sy_ZT_1m, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, CType(boundProofValues.req_vRd_sy_ZT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, CType(boundProofValues.req_Distance_ZT, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)

        boundProofValues = boundProofList(4)
        ' From row 0 to row 3, each row's vede equals the next row's veda. This row starts lower
        ' (veda 1.02519 against row 3's vede 1.20570) even though its uStart matches row 3's uEnd.
        ' The chain then holds again from here to row 7 (0.898296, 0.796908, 0.713821), and row 8
        ' starts below row 7's vede once more.
        Assert.AreEqual(958.5, CType(boundProofValues.lu, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, CType(boundProofValues.b, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' u = 2126.796 + 2π × 958.5 = 2126.796 + 6022.433 = 8149.229. u follows the same rule as
        ' in rows 0 to 3 even where veda breaks the chain.
        Assert.AreEqual(8149.22944372653, CType(boundProofValues.u, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(7647.36001731556, CType(boundProofValues.uStart, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(8651.0988701375, CType(boundProofValues.uEnd, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.30183940363531, CType(boundProofValues.Au, MeasurementBase(Of Surface, MeasurementUnit(Of Surface))).Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.02519090633152, CType(boundProofValues.veda, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.957965789306688, CType(boundProofValues.ved, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.898295689416877, CType(boundProofValues.vede, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, CType(boundProofValues.vRd_c, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' The remainder is 0.9580 - 0.4533 - 0.1390 - 0.4647 = -0.0990, which is clamped to 0. The
        ' margin is far smaller than in rows 0 to 3, where it stayed below -0.9.
        Assert.AreEqual(0.464650094555907, CType(boundProofValues.vRd_sy_HDB, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, CType(boundProofValues.vRd_sy_MT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, CType(boundProofValues.vRd_sy_ZT_1m, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, CType(boundProofValues.req_vRd_sy_ZT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, CType(boundProofValues.req_Distance_ZT, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)

        boundProofValues = boundProofList(5)
        Assert.AreEqual(1118.25, CType(boundProofValues.lu, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, CType(boundProofValues.b, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' u = 2126.796 + 2π × 1118.25 = 2126.796 + 7026.172 = 9152.968.
        Assert.AreEqual(9152.96829654847, CType(boundProofValues.u, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(8651.0988701375, CType(boundProofValues.uStart, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(9654.83772295944, CType(boundProofValues.uEnd, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' Au = 9152.968 × 159.75 = 1,462,187 mm², or 1.46219 m².
        Assert.AreEqual(1.46218668537362, CType(boundProofValues.Au, MeasurementBase(Of Surface, MeasurementUnit(Of Surface))).Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.898295689416877, CType(boundProofValues.veda, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.844937851745901, CType(boundProofValues.ved, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.796907920623569, CType(boundProofValues.vede, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, CType(boundProofValues.vRd_c, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' The remainder is 0.8449 - 0.4533 - 0.1390 - 0.3395 = -0.0869. This is the last row where
        ' the HDB resistance still pulls the remainder below zero.
        Assert.AreEqual(0.339519138589725, CType(boundProofValues.vRd_sy_HDB, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, CType(boundProofValues.vRd_sy_MT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, CType(boundProofValues.vRd_sy_ZT_1m, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, CType(boundProofValues.req_vRd_sy_ZT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, CType(boundProofValues.req_Distance_ZT, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)

        boundProofValues = boundProofList(6)
        Assert.AreEqual(1278.0, CType(boundProofValues.lu, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, CType(boundProofValues.b, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' lu = 1278 = 6d, so u = 2126.796 + 2π × 1278 = 2126.796 + 8029.911 = 10156.707.
        Assert.AreEqual(10156.7071493704, CType(boundProofValues.u, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(9654.83772295944, CType(boundProofValues.uStart, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(10658.5765757814, CType(boundProofValues.uEnd, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' Au = 10156.707 × 159.75 = 1,622,534 mm², or 1.62253 m².
        Assert.AreEqual(1.62253396711192, CType(boundProofValues.Au, MeasurementBase(Of Surface, MeasurementUnit(Of Surface))).Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.796907920623569, CType(boundProofValues.veda, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.753416098717671, CType(boundProofValues.ved, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.71382134219278, CType(boundProofValues.vede, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, CType(boundProofValues.vRd_c, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, CType(boundProofValues.vRd_sy_HDB, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, CType(boundProofValues.vRd_sy_MT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, CType(boundProofValues.vRd_sy_ZT_1m, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' This is the first row where vRd_sy_HDB is 0, so the remainder falls to the ZT
        ' resistance. 0.753416 - 0.453333 - 0.138963 = 0.161120. The per-metre value vRd_sy_ZT_1m
        ' of 0.204410 is above this demand.
        Assert.AreEqual(0.161120023562475, CType(boundProofValues.req_vRd_sy_ZT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' Rows 6 and 7 both expect 600 mm even though their remainders differ by almost a factor
        ' of two (0.1611 against 0.0853). So the distance is not proportional to the remainder in
        ' this case.
        Assert.AreEqual(600.0, CType(boundProofValues.req_Distance_ZT, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)

        boundProofValues = boundProofList(7)
        Assert.AreEqual(1437.75, CType(boundProofValues.lu, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, CType(boundProofValues.b, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' lu = 1437.75, so u = 2126.796 + 2π × 1437.75 = 2126.796 + 9033.650 = 11160.446.
        Assert.AreEqual(11160.4460021923, CType(boundProofValues.u, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(10658.5765757814, CType(boundProofValues.uStart, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(11662.3154286033, CType(boundProofValues.uEnd, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' Au = 11160.446 × 159.75 = 1,782,881 mm², or 1.78288 m².
        Assert.AreEqual(1.78288124885023, CType(boundProofValues.Au, MeasurementBase(Of Surface, MeasurementUnit(Of Surface))).Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.71382134219278, CType(boundProofValues.veda, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.677597914541484, CType(boundProofValues.ved, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.644310576235648, CType(boundProofValues.vede, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, CType(boundProofValues.vRd_c, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, CType(boundProofValues.vRd_sy_HDB, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, CType(boundProofValues.vRd_sy_MT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, CType(boundProofValues.vRd_sy_ZT_1m, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' 0.677598 - 0.453333 - 0.138963 = 0.085302. HDB is still 0 here, so MT and ZT alone cover
        ' the shear beyond the concrete part.
        Assert.AreEqual(0.0853018393862877, CType(boundProofValues.req_vRd_sy_ZT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' This is the same 600 mm as row 6. Here the per-metre ZT resistance 0.204410 exceeds the
        ' remainder 0.085302 by 0.119108, against 0.043290 in row 6.
        Assert.AreEqual(600.0, CType(boundProofValues.req_Distance_ZT, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)

        boundProofValues = boundProofList(8)
        ' Row 8 breaks the 159.75 mm step. 1656.74 is not 1437.75 + 159.75 = 1597.5, and uStart
        ' (12034.53) does not equal row 7's uEnd (11662.32), so the bands no longer touch. The
        ' other relations still hold: u = 2126.80 + 2π × 1656.74 ≈ 12536.40, uEnd - uStart =
        ' 1003.74, and Au = 12536.40 × 159.75 ≈ 2.00269 m².
        Assert.AreEqual(1656.74, CType(boundProofValues.lu, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, CType(boundProofValues.b, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(12536.4007526116, CType(boundProofValues.u, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(12034.5313262006, CType(boundProofValues.uStart, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(13038.2701790226, CType(boundProofValues.uEnd, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(2.0026900202297, CType(boundProofValues.Au, MeasurementBase(Of Surface, MeasurementUnit(Of Surface))).Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.62130221414869, CType(boundProofValues.veda, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.592295332279453, CType(boundProofValues.ved, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.565359129443401, CType(boundProofValues.vede, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, CType(boundProofValues.vRd_c, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, CType(boundProofValues.vRd_sy_HDB, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, CType(boundProofValues.vRd_sy_MT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, CType(boundProofValues.vRd_sy_ZT_1m, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' This row sits right at the clamp. 0.592295 - 0.453333 - 0.138963 is about -0.000001, so
        ' the remainder comes out as 0 and no distance is required. A very small rise in ved or
        ' drop in either resistance would turn this into a nonzero demand with a nonzero distance,
        ' so this row is the most sensitive in the list.
        Assert.AreEqual(0.0, CType(boundProofValues.req_vRd_sy_ZT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' A zero distance goes with the zero remainder, as in rows 0 to 5. If this row's remainder
        ' turns positive, both of its last two assertions change together.
        Assert.AreEqual(0.0, CType(boundProofValues.req_Distance_ZT, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)

    End Sub

End Class
