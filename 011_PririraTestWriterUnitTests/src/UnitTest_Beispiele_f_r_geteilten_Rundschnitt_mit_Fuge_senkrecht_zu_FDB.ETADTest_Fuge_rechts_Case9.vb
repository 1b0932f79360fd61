Imports Microsoft.VisualStudio.TestTools.UnitTesting

Imports Pririra.Calculation
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts

Imports SellaVia.Measurement
Imports ProFi.Contracts

Imports ProFi.Project
Imports SellaVia.Common
Imports SellaVia.Math

Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB

#Region "Test cases ETAD"

    ''' <summary>
    '''   ETA-D Fuge senkrecht zu FDB rechts
    ''' </summary>
    <TestMethod>
    Public Sub ETADTest_Fuge_rechts_Case9()

        ' A fresh position is built for this case, so every input the calculation reads is set
        ' here. Nothing is carried over from another test.
        Dim project = New ProFi.Project.HDBPosition
        ' The ETAD design code is what the later perimeter-type asserts expect:
        ' ETAD_Boundary_of_punching_shear_area_Par766 for both the inner and the outer
        ' perimeter.
        project.Common.DesignCode = "ETAD"
        ' The value 9 matches the Case9 suffix of the test method name; no assert below reads it
        ' back, so the effect of changing it shows only through the derived results.
        project.Common.UnitCase = 9
        ' Product is set to Pririra, the same section of the position (project.Pririra) that
        ' carries the girder and joint inputs below, and the result is later fetched through
        ' Calculation.PririraCalculationStrategy.
        project.Common.Product = EProduct.Pririra


        ' With the girders parallel to X, every asserted girder direction is (+1, 0) or (-1,
        ' 0). Turning the girders would change every girder assert below.
        project.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        project.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        ' Only the perpendicular joint is switched on. Every row that crosses the joint has its
        ' gap in X, and no two rows are separated by a 40 mm step in Y.
        project.Pririra.JointParallelToFDB = False
        ' A joint perpendicular to the girders shows up as a 40 mm gap in X: girders right of
        ' the joint start at x = 600 and run +X, girders left of it start at x = 560 and run
        ' -X.
        project.Pririra.JointPerpendicularToFDB = True
        ' Entered in cm like the other slab lengths and paired with
        ' UpperLoopOfDiagonalsInputOption = Manual further down; no assert below reads this value
        ' back.
        project.Pririra.UpperLoopOfDiagonals.Value(SellaVia.Measurement.Linear.cm) = 5
        ' Shear verification is on for this run; the closing block checks the per-section shear
        ' values (vRd_c, vRd_sy_HDB, vRd_sy_MT and the requirements) read from project.Results.
        project.Pririra.VerificationOfShear = True

        project.Pririra.DistanceBesideColumn.Value(SellaVia.Measurement.Linear.cm) = 3.9
        ' A distance of 0 to the column face is why the front-of-column girders start exactly
        ' at x = ±600, which is ±a/2 for a = 1200 mm.
        project.Pririra.DistanceToFaceOfColumn.Value(SellaVia.Measurement.Linear.cm) = 0
        ' Every asserted girder length is 400, 600 or 800 mm. These all lie within this 40 to
        ' 80 cm range, and the length in cm is the last number of the girder name.
        project.Pririra.MinLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 40
        project.Pririra.MaxLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 80

        ' In this state every row starts its girders at the same X: 560 for the runs that go left
        ' and 600 for the runs that go right, with no offset from one row to the next.
        project.Pririra.ArrangeFdbIIConstructively = False
        project.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        project.Pririra.ElementStaggering = False
        ' Right alignment fits where the gap shows up in the asserts: between x = 560 and x = 600,
        ' at the right column face, not at the column centre x = 0.
        project.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Right
        ' Top alignment is set, but no gap appears in Y; every joint effect checked below is in X.
        project.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
        ' 4 cm is the 40 mm gap between x = 560 and x = 600 in each row that crosses the
        ' joint.
        project.Pririra.JointWidth.Value(SellaVia.Measurement.Linear.cm) = 4
        project.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        project.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        ' This value is in MN/m², which equals N/mm², so 500 here is the usual 500 N/mm² steel
        ' yield strength.
        project.Pririra.YieldStrengthFyk.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500
        ' The second yield strength is set to the same 500 MN/m² as YieldStrengthFyk, so no result
        ' in this test can tell the two inputs apart.
        project.Pririra.YieldStrengthFykFDBII.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500

        ' Both bar diameters are entered in mm, unlike the slab and column inputs, which are given
        ' in cm.
        project.Pririra.DiameterTransverseReinforcement.Value(SellaVia.Measurement.Linear.mm) = 8
        project.Pririra.DiameterLongitudinalReinforcement.Value(SellaVia.Measurement.Linear.mm) = 12


        ' Inputs are given in cm and the result reports mm, so h = 30 cm is asserted as 300
        ' and dm = 21.3 cm as d = 213.
        project.Geometry.Slab.h.Value(SellaVia.Measurement.Linear.cm) = 30
        ' d = 213 mm drives most derived values below: kappa = 1 + sqrt(200/213) = 1.969,
        ' 1.5·d = 319.5 and 0.75·d = 159.75.
        project.Geometry.Slab.dm.Value(SellaVia.Measurement.Linear.cm) = 21.3

        ' The column spans x = -600 to 600 (a = 1200 mm) and y = -159.5 to 159.5 (b = 319 mm).
        ' The front-of-column rows at y = ±77.83 lie inside that band.
        project.Geometry.Column.a.Value(SellaVia.Measurement.Linear.cm) = 120
        ' 31.9 cm comes back as b = 319 mm after the run, and the tenth of a centimetre is kept
        ' exactly within the 0.0001 tolerance.
        project.Geometry.Column.b.Value(SellaVia.Measurement.Linear.cm) = 31.9
        ' Both c and e are asserted as 0.0 after the run, so entering anything other than 0 here
        ' also changes those two asserts.
        project.Geometry.Column.c.Value(SellaVia.Measurement.Linear.cm) = 0
        project.Geometry.Column.e.Value(SellaVia.Measurement.Linear.cm) = 0
        ' Left and right are both False, and girder runs are asserted on both sides in X: out to x
        ' = 1800 on the right and x = -1840 on the left.
        project.Geometry.Column.IsEdgeLeft = False
        project.Geometry.Column.IsEdgeRight = False
        ' Only the upper edge is set. No girder row is placed above y = 77.83, and all other
        ' rows lie at negative y.
        project.Geometry.Column.IsEdgeUp = True
        project.Geometry.Column.IsEdgeDown = False
        project.Geometry.Column.IsAutoInfluence = True
        project.Geometry.Column.PenetrationDepth.Value(SellaVia.Measurement.Linear.cm) = 0

        ' LX and LY are 600 cm, which is 6000 mm. The farthest girder ends asserted below are x =
        ' 1800 and x = -1840, and the lowest row is at y = -1059, all well inside that size.
        project.Geometry.Slab.LX(SellaVia.Measurement.Linear.cm) = 600
        project.Geometry.Slab.LY(SellaVia.Measurement.Linear.cm) = 600
        project.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite

        ' 650 kN comes back as result.VEd = 650 000 N. With BetaFactor 1.35 the increased load is
        ' 650 · 1.35 = 877.5 kN, which the VRdmax asserted later exceeds.
        project.Loads.StaticLoad.VEd.Value(SellaVia.Measurement.Pointload.kN) = 650

        ' A 35 % increase gives the BetaFactor of 1 + 35/100 = 1.35 asserted below.
        project.Loads.StaticLoad.LoadIncreasePercent = 35.0

        ' Set before the RhoProvider is cast to rhoSimple below; the ratio entered there is read
        ' back unchanged as result.roh = 1.26.
        project.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio

        ' The cast throws InvalidCastException unless RhoProvider is a rhoSimple at this
        ' point. Rho is in percent: 1.26 means a ratio of 0.0126, so 100·rho·fck = 1.26 · 30 =
        ' 37.8.
        CType(project.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1.26

        ' 5.5 cm and 2.5 cm come back as co = 55 and cu = 25. Together with h = 300 they give 300
        ' - 55 - 25 = 220, the Height asserted for every girder in the arrangement.
        project.Geometry.Slab.Co.Value(SellaVia.Measurement.Linear.cm) = 5.5
        project.Geometry.Slab.Cu.Value(SellaVia.Measurement.Linear.cm) = 2.5
        ' fck = 30 N/mm² from C30/37 enters vmin and vRdc through sqrt(30) and (37.8)^(1/3).
        project.Geometry.Slab.Concrete = "C30/37"

        ' Anchor choice and element arrangement are both left on auto, so the 32 girders, their
        ' positions and names asserted below come out of the calculation and are not entered
        ' anywhere in this test.
        project.Arrangement.AnchorChoice = "auto"
        project.Arrangement.Combinations.IsSpecialArrangement = False
        project.Arrangement.Combinations.ElementsArrangement = "auto"
        project.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Undefiniert


        'Eingabe PririraDeckel
        Dim BP = project.Pririra.BondProof
        BP.DeductibleLoad.Value(SellaVia.Measurement.distributedload.kN_m2) = 10.125

        ' Two girder property sets are filled on BondProof: type E with heights and bars of 6, 6,
        ' 10 and 110 mm plus a 500 mm spacing, and type EQ with 5, 7, 5 and 120 mm. Neither 110
        ' nor 120 shows up in the arrangement, whose girders are all 220 mm high.
        With BP
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(SellaVia.Measurement.Linear.mm) = 6.0
                .Diagonal.Value(SellaVia.Measurement.Linear.mm) = 6.0
                .TopChord.Value(SellaVia.Measurement.Linear.mm) = 10.0
                .Height.Value(SellaVia.Measurement.Linear.mm) = 110.0
                .Type = ELatticeGirderType.E
            End With
            .AssemblingGirderDistance.Value(SellaVia.Measurement.Linear.mm) = 500.0
            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(SellaVia.Measurement.Linear.mm) = 5.0
                .Diagonal.Value(SellaVia.Measurement.Linear.mm) = 7.0
                .TopChord.Value(SellaVia.Measurement.Linear.mm) = 5.0
                .Height.Value(SellaVia.Measurement.Linear.mm) = 120.0
                .Type = ELatticeGirderType.EQ
            End With
        End With


        ' The perimeter option is set before the model is handed over and the run is started.
        ' All asserted values are for this input state.
        project.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor

        ' The model is assigned only after all inputs are set, and Calculation.Start reads it
        ' in the next step.
        ViewController.Model = project

        ' Start runs once. Every assert below reads from this single run, first through the
        ' strategy's static calculation and at the end through project.Results, so no assert sees
        ' a later state.
        Calculation.Start()

        ' Both casts throw InvalidCastException if the strategy is not a MultipleCalculation
        ' or the static calculation is not a CalculationEU. The test then fails before any
        ' assert runs.
        Dim result = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        'Belastung
        Assert.AreEqual(650.0, result.VEd / 1000, 0.0001)
        ' 1.35 comes from LoadIncreasePercent = 35. result.VEd is in N, hence the division by
        ' 1000 in the line above.
        Assert.AreEqual(1.35, result.BetaFactor, 0.0001)

        ' Each numeric assert allows a difference of 0.0001 in the unit it reads, here 0.0001 mm,
        ' so the cm inputs must convert to mm exactly.
        Assert.AreEqual(300.0, result.h, 0.0001)
        Assert.AreEqual(213.0, result.d, 0.0001)
        ' a = 120 cm and b = 31.9 cm come back in mm as 1200 and 319, the same conversion used for
        ' h and d.
        Assert.AreEqual(1200.0, result.a, 0.0001)
        Assert.AreEqual(319.0, result.b, 0.0001)

        Assert.AreEqual(0.0, result.c, 0.0001)
        Assert.AreEqual(0.0, result.e, 0.0001)

        Assert.AreEqual(55.0, result.co, 0.0001)
        Assert.AreEqual(25.0, result.cu, 0.0001)
        ' The grade is compared as an exact string, so a different spelling of "C30/37" fails here
        ' even when it names the same grade.
        Assert.AreEqual("C30/37", result.Concrete)

        ' roh keeps the input 1.26 unchanged, still in percent and not converted to 0.0126.
        Assert.AreEqual(1.26, result.roh, 0.0001)
        Assert.AreEqual(1916.0, result.u0, 0.0001) 'Das hier scheint bei BP korrekt zu sein. (nach EN 1992-1-1 : 2005 + AC : 2010)
        ' u1 is 699.32 mm longer than u0. The VRdmax asserted below equals 2.1 · vRdc1_m2 · u1 · d
        ' = 2.1 · 0.79297 · 2615.32 · 213 N = 927.64 kN, which is above β · VEd = 1.35 · 650 =
        ' 877.5 kN.
        Assert.AreEqual(2615.31847042925, result.u1, 0.0001)
        ' kappa = 1 + sqrt(200 / 213) = 1 + 0.9690 = 1.9690. This stays under the usual upper
        ' limit of 2 for this factor.
        Assert.AreEqual(1.96900316622302, result.kappa, 0.0001)
        ' 0.12 is 0.18 / 1.5, the concrete shear coefficient with a partial factor of 1.5.
        Assert.AreEqual(0.12, result.CRdc, 0.0001)

        'Nachweis Aussenbereich Rundschnitt
        Assert.AreEqual(0.792972744831702, result.vRdc1_m2, 0.0001)
        ' This equals vmin · d = 0.52966 · 213 = 112.82, so the minimum governs as a
        ' per-length value and does not replace vRdc here.
        Assert.AreEqual(112.81787023501, result.min_vRdc_m_crit, 0.0001)

        'Erforderliche Längsbewehrung
        Assert.AreEqual(650.0, result.VEd / 1000, 0.0001) : Assert.AreEqual(927.644853828915, result.VRdmax / 1000, 0.0001) : Assert.AreEqual(0.529661362605679, result.vmin_m2, 0.0001)
        ' ua_req satisfies vRdc_a · ua_req · d = 0.6608 · 5079.83 · 213 N = 715.0 kN, the
        ' VRdc_a asserted below. That is 1.1 · 650 kN.
        Assert.AreEqual(5079.83263059541, result.ua_req, 0.0001)
        ' The value 890.979678869247 is asserted three times: as ls_req here, as result.ls_prov
        ' and as Arrangement.ls_prov, so a change in the anchorage length moves all three asserts
        ' together.
        Assert.AreEqual(890.979678869247, result.ls_req, 0.0001)
        ' Here the provided anchorage length equals the required one, and the arrangement
        ' reports the same 890.98 mm.
        Assert.AreEqual(890.979678869247, result.ls_prov, 0.0001)
        'Erforderliche Durchstanzbewehrung
        Assert.AreEqual(0.1, result.CRdc_a, 0.0001)
        ' Same form as vRdc1_m2, with CRdc_a = 0.1 in place of CRdc = 0.12: 0.1 · 1.969 ·
        ' 37.8^(1/3) = 0.1 · 1.969 · 3.356 = 0.6608, while vRdc1_m2 = 0.12 · 1.969 · 3.356 =
        ' 0.7930.
        Assert.AreEqual(0.660810620693085, result.vRdc_a_m2, 0.0001)
        ' Equal to min_vRdc_m_crit, because both are vmin · d with the same vmin = 0.52966 and d =
        ' 213: 0.52966 · 213 = 112.82.
        Assert.AreEqual(112.81787023501, result.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(715.000168426588, result.VRdc_a / 1000, 0.0001)
        ' Equal to vmin_m2 and in line with 0.035 · kappa^1.5 · sqrt(30) = 0.035 · 2.7629 · 5.4772
        ' = 0.52966. It stays below vRdc_a_m2 = 0.6608, so the minimum does not govern the stress
        ' here.
        Assert.AreEqual(0.529661362605679, result.vmin_a_m2, 0.0001)

        'Mindestmoment
        Assert.AreEqual(0.650538238691624, result.MinRhoMoments, 0.0001)
        ' The X value is exactly twice the Y value (0.92 vs 0.46). As_Req(0) likewise is twice
        ' As_Req(1) to As_Req(4): 2018.25 = 2 · 1009.125.
        Assert.AreEqual(0.92, result.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.46, result.MinRhoMomentsY, 0.0001)
        ' The count is checked before any index is read, so a shorter list fails on the count
        ' rather than with an index error, and the same order is kept for AsReq and the other
        ' lists.
        Assert.AreEqual(6, result.As_Req.Count)
        ' 2018.25 = 0.92 · 2193.75 and 1009.125 = 0.46 · 2193.75, so entries 0 to 4 are
        ' MinRhoMomentsX or MinRhoMomentsY times the same factor 2193.75.
        Assert.AreEqual(2018.25, result.As_Req(0), 0.0001)
        Assert.AreEqual(1009.125, result.As_Req(1), 0.0001)
        Assert.AreEqual(1009.125, result.As_Req(2), 0.0001)
        Assert.AreEqual(1009.125, result.As_Req(3), 0.0001)
        Assert.AreEqual(1009.125, result.As_Req(4), 0.0001)
        ' Index 5 does not follow the 2193.75 pattern. Its value 78.04 reappears as
        ' AsReqUaDelta1cm(0) further down.
        Assert.AreEqual(78.0432883501053, result.As_Req(5), 0.0001)

        ' AsReq is asserted to match As_Req entry by entry. If one list is changed without the
        ' other, this block fails.
        Assert.AreEqual(6, result.AsReq.Count)
        Assert.AreEqual(2018.25, result.AsReq(0), 0.0001)
        Assert.AreEqual(1009.125, result.AsReq(1), 0.0001)
        Assert.AreEqual(1009.125, result.AsReq(2), 0.0001)
        Assert.AreEqual(1009.125, result.AsReq(3), 0.0001)
        Assert.AreEqual(1009.125, result.AsReq(4), 0.0001)
        Assert.AreEqual(78.0432883501053, result.AsReq(5), 0.0001)

        ' This list is linear: entry i = 78.0433 + 63.1690 · i, so entry 0 equals As_Req(5)
        ' and entry 14 = 78.0433 + 14 · 63.1690 = 962.409 mm².
        Assert.AreEqual(15, result.AsReqUaDelta1cm.Count)
        Assert.AreEqual(78.0432883501053, result.AsReqUaDelta1cm(0), 0.0001)
        ' 141.2123 - 78.0433 = 63.1690, the step that each later entry adds to the one before.
        Assert.AreEqual(141.212302434612, result.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(204.381316519119, result.AsReqUaDelta1cm(2), 0.0001)
        ' From this entry on the values exceed AsProv(5) = 252.57, while entries 0 to 2 stay below
        ' it.
        Assert.AreEqual(267.550330603626, result.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(330.719344688133, result.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(393.888358772641, result.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(457.057372857148, result.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(520.226386941655, result.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(583.395401026162, result.AsReqUaDelta1cm(8), 0.0001)
        ' Entry 9 = 78.0433 + 9 · 63.1690 = 646.564, in line with the linear rule.
        Assert.AreEqual(646.564415110669, result.AsReqUaDelta1cm(9), 0.0001)
        Assert.AreEqual(709.733429195176, result.AsReqUaDelta1cm(10), 0.0001)
        Assert.AreEqual(772.902443279683, result.AsReqUaDelta1cm(11), 0.0001)
        Assert.AreEqual(836.07145736419, result.AsReqUaDelta1cm(12), 0.0001)
        Assert.AreEqual(899.240471448697, result.AsReqUaDelta1cm(13), 0.0001)
        Assert.AreEqual(962.409485533204, result.AsReqUaDelta1cm(14), 0.0001)

        'Bewehrungsplatzierung
        Assert.AreEqual(32, result.Arrangement.LatticeGirders.Count)
        ' Each AsProv entry is at least the matching AsReq entry (for example 252.57 ≥ 78.04
        ' and 1285.06 ≥ 1009.125), consistent with IsSufficientReinforcement being True.
        Assert.AreEqual(6, result.Arrangement.AsProv.Count)
        ' AsProv(0) = 2800.49 against AsReq(0) = 2018.25 leaves 782.24 mm² to spare.
        Assert.AreEqual(2800.48698595487, result.Arrangement.AsProv(0), 0.0001)
        ' AsProv(1) exceeds 1009.125 by 275.93, the smallest margin among entries 1 to 4.
        Assert.AreEqual(1285.0579285646, result.Arrangement.AsProv(1), 0.0001)
        ' Entries 2 and 3 are identical (2358.49), just as the required entries 2 and 3 are both
        ' 1009.125.
        Assert.AreEqual(2358.48684421604, result.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(2358.48684421604, result.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(1894.28632173784, result.Arrangement.AsProv(4), 0.0001)
        Assert.AreEqual(252.571509565046, result.Arrangement.AsProv(5), 0.0001)

        ' All three flags must be True for this case. A False in any of them fails the test even
        ' when counts, areas and coordinates all match.
        Assert.AreEqual(True, result.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, result.Arrangement.IsSuccess)
        Assert.AreEqual(True, result.Arrangement.IsSufficientReinforcement)

        ' Arrangement.ls_prov is a measurement read through .Value in mm, whereas result.ls_prov
        ' above is compared as a plain number; both carry 890.98.
        Assert.AreEqual(890.979678869247, result.Arrangement.ls_prov.Value(SellaVia.Measurement.Linear.mm), 0.0001)

        ' 155.667 is the row spacing in front of the column: -233.5 → -77.83 → 77.83 are each
        ' 155.67 apart.
        Assert.AreEqual(155.666666666667, result.Arrangement.MaxDistanceZoneC.Value(SellaVia.Measurement.Linear.mm), 0.0001)
        ' 319.5 = 1.5 · d. The spacing between the outer rows is 159.75 = 0.75 · d, well below
        ' it. This is also the lu of the first bond-proof section.
        Assert.AreEqual(319.5, result.Arrangement.MaxDistanceZoneD.Value(SellaVia.Measurement.Linear.mm), 0.0001) 'Geometric rule on page 3

        ' Inner and outer perimeter types are asserted as the same enum value, so a change to
        ' either one fails one of these two lines.
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeInnenlage, result.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeInnenlage, result.OuterPerimeterType)

        ' Consecutive girders in a row abut: 560 - 800 = -240, which is where girder 1 starts,
        ' and girder 1 ends at -1040.
        Assert.AreEqual(560.0, result.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' The first row, at y = -1059, lies 80 mm below the next row at y = -979. After that the
        ' spacing widens to 159.75.
        Assert.AreEqual(-1059.0, result.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction (-1, 0) means this girder runs from x = 560 toward negative X. Every girder
        ' left of the joint and left of the column has this direction, and every girder to the
        ' right has (+1, 0).
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Height 220 is the same for all 32 girders, and the 22 at the start of each name matches
        ' it in cm.
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The name ends in 80 for the 800 mm length, so the asserted Name and Length must change
        ' together.
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(0).Name)

        ' The outer row ends at x = -1040 on the left and at x = 560 on the right, so this row
        ' holds no girder right of the joint.
        Assert.AreEqual(-240.0, result.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-1059.0, result.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(1).Name)

        ' This is the first girder right of the joint. It starts 40 mm (JointWidth) to the
        ' right of the left girders' start at x = 560 and runs +X.
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        ' Row y = -979 holds one girder right of the joint (600 to 1200) and three 600 mm girders
        ' to the left (560 to -1240). It is the only row built entirely from 600 mm pieces.
        Assert.AreEqual(-979.0, result.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(560.0, result.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-979.0, result.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(3).Name)

        ' 560 - 600 = -40, so girder 4 starts exactly where girder 3 ends.
        Assert.AreEqual(-40.0, result.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-979.0, result.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(4).Name)

        ' -40 - 600 = -640, and girder 5 ends at -1240. This closes the left run of the row, 1800
        ' mm long.
        Assert.AreEqual(-640.0, result.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-979.0, result.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(5).Name)

        ' This row, like y = -1059 and y = -499.75, has girders only left of the joint. Girders
        ' right of the joint appear only in rows -979, -659.5, -340 and -233.5 and in the two
        ' front-of-column rows.
        Assert.AreEqual(560.0, result.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        ' Rows from here to y = -340 are 159.75 apart (0.75 · d): -979 → -819.25 → -659.5 →
        ' -499.75 → -340.
        Assert.AreEqual(-819.25, result.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        ' Girders 6 and 7 repeat girders 0 and 1 at a different Y: 560 to -240 to -1040 in two 800
        ' mm pieces.
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(-240.0, result.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-819.25, result.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(7).Name)

        ' The right run of row y = -659.5 is 1000 mm (600 to 1600), made of a 600 mm and a 400 mm
        ' girder. The front-of-column rows have the same run from x = 600.
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-659.5, result.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(8).Name)

        ' This girder continues girder 8: 600 + 600 = 1200, and a 400 mm piece brings the run
        ' to x = 1600.
        Assert.AreEqual(1200.0, result.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-659.5, result.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(560.0, result.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-659.5, result.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(-240.0, result.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-659.5, result.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(11).Name)

        ' The left run of this row goes 560 → -240 → -1040 → -1640: two 800 mm pieces and one 600
        ' mm piece, 2200 mm in all.
        Assert.AreEqual(-1040.0, result.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-659.5, result.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(12).Name)

        ' Row y = -499.75 repeats rows -1059 and -819.25: two 800 mm girders from 560 to -1040 and
        ' nothing right of the joint.
        Assert.AreEqual(560.0, result.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-499.75, result.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(13).Name)

        Assert.AreEqual(-240.0, result.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-499.75, result.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(14).Name)

        ' The right run of row y = -340 starts with an 800 mm girder, whereas rows -979 and -659.5
        ' start theirs with 600 mm pieces.
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(-340.0, result.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(15).Name)

        ' This girder continues girder 15: 600 + 800 = 1400, and a 400 mm piece ends it at x =
        ' 1800.
        Assert.AreEqual(1400.0, result.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(-340.0, result.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(16).Name)

        Assert.AreEqual(560.0, result.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-340.0, result.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(17).Name)

        Assert.AreEqual(-240.0, result.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(-340.0, result.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(18).Name)

        ' Girder 19 ends at -1840, so the left run of row -340 covers 560 to -1840, 2400 mm, the
        ' longest left run of all rows.
        Assert.AreEqual(-1040.0, result.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(-340.0, result.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(19).Name)

        ' Row y = -233.5 is the last row outside the column band. It has one 800 mm girder right
        ' of the joint (600 to 1400) and a left run of 800, 800 and 400 mm from 560 to -1440.
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        ' The step from -340 to -233.5 is 106.5 mm, the only row spacing that is neither
        ' 159.75 nor 155.67.
        Assert.AreEqual(-233.5, result.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(20).Name)

        Assert.AreEqual(560.0, result.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(-233.5, result.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(21).Name)

        Assert.AreEqual(-240.0, result.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(-233.5, result.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(800.0, result.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", result.Arrangement.LatticeGirders(22).Name)

        ' -1040 - 400 = -1440 ends the left run of this row.
        Assert.AreEqual(-1040.0, result.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(-233.5, result.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(False, result.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(23).Name)

        ' Girders 24 to 31 form the two rows at y = ±77.83 in front of the column. They start
        ' at the column faces x = ±600 and run outward 600 + 400 = 1000 mm on each side.
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        ' -77.8333 = -233.5 / 3, so -233.5, -77.83 and 77.83 are evenly spaced at 2 · 233.5 / 3 =
        ' 155.67, the MaxDistanceZoneC asserted above.
        Assert.AreEqual(-77.8333333333333, result.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(24).Height, 0.0001)
        ' IsFrontOfColumn and IsIncludingDiagonals are True only for girders 24 to 31. All
        ' girders in rows outside the column band are False for both.
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(24).Name)

        ' 1200 = 600 + 600, so girder 25 continues girder 24 and ends at 1600.
        Assert.AreEqual(1200.0, result.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(-77.8333333333333, result.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(25).Name)

        ' Girder 26 starts at the left column face x = -600 and runs -X. These rows have no girder
        ' starting at 560, so they show no 40 mm joint gap.
        Assert.AreEqual(-600.0, result.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(-77.8333333333333, result.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(26).Name)

        ' -600 - 600 = -1200, and girder 27 ends the left run at -1600, the mirror image of the
        ' right run.
        Assert.AreEqual(-1200.0, result.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(-77.8333333333333, result.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(27).Name)

        ' Girders 28 to 31 repeat girders 24 to 27 at Y = +77.83 instead of -77.83, with X,
        ' direction, length and name identical pair by pair.
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        Assert.AreEqual(77.8333333333333, result.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(28).Name)

        Assert.AreEqual(1200.0, result.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(77.8333333333333, result.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, result.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(29).Name)

        Assert.AreEqual(-600.0, result.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(77.8333333333333, result.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(600.0, result.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", result.Arrangement.LatticeGirders(30).Name)

        Assert.AreEqual(-1200.0, result.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(77.8333333333333, result.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, result.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(0.0, result.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, result.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(True, result.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(400.0, result.Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", result.Arrangement.LatticeGirders(31).Name)

        'Dies hier eignet sich, um Fehler zu finden. Hier werden die einzelnen Kontrollpunkte, die Auskunft darüber geben, ob und wie gefädelt werden muss, unter die Lupe genommen.
        'So können immer wieder Fehler gefunden werden. 
        'Wenn hier mal wider ein Wert abweicht, darf er nicht einfach verändert werden. Grundsätzlich muss hier analysiert werden, warum von der vorherigen Berechnung abgewichen wird.
        'Kommen womöglich die Fädelungsbedingungen nicht zum Tragen?

        With CType(project.Results, IETAMultipleResults).BoundProofList
            ' Bond-proof sections 0 to 6 each have a width b = 0.75 · d = 159.75, and lu grows
            ' by that width per section: 319.5, 479.25, … 1278.
            With .Item(0)
                ' The list comes from project.Results cast to IETAMultipleResults, not from the
                ' CalculationEU result used above. That cast throws InvalidCastException if the
                ' results object does not implement the interface.
                Assert.AreEqual(319.5, .lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                ' u is the midpoint of uStart and uEnd, and uEnd - uStart = π · b = π · 159.75
                ' = 501.87. Example: 2029.80 + 250.93 = 2280.74.
                Assert.AreEqual(2280.73885282194, .u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                ' uStart - π · lu is 1026.06 in every section: 2029.80 - π · 319.5 = 2029.80 -
                ' 1003.74 = 1026.06, and for item 7, 5705.03 - π · 1489.36 = 1026.06.
                Assert.AreEqual(2029.80413961645, .uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                ' uEnd = uStart + π · b = 2029.80 + 501.87 = 2531.67, which is also item 1's
                ' uStart.
                Assert.AreEqual(2531.67356602742, .uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                ' Au = u · b: 2280.739 · 159.75 = 364 348 mm² = 0.36435 m².
                Assert.AreEqual(0.364348031738305, .Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
                ' Section i+1 starts where section i ends, so veda here is compared with the
                ' previous section's vede (2.10277 appears as item 0's vede and item 1's
                ' veda).
                Assert.AreEqual(2.63383210835976, .veda.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                ' ved lies between veda and vede in every section (2.634 > 2.339 > 2.103 here),
                ' and ved falls from each section to the next as u grows.
                Assert.AreEqual(2.33936024718521, .ved.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.10277159743507, .vede.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are the same in every section. Only
                ' vRd_sy_HDB changes from section to section.
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                ' Over the eight sections vRd_sy_HDB runs 2.142, 2.679, 2.270, 1.870, 1.529,
                ' 0.204, 0, 0, so it peaks in item 1.
                Assert.AreEqual(2.14240518272179, .vRd_sy_HDB.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                ' vRd_sy_ZT_1m = 0.20155 is asserted in every section, including those where
                ' req_vRd_sy_ZT is 0.
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                ' The requirement is 0 while vRd_c + vRd_sy_HDB + vRd_sy_MT ≥ ved. Here 0.4533
                ' + 2.1424 + 0.2656 = 2.8613 ≥ 2.3394.
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            End With
            ' Item 1 sum: 0.4533 + 2.6791 + 0.2656 = 3.398, well above ved = 1.908, so both
            ' requirement values stay 0.
            With .Item(1)
                Assert.AreEqual(479.25, .lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(2782.60827923291, .u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                ' uStart equals item 0's uEnd, 2531.67, so sections 0 to 6 join without gaps in u.
                Assert.AreEqual(2531.67356602742, .uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(3033.54299243839, .uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                ' Au = 2782.608 · 159.75 = 444 522 mm², which is 0.44452 m².
                Assert.AreEqual(0.444521672607457, .Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
                Assert.AreEqual(2.10277159743507, .veda.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.90840649134374, .ved.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.74578673277723, .vede.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.67911610746106, .vRd_sy_HDB.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            End With

            ' Item 2 sum: 0.4533 + 2.2697 + 0.2656 = 2.989 against ved = 1.608, so nothing more is
            ' required.
            With .Item(2)
                ' lu = 639 = 3 · d.
                Assert.AreEqual(639.0, .lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(3284.47770564388, .u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(3033.54299243839, .uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(3535.41241884936, .uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(0.524695313476609, .Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
                Assert.AreEqual(1.74578673277723, .veda.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.60763627020711, .ved.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.48874479571532, .vede.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.26974616050437, .vRd_sy_HDB.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            End With

            ' Item 3 sum: 0.4533 + 1.8702 + 0.2656 = 2.589 against ved = 1.385.
            With .Item(3)
                Assert.AreEqual(798.75, .lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(3786.34713205485, .u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(3535.41241884936, .uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(4037.28184526033, .uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(0.604868954345762, .Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
                Assert.AreEqual(1.48874479571532, .veda.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.38528322405306, .ved.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.29437444751043, .vede.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.8702331825513, .vRd_sy_HDB.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            End With

            ' Item 4 sum: 0.4533 + 1.5285 + 0.2656 = 2.247 against ved = 1.214.
            With .Item(4)
                ' lu = 958.5 = 4.5 · d.
                Assert.AreEqual(958.5, .lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(4288.21655846582, .u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(4037.28184526033, .uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(4539.1512716713, .uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(0.685042595214914, .Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
                ' veda equals item 3's vede, 1.29437, as in items 1 to 3.
                Assert.AreEqual(1.29437444751043, .veda.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.2138148002975, .ved.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.14188791145974, .vede.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.52853334102896, .vRd_sy_HDB.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            End With

            With .Item(5)
                Assert.AreEqual(1118.25, .lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(4790.08598487679, .u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(4539.1512716713, .uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(5041.02069808227, .uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(0.765216236084066, .Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
                ' Here veda = 0.97093 does not equal item 4's vede = 1.14189, although uStart
                ' still equals item 4's uEnd. Items 1 to 4 and item 6 do carry the previous vede
                ' over.
                Assert.AreEqual(0.97093233994751, .veda.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.915960573483184, .ved.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                ' vede = 0.86625 is carried into item 6 as its veda.
                Assert.AreEqual(0.86625163367081, .vede.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                ' The girder share falls to 0.2038 in this section. The sum 0.4533 + 0.2038 +
                ' 0.2656 = 0.9228 still covers ved = 0.9160, so no extra reinforcement is
                ' required yet.
                Assert.AreEqual(0.203833461368722, .vRd_sy_HDB.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            End With

            With .Item(6)
                ' lu = 1278 = 6 · d, the last section on the 159.75 grid.
                Assert.AreEqual(1278, .lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(5291.95541128776, .u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(5041.02069808227, .uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(5542.89012449324, .uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(0.84538987695322, .Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
                Assert.AreEqual(0.86625163367081, .veda.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                ' ved = 0.82106 exceeds vRd_c + vRd_sy_MT = 0.71898, so this is the only section
                ' with a nonzero requirement.
                Assert.AreEqual(0.821056860066043, .ved.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.779763164021684, .vede.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                ' From this section on, vRd_sy_HDB is 0, so the sum of the constant terms,
                ' 0.4533 + 0.2656 = 0.7190, must carry ved on its own.
                Assert.AreEqual(0, .vRd_sy_HDB.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                ' req_vRd_sy_ZT = ved - vRd_c - vRd_sy_MT = 0.82106 - 0.45333 - 0.26565 =
                ' 0.10208.
                Assert.AreEqual(0.102076927428362, .req_vRd_sy_ZT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                ' A spacing is asserted only where req_vRd_sy_ZT is above 0. In every other
                ' section both values are 0.
                Assert.AreEqual(600, .req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            End With

            With .Item(7)
                ' lu jumps by 211.36 here instead of 159.75, and uStart (5705.03) does not
                ' follow item 6's uEnd (5542.89). The section width in u is still π · b =
                ' 501.87.
                Assert.AreEqual(1489.36, .lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                ' b stays 159.75 although lu stepped by 211.36.
                Assert.AreEqual(159.75, .b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                ' u = (5705.03 + 6206.90) / 2 = 5955.96, the same midpoint rule as in the other
                ' sections.
                Assert.AreEqual(5955.96243455049, .u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                ' The extra 51.61 in lu (211.36 - 159.75) times π is 162.14, exactly the gap
                ' between 5542.89 and 5705.03, so uStart = π · lu + 1026.06 still holds.
                Assert.AreEqual(5705.02772134501, .uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                Assert.AreEqual(6206.89714775598, .uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
                ' Au = 5955.962 · 159.75 = 951 465 mm², which is 0.95146 m².
                Assert.AreEqual(0.951464998919442, .Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
                ' veda = 0.75492 differs from item 6's vede = 0.77976, so this section does not
                ' continue the previous one in veda either.
                Assert.AreEqual(0.754915052639044, .veda.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                ' ved here equals vRd_c + vRd_sy_MT = 0.45333 + 0.26565 = 0.71898, so the
                ' requirement below is exactly 0.
                Assert.AreEqual(0.718979333485247, .ved.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.68577870201438, .vede.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                ' vRd_sy_HDB stays 0 as in item 6, so only vRd_c and vRd_sy_MT are left to cover
                ' ved.
                Assert.AreEqual(0, .vRd_sy_HDB.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(SellaVia.Measurement.distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            End With
        End With

    End Sub
#End Region


End Class
