Option Strict Off

Imports ProFi.Project
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts

Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB
    ''' <summary>
    ''' Regression test for a punching-shear design of a precast slab with a joint perpendicular to
    ''' the lattice girders. Inputs are given in cm, kN and kN/m², while the result object reports
    ''' mm and N, so each expected value below is the converted figure (30 cm slab gives h = 300).
    ''' Every expectation uses an absolute tolerance of 0.0001, so even values above 10 000 mm must
    ''' match to four decimals, and any change in rounding or in the order of arithmetic inside the
    ''' calculation fails here.
    ''' </summary>
    <TestMethodAttribute()>Public Sub ETADTest_Fuge_links_Case10()
        'Arrange

        Dim hdbPos As New HDBPosition

        ' DesignCode is a plain string, so a misspelling is not caught when compiling. The
        ' assertions later cast the static calculation to CalculationEU, and that cast throws
        ' InvalidCastException if the run produces another calculation type.
        hdbPos.Common.DesignCode = "ETAD"
        ' UnitCase is 10, the same number as the Case10 suffix in the test name.
        hdbPos.Common.UnitCase = 10
        ' The results are read through Calculation.PririraCalculationStrategy cast to
        ' MultipleCalculation. That cast throws InvalidCastException if a different product
        ' selects another strategy type.
        hdbPos.Common.Product = EProduct.Pririra

        ' Every expected girder has Direction.Y = 0 and Direction.X = ±1, so with this setting all
        ' girders run along X and their rows are stacked in Y.
        hdbPos.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        hdbPos.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression

        ' Exactly one joint direction is active, the perpendicular one that this class covers.
        hdbPos.Pririra.JointParallelToFDB = False
        ' The girders run along X, so a joint perpendicular to them is a line of constant X. The
        ' assertions show it as the empty strip between X = -600 and X = -560 in every row outside
        ' the column.
        hdbPos.Pririra.JointPerpendicularToFDB = True

        ' The 5 cm value matches the "/ 5" that appears in every expected girder name, next to the
        ' "22" that comes from the girder height.
        hdbPos.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5

        hdbPos.Pririra.VerificationOfShear = True

        hdbPos.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' With a zero distance to the column face, the front-row girders are expected to start
        ' exactly at X = ±600. Those are the column faces for a = 1200 mm.
        hdbPos.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0

        ' The girder lengths asserted below are 400, 600 and 800 mm, all inside this 40 to 80 cm
        ' window. The name suffix "- 40", "- 60" or "- 80" is the length in cm.
        hdbPos.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        hdbPos.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80

        hdbPos.Pririra.ArrangeFdbIIConstructively = False
        ' With the symmetrical strategy the expected rows mirror about Y = 0. Each negative Y
        ' (-99.667, -299, -405.5 … -1006.663) has a positive twin with the same X, length and
        ' name.
        hdbPos.Pririra.ArrangementStrategy = EArrangementStrategy.Standard

        ' With staggering off, every row outside the column starts at X = -560 for the +X girders
        ' and at X = -600 for the -X girders.
        hdbPos.Pririra.ElementStaggering = False

        ' With left alignment, the 40 mm gap from -600 to -560 begins at the left column face X =
        ' -600 and is not centred on X = 0. The front rows, which have no joint, are symmetric in
        ' X.
        hdbPos.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Left
        hdbPos.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        ' The joint width of 4 cm shows up as the 40 mm gap between girders starting at X = -600
        ' in -X and girders starting at X = -560 in +X.
        hdbPos.Pririra.JointWidth.Value(Linear.cm) = 4
        hdbPos.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        ' Manual input goes with the explicit UpperLoopOfDiagonals value set above.
        hdbPos.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual

        ' 500 MN/m² equals 500 N/mm², the divisor in the As_Req(0) check. Both yield strengths are
        ' 500, so that check cannot show which of the two feeds it.
        hdbPos.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        hdbPos.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        hdbPos.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        hdbPos.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        ' h = 300 mm with Co = 55 mm and Cu = 25 mm leaves 300 - 55 - 25 = 220 mm. This is the
        ' Height expected for every lattice girder and the "22" in their names.
        hdbPos.Geometry.Slab.h.Value(Linear.cm) = 30
        ' dm = 213 mm drives the spacings checked below: 0.5·d = 106.5, 0.75·d = 159.75
        ' (bond-proof strip width b and outer row pitch) and 1.5·d = 319.5 (MaxDistanceZoneD and
        ' the first lu).
        hdbPos.Geometry.Slab.dm.Value(Linear.cm) = 21.3

        ' 120 cm comes back as result.a = 1200 mm. Half of it, 600, is the X where front-row
        ' girders begin and where the joint sits on the left.
        hdbPos.Geometry.Column.a.Value(Linear.cm) = 120
        hdbPos.Geometry.Column.b.Value(Linear.cm) = 45
        ' c and e are both zero and are asserted back as 0, so no extra column edge enters the
        ' perimeters.
        hdbPos.Geometry.Column.c.Value(Linear.cm) = 0
        hdbPos.Geometry.Column.e.Value(Linear.cm) = 0
        ' No edge flags are set, so girders are expected on both sides of the column in X and in
        ' Y.
        hdbPos.Geometry.Column.IsEdgeLeft = False
        hdbPos.Geometry.Column.IsEdgeRight = False
        hdbPos.Geometry.Column.IsEdgeUp = False
        hdbPos.Geometry.Column.IsEdgeDown = False
        hdbPos.Geometry.Column.IsAutoInfluence = True
        hdbPos.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        ' Both slab dimensions are 6000 mm. The expected girders reach only from X = -1600 to X =
        ' 1640 and up to |Y| = 1006.663.
        hdbPos.Geometry.Slab.LX(Linear.cm) = 600
        hdbPos.Geometry.Slab.LY(Linear.cm) = 600

        ' Composite is the only slab type set here. Changing it may change every expected value
        ' below, because all assertions share this one run.
        hdbPos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

        ' VEd is entered in kN and stored in N, which is why the assertions divide by 1000.
        hdbPos.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1175
        ' A 35 % increase gives the BetaFactor 1 + 35/100 = 1.35 asserted later, and it also
        ' scales the required steel As_Req.
        hdbPos.Loads.StaticLoad.LoadIncreasePercent = 35

        ' The asserted vRdc values fit a ratio taken as a percentage. The term (1.26 × 30)^(1/3) =
        ' 37.8^(1/3) = 3.3562 appears in them, so 1.26 is 1.26 % and not 126 %.
        hdbPos.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' CType throws InvalidCastException unless RhoProvider is a rhoSimple. The user-defined
        ' rho option is chosen on the line above, before this cast. The 1.26 set here is asserted
        ' back as result.roh.
        CType(hdbPos.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
        ' dm is entered directly as 21.3 cm and result.d is exactly 213. It is not worked out from
        ' h and the covers: 300 - (55 + 25) / 2 would give 260.
        hdbPos.Geometry.Slab.Co.Value(Linear.cm) = 5.5
        hdbPos.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' The concrete class is passed as text. The 30 in "C30/37" is the fck of 30 N/mm² that
        ' makes the vRdc and vmin values below come out as asserted.
        hdbPos.Geometry.Slab.Concrete = "C30/37"

        hdbPos.Arrangement.AnchorChoice = "auto"
        hdbPos.Arrangement.Combinations.IsSpecialArrangement = False
        hdbPos.Arrangement.Combinations.ElementsArrangement = "auto"
        hdbPos.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        Dim bondProof = hdbPos.Pririra.BondProof
        ' 10.125 kN/m² is 0.010125 N/mm², the unit used by the bond-proof stresses asserted at the
        ' end.
        bondProof.DeductibleLoad.Value(Distributedload.kN_m2) = 10.125

        ' The assembling girders and the additional girders get separate property sets with
        ' different chord sizes, heights and types. The order in which the properties are set does
        ' not matter here.
        With bondProof.AssemblingLatticeGirderProperties
            .BottomChord.Value(Linear.mm) = 6
            .Diagonal.Value(Linear.mm) = 6
            .TopChord.Value(Linear.mm) = 10
            .Height.Value(Linear.mm) = 110
            .Type = ELatticeGirderType.E
        End With

        ' The 500 mm spacing of the assembling girders is given in mm directly, unlike most other
        ' geometry inputs, which are in cm.
        bondProof.AssemblingGirderDistance.Value(Linear.mm) = 500

        With bondProof.AdditionalLatticeGirderProperties
            .BottomChord.Value(Linear.mm) = 5
            .Diagonal.Value(Linear.mm) = 7
            .TopChord.Value(Linear.mm) = 5
            .Height.Value(Linear.mm) = 120
            .Type = ELatticeGirderType.EQ
        End With

        ' GetCalcOption(Of IPerimeterOption) finds the perimeter option by its interface type, and
        ' InnerOptions is set as a raw integer. The assertions then expect Rectangular for both
        ' the inner and the outer perimeter type.
        hdbPos.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2

        ' In this method, assigning the model to the controller is the only link between hdbPos
        ' and the calculation. It must therefore happen before Calculation.Start, and the results
        ' are then read from the strategy and from hdbPos.Results.
        Dim controller = ViewController
        controller.Model = hdbPos

        'Act
        Calculation.Start()

        'Assert

        Dim result = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)
        ' 1 175 000 N / 1000 gives back the 1175 kN input.
        Assert.AreEqual(1175, result.VEd / 1000, 0.0001) 'VEd Betragswert der Querkraft im Grenzzustand
        Assert.AreEqual(1.35, result.BetaFactor, 0.0001) 'ß Wert zur Berücksichtigung exzentrischer Belastung, näherungsweise aus DIN 1045-1 übernommen
        ' 30 cm becomes 300 mm, which shows that the result reports lengths in mm.
        Assert.AreEqual(300, result.h, 0.0001) 'h Dicke des Rechteckquerschnitts in der MPrüfung (Trägerdicke)
        Assert.AreEqual(213, result.d, 0.0001) 'dm nutzbare Höhe (mittlere Höhe der oberen und unteren Bewehrung)
        ' a and b come back as 1200 and 450 mm from the 120 and 45 cm inputs.
        Assert.AreEqual(1200, result.a, 0.0001) 'a Seitenlänge des Rechtecks
        Assert.AreEqual(450, result.b, 0.0001) 'Seitenlänge des Rechtecks, b
        Assert.AreEqual(0, result.c, 0.0001) 'Zusatzrand, c
        Assert.AreEqual(0, result.e, 0.0001) 'dem Stützrand gegenüberliegender Zusatzrand, e
        ' The covers of 5.5 and 2.5 cm come back as 55 and 25 mm.
        Assert.AreEqual(55, result.co, 0.0001) 'Obere Betondeckung
        Assert.AreEqual(25, result.cu, 0.0001) 'Untere Betondeckung.
        ' The concrete class is compared as an exact string with no tolerance, so any change in
        ' case or spacing fails.
        Assert.AreEqual("C30/37", result.Concrete)
        ' roh returns the 1.26 set through the rhoSimple cast unchanged.
        Assert.AreEqual(1.26, result.roh, 0.0001)
        ' u0 = 2169.717 is the base that every larger perimeter below is built on. For example,
        ' each bond-proof section has u = u0 + 2π·lu.
        Assert.AreEqual(2169.71669411541, result.u0, 0.0001)
        ' u1 - u0 = 2676.637, which equals 2π × 2 × 213. u1 therefore lies 2·d outside u0 all
        ' round.
        Assert.AreEqual(4846.35363497391, result.u1, 0.0001)
        ' kappa matches 1 + √(200 / d) with d = 213 mm: 1 + √0.93897 = 1.96900.
        Assert.AreEqual(1.96900316622302, result.kappa, 0.0001)
        ' CRdc is 0.12 here, while CRdc_a below is 0.1. This pair of factors is the only
        ' difference between vRdc1_m2 and vRdc_a_m2.
        Assert.AreEqual(0.12, result.CRdc, 0.0001)
        ' vRdc1_m2 and vRdc_a_m2 differ only by CRdc versus CRdc_a: 0.660810620693085 × 0.12 / 0.1
        ' = 0.792972744831702.
        Assert.AreEqual(0.792972744831702, result.vRdc1_m2, 0.0001)
        ' min_vRdc_m_crit equals vmin_m2 · d: 0.529661 × 213 = 112.818.
        Assert.AreEqual(112.81787023501, result.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(1175, result.VEd / 1000, 0.0001)
        ' VRdmax is in N like VEd. 1718.99 kN is above the 1175 kN action.
        Assert.AreEqual(1718.98568382791, result.VRdmax / 1000, 0.0001)
        ' vmin_m2 fits 0.035 · kappa^1.5 · √30: 0.035 × 1.969^1.5 × 5.4772 = 0.035 × 2.7629 ×
        ' 5.4772 = 0.52966.
        Assert.AreEqual(0.529661362605679, result.vmin_m2, 0.0001)
        ' ua_req = u0 + 2π · (ls_req + 1.5·d) = 2169.717 + 2π × (796.663 + 319.5) = 2169.717 +
        ' 7013.057 = 9182.774.
        Assert.AreEqual(9182.77383819788, result.ua_req, 0.0001)
        ' ls_req and ls_prov are equal, so the provided girder zone is exactly the required length
        ' with no margin.
        Assert.AreEqual(796.663167715073, result.ls_req, 0.0001)
        Assert.AreEqual(796.663167715073, result.ls_prov, 0.0001)
        Assert.AreEqual(0.1, result.CRdc_a, 0.0001)
        ' vRdc_a_m2 = CRdc_a · kappa · (1.26 × 30)^(1/3) = 0.1 × 1.96900 × 3.3562 = 0.66081. The
        ' same term with CRdc = 0.12 gives vRdc1_m2.
        Assert.AreEqual(0.660810620693085, result.vRdc_a_m2, 0.0001)
        ' min_vRdc_m_a uses the same product as min_vRdc_m_crit, vmin_a_m2 × d = 0.529661 × 213.
        ' The two values are therefore identical.
        Assert.AreEqual(112.81787023501, result.min_vRdc_m_a, 0.0001)
        ' VRdc_a equals vRdc_a_m2 · ua_req · d: 0.660811 × 9182.774 × 213 ≈ 1 292 500 N.
        Assert.AreEqual(1292.50026837912, result.VRdc_a / 1000, 0.0001)
        ' vmin_a_m2 equals vmin_m2, because the formula in kappa and fck does not depend on which
        ' perimeter is checked.
        Assert.AreEqual(0.529661362605679, result.vmin_a_m2, 0.0001)
        ' The minimum ratio 0.83 is below the input rho of 1.26 in both directions.
        Assert.AreEqual(0.83, result.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.83, result.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.83, result.MinRhoMomentsY, 0.0001)

        ' As_Req and AsReq are expected to hold the same five values. Element 0 equals 1.35 × 1
        ' 175 000 × 1.15 / 500 = 3648.375 mm², and elements 1 to 3 are exactly half of it.
        Assert.AreEqual(5, result.As_Req.Count)
        Assert.AreEqual(3648.375, result.As_Req(0), 0.0001)
        Assert.AreEqual(1824.1875, result.As_Req(1), 0.0001)
        Assert.AreEqual(1824.1875, result.As_Req(2), 0.0001)
        Assert.AreEqual(1824.1875, result.As_Req(3), 0.0001)
        ' The fifth entry, 888.264, is not a fraction of As_Req(0). It is also the first value of
        ' AsReqUaDelta1cm.
        Assert.AreEqual(888.26418274641, result.As_Req(4), 0.0001)

        ' AsReq repeats As_Req value by value. A change to the expected steel areas has to be made
        ' in both blocks.
        Assert.AreEqual(5, result.AsReq.Count)
        Assert.AreEqual(3648.375, result.AsReq(0), 0.0001)
        Assert.AreEqual(1824.1875, result.AsReq(1), 0.0001)
        Assert.AreEqual(1824.1875, result.AsReq(2), 0.0001)
        Assert.AreEqual(1824.1875, result.AsReq(3), 0.0001)
        Assert.AreEqual(888.26418274641, result.AsReq(4), 0.0001)

        ' Nine values rising in equal steps of 114.19014 mm², starting at As_Req(4) = 888.264.
        Assert.AreEqual(9, result.AsReqUaDelta1cm.Count)
        Assert.AreEqual(888.26418274641, result.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(1002.45432359148, result.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(1116.64446443655, result.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(1230.83460528162, result.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(1345.02474612669, result.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(1459.21488697176, result.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(1573.40502781683, result.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(1687.5951686619, result.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(1801.78530950697, result.AsReqUaDelta1cm(8), 0.0001)

        ' Girders are checked by index, so the order of LatticeGirders is part of what is tested.
        ' Rows come by ascending Y. Within a row, the +X girders come from left to right, then the
        ' -X girders from the joint outward.
        Assert.AreEqual(48, result.Arrangement.LatticeGirders.Count)
        ' Each AsProv entry is at least the matching As_Req entry (4063 ≥ 3648, 2800 ≥ 1824, 3432
        ' ≥ 1824, 3179 ≥ 1824, 1642 ≥ 888), which is consistent with IsSufficientReinforcement.
        Assert.AreEqual(5, result.Arrangement.AsProv.Count)
        Assert.AreEqual(4063.34453378011, result.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(2800.48698595488, result.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(3431.91575986749, result.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(3179.34425030245, result.Arrangement.AsProv(3), 0.0001)
        ' AsProv(4) = 1641.715 is almost twice As_Req(4) = 888.264. It is the largest relative
        ' margin of the five entries.
        Assert.AreEqual(1641.7148121728, result.Arrangement.AsProv(4), 0.0001)

        ' All three flags must be True together. The run has to meet the spacing limits, finish
        ' successfully and provide at least the required steel.
        Assert.AreEqual(True, result.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, result.Arrangement.IsSuccess)
        Assert.AreEqual(True, result.Arrangement.IsSufficientReinforcement)
        ' ls_prov is also read through Arrangement as a measured value in mm, and it must equal
        ' result.ls_prov and ls_req.
        Assert.AreEqual(796.663167715073, result.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' The row pitches below stay within these limits. The two front rows and the ±299 rows are
        ' 199.333 apart. Further out the pitches are 106.5 and 159.75, and the last one is
        ' 121.913, all below 319.5.
        Assert.AreEqual(199.333333333333, result.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(319.5, result.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Both perimeter types are expected to be Rectangular, which matches the perimeter option
        ' set before the run.
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, result.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, result.OuterPerimeterType)

        ' The outermost row is at Y = -1006.663. Its pitch from the -884.75 row is 121.913,
        ' shorter than the regular 159.75.
        Assert.AreEqual(-560, result.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' 1006.66316771507 has the same fractional digits as ls_prov 796.663167715073. The two
        ' differ by exactly 210 mm.
        Assert.AreEqual(-1006.66316771507, result.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction is a unit vector, and (1, 0) means the girder runs from its BasePoint toward
        ' +X.
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' This row is at |Y| = 1006.663, far outside the column's ±225 band, so it is not a
        ' front-of-column row.
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        ' Only the eight girders of the two front rows, indices 20 to 27, are expected to include
        ' diagonals.
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' An 800 mm girder starting at X = -560 in +X ends at 240, where the next girder in this
        ' row starts, so girders in a row lie end to end.
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(0).Name)

        ' Row Y = -1006.663 has three girders. In +X, 800 from -560 to 240 and 400 from 240 to
        ' 640. In -X, one 400 girder from -600 to -1000.
        Assert.AreEqual(240, result.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-1006.66316771507, result.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, result.Arrangement.LatticeGirders(1).Length, 0.0001)
        ' The "- 40" name suffix agrees with the asserted Length of 400 mm, the short end of the
        ' 40 to 80 cm window.
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(1).Name)

        ' Girders on the far side of the joint start at X = -600 and run in -X. Together with the
        ' +X girders starting at -560, this leaves the 40 mm joint free.
        Assert.AreEqual(-600, result.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        ' This row and its mirror at +1006.663 are the only outer rows whose -X side holds a
        ' single 400 mm girder.
        Assert.AreEqual(-1006.66316771507, result.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, result.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400, result.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(2).Name)

        ' Row Y = -884.75 holds only +X girders: 800 from -560 and 600 from 240, reaching X = 840.
        ' It has no -X girder, so index 5 already starts the next row.
        Assert.AreEqual(-560, result.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-884.75, result.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(3).Name)

        ' 240 is -560 + 800, the end of the previous girder in this row.
        Assert.AreEqual(240, result.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-884.75, result.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(4).Name)

        ' Row Y = -725 has four girders. In +X, 800, 800 and 400 from -560 to 1440. In -X, one 800
        ' girder from -600 to -1400.
        Assert.AreEqual(-560, result.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, result.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(240, result.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, result.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(6).Name)

        ' 1040 = 240 + 800. It is the third +X start in this row, after two 800 mm girders.
        Assert.AreEqual(1040, result.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, result.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, result.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(7).Name)

        ' The -X girder is 800 long, so it reaches X = -1400, twice as far left as the 400 mm -X
        ' girder of the outermost row.
        Assert.AreEqual(-600, result.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, result.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, result.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(8).Name)

        ' Row Y = -565.25, like row -884.75, has only two +X girders (800 and 600) and no -X
        ' girder. The outer rows therefore alternate between having and not having a -X side.
        Assert.AreEqual(-560, result.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-565.25, result.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(240, result.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-565.25, result.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(10).Name)

        ' Row Y = -405.5 has five girders, the most of any row. In +X, 800, 800 and 600 from -560
        ' to 1640. In -X, 600 and 400 from -600 to -1600.
        Assert.AreEqual(-560, result.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, result.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(240, result.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, result.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(12).Name)

        ' 1040 is again 240 + 800. Here the last +X girder is 600 long, so the row ends at 1640
        ' instead of 1440.
        Assert.AreEqual(1040, result.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, result.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(13).Name)

        ' The -X chain starts at the joint edge -600. A 600 mm girder reaches -1200, where the
        ' next -X girder begins.
        Assert.AreEqual(-600, result.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, result.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, result.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(14).Name)

        ' -1200 = -600 - 600. The 400 mm girder then ends at -1600.
        Assert.AreEqual(-1200, result.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, result.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, result.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400, result.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(15).Name)

        ' Row Y = -299 uses only 600 mm girders: three in +X from -560 to 1240 and one in -X from
        ' -600 to -1200.
        Assert.AreEqual(-560, result.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        ' From the ±299 rows on, the rows step 106.5 (d/2) to ±405.5 and then 159.75 (0.75·d)
        ' outward.
        Assert.AreEqual(-299, result.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(16).Name)

        ' 40 = -560 + 600. Equal lengths put the +X starts at -560, 40 and 640.
        Assert.AreEqual(40, result.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, result.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(17).Name)

        Assert.AreEqual(640, result.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, result.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(18).Name)

        ' The one -X girder of this row ends at -1200, the same end as the first -X girder of row
        ' -405.5.
        Assert.AreEqual(-600, result.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, result.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, result.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(19).Name)

        ' Rows at Y = ±99.667 lie inside the 450 mm column width (±225). They are flagged
        ' IsFrontOfColumn and IsIncludingDiagonals, and they start at the column faces X = ±600 (a
        ' = 1200 mm) instead of at the joint.
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        ' 99.667 is half of MaxDistanceZoneC 199.333, so the two front rows are 199.333 apart and
        ' centred on the column axis.
        Assert.AreEqual(-99.6666666666667, result.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        ' Front-row girders still run along X, the same as all the others.
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(20).Height, 0.0001)
        ' Both flags change from False to True only for these rows, which lie inside the ±225
        ' column band.
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        ' In +X the front row has 600 from 600 to 1200 and then 400 from 1200 to 1600. The -X side
        ' mirrors this exactly about X = 0, which the outer rows do not.
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(20).Name)

        ' 1200 = 600 + 600, the end of the first front-row girder at the right column face.
        Assert.AreEqual(1200, result.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(-99.6666666666667, result.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400, result.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(21).Name)

        ' The -X front girders start at -600, the same X as the -X girders of the outer rows. Only
        ' the +X start moves, from -560 to the right face at 600.
        Assert.AreEqual(-600, result.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(-99.6666666666667, result.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, result.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(22).Name)

        ' The -X side ends at -1600, the same as the +X side ends at 1600.
        Assert.AreEqual(-1200, result.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(-99.6666666666667, result.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, result.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400, result.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(23).Name)

        ' Indices 24 to 27 repeat indices 20 to 23 with Y = +99.667. The +Y rows follow the -Y
        ' rows in ascending Y.
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, result.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(24).Name)

        Assert.AreEqual(1200, result.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, result.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400, result.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(25).Name)

        Assert.AreEqual(-600, result.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, result.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, result.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(26).Name)

        Assert.AreEqual(-1200, result.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, result.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, result.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400, result.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(27).Name)

        ' Indices 28 to 31 mirror the -299 row at indices 16 to 19 with the same X values, lengths
        ' and names.
        Assert.AreEqual(-560, result.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        Assert.AreEqual(299, result.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(28).Name)

        Assert.AreEqual(40, result.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(299, result.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(29).Name)

        Assert.AreEqual(640, result.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(299, result.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(30).Name)

        Assert.AreEqual(-600, result.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(299, result.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, result.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(31).Name)

        ' Indices 32 to 36 mirror the five-girder row -405.5 at indices 11 to 15.
        Assert.AreEqual(-560, result.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, result.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(32).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(32).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(32).Name)

        Assert.AreEqual(240, result.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, result.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(33).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(33).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(33).Name)

        Assert.AreEqual(1040, result.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, result.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(34).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(34).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(34).Name)

        Assert.AreEqual(-600, result.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, result.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, result.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(35).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(35).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(35).Name)

        Assert.AreEqual(-1200, result.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
        Assert.AreEqual(405.5, result.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, result.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(36).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(36).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
        Assert.AreEqual(400, result.Arrangement.LatticeGirders(36).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(36).Name)

        ' Indices 37 and 38 mirror row -565.25, again with no -X girder.
        Assert.AreEqual(-560, result.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
        Assert.AreEqual(565.25, result.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(37).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(37).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(37).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(37).Name)

        Assert.AreEqual(240, result.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
        Assert.AreEqual(565.25, result.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(38).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(38).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(38).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(38).Name)

        ' Indices 39 to 42 mirror row -725, including the single 800 mm -X girder.
        Assert.AreEqual(-560, result.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
        Assert.AreEqual(725, result.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(39).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(39).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(39).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(39).Name)

        Assert.AreEqual(240, result.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
        Assert.AreEqual(725, result.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(40).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(40).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(40).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(40).Name)

        Assert.AreEqual(1040, result.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
        Assert.AreEqual(725, result.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(41).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(41).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
        Assert.AreEqual(400, result.Arrangement.LatticeGirders(41).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(41).Name)

        Assert.AreEqual(-600, result.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
        Assert.AreEqual(725, result.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, result.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(42).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(42).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(42).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(42).Name)

        ' Indices 43 and 44 mirror row -884.75 with only two +X girders.
        Assert.AreEqual(-560, result.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
        Assert.AreEqual(884.75, result.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(43).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(43).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(43).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(43).Name)

        Assert.AreEqual(240, result.Arrangement.LatticeGirders(44).BasePoint.X, 0.0001)
        Assert.AreEqual(884.75, result.Arrangement.LatticeGirders(44).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(44).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(44).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(44).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(44).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(44).IsIncludingDiagonals)
        Assert.AreEqual(600, result.Arrangement.LatticeGirders(44).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(44).Name)

        ' Indices 45 to 47 close the list with the mirror of the outermost row. Index 47 must be
        ' the last of the 48 asserted entries.
        Assert.AreEqual(-560, result.Arrangement.LatticeGirders(45).BasePoint.X, 0.0001)
        Assert.AreEqual(1006.66316771507, result.Arrangement.LatticeGirders(45).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(45).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(45).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(45).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(45).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(45).IsIncludingDiagonals)
        Assert.AreEqual(800, result.Arrangement.LatticeGirders(45).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(45).Name)

        Assert.AreEqual(240, result.Arrangement.LatticeGirders(46).BasePoint.X, 0.0001)
        Assert.AreEqual(1006.66316771507, result.Arrangement.LatticeGirders(46).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, result.Arrangement.LatticeGirders(46).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(46).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(46).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(46).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(46).IsIncludingDiagonals)
        Assert.AreEqual(400, result.Arrangement.LatticeGirders(46).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(46).Name)

        ' The final -X girder is 400 long from -600, the same as index 2, so the list ends
        ' symmetric to how it began.
        Assert.AreEqual(-600, result.Arrangement.LatticeGirders(47).BasePoint.X, 0.0001)
        Assert.AreEqual(1006.66316771507, result.Arrangement.LatticeGirders(47).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, result.Arrangement.LatticeGirders(47).Direction.X, 0.0001)
        Assert.AreEqual(0, result.Arrangement.LatticeGirders(47).Direction.Y, 0.0001)
        Assert.AreEqual(220, result.Arrangement.LatticeGirders(47).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(47).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(47).IsIncludingDiagonals)
        Assert.AreEqual(400, result.Arrangement.LatticeGirders(47).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(47).Name)

        ' Both casts throw InvalidCastException unless hdbPos.Results implements
        ' IETAMultipleResults and IBondProofResults. The list is read from the model, not from
        ' result.
        Dim bondProofList = CType(CType(hdbPos.Results, IETAMultipleResults), IBondProofResults).BoundProofList

        ' The bond-proof sections form a chain moving outward. Each uStart equals the previous
        ' uEnd, each veda equals the previous vede, and u is the mean of uStart and uEnd.
        Dim rs = bondProofList(0)
        ' lu advances by the mean of neighbouring strip widths: 319.5 + 159.75 = 479.25, and in
        ' the last section 1278 + (159.75 + 39.95) / 2 = 1377.85.
        Assert.AreEqual(319.5, rs.lu.Value(Linear.mm), 0.0001)
        ' b = 159.75 = 0.75 × 213. Every section except the last has this width.
        Assert.AreEqual(159.75, rs.b.Value(Linear.mm), 0.0001)
        ' uEnd - uStart = 2π·b: 2π × 159.75 = 1003.739 mm, for example 3675.325 + 1003.739 =
        ' 4679.064.
        Assert.AreEqual(4177.19439975928, rs.u.Value(Linear.mm), 0.0001)
        ' uStart = u0 + 2π · (lu - b/2) = 2169.717 + 2π × (319.5 - 79.875) = 2169.717 + 1505.608 =
        ' 3675.325.
        Assert.AreEqual(3675.32497334832, rs.uStart.Value(Linear.mm), 0.0001)
        ' uEnd = u0 + 2π · (lu + b/2) = 2169.717 + 2π × 399.375 = 4679.064. The next section
        ' starts at this value.
        Assert.AreEqual(4679.06382617025, rs.uEnd.Value(Linear.mm), 0.0001)
        ' Au = b · u: 159.75 mm × 4177.194 mm = 667 307 mm² = 0.6673 m².
        Assert.AreEqual(0.667306805361546, rs.Au.Value(Surface.m2), 0.0001)
        ' veda · uStart = 2.63042 × 3675.325 = 9667.6, ved · u = 9648.2 and vede · uEnd = 9626.2.
        ' The stress falls mainly because the perimeter grows while this product changes only
        ' slightly.
        Assert.AreEqual(2.63042020210402, rs.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved lies between veda and vede because it belongs to the mid perimeter u.
        Assert.AreEqual(2.30972460473711, rs.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.05729150331135, rs.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are the same in every section. Only vRd_sy_HDB varies
        ' from section to section.
        Assert.AreEqual(0.453333333333333, rs.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB decreases section by section, 2.356, 2.311, 2.028, 1.530, 0.638, and is 0
        ' from section 5 on.
        Assert.AreEqual(2.3558296418398, rs.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, rs.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, rs.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' req_vRd_sy_ZT stays 0 while vRd_c + vRd_sy_HDB + vRd_sy_MT covers ved, here 0.453 +
        ' 2.356 + 0.266 > 2.310.
        Assert.AreEqual(0, rs.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' The required distance is 0 whenever req_vRd_sy_ZT is 0, as in sections 0 to 4 and 7.
        Assert.AreEqual(0, rs.req_Distance_ZT.Value(Linear.mm), 0.0001)

        rs = bondProofList(1)
        ' 479.25 = 319.5 + 159.75, and u = u0 + 2π × 479.25 = 2169.717 + 3011.217 = 5180.933.
        Assert.AreEqual(479.25, rs.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, rs.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5180.93325258122, rs.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4679.06382617025, rs.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5682.80267899219, rs.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.82765408709985, rs.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.05729150331135, rs.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved · u = 1.85328 × 5180.933 = 9601.7, a little below the 9648.2 of section 0.
        Assert.AreEqual(1.85328343340874, rs.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.68487061146968, rs.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, rs.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.31077798304918, rs.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, rs.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, rs.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, rs.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, rs.req_Distance_ZT.Value(Linear.mm), 0.0001)

        rs = bondProofList(2)
        ' lu = 639 = 3·d. It is the third lu in the 159.75 steps that start at 1.5·d.
        Assert.AreEqual(639, rs.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, rs.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6184.67210540316, rs.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5682.80267899219, rs.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6686.54153181413, rs.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.988001368838155, rs.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.68487061146968, rs.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.54338766298087, rs.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.42277078945508, rs.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, rs.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.02770252251004, rs.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, rs.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, rs.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, rs.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, rs.req_Distance_ZT.Value(Linear.mm), 0.0001)

        rs = bondProofList(3)
        ' 798.75 is 1.5·d + 3 × 159.75. This section still has a positive vRd_sy_HDB of 1.530.
        Assert.AreEqual(798.75, rs.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, rs.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7188.4109582251, rs.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6686.54153181413, rs.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7690.28038463607, rs.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.14834865057646, rs.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.42277078945508, rs.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.31864960425166, rs.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.22779457038787, rs.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, rs.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c + vRd_sy_HDB + vRd_sy_MT = 0.453 + 1.530 + 0.266 = 2.249, above ved 1.319, so
        ' req_vRd_sy_ZT stays 0.
        Assert.AreEqual(1.52962967045999, rs.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, rs.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, rs.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, rs.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, rs.req_Distance_ZT.Value(Linear.mm), 0.0001)

        rs = bondProofList(4)
        ' lu = 958.5 = 4.5·d. It is the last section with a nonzero vRd_sy_HDB.
        Assert.AreEqual(958.5, rs.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, rs.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8192.14981104704, rs.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7690.28038463607, rs.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8694.01923745801, rs.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.30869593231476, rs.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.04397764722599, rs.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.975931715809856, rs.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.915498268526609, rs.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, rs.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 0.453 + 0.638 + 0.266 = 1.357 is still above ved 0.976, so no ZT is needed here.
        Assert.AreEqual(0.638428339974138, rs.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, rs.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, rs.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, rs.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, rs.req_Distance_ZT.Value(Linear.mm), 0.0001)

        rs = bondProofList(5)
        ' From lu = 1118.25 on, vRd_sy_HDB is 0. The check then depends on vRd_c and vRd_sy_MT
        ' alone, with ZT covering the rest.
        Assert.AreEqual(1118.25, rs.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, rs.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9195.88866386898, rs.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8694.01923745801, rs.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9697.75809027995, rs.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.46904321405307, rs.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.915498268526609, rs.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.861430941968105, rs.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.812741375321409, rs.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, rs.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB is 0 from this section on, so the remaining demand falls on ZT.
        Assert.AreEqual(0, rs.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, rs.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, rs.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' req_vRd_sy_ZT = ved - vRd_c - vRd_sy_MT = 0.861431 - 0.453333 - 0.265647 = 0.142451.
        ' This is below vRd_sy_ZT_1m 0.201547, and it comes with a 600 mm required distance.
        Assert.AreEqual(0.142451009330423, rs.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(600, rs.req_Distance_ZT.Value(Linear.mm), 0.0001)

        rs = bondProofList(6)
        ' u = u0 + 2π × 1278 = 2169.717 + 8029.911 = 10199.628.
        Assert.AreEqual(1278, rs.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, rs.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(10199.6275166909, rs.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9697.75809027995, rs.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(10701.4969431019, rs.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.62939049579137, rs.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.812741375321409, rs.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.768635735690789, rs.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.728469104098696, rs.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, rs.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, rs.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, rs.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, rs.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.768636 - 0.453333 - 0.265647 = 0.049656.
        Assert.AreEqual(0.0496558030531071, rs.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(600, rs.req_Distance_ZT.Value(Linear.mm), 0.0001)

        rs = bondProofList(7)
        ' The outer edge of this section is lu + b/2 = 1377.85 + 19.975 = 1397.825. It gives uEnd
        ' = 2169.717 + 2π × 1397.825 = 10952.510, the end of the chain.
        Assert.AreEqual(1377.85, rs.lu.Value(Linear.mm), 0.0001)
        ' The last strip is only 39.95 mm wide, so its uEnd - uStart is 2π × 39.95 = 251.013 and
        ' its Au is 39.95 × 10827.004 mm².
        Assert.AreEqual(39.9499999999998, rs.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(10827.0035696128, rs.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(10701.4969431019, rs.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(10952.5101961237, rs.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.432538792606028, rs.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.728469104098696, rs.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved 0.718976 is just below vRd_c + vRd_sy_MT = 0.718980. This is the only section where
        ' the two nearly coincide.
        Assert.AreEqual(0.718975787444286, rs.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.709687952141137, rs.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, rs.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, rs.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, rs.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, rs.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Here ved - vRd_c - vRd_sy_MT = 0.718976 - 0.718980 is slightly negative. The required
        ' value is 0 rather than negative, and the required distance is then 0 as well.
        Assert.AreEqual(0, rs.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, rs.req_Distance_ZT.Value(Linear.mm), 0.0001)
    End Sub

End Class
