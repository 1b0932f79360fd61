Imports Pririra.Contracts
Imports Pririra.Calculation.ETA
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.Common
Imports SellaVia.Measurement

Partial Public Class UnitTest_DS4


    ''' <summary>
    ''' Edge-column punching test: 800 kN on a 300 mm slab of C30/37, expecting 36 girders and 12
    ''' bond proof sections. Nearly every input below feeds the asserted numbers, so changing one
    ''' shifts many expected values.
    ''' </summary>
    <TestMethodAttribute()>
    Public Sub ETADTest_DS4_6()
        ' Every setting below is written into this one position object. It is handed to
        ' ViewController only just before Calculation.Start, so a value set after that call would
        ' not be part of the run whose results are asserted.
        Dim Position = New HDBPosition()
        ' DesignCode, UnitCase and Product together select the rules the asserted numbers come
        ' from. They are set before any geometry, load or reinforcement value, so treat all three
        ' as inputs of the expected results and not as setup boilerplate.
        Position.Common.DesignCode = "ETAD"

        'Unitcase 3
        Position.Common.UnitCase = 3    'EN NA DE ETAD
        ' All further product inputs go through Position.Pririra. That is also the object whose
        ' BondProof is fetched after geometry and loads, so the Pririra block has to be populated
        ' before those later reads.
        Position.Common.Product = EProduct.PRIRIRA
        'Statische Berechnung nach
        Position.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal 'FDBII aufständern parallel zu Trägerrichtung
        ' In the asserted arrangement every girder lies along X, with Direction.Y = 0 and
        ' Direction.X = ±1. Any change to these two direction settings should be checked against
        ' all 36 girder directions at once.
        Position.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression 'parallele Bewehrung verteilt sich gleichmäßig auf FDB

        Position.Pririra.JointParallelToFDB = True
        ' Both joint directions are switched on together. JointWidth, the two alignment settings
        ' and the horizontal girder direction further down complete the joint description the
        ' arrangement works with.
        Position.Pririra.JointPerpendicularToFDB = True
        ' Lengths are entered through Linear.cm here, and results are read back through Linear.mm
        ' or as plain numbers in mm. As an example, 5.0 cm here would appear as 50 in a millimetre
        ' output.
        Position.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5.0

        ' Shear verification is enabled. The same run produces the twelve bond proof sections
        ' asserted at the end, with their shear demand (veda, ved, vede) and resistances (vRd_c,
        ' vRd_sy_HDB, vRd_sy_MT, vRd_sy_ZT_1m).
        Position.Pririra.VerificationOfShear = True    'Querkraftnachweis
        ' DistanceBesideColumn (3.9 cm) is set next to DistanceToFaceOfColumn (4.1 cm). Only the
        ' latter can be traced into an asserted coordinate, namely the front-of-column X = 291.
        Position.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' These 41 mm place the front-of-column girders at X = 250 + 41 = 291 below.
        Position.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 4.1
        ' These bounds match the arrangement below, which uses only 600 and 800 mm girders.
        Position.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 60
        Position.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80

        ' The layout asserted below was produced with these settings: no constructive FDB II
        ' arrangement, the Standard strategy and no staggering. In it, every +X row starts either
        ' at X = 20 or, in front of the column, at X = 291, and further girders in a row follow
        ' end to end.
        Position.Pririra.ArrangeFdbIIConstructively = False
        Position.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        Position.Pririra.ElementStaggering = False
        ' Row Y values in the asserted layout are symmetric about Y = 0: ±1303.17, ±1159.75,
        ' ±1000, ±840.25, ±680.5, ±574, ±344.4 and ±114.8. The number of girders in a row is not
        ' always mirrored, though.
        Position.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.CENTER
        Position.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
        ' The girders asserted below start at X = ±20, half of this 40 mm width on either side of
        ' X = 0.
        Position.Pririra.JointWidth.Value(Linear.cm) = 4.0
        ' Surface roughness, steel grades and bar diameters are material inputs of the
        ' calculation. The asserted results carry none of them back directly, so their effect
        ' shows only through the derived values such as the resistances and areas.
        Position.Pririra.SurfaceRoughness = ESurfaceRoughness.ROUGH
        Position.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Default
        ' 500 MN/m² equals 500 N/mm². Both yield strengths are written through the Distributedload
        ' unit type, the same type the bond proof shear values are later read with in N/mm².
        Position.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500.0
        Position.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500.0
        ' Transverse 8 mm and longitudinal 12 mm bars complete the reinforcement description.
        ' Their values are not echoed by any assertion, so a change here surfaces only through
        ' derived results.
        Position.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8.0
        Position.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12.0

        'Geometry
        Position.Geometry.Slab.h.Value(Linear.cm) = 30
        ' d = 213 mm drives kappa, the section width b = 0.75·d and the starting lu = 1.5·d of the
        ' bond proof.
        Position.Geometry.Slab.dm.Value(Linear.cm) = 21.3
        ' a, b, c and e are entered in cm and asserted back as 500, 1000, 450 and 450 mm. a/2 =
        ' 250 underlies the front-of-column X = 291, and b = 1000 matches the Y = ±1000 girder
        ' rows.
        Position.Geometry.Column.a.Value(Linear.cm) = 50
        Position.Geometry.Column.b.Value(Linear.cm) = 100
        Position.Geometry.Column.c.Value(Linear.cm) = 45
        Position.Geometry.Column.e.Value(Linear.cm) = 45
        ' Only the left edge is set, and all expected front-of-column girders sit at positive X
        ' (291 and 891).
        Position.Geometry.Column.IsEdgeLeft = True
        ' The other three edge flags stay False. Every row outside the column front still holds
        ' exactly one 600 mm girder on the −X side, at X = −20.
        Position.Geometry.Column.IsEdgeRight = False
        Position.Geometry.Column.IsEdgeUp = False
        Position.Geometry.Column.IsEdgeDown = False
        ' With automatic influence on and zero penetration depth, the column geometry above is the
        ' complete column input for this run.
        Position.Geometry.Column.IsAutoInfluence = True
        Position.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        ' 600 cm is 6000 mm in each direction. The asserted girders stay well inside that,
        ' reaching Y = ±1303.17 and X from −620 to 1491, where 1491 is 891 + 600 at the end of the
        ' Y = −114.8 and Y = 344.4 rows.
        Position.Geometry.Slab.LX(Linear.cm) = 600
        Position.Geometry.Slab.LY(Linear.cm) = 600
        ' The composite slab type is part of the position input. The twelve-section bond proof
        ' list later read from Position.Results is asserted for this setting.
        Position.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

        'Load 
        Position.Loads.StaticLoad.VEd.Value(Pointload.kN) = 800.0
        ' The same 50 is set again after BondProof is fetched. The later assignment wins, so both
        ' must change together. With 50, the test expects BetaFactor 1.5.
        Position.Loads.StaticLoad.LoadIncreasePercent = 50

        'Reinforcement
        Position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' CType throws InvalidCastException unless RhoProvider is a rhoSimple. Rho is a
        ' percentage, so 1.26 enters the shear formula directly as 100·ρ.
        CType(Position.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
        ' Co 5.5 cm and Cu 2.5 cm come back as 55 and 25 mm and are subtracted from h to give the
        ' 220 mm girder height.
        Position.Geometry.Slab.Co.Value(Linear.cm) = 5.5
        Position.Geometry.Slab.Cu.Value(Linear.cm) = 2.5

        ' fck = 30 from this grade enters both vRdc1 and vmin.
        Position.Geometry.Slab.Concrete = "C30/37"

        ' AnchorChoice and ElementsArrangement are plain strings, so the compiler cannot catch a
        ' misspelled "auto". Only the arrangement results would reveal one.
        Position.Arrangement.AnchorChoice = "auto" 'auto
        Position.Arrangement.Combinations.IsSpecialArrangement = False
        Position.Arrangement.Combinations.ElementsArrangement = "auto"
        ' Art is left Undefiniert and IsSpecialArrangement is False. Together with the "auto"
        ' strings, the girder layout is left to the calculation and is fully checked by the 36
        ' girder assertions.
        Position.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert 'geklickt


        '--------------------------------------------------------------------
        '-+Last bei A= 500 mm und h= 300 mm
        '-+------------------------------------------------------------------

        Dim bondProofPririra As IBondProofPririra = Position.Pririra.BondProof


        '-+nur für Hüllkurve
        bondProofPririra.DeductibleLoad.Value(Distributedload.kN_m2) = 10.125  '<----- "Einzellast"
        ' Must stay equal to the value set above, since BetaFactor is asserted as 1.5.
        Position.Loads.StaticLoad.LoadIncreasePercent = 50  '<----- für Erhöhung aller Einzellasten

        '-+FDB II
        Dim assemblingLatticeGirderProperties As ILatticeGirderProperties = bondProofPririra.AssemblingLatticeGirderProperties

        ' FDB II girder: 5 mm bottom chord and diagonals, 8 mm top chord, 160 mm high, type E. The
        ' girders asserted in the arrangement are all 220 mm high, so this 160 mm does not appear
        ' as an arranged height.
        assemblingLatticeGirderProperties.BottomChord.Value(Linear.mm) = 5
        assemblingLatticeGirderProperties.Diagonal.Value(Linear.mm) = 5
        assemblingLatticeGirderProperties.TopChord.Value(Linear.mm) = 8
        assemblingLatticeGirderProperties.Height.Value(Linear.mm) = 160
        assemblingLatticeGirderProperties.Type = ELatticeGirderType.E

        ' 625 mm is entered in mm, unlike most lengths above, which use cm. Pay attention to the
        ' unit argument when editing any of these values.
        bondProofPririra.AssemblingGirderDistance.Value(Linear.mm) = 625 '<--------

        '-+FDB I
        Dim additionalLatticeGirderProperties As ILatticeGirderProperties = bondProofPririra.AdditionalLatticeGirderProperties

        additionalLatticeGirderProperties.BottomChord.Value(Linear.mm) = 5
        additionalLatticeGirderProperties.Diagonal.Value(Linear.mm) = 7 '<------
        additionalLatticeGirderProperties.TopChord.Value(Linear.mm) = 5
        additionalLatticeGirderProperties.Height.Value(Linear.mm) = 170
        additionalLatticeGirderProperties.Type = ELatticeGirderType.EQ

        'Groninger Methode (Ja)
        Position.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor

        ' The model must be assigned before Start, because results are read afterwards from both
        ' Calculation and Position.Results.
        ViewController.Model = Position
        ' The assertions read Result, Result.Arrangement and Position.Results right after Start
        ' returns, so the calculation must have finished all its work by then.
        Calculation.Start()

        ' Either cast throws InvalidCastException if the strategy is not a MultipleCalculation or
        ' its StaticCalculation is not a CalculationEU.
        Dim Result As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        '-+Versuch           ETAD
        Assert.AreEqual(800.0, (Result.VEd) / 1000, 0.0001)         'QEd 
        ' 1.5 = 1 + LoadIncreasePercent / 100 with the 50 set above.
        Assert.AreEqual(1.5, (Result.BetaFactor), 0.0001)           'Beta Faktor
        ' Lengths come back in mm, e.g. h 30 cm becomes 300.
        Assert.AreEqual(300.0, (Result.h), 0.0001)                  'h
        ' 213 is the 21.3 cm dm entered above, converted to mm. Many later expected values are
        ' multiples of it: 0.75·d = 159.75, 1.5·d = 319.5, 2·d = 426 and 12·d = 2556.
        Assert.AreEqual(213.0, (Result.d), 0.0001)                  'd
        ' The four column dimensions are echoed in mm. a/2 = 250 and b = 1000 reappear in girder
        ' coordinates further down.
        Assert.AreEqual(500.0, (Result.a), 0.0001)                  'a
        Assert.AreEqual(1000.0, (Result.b), 0.0001)                 'b
        Assert.AreEqual(450.0, (Result.c), 0.0001)                  'c
        Assert.AreEqual(450.0, (Result.e), 0.0001)                  'e
        Assert.AreEqual(55.0, (Result.co), 0.0001)                  'co
        Assert.AreEqual(25.0, (Result.cu), 0.0001)                  'cu
        ' A string comparison with no tolerance: the concrete name must come back exactly as it
        ' was set, character for character.
        Assert.AreEqual("C30/37", (Result.Concrete))                'Concrete
        ' roh keeps the percentage scale of the input 1.26.
        Assert.AreEqual(1.26, (Result.roh), 0.0001)                 'rho
        ' 2556 = 12 × d.
        Assert.AreEqual(2556.0, (Result.u0), 0.0001)                'U0
        ' 4016.32 = 2678 + π × 2·d, the same perimeter rule the bond proof sections follow.
        Assert.AreEqual(4016.31847042925, (Result.u1), 0.0001)      'U1
        ' κ = 1 + √(200 / d) = 1 + √(200 / 213) = 1.96900.
        Assert.AreEqual(1.96900316622302, (Result.kappa), 0.0001)   'Kappa
        ' CRdc is not set anywhere in this test. It is produced by the calculation and reused in
        ' the ratio that gives vRdc_a_m2 further down.
        Assert.AreEqual(0.12, (Result.CRdc), 0.0001)                'CRdc
        ' 0.12 × 1.96900 × (1.26 × 30)^(1/3) = 0.79297, where rho enters as a percentage and fck =
        ' 30 comes from C30/37.
        Assert.AreEqual(0.792972744831702, (Result.vRdc1_m2), 0.0001)      'vRd1/m2
        ' vmin_m2 × d = 0.52966 × 213 = 112.818. min_vRdc_m_a below has the same value.
        Assert.AreEqual(112.81787023501, (Result.min_vRdc_m_crit), 0.0001) 'vmin
        ' VEd, VRdmax and VRdc_a come back in N and are divided by 1000 to compare in kN. The
        ' 0.0001 tolerance applies after that division.
        Assert.AreEqual(800.0, (Result.VEd) / 1000, 0.0001)              'VEd
        ' 1424.57 kN equals 2.1 × vRdc1_m2 × u1 × d = 2.1 × 0.79297 × 4016.32 × 213 / 1000. With
        ' the beta factor, the load is 1.5 × 800 = 1200 kN.
        Assert.AreEqual(1424.57494280619, (Result.VRdmax) / 1000, 0.0001)
        ' 0.0525 / 1.5 × 1.96900^1.5 × √30 = 0.52966. vmin_a_m2 below must equal this value.
        Assert.AreEqual(0.529661362605679, (Result.vmin_m2), 0.0001)              'vmin
        ' ua_req is the u value at lu = ls_req + 1.5·d: 2678 + π × (818.17 + 319.5) = 6252.10.
        Assert.AreEqual(6252.10014112226, (Result.ua_req), 0.0001)     'ua req
        ' ls_req 818.17 mm lies between the bond proof lu of section 4 (798.75) and section 5
        ' (958.5). ls_req + 1.5·d = 1137.67 lies between sections 6 (1118.25) and 7 (1278).
        ' Section 5 is where veda stops repeating the previous vede, and section 7 is where
        ' vRd_sy_HDB becomes zero.
        Assert.AreEqual(818.171866178513, (Result.ls_req), 0.0001)     'ls req
        ' ls_prov equals ls_req for this input.
        Assert.AreEqual(818.171866178513, (Result.ls_prov), 0.0001)    'ls prov
        ' CRdc_a = 0.1 is smaller than CRdc = 0.12. Their ratio 0.1 / 0.12 = 0.8333 scales
        ' vRdc1_m2 down to vRdc_a_m2.
        Assert.AreEqual(0.1, (Result.CRdc_a), 0.0001)              'Crdc_a 
        ' 0.66081 = 0.79297 × CRdc_a / CRdc = 0.79297 × 0.1 / 0.12.
        Assert.AreEqual(0.660810620693085, (Result.vRdc_a_m2), 0.0001)    'vrdc_a/2
        ' Must equal min_vRdc_m_crit above.
        Assert.AreEqual(112.81787023501, (Result.min_vRdc_m_a), 0.0001)   'vmin
        ' VRdc_a = vRdc_a_m2 × ua_req × d = 0.66081 × 6252.10 × 213 ≈ 880 000 N, asserted in kN
        ' after dividing by 1000.
        Assert.AreEqual(879.999941352749, (Result.VRdc_a) / 1000, 0.0001)     'Vrdc
        ' Must equal vmin_m2 above.
        Assert.AreEqual(0.529661362605679, (Result.vmin_a_m2), 0.0001)   'vmin/2

        ' Geometric mean of the two directions: √(0.57 × 1.13) = 0.80256.
        Assert.AreEqual(0.802558409089332, (Result.MinRhoMoments), 0.0001)
        ' The directional values 0.57 and 1.13 are asserted separately from roh = 1.26, and
        ' neither equals that input ratio.
        Assert.AreEqual(0.57, (Result.MinRhoMomentsX), 0.0001)
        Assert.AreEqual(1.13, (Result.MinRhoMomentsY), 0.0001)

        ' As_Req, AsReq and AsProv each hold five entries, while AsReqUaDelta1cm holds seven.
        Assert.AreEqual(5, (Result.As_Req.Count))

        ' Entries 0 to 3 are 2760 and three times 1380, with 2760 being twice 1380. Entry 4 is
        ' also the first element of AsReqUaDelta1cm.
        Assert.AreEqual(2760.0, (Result.As_Req(0)), 0.0001)
        ' Entries 1 to 3 are equal (1380), and AsReq repeats the same five numbers below.
        Assert.AreEqual(1380.0, (Result.As_Req(1)), 0.0001)
        Assert.AreEqual(1380.0, (Result.As_Req(2)), 0.0001)
        Assert.AreEqual(1380.0, (Result.As_Req(3)), 0.0001)
        ' 857.78 is far below entries 0 to 3. Its provided counterpart AsProv(4) = 1918.40 gives
        ' the widest margin of the five, about 2.24 times the requirement, against about 1.12 for
        ' entry 0.
        Assert.AreEqual(857.775745391846, (Result.As_Req(4)), 0.0001)

        ' AsReq is a second list from the same Result, asserted with its own count. Both lists
        ' must keep five entries for the index-based checks to hold.
        Assert.AreEqual(5, (Result.AsReq.Count))

        ' AsReq must match As_Req element by element; both are asserted with the same five values.
        Assert.AreEqual(2760.0, (Result.AsReq(0)), 0.0001)
        Assert.AreEqual(1380.0, (Result.AsReq(1)), 0.0001)
        Assert.AreEqual(1380.0, (Result.AsReq(2)), 0.0001)
        Assert.AreEqual(1380.0, (Result.AsReq(3)), 0.0001)
        ' Entry 4 again equals As_Req(4) and AsReqUaDelta1cm(0), so all three lists share the
        ' value 857.775745391846.
        Assert.AreEqual(857.775745391846, (Result.AsReq(4)), 0.0001)

        ' Seven entries, with entry 0 equal to As_Req(4). Entry k is 857.7757 + k × 86.38498.
        Assert.AreEqual(7, (Result.AsReqUaDelta1cm.Count))

        ' Each entry is 86.385 larger than the one before, starting from As_Req(4).
        Assert.AreEqual(857.775745391846, (Result.AsReqUaDelta1cm(0)), 0.0001)
        ' 944.1607 = 857.7757 + 86.3850.
        Assert.AreEqual(944.160721917667, (Result.AsReqUaDelta1cm(1)), 0.0001)
        Assert.AreEqual(1030.54569844349, (Result.AsReqUaDelta1cm(2)), 0.0001)
        Assert.AreEqual(1116.93067496931, (Result.AsReqUaDelta1cm(3)), 0.0001)
        Assert.AreEqual(1203.31565149513, (Result.AsReqUaDelta1cm(4)), 0.0001)
        Assert.AreEqual(1289.70062802095, (Result.AsReqUaDelta1cm(5)), 0.0001)
        ' The last entry is 857.7757 + 6 × 86.3850 = 1376.0856. That is still below AsProv(4) =
        ' 1918.40, although the two are not compared by any assertion.
        Assert.AreEqual(1376.08560454678, (Result.AsReqUaDelta1cm(6)), 0.0001)


        '-+---Anpassung
        Assert.AreEqual(36, Result.Arrangement.LatticeGirders.Count())
        ' Five provided areas, as many as As_Req has.
        Assert.AreEqual(5, Result.Arrangement.AsProv.Count())

        ' Every AsProv entry is at least the As_Req entry at the same index (3079 ≥ 2760 … 1918 ≥
        ' 857.8), which is consistent with IsSufficientReinforcement below.
        Assert.AreEqual(3079.07983903071, Result.Arrangement.AsProv(0), 0.0001)     'Asmin
        ' AsProv(1) and AsProv(2) are identical (2700.22), just as As_Req(1) and As_Req(2) are
        ' both 1380.
        Assert.AreEqual(2700.22257468314, Result.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(2700.22257468314, Result.Arrangement.AsProv(2), 0.0001)
        ' AsProv(3) is 2210.00 against As_Req(3) = 1380, although As_Req(1) to As_Req(3) are all
        ' equal. Equal requirements do not give equal provided areas here.
        Assert.AreEqual(2210.00070869415, Result.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(1918.39718386292, Result.Arrangement.AsProv(4), 0.0001)

        ' All three flags are True for this input, consistent with every AsProv entry meeting its
        ' As_Req entry.
        Assert.AreEqual(True, Result.Arrangement.IsAllowableDistanceMaintained)
        ' IsSuccess is asserted separately from the other two flags, so all three have to be True
        ' for this input.
        Assert.AreEqual(True, Result.Arrangement.IsSuccess)
        Assert.AreEqual(True, Result.Arrangement.IsSufficientReinforcement)

        ' Arrangement.ls_prov must equal Result.ls_prov and ls_req; it is read here in mm.
        Assert.AreEqual(818.171866178513, (Result.Arrangement.ls_prov.Value(Linear.mm)), 0.0001)
        ' ZoneD is exactly twice ZoneC. The front-of-column rows at Y ±114.8 and ±344.4 are spaced
        ' exactly MaxDistanceZoneC (229.6 mm) apart.
        Assert.AreEqual(229.6, (Result.Arrangement.MaxDistanceZoneC.Value(Linear.mm)), 0.0001)
        ' 459.2 = 2 × 229.6. The outer girder rows are spaced 159.75 apart (±1000, ±840.25,
        ' ±680.5), which is below 229.6.
        Assert.AreEqual(459.2, (Result.Arrangement.MaxDistanceZoneD.Value(Linear.mm)), 0.0001)

        ' Inner and outer perimeter are both of the RectangularFk type in this run. An enum
        ' comparison like this fails as soon as either one changes.
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, Result.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, Result.OuterPerimeterType)

        ' Girder 0 is the first entry of the arrangement list. Every girder below is read by its
        ' index, so the calculation must return them in exactly this order: rows from Y = −1303.17
        ' up to +1303.17, and within each row mostly +X girders first.
        Assert.AreEqual(20.0, Result.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' 1303.17 mm is ls_prov (818.17) plus 485, so this outermost row moves with ls_prov.
        ' Girders 34 and 35 mirror it at +1303.17.
        Assert.AreEqual(-1303.1718661785, Result.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction is a unit vector along X. In every one of the 36 girders the sign of
        ' Direction.X matches the sign of BasePoint.X, so girders at X = 20, 291, 620, 820 or 891
        ' point to +X and those at −20 point to −X.
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' 220 = h − co − cu = 300 − 55 − 25. Every girder is asserted with this height, and the
        ' "22" in each name matches it in cm.
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' Both flags are False for all girders outside indices 15 to 20.
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' Every girder is 600 or 800 mm long, matching the MinLatticeGirderLength and
        ' MaxLatticeGirderLength set above. The last number in each name is this length in cm.
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(0).Name)


        ' Each row pairs a girder at X = 20 running +X with one at X = −20 running −X. The 40 mm
        ' gap between them equals the 4 cm JointWidth.
        Assert.AreEqual(-20.0, Result.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        ' Same Y as girder 0. The outermost row is the only pair of rows not spaced 159.75 from
        ' its neighbour: 1303.17 − 1159.75 = 143.42.
        Assert.AreEqual(-1303.1718661785, Result.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Result.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(1).Name)


        ' The row at Y = −1159.75 holds three girders, two end to end on the +X side (X = 20 and
        ' 620) and one at X = −20, so it spans X from −620 to 1220.
        Assert.AreEqual(20.0, Result.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        ' 1159.75 = 1000 + 159.75, which is 0.75·d beyond the next row.
        Assert.AreEqual(-1159.75, Result.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(2).Name)


        ' Starts where girder 2 ends (20 + 600 = 620), because girders in a row are laid end to
        ' end.
        Assert.AreEqual(620.0, Result.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        ' Girders 2 and 3 share this Y value, and the row is continued by girder 4 on the −X side.
        Assert.AreEqual(-1159.75, Result.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(3).Name)


        ' Every −X girder in the list has this form: X = −20, Direction.X = −1 and length 600.
        ' Each row outside the column front therefore reaches exactly to X = −620.
        Assert.AreEqual(-20.0, Result.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-1159.75, Result.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Result.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(4).Name)

        ' The row at Y = −1000 holds only two girders, one 600 mm girder on each side. It reaches
        ' 620 to the +X side, shorter than the three-girder rows next to it.
        Assert.AreEqual(20.0, Result.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-1000, Result.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(5).Name)


        Assert.AreEqual(-20.0, Result.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-1000, Result.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Result.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(6).Name)

        ' −840.25 = −1000 + 159.75. Like the row at −1159.75, it holds two +X girders (X = 20 and
        ' 620) and one −X girder.
        Assert.AreEqual(20.0, Result.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-840.25, Result.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(7).Name)


        Assert.AreEqual(620.0, Result.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-840.25, Result.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(8).Name)


        Assert.AreEqual(-20.0, Result.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-840.25, Result.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Result.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(9).Name)

        ' The row at Y = −680.5 holds one 800 mm +X girder and one 600 mm −X girder, reaching from
        ' X = −620 to 820.
        Assert.AreEqual(20.0, Result.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-680.5, Result.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        ' The first 800 mm girder in the list. Length and name change together: 800 pairs with "-
        ' 80", 600 with "- 60".
        Assert.AreEqual(800, Result.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", Result.Arrangement.LatticeGirders(10).Name)


        Assert.AreEqual(-20.0, Result.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-680.5, Result.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Result.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(20.0, Result.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        ' Rows at ±1000, ±840.25 and ±680.5 are 159.75 mm (0.75·d) apart. This row at ±574 is
        ' 106.5 mm (d/2) further in.
        Assert.AreEqual(-574, Result.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        ' An 800 mm girder again starts at X = 20. Girder 13 follows at X = 820, so this row spans
        ' X from 20 to 1420 on the +X side.
        Assert.AreEqual(800, Result.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", Result.Arrangement.LatticeGirders(12).Name)


        ' 820 = 20 + 800, the end of the 800 mm girder 12 in the same row.
        Assert.AreEqual(820.0, Result.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-574, Result.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(13).Name)


        ' The last −X girder before the column front. Girders 15 to 20 have no −X partners at all.
        Assert.AreEqual(-20.0, Result.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-574, Result.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Result.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(14).Name)

        ' 291 = a/2 + DistanceToFaceOfColumn = 250 + 41, so front-of-column girders start 41 mm
        ' past the column face.
        Assert.AreEqual(291, Result.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        ' The row at Y = −344.4 holds a single front-of-column girder (291 to 891). The step from
        ' the row at −574 to this one is also 229.6.
        Assert.AreEqual(-344.4, Result.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(15).Height, 0.0001)
        ' Only girders 15 to 20 lie in front of the column, and only these include diagonals; all
        ' others assert False for both.
        Assert.AreEqual(True, Result.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(True, Result.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(15).Name)


        ' Same X as girder 15, since every front-of-column row starts at X = 291.
        Assert.AreEqual(291, Result.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        ' The rows at ±114.8 straddle Y = 0 with 229.6 mm between them, the same as
        ' MaxDistanceZoneC.
        Assert.AreEqual(-114.8, Result.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(True, Result.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(True, Result.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(16).Name)


        ' 891 = 291 + 600, the second girder in the row at Y = −114.8.
        Assert.AreEqual(891, Result.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-114.8, Result.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(True, Result.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(True, Result.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(17).Name)

        ' Like the row at −344.4, the row at +114.8 holds one girder. The two-girder front rows
        ' are −114.8 and +344.4, so the front layout is not mirrored about Y = 0.
        Assert.AreEqual(291, Result.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(114.8, Result.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(True, Result.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(True, Result.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(18).Name)

        ' The row at Y = 344.4 is the second two-girder front row, matching the row at −114.8.
        Assert.AreEqual(291, Result.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(344.4, Result.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(True, Result.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(True, Result.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(19).Name)


        ' This girder ends at 891 + 600 = 1491, the largest X reached by any asserted girder.
        Assert.AreEqual(891, Result.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(344.4, Result.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(True, Result.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, Result.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(20).Name)

        ' From here to girder 33, each row repeats rows 12 back to 2 with the Y sign flipped and
        ' the same order inside the row. For example, girders 21, 22 and 23 match girders 12, 13
        ' and 14 in X, length and name.
        Assert.AreEqual(20.0, Result.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(574, Result.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(800, Result.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", Result.Arrangement.LatticeGirders(21).Name)


        ' This matches girder 13: X = 820 after the 800 mm girder 21, length 600.
        Assert.AreEqual(820.0, Result.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(574, Result.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(22).Name)


        ' This matches girder 14, the single −X girder of the row at ±574.
        Assert.AreEqual(-20.0, Result.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(574, Result.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Result.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(23).Name)

        ' This mirrors the row at −680.5: one 800 mm +X girder and one 600 mm −X girder (girder
        ' 25).
        Assert.AreEqual(20.0, Result.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(680.5, Result.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(800, Result.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", Result.Arrangement.LatticeGirders(24).Name)


        Assert.AreEqual(-20.0, Result.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(680.5, Result.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Result.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(25).Name)

        ' This mirrors the row at −840.25, with girders 26 to 28 laid out like girders 7 to 9.
        Assert.AreEqual(20.0, Result.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(840.25, Result.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(26).Name)


        ' Starts at 620, where girder 26 ends.
        Assert.AreEqual(620.0, Result.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(840.25, Result.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(27).Name)


        Assert.AreEqual(-20.0, Result.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        Assert.AreEqual(840.25, Result.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Result.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(28).Name)

        ' Like the row at −1000, only two girders: 29 at X = 20 and 30 at X = −20.
        Assert.AreEqual(20.0, Result.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(1000, Result.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(29).Name)


        ' The −X partner in the row at +1000.
        Assert.AreEqual(-20.0, Result.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(1000, Result.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Result.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(30).Name)

        ' This mirrors the row at −1159.75, with girders 31 to 33 laid out like girders 2 to 4.
        Assert.AreEqual(20.0, Result.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(1159.75, Result.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(31).Name)


        ' Starts at 620, where girder 31 ends.
        Assert.AreEqual(620.0, Result.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
        Assert.AreEqual(1159.75, Result.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(32).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(32).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(32).Name)


        ' The last −X girder of the three-girder rows.
        Assert.AreEqual(-20.0, Result.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
        Assert.AreEqual(1159.75, Result.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Result.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(33).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(33).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(33).Name)

        ' Unlike the mirrored rows before it, this outermost row lists the −X girder first (34 at
        ' X = −20) and the +X girder second (35 at X = 20), the reverse of girders 0 and 1.
        Assert.AreEqual(-20.0, Result.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
        Assert.AreEqual(1303.1718661785, Result.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, Result.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(34).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(34).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(34).Name)

        ' Girder 35 is the last index, matching the count of 36 asserted above.
        Assert.AreEqual(20.0, Result.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
        Assert.AreEqual(1303.1718661785, Result.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, Result.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
        Assert.AreEqual(0, Result.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
        Assert.AreEqual(220, Result.Arrangement.LatticeGirders(35).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(600, Result.Arrangement.LatticeGirders(35).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", Result.Arrangement.LatticeGirders(35).Name)

        'BoundProofList
        Dim boundProofList As IList(Of IBondProofValues) = CType(CType(Position.Results, IETAMultipleResults), IBondProofResults).BoundProofList


        'Test VEda Section 5.3.2 ved=MIN((1-(Î»stat*(Î”lu+uend-ustart)/(lu+2*b+uend-ustart))) * vRd1/2 ; (1-(Î»stat * (lu + uend - ustart) / (lu + 2*b + uend - ustart))) * vRd1/2 )

        Dim result1 As IBondProofValues = boundProofList(0)
        ' lu starts at 1.5·d = 319.5 mm and grows by b = 0.75·d = 159.75 mm per section, reaching
        ' 1917 mm (9·d) in section 11.
        Assert.AreEqual(319.5, result1.lu.Value(Linear.mm), 0.0001)
        ' b stays 159.75 in all twelve sections, section 12 included, even though the lu step into
        ' that section is 210.24. Only the first eleven steps equal b.
        Assert.AreEqual(159.75, result1.b.Value(Linear.mm), 0.0001)
        ' In every section u is 2678 mm plus π·lu, e.g. 2678 + π × 319.5 = 3681.74. The same
        ' relation gives u1 with lu = 2·d = 426.
        Assert.AreEqual(3681.73885282194, result1.u.Value(Linear.mm), 0.0001)
        ' uStart and uEnd lie π·b/2 = 250.93 mm either side of u. Up to section 11, each section's
        ' uStart equals the previous section's uEnd.
        Assert.AreEqual(3430.80413961645, result1.uStart.Value(Linear.mm), 0.0001)
        ' uEnd = u + 250.93 = 3932.67, which becomes result2.uStart. The band from uStart to uEnd
        ' is 501.87 mm wide in every section.
        Assert.AreEqual(3932.67356602742, result1.uEnd.Value(Linear.mm), 0.0001)
        ' Au is read in m², unlike the lengths in mm. From section 4 to 11 it grows by 0.08017 m²
        ' per section, which is (uEnd − uStart) × b = 501.87 × 159.75 mm².
        Assert.AreEqual(0.524556422607457, result1.Au.Value(Surface.m2), 0.0001)

        ' In sections 2 to 4 and 6 to 11, veda repeats the previous section's vede. In every
        ' section, ved lies between veda and vede.
        Assert.AreEqual(2.12863534254846, result1.veda.Value(Distributedload.N_mm2), 0.0001)
        ' veda, ved and vede each fall from section to section across the whole list. ved, for
        ' instance, goes from 1.97938 here to 0.59230 in section 12.
        Assert.AreEqual(1.97938343421403, result1.ved.Value(Distributedload.N_mm2), 0.0001)
        ' vede 1.84870 reappears as result2.veda below.
        Assert.AreEqual(1.84870347870696, result1.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are identical in all twelve sections. Only lu, u, Au,
        ' the shear values and vRd_sy_HDB vary.
        Assert.AreEqual(0.453333333333333, result1.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB falls from 2.42 to 0.27 over sections 1 to 6, with small rises in sections 2
        ' and 4. It is zero from section 7 onward.
        Assert.AreEqual(2.42381886227451, result1.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_MT 0.13896 is subtracted from ved in every section's req_vRd_sy_ZT, together with
        ' vRd_c and vRd_sy_HDB.
        Assert.AreEqual(0.138962741821863, result1.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_ZT_1m 0.20441 is constant across the list. It is not part of the req_vRd_sy_ZT
        ' subtraction.
        Assert.AreEqual(0.20441016900819, result1.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' req_vRd_sy_ZT is ved − vRd_c − vRd_sy_HDB − vRd_sy_MT, held at zero when negative. Here
        ' 1.979 − 0.453 − 2.424 − 0.139 is below zero, so 0 is expected.
        Assert.AreEqual(0, result1.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' Zero because req_vRd_sy_ZT is zero in this section.
        Assert.AreEqual(0, result1.req_Distance_ZT.Value(Linear.mm), 0.0001)


        ' The list is read by index, so sections must come back in increasing lu order. Index 1 is
        ' the second section.
        Dim result2 As IBondProofValues = boundProofList(1)
        ' 1.5·d + 0.75·d = 479.25.
        Assert.AreEqual(479.25, result2.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, result2.b.Value(Linear.mm), 0.0001)
        ' 2678 + π × 479.25 = 4183.61.
        Assert.AreEqual(4183.60827923291, result2.u.Value(Linear.mm), 0.0001)
        ' Equal to result1.uEnd (3932.67): the bands of sections 1 and 2 meet without a gap.
        Assert.AreEqual(3932.67356602742, result2.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4434.54299243839, result2.uEnd.Value(Linear.mm), 0.0001)
        ' Au grows by 0.64482 − 0.52456 = 0.12026 m² here, more than the 0.08017 m² step of later
        ' sections.
        Assert.AreEqual(0.644816883911186, result2.Au.Value(Surface.m2), 0.0001)

        ' Equal to result1.vede 1.84870, as the chain between neighbouring sections requires.
        Assert.AreEqual(1.84870347870696, result2.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.73325361368355, result2.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.63044839230466, result2.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, result2.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 2.46180 is above section 1's 2.42382, one of the two small rises in vRd_sy_HDB.
        Assert.AreEqual(2.46179920630362, result2.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, result2.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, result2.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 1.73325 − 0.45333 − 2.46180 − 0.13896 = −1.32084, which is clamped to 0.
        Assert.AreEqual(0, result2.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result2.req_Distance_ZT.Value(Linear.mm), 0.0001)


        ' lu = 639 = 3·d, two b steps beyond the starting 1.5·d.
        Dim result3 As IBondProofValues = boundProofList(2)
        Assert.AreEqual(639, result3.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, result3.b.Value(Linear.mm), 0.0001)
        ' 2678 + π × 639 = 2678 + 2007.48 = 4685.48.
        Assert.AreEqual(4685.47770564388, result3.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4434.54299243839, result3.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4936.41241884936, result3.uEnd.Value(Linear.mm), 0.0001)
        ' Au grows by 0.74851 − 0.64482 = 0.10369 m², still above the constant 0.08017 m² step
        ' that begins with section 4.
        Assert.AreEqual(0.74850506347661, result3.Au.Value(Surface.m2), 0.0001)

        Assert.AreEqual(1.63044839230466, result3.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.53825623088179, result3.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.45505863509337, result3.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, result3.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 1.86107 is below both neighbours: section 2 (2.46180) and section 4 (2.09103).
        Assert.AreEqual(1.86107438571634, result3.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, result3.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, result3.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result3.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result3.req_Distance_ZT.Value(Linear.mm), 0.0001)


        ' lu = 798.75 = 3.75·d, the last section with lu below ls_req = 818.17.
        Dim result4 As IBondProofValues = boundProofList(3)
        Assert.AreEqual(798.75, result4.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, result4.b.Value(Linear.mm), 0.0001)
        ' 2678 + π × 798.75 = 5187.35. uStart 4936.41 equals result3.uEnd.
        Assert.AreEqual(5187.34713205485, result4.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4936.41241884936, result4.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5438.28184526033, result4.uEnd.Value(Linear.mm), 0.0001)
        ' 0.82868 − 0.74851 = 0.08017 m², the first of the equal Au steps.
        Assert.AreEqual(0.828678704345762, result4.Au.Value(Surface.m2), 0.0001)

        Assert.AreEqual(1.45505863509337, result4.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.37955028526995, result4.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.31066678343482, result4.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, result4.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The second small rise in vRd_sy_HDB: 2.09103 after 1.86107.
        Assert.AreEqual(2.09102700585791, result4.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, result4.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, result4.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 1.37955 − 0.45333 − 2.09103 − 0.13896 = −1.30377, clamped to 0.
        Assert.AreEqual(0, result4.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result4.req_Distance_ZT.Value(Linear.mm), 0.0001)


        ' lu = 958.5 = 4.5·d, the first section with lu beyond ls_req = 818.17.
        Dim result5 As IBondProofValues = boundProofList(4)
        Assert.AreEqual(958.5, result5.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, result5.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5689.21655846582, result5.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5438.28184526033, result5.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5940.1512716713, result5.uEnd.Value(Linear.mm), 0.0001)
        ' 0.90885 − 0.82868 = 0.08017 m², the same step as before.
        Assert.AreEqual(0.908852345214914, result5.Au.Value(Surface.m2), 0.0001)

        ' veda drops to 1.11444 here instead of continuing result4.vede (1.31067), so the chain
        ' breaks at this section.
        Assert.AreEqual(1.11444280490284, result5.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.0607597183721, result5.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.01134486550303, result5.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, result5.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB falls from 2.09103 to 0.47534 in one step. This is the section where lu first
        ' exceeds ls_req.
        Assert.AreEqual(0.475335139824084, result5.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, result5.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, result5.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Before clamping this is just below zero: 1.06076 − 0.45333 − 0.47534 − 0.13896 ≈
        ' −0.0069. A small drop in vRd_sy_HDB would give this section a nonzero ZT demand.
        Assert.AreEqual(0, result5.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result5.req_Distance_ZT.Value(Linear.mm), 0.0001)


        ' lu = 1118.25 = 5.25·d. ua_req 6252.10 lies inside this section's band, from uStart
        ' 5940.15 to uEnd 6442.02.
        Dim result6 As IBondProofValues = boundProofList(5)
        Assert.AreEqual(1118.25, result6.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, result6.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6191.08598487679, result6.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5940.1512716713, result6.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6442.02069808227, result6.uEnd.Value(Linear.mm), 0.0001)
        ' 0.98903 − 0.90885 = 0.08017 m².
        Assert.AreEqual(0.989025986084066, result6.Au.Value(Surface.m2), 0.0001)

        Assert.AreEqual(1.01134486550303, result6.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.965679251085864, result6.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.923324745167404, result6.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, result6.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The last nonzero vRd_sy_HDB in the list. Section 7 lies beyond ls_req + 1.5·d = 1137.67.
        Assert.AreEqual(0.273585650607132, result6.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, result6.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, result6.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Worked value: 0.96568 − 0.45333 − 0.27359 − 0.13896 = 0.09980. This is the first section
        ' where demand stays positive after all three resistances.
        Assert.AreEqual(0.0997975253235354, result6.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' req_Distance_ZT is 600 in every section with nonzero req_vRd_sy_ZT and 0 where the
        ' demand is zero. The two move together in these assertions.
        Assert.AreEqual(600, result6.req_Distance_ZT.Value(Linear.mm), 0.0001)


        ' lu = 1278 = 6·d. This section's uStart 6442.02 is the first to lie beyond ua_req
        ' 6252.10.
        Dim result7 As IBondProofValues = boundProofList(6)
        Assert.AreEqual(1278, result7.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, result7.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6692.95541128776, result7.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6442.02069808227, result7.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6943.89012449324, result7.uEnd.Value(Linear.mm), 0.0001)
        ' 1.06920 − 0.98903 = 0.08017 m².
        Assert.AreEqual(1.06919962695322, result7.Au.Value(Surface.m2), 0.0001)

        Assert.AreEqual(0.923324745167404, result7.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.883908923903266, result7.ved.Value(Distributedload.N_mm2), 0.0001)
        ' vede 0.84711 becomes result8.veda.
        Assert.AreEqual(0.847113197290852, result7.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, result7.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB is zero from this section on (lu 1278 mm and beyond). From here on, demand is
        ' covered only by vRd_c, vRd_sy_MT and the ZT term.
        Assert.AreEqual(0, result7.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, result7.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, result7.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' With vRd_sy_HDB at zero, the demand is 0.88391 − 0.45333 − 0.13896 = 0.29161. This is
        ' the largest in the list.
        Assert.AreEqual(0.29161284874807, result7.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' req_Distance_ZT stays 600 here although demand rose from 0.09980 to 0.29161, so the
        ' distance does not scale with the demand.
        Assert.AreEqual(600, result7.req_Distance_ZT.Value(Linear.mm), 0.0001)


        ' lu = 1437.75 = 6.75·d.
        Dim result8 As IBondProofValues = boundProofList(7)
        Assert.AreEqual(1437.75, result8.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, result8.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7194.82483769872, result8.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6943.89012449324, result8.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7445.75955090421, result8.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.14937326782237, result8.Au.Value(Surface.m2), 0.0001)

        Assert.AreEqual(0.847113197290852, result8.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.812663421324646, result8.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.780981791760921, result8.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, result8.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result8.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, result8.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, result8.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' With vRd_sy_HDB at zero, 0.81266 − 0.45333 − 0.13896 = 0.22037. From here on the demand
        ' falls by about 0.05 to 0.06 per section.
        Assert.AreEqual(0.220367346169449, result8.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(600, result8.req_Distance_ZT.Value(Linear.mm), 0.0001)


        ' lu = 1597.5 = 7.5·d.
        Dim result9 As IBondProofValues = boundProofList(8)
        Assert.AreEqual(1597.5, result9.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, result9.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7696.69426410969, result9.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7445.75955090421, result9.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7947.62897731518, result9.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.22954690869153, result9.Au.Value(Surface.m2), 0.0001)

        Assert.AreEqual(0.780981791760921, result9.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.75136952607524, result9.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.723493987155801, result9.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, result9.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result9.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, result9.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, result9.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.75137 − 0.59230 = 0.15907, where 0.59230 = vRd_c + vRd_sy_MT.
        Assert.AreEqual(0.159073450920044, result9.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(600, result9.req_Distance_ZT.Value(Linear.mm), 0.0001)


        ' lu = 1757.25 = 8.25·d.
        Dim result10 As IBondProofValues = boundProofList(9)
        Assert.AreEqual(1757.25, result10.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, result10.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8198.56369052066, result10.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7947.62897731518, result10.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8449.49840372615, result10.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.30972054956068, result10.Au.Value(Surface.m2), 0.0001)

        Assert.AreEqual(0.723493987155801, result10.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.697195706204365, result10.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.67233415815414, result10.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, result10.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result10.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, result10.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, result10.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.69720 − 0.59230 = 0.10490.
        Assert.AreEqual(0.104899631049169, result10.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(600, result10.req_Distance_ZT.Value(Linear.mm), 0.0001)


        ' lu = 1917 = 9·d, the last section reached by an exact b step.
        Dim result11 As IBondProofValues = boundProofList(10)
        Assert.AreEqual(1917, result11.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, result11.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8700.43311693163, result11.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8449.49840372615, result11.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8951.36783013712, result11.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.38989419042983, result11.Au.Value(Surface.m2), 0.0001)

        Assert.AreEqual(0.67233415815414, result11.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.64878502982887, result11.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.626437947593978, result11.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, result11.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result11.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, result11.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, result11.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.64879 − 0.59230 = 0.05649, the last nonzero demand in the list.
        Assert.AreEqual(0.0564889546736741, result11.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(600, result11.req_Distance_ZT.Value(Linear.mm), 0.0001)


        ' Index 11 is the twelfth and last section asserted, so boundProofList must hold at least
        ' twelve entries for this read to succeed.
        Dim result12 As IBondProofValues = boundProofList(11)
        ' The last step is 210.24 mm instead of 159.75. As a result, this section's uStart
        ' (9109.99) does not meet result11.uEnd (8951.37), yet u still follows 2678 + π·lu.
        Assert.AreEqual(2127.24, result12.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, result12.b.Value(Linear.mm), 0.0001)
        ' 2678 + π × 2127.24 = 9360.92.
        Assert.AreEqual(9360.92155642235, result12.u.Value(Linear.mm), 0.0001)
        ' 9109.99 = u − 250.93, the same half-band offset as every other section. It lies 158.62
        ' mm beyond result11.uEnd.
        Assert.AreEqual(9109.98684321687, result12.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9611.85626962784, result12.uEnd.Value(Linear.mm), 0.0001)
        ' Au grows by 1.49541 − 1.38989 = 0.10551 m² into this section, instead of the 0.08017 m²
        ' of the equal steps.
        Assert.AreEqual(1.49540721863847, result12.Au.Value(Surface.m2), 0.0001)

        ' As in section 5, veda 0.61289 does not repeat the previous vede 0.62644.
        Assert.AreEqual(0.612887181020101, result12.veda.Value(Distributedload.N_mm2), 0.0001)
        ' 0.59230 − 0.45333 − 0.13896 is about −5×10⁻⁷, so demand here sits just at zero before
        ' the clamp.
        Assert.AreEqual(0.592295539455725, result12.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.572668923195437, result12.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c is still 0.45333 in this last section, confirming it does not depend on lu.
        Assert.AreEqual(0.453333333333333, result12.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, result12.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138962741821863, result12.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.20441016900819, result12.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Zero because ved 0.59230 equals vRd_c 0.45333 plus vRd_sy_MT 0.13896 within the
        ' tolerance, so no demand remains.
        Assert.AreEqual(0, result12.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' req_Distance_ZT returns to 0 together with req_vRd_sy_ZT, after six sections at 600.
        Assert.AreEqual(0, result12.req_Distance_ZT.Value(Linear.mm), 0.0001)

    End Sub

End Class
