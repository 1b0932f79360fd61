Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports SellaVia.Measurement
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts

Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB

#Region "ETADTest"

    ''' <summary>
    ''' Runs one ETAD design case with a joint perpendicular to the lattice girders. It fills the
    ''' model, runs the calculation and pins the shear resistances, the required and provided
    ''' reinforcement, all 48 girder placements and the joint bond sections. Every tolerance is an
    ''' absolute 0.0001. On values such as 9182.78 that means agreement to about eight significant
    ''' digits, so even a small change in the calculation's arithmetic will fail several asserts at
    ''' once.
    ''' </summary>
    <TestMethod()>
    Public Sub ETADTest_Fuge_oben_Case1()
        Dim hdbObj As New HDBPosition

        hdbObj.Common.DesignCode = "ETAD"
        hdbObj.Common.UnitCase = 1
        hdbObj.Common.Product = EProduct.pririra
        ' Every girder asserted below has Direction (0, 1) or (0, -1). In this case all girders
        ' run along y.
        hdbObj.Pririra.DirectionOfFDB = 1
        hdbObj.Pririra.DirectionOfLoad = 0
        hdbObj.Pririra.JointParallelToFDB = False
        ' This pairing (perpendicular True, parallel False) is the case the file is about. The
        ' joint shows up below as a 40 mm band between y = 560 and y = 600 that no outer girder
        ' crosses.
        hdbObj.Pririra.JointPerpendicularToFDB = True
        hdbObj.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        hdbObj.Pririra.VerificationOfShear = True
        hdbObj.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' With zero distance here, the girders in front of the column start exactly on the column
        ' faces at y = -600 and y = 600, which is b / 2.
        hdbObj.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' All asserted girder lengths are 400, 600 or 800 mm, so they stay inside this 40 to 80 cm
        ' range.
        hdbObj.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        hdbObj.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        hdbObj.Pririra.ArrangeFdbIIConstructively = False
        hdbObj.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        hdbObj.Pririra.ElementStaggering = False
        hdbObj.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        hdbObj.Pririra.JointVerticalAlignment = EJointVerticalAlignment.top
        ' The 40 mm width is the gap between the outer girders that start at y = 560 and run
        ' toward -y and those that start at y = 600 and run toward +y.
        hdbObj.Pririra.JointWidth.Value(Linear.cm) = 4
        hdbObj.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        hdbObj.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        ' fyk = 500 is the divisor in the As_Req(0) check: 1 175 000 · 1.35 · 1.15 / 500 =
        ' 3648.375.
        hdbObj.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        hdbObj.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        hdbObj.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        hdbObj.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        ' The depth h = 30 cm is asserted back as 300 mm. The effective depth d is entered
        ' separately just below rather than left to follow from h and the covers.
        hdbObj.Geometry.Slab.h.Value(Linear.cm) = 30
        ' d = 213 mm drives most derived values below: u0 = 12·d, kappa, u1 = u0 + 4π·d, the 1.5·d
        ' zone and bond-section start, and the 0.75·d section width and girder pitch.
        hdbObj.Geometry.Slab.dm.Value(Linear.cm) = 21.3
        ' The asserted girder positions put a along x and b along y. The front-of-column girders
        ' sit at x = ±99.67, inside ±225 = a / 2, and start at y = ±600 = b / 2.
        hdbObj.Geometry.Column.a.Value(Linear.cm) = 45
        ' With b = 120 cm, b / 2 = 600 mm. That is the y of the column faces where the
        ' front-of-column girders start, and also where every +y outer girder begins.
        hdbObj.Geometry.Column.b.Value(Linear.cm) = 120
        hdbObj.Geometry.Column.c.Value(Linear.cm) = 0
        hdbObj.Geometry.Column.e.Value(Linear.cm) = 0
        ' All four edge flags are False. The asserted layout matches that: it has girders on both
        ' sides in x and in y and is mirrored about x = 0.
        hdbObj.Geometry.Column.IsEdgeLeft = False
        hdbObj.Geometry.Column.IsEdgeRight = False
        hdbObj.Geometry.Column.IsEdgeUp = False
        hdbObj.Geometry.Column.IsEdgeDown = False
        hdbObj.Geometry.Column.IsAutoInfluence = True
        hdbObj.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        ' The slab spans are set through the indexed LX and LY properties with a unit argument,
        ' not through a .Value call like the other lengths. Each is 600 cm.
        hdbObj.Geometry.Slab.LX(Linear.cm) = 600
        hdbObj.Geometry.Slab.LY(Linear.cm) = 600
        hdbObj.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

        ' 1175 kN comes back as res.VEd = 1 175 000 N. Times the 1.35 factor below it gives 1 586
        ' 250 N, the design force behind As_Req(0).
        hdbObj.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1175
        ' A 35 percent increase is asserted as BetaFactor 1 + 35 / 100 = 1.35.
        hdbObj.Loads.StaticLoad.LoadIncreasePercent = 35

        hdbObj.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The option is selected first. CType throws InvalidCastException if the provider is of
        ' any other type than rhoSimple. Rho is given in percent, 1.26 meaning 0.0126.
        CType(hdbObj.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
        ' The covers come back as co = 55 and cu = 25 mm. Together with h they account for the
        ' girder height asserted further down.
        hdbObj.Geometry.Slab.Co.Value(Linear.cm) = 5.5
        hdbObj.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' fck = 30 from C30/37 feeds vRdc1, vRdc_a and vmin below.
        hdbObj.Geometry.Slab.Concrete = "C30/37"


        ' Anchor choice and element arrangement are both "auto". The girders asserted later are
        ' therefore the ones the arrangement step picks, not ones entered in this test.
        hdbObj.Arrangement.AnchorChoice = "auto"
        hdbObj.Arrangement.Combinations.IsSpecialArrangement = False
        hdbObj.Arrangement.Combinations.ElementsArrangement = "auto"
        hdbObj.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        ' The bond check gets three inputs here: the load that may be deducted, the assembling and
        ' additional lattice girder types, and the spacing of the assembling girders.
        With hdbObj.Pririra.BondProof
            ' 10.125 kN/m² is 0.010125 N/mm², the unit in which the bond section stresses are
            ' asserted at the end of the test.
            .DeductibleLoad.Value(Distributedload.kN_m2) = 10.125
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 6
                .Diagonal.Value(Linear.mm) = 6
                .TopChord.Value(Linear.mm) = 10
                .Height.Value(Linear.mm) = 110
                .Type = ELatticeGirderType.E
            End With
            .AssemblingGirderDistance.Value(Linear.mm) = 500
            With .AdditionalLatticeGirderProperties
                ' The additional girder is 120 mm high, 10 mm more than the 110 mm assembling
                ' girder. Neither height is the 220 mm Height asserted for the arranged girders.
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 7
                .TopChord.Value(Linear.mm) = 5
                .Height.Value(Linear.mm) = 120
                .Type = ELatticeGirderType.EQ
            End With
        End With

        ' This option lives on the model, so it has to be set before the model is handed over and
        ' calculated.
        hdbObj.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2

        ' The model is assigned before Start. The asserts read results right after Start returns,
        ' both from the strategy and from hdbObj.Results.
        ViewController.Model = hdbObj
        Calculation.Start()

        ' Both CType casts throw if the strategy is not a MultipleCalculation or its static part
        ' is not a CalculationEU.
        Dim res = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' Results come back in N and mm, while inputs were set in kN and cm. VEd is divided by
        ' 1000, and 30 cm is asserted as h = 300.
        Assert.AreEqual(1175, res.VEd / 1000, 0.0001)
        Assert.AreEqual(1.35, res.BetaFactor, 0.0001)
        Assert.AreEqual(300, res.h, 0.0001)
        ' d comes back unchanged as 213 mm. Every derived value traced in the comments below uses
        ' this number.
        Assert.AreEqual(213, res.d, 0.0001)
        ' a and b come back in mm as 450 and 1200. Of the two, only b shows up directly in the
        ' girder coordinates, through b / 2 = 600.
        Assert.AreEqual(450, res.a, 0.0001)
        Assert.AreEqual(1200, res.b, 0.0001)
        Assert.AreEqual(0, res.c, 0.0001)
        Assert.AreEqual(0, res.e, 0.0001)
        Assert.AreEqual(55, res.co, 0.0001)
        Assert.AreEqual(25, res.cu, 0.0001)
        Assert.AreEqual("C30/37", res.Concrete)
        ' Rho comes back as 1.26, still in percent rather than 0.0126. This agrees with the vRdc1
        ' trace below, where 100 · ρ is 1.26.
        Assert.AreEqual(1.26, res.roh, 0.0001)
        ' u0 = 2556 equals 12·d = 12 · 213. That is below the column perimeter 2 · (450 + 1200) =
        ' 3300.
        Assert.AreEqual(2556, res.u0, 0.0001)
        ' u1 = u0 + 4π·d = 2556 + 2676.64 = 5232.64.
        Assert.AreEqual(5232.6369408585, res.u1, 0.0001)
        ' kappa = 1 + sqrt(200 / d) = 1 + sqrt(200 / 213) = 1.969. This is below 2, so it is not
        ' capped here.
        Assert.AreEqual(1.96900316622302, res.kappa, 0.0001)
        ' The inner coefficient is 0.12 and the outer CRdc_a is 0.10. That makes vRdc_a / vRdc1 =
        ' 0.10 / 0.12 = 0.8333, which matches 0.66081 / 0.79297.
        Assert.AreEqual(0.12, res.CRdc, 0.0001)
        ' vRdc1 = CRdc · kappa · (100 · ρ · fck)^(1/3) = 0.12 · 1.969 · (1.26 · 30)^(1/3) = 0.12 ·
        ' 1.969 · 3.356 = 0.793 N/mm².
        Assert.AreEqual(0.792972744831702, res.vRdc1_m2, 0.0001)
        ' Equals vmin · d = 0.52966 · 213 = 112.82. The same value is asserted for the outer
        ' section at min_vRdc_m_a.
        Assert.AreEqual(112.81787023501, res.min_vRdc_m_crit, 0.0001)

        ' The VEd check from the top of the asserts is repeated here, ahead of the shear limit.
        Assert.AreEqual(1175, res.VEd / 1000, 0.0001)
        ' VRdmax equals 2.1 · vRdc1 · d · u1 = 2.1 · 0.79297 · 213 · 5232.64 = 1 855 999 N. vRdc1
        ' · d = 168.90 exceeds vmin · d = 112.82, so vRdc1 is the one that enters. The result lies
        ' above VEd · β = 1586.25 kN.
        Assert.AreEqual(1855.99910107536, res.VRdmax / 1000, 0.0001)
        ' vmin = 0.035 · kappa^1.5 · sqrt(fck) = 0.035 · 2.763 · 5.477 = 0.5297 N/mm².
        Assert.AreEqual(0.529661362605679, res.vmin_m2, 0.0001)

        ' ua_req = u0 + 2π · (ls_req + 1.5·d) = 2556 + 2π · (735.18 + 319.5) = 9182.78. Changing
        ' ls_req or d moves this value.
        Assert.AreEqual(9182.77635784251, res.ua_req, 0.0001)

        ' The provided length equals the required one exactly. The same value is asserted again on
        ' the arrangement.
        Assert.AreEqual(735.183757066727, res.ls_req, 0.0001)
        Assert.AreEqual(735.183757066727, res.ls_prov, 0.0001)

        Assert.AreEqual(0.1, res.CRdc_a, 0.0001)
        ' Same formula as vRdc1 with the outer coefficient: 0.10 · 1.969 · 3.356 = 0.6608 N/mm².
        Assert.AreEqual(0.660810620693085, res.vRdc_a_m2, 0.0001)
        Assert.AreEqual(112.81787023501, res.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a · d · ua_req = 0.6608 · 213 · 9182.78 = 1 292 500 N, asserted in kN.
        Assert.AreEqual(1292.49981462137, res.VRdc_a / 1000, 0.0001)
        ' vmin_a takes the same value as vmin_m2 above, 0.52966 N/mm², and min_vRdc_m_a is
        ' likewise identical to min_vRdc_m_crit.
        Assert.AreEqual(0.529661362605679, res.vmin_a_m2, 0.0001)

        ' All three minimum ratios are 0.83, below the entered ratio of 1.26 in every direction.
        Assert.AreEqual(0.83, res.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.83, res.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.83, res.MinRhoMomentsY, 0.0001)

        ' As_Req(0) = VEd · β · 1.15 / fyk = 1 175 000 · 1.35 · 1.15 / 500 = 3648.375. Entries 1
        ' to 3 are each exactly half of entry 0.
        Assert.AreEqual(5, res.As_Req.Count)
        Assert.AreEqual(3648.375, res.As_Req(0), 0.0001)
        Assert.AreEqual(1824.1875, res.As_Req(1), 0.0001)
        Assert.AreEqual(1824.1875, res.As_Req(2), 0.0001)
        Assert.AreEqual(1824.1875, res.As_Req(3), 0.0001)
        ' The last entry equals AsReqUaDelta1cm(0).
        Assert.AreEqual(186.229926645756, res.As_Req(4), 0.0001)

        ' AsReq carries the same five values as As_Req, in the same order.
        Assert.AreEqual(5, res.AsReq.Count)
        Assert.AreEqual(3648.375, res.AsReq(0), 0.0001)
        Assert.AreEqual(1824.1875, res.AsReq(1), 0.0001)
        Assert.AreEqual(1824.1875, res.AsReq(2), 0.0001)
        Assert.AreEqual(1824.1875, res.AsReq(3), 0.0001)
        Assert.AreEqual(186.229926645756, res.AsReq(4), 0.0001)

        ' This list is linear. Each entry adds 114.19 to the previous one, starting from
        ' As_Req(4): 186.23 + 14 · 114.19 = 1784.89 for index 14.
        Assert.AreEqual(15, res.AsReqUaDelta1cm.Count)
        Assert.AreEqual(186.229926645756, res.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(300.420067490826, res.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(414.610208335897, res.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(528.800349180967, res.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(642.990490026037, res.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(757.180630871108, res.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(871.370771716178, res.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(985.560912561249, res.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(1099.75105340632, res.AsReqUaDelta1cm(8), 0.0001)
        Assert.AreEqual(1213.94119425139, res.AsReqUaDelta1cm(9), 0.0001)
        Assert.AreEqual(1328.13133509646, res.AsReqUaDelta1cm(10), 0.0001)
        Assert.AreEqual(1442.32147594153, res.AsReqUaDelta1cm(11), 0.0001)
        Assert.AreEqual(1556.5116167866, res.AsReqUaDelta1cm(12), 0.0001)
        Assert.AreEqual(1670.70175763167, res.AsReqUaDelta1cm(13), 0.0001)
        Assert.AreEqual(1784.89189847674, res.AsReqUaDelta1cm(14), 0.0001)

        ' The girder asserts below depend on this order. Girders are sorted by X ascending. Within
        ' one X, the girders running toward -y come first, in chain order from the joint outward,
        ' followed by those running toward +y. Reordering the arrangement output breaks every
        ' index below even if the layout is unchanged.
        Assert.AreEqual(48, res.Arrangement.LatticeGirders.Count)
        ' Together the 48 girders comprise 34 running toward -y and 14 toward +y; 16 are 800 mm,
        ' 20 are 600 mm and 12 are 400 mm long. AsProv has the same five entries as As_Req, so the
        ' two can be compared index by index.
        Assert.AreEqual(5, res.Arrangement.AsProv.Count)
        ' Each provided entry exceeds the required entry at the same index: 4694.77 ≥ 3648.38,
        ' 2421.63 ≥ 1824.19, 3810.77 ≥ 1824.19, 3305.63 ≥ 1824.19 and 631.43 ≥ 186.23. This
        ' matches IsSufficientReinforcement being True.
        Assert.AreEqual(4694.77330769272, res.Arrangement.AsProv(0), 0.0001)
        ' The smallest margin is at index 0, 4694.77 / 3648.38 = 1.29. Index 1 follows at 2421.63
        ' / 1824.19 = 1.33, and the largest margin is at index 4 with 631.43 / 186.23 = 3.39.
        Assert.AreEqual(2421.6297216073, res.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(3810.77302421506, res.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(3305.63000508497, res.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(631.428773912615, res.Arrangement.AsProv(4), 0.0001)
        ' These three flags pin the overall outcome, so a change that flips just one of them fails
        ' here even when every number still matches.
        Assert.AreEqual(True, res.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, res.Arrangement.IsSuccess)
        Assert.AreEqual(True, res.Arrangement.IsSufficientReinforcement)
        ' The arrangement's ls_prov is a value with a unit, read in mm through Value(Linear.mm).
        ' res.ls_prov above is compared directly as a number; both give 735.18.
        Assert.AreEqual(735.183757066727, res.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' 199.33 is the spacing of the four girder lines at x = -299, -99.67, 99.67 and 299, that
        ' is 598 / 3.
        Assert.AreEqual(199.3333333334, res.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' 319.5 = 1.5·d. It is also the lu of the first bond section.
        Assert.AreEqual(319.5, res.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Both perimeters are rectangular. Consistent with that, every bond section perimeter
        ' below has the form u0 + 2π · distance, which is a rectangle with rounded corners.
        Assert.AreEqual(PerimeterType.Rectangular, res.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.Rectangular, res.OuterPerimeterType)
        ' Girders in one line are chained. Girder 0 runs from y = 560 down 800 mm to -240, and
        ' girder 1 starts at -240. The start at 560 is 40 mm below the +y girders' start at 600,
        ' which is the joint width.
        Assert.AreEqual(-964.75, res.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(560, res.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Height 220 equals h − co − cu = 300 − 55 − 25, and all 48 girders carry this same
        ' height.
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The name encodes height and length in cm: Height 220 mm gives 22 and Length 800 mm gives
        ' 80.
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(0).Name)

        Assert.AreEqual(-964.75, res.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        ' Girder 1 continues the chain at y = -240, where girder 0 ends, and being 400 mm long it
        ' ends at -640. This line's -y side totals 800 + 400 = 1200 mm.
        Assert.AreEqual(-240, res.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", res.Arrangement.LatticeGirders(1).Name)

        Assert.AreEqual(-964.75, res.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        ' Girder 2 is the only +y girder of the x = -964.75 line: 400 mm from 600 to 1000.
        ' Direction.Y flips to +1 here, as the ordering rule puts +y after -y within one X.
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", res.Arrangement.LatticeGirders(2).Name)

        ' Outer girder lines step from x = 964.75 to 884.75 (80 mm), then by 159.75 = 0.75·d down
        ' to 405.5.
        Assert.AreEqual(-884.75, res.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(560, res.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(3).Name)

        ' The x = -884.75 line has just these two -y girders, 800 + 600 mm from 560 through -240
        ' to -840, and no +y girder. Index 5 already belongs to the next line.
        Assert.AreEqual(-884.75, res.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, res.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(4).Name)

        ' The x = -725 line holds four girders. The -y side runs 800 + 800 + 400 = 2000 mm from
        ' 560 to -1440, and the +y side has one 800 mm girder from 600 to 1400. The -y end lies 40
        ' mm, one joint width, farther from y = 0.
        Assert.AreEqual(-725, res.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(560, res.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(-725, res.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, res.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(-725, res.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        ' Girder 7 starts at -1040, which is -240 − 800, the end of girder 6.
        Assert.AreEqual(-1040, res.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", res.Arrangement.LatticeGirders(7).Name)

        Assert.AreEqual(-725, res.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        ' Index 8 is the only +y girder of this line; the -y girders 5 to 7 come before it.
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(8).Name)

        ' The x = -565.25 line repeats the pattern of x = -884.75: two -y girders, 800 + 600 mm,
        ' ending at -840, and no +y girder.
        Assert.AreEqual(-565.25, res.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(560, res.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(-565.25, res.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, res.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(10).Name)

        ' With five girders, the x = -405.5 line holds the most of any line, sharing that count
        ' with its mirror at x = 405.5. The -y side runs 800 + 800 + 600 = 2200 mm from 560 to
        ' -1640, and the +y side 600 + 400 = 1000 mm from 600 to 1600, again 40 mm less from y =
        ' 0.
        Assert.AreEqual(-405.5, res.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(560, res.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(-405.5, res.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, res.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(12).Name)

        Assert.AreEqual(-405.5, res.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-1040, res.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(13).Name)

        Assert.AreEqual(-405.5, res.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        ' Index 14 begins the +y side of the x = -405.5 line. Girder 15 follows at 1200, which is
        ' 600 + 600.
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(-405.5, res.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(1200, res.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", res.Arrangement.LatticeGirders(15).Name)

        ' From x = 405.5 to 299 the step is 106.5 = 0.5·d.
        Assert.AreEqual(-299, res.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        ' Every girder in the x = -299 line is 600 mm long. The -y side steps from 560 through -40
        ' and -640 to -1240, and the +y side has one girder from 600 to 1200.
        Assert.AreEqual(560, res.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(16).Name)

        Assert.AreEqual(-299, res.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-40, res.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(17).Name)

        Assert.AreEqual(-299, res.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(-640, res.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(18).Name)

        Assert.AreEqual(-299, res.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(19).Name)

        ' The four lines at x = ±99.67 lie in front of the column. They are the only girders with
        ' IsFrontOfColumn and IsIncludingDiagonals True. They start at the column faces y = ±600
        ' rather than at the joint, because there the joint band lies inside the column.
        Assert.AreEqual(-99.6666666667, res.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(-600, res.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(20).Name)

        Assert.AreEqual(-99.6666666667, res.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        ' Girder 21 starts at -1200, the end of girder 20, which runs 600 mm from the face at
        ' -600. Both sides of this line reach |y| = 1600.
        Assert.AreEqual(-1200, res.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", res.Arrangement.LatticeGirders(21).Name)

        Assert.AreEqual(-99.6666666667, res.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(22).Name)

        Assert.AreEqual(-99.6666666667, res.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(1200, res.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", res.Arrangement.LatticeGirders(23).Name)

        ' The layout is mirrored about x = 0. Each girder at +X has the same Y, direction and
        ' length as its partner at -X.
        Assert.AreEqual(99.6666666667, res.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(-600, res.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(24).Name)

        Assert.AreEqual(99.6666666667, res.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(-1200, res.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", res.Arrangement.LatticeGirders(25).Name)

        Assert.AreEqual(99.6666666667, res.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(26).Name)

        Assert.AreEqual(99.6666666667, res.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(1200, res.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", res.Arrangement.LatticeGirders(27).Name)

        ' From here on, each block copies a -X block. The blocks come in reverse order, but the
        ' order inside each block is the same: 24–27 mirror 20–23, 28–31 mirror 16–19, 32–36
        ' mirror 11–15, 37–38 mirror 9–10, 39–42 mirror 5–8, 43–44 mirror 3–4 and 45–47 mirror
        ' 0–2.
        Assert.AreEqual(299, res.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        Assert.AreEqual(560, res.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(28).Name)

        Assert.AreEqual(299, res.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(-40, res.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(29).Name)

        Assert.AreEqual(299, res.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(-640, res.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(30).Name)

        Assert.AreEqual(299, res.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(31).Name)

        ' This is the mirror of girder 11 and the first of the five-girder line at x = 405.5.
        Assert.AreEqual(405.5, res.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
        Assert.AreEqual(560, res.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(32).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(32).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(32).Name)

        Assert.AreEqual(405.5, res.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, res.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(33).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(33).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(33).Name)

        Assert.AreEqual(405.5, res.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
        Assert.AreEqual(-1040, res.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(34).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(34).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(34).Name)

        Assert.AreEqual(405.5, res.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(35).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(35).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(35).Name)

        Assert.AreEqual(405.5, res.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
        Assert.AreEqual(1200, res.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(36).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(36).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(36).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", res.Arrangement.LatticeGirders(36).Name)

        ' This is the mirror of girders 9 and 10: two -y girders, 800 + 600 mm, and no +y girder.
        Assert.AreEqual(565.25, res.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
        Assert.AreEqual(560, res.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(37).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(37).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(37).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(37).Name)

        Assert.AreEqual(565.25, res.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, res.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(38).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(38).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(38).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(38).Name)

        Assert.AreEqual(725, res.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
        Assert.AreEqual(560, res.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(39).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(39).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(39).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(39).Name)

        Assert.AreEqual(725, res.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, res.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(40).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(40).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(40).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(40).Name)

        Assert.AreEqual(725, res.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
        Assert.AreEqual(-1040, res.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(41).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(41).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(41).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", res.Arrangement.LatticeGirders(41).Name)

        Assert.AreEqual(725, res.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(42).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(42).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(42).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(42).Name)

        ' This is the mirror of girders 3 and 4, again only two -y girders.
        Assert.AreEqual(884.75, res.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
        Assert.AreEqual(560, res.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(43).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(43).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(43).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(43).Name)

        Assert.AreEqual(884.75, res.Arrangement.LatticeGirders(44).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, res.Arrangement.LatticeGirders(44).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(44).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(44).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(44).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(44).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(44).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(44).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(44).Name)

        ' The outermost line mirrors girders 0 to 2. Index 47, its single 400 mm +y girder, is the
        ' last entry in the list.
        Assert.AreEqual(964.75, res.Arrangement.LatticeGirders(45).BasePoint.X, 0.0001)
        Assert.AreEqual(560, res.Arrangement.LatticeGirders(45).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(45).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(45).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(45).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(45).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(45).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(45).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(45).Name)

        Assert.AreEqual(964.75, res.Arrangement.LatticeGirders(46).BasePoint.X, 0.0001)
        Assert.AreEqual(-240, res.Arrangement.LatticeGirders(46).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(46).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(46).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(46).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(46).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(46).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(46).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", res.Arrangement.LatticeGirders(46).Name)

        Assert.AreEqual(964.75, res.Arrangement.LatticeGirders(47).BasePoint.X, 0.0001)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(47).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(47).Direction.X, 0.0001)
        Assert.AreEqual(1, res.Arrangement.LatticeGirders(47).Direction.Y, 0.0001)
        Assert.AreEqual(220, res.Arrangement.LatticeGirders(47).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(47).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(47).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(47).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", res.Arrangement.LatticeGirders(47).Name)

        ' The bond results are read from the model's Results, so the calculation writes them back
        ' into hdbObj. Sections are indexed outward from the column.
        Dim bpList = CType(hdbObj.Results, IETAMultipleResults).BoundProofList
        ' Section 0 is read first, and the asserts then walk bpList(1) to bpList(6). Entries past
        ' index 6, if there are any, are left unchecked.
        Dim bp = bpList(0)

        ' For each section, b = 0.75·d = 159.75 and lu is the radial distance of its centre line.
        ' Sections 0 to 5 start at 1.5·d = 319.5 and step by b: 319.5 + 5 · 159.75 = 1118.25.
        Assert.AreEqual(319.5, bp.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, bp.b.Value(Linear.mm), 0.0001)
        ' u = u0 + 2π · lu = 2556 + 2π · 319.5 = 4563.48. uStart and uEnd use lu ∓ b / 2 and
        ' differ by 2π · 159.75 = 1003.74.
        Assert.AreEqual(4563.47770564388, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4061.60827923291, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5065.34713205485, bp.uEnd.Value(Linear.mm), 0.0001)
        ' Au = u · b = 4563.48 · 159.75 = 729 016 mm², asserted as 0.729 m².
        Assert.AreEqual(0.729015563476609, bp.Au.Value(Surface.m2), 0.0001)
        ' veda of one section equals vede of the previous one for sections 0 to 3 and for 4 to 5.
        ' At the other boundaries the chain breaks.
        Assert.AreEqual(2.37817123155972, bp.veda.Value(Distributedload.N_mm2), 0.0001)
        ' In all seven sections veda > ved > vede, so within every section the value falls from
        ' the inner edge to the outer edge.
        Assert.AreEqual(2.11194261085004, bp.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.89797772407093, bp.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are the same in every section. Only vRd_sy_HDB changes
        ' with position.
        Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.16753824825915, bp.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' The required value is ved − vRd_c − vRd_sy_HDB − vRd_sy_MT, floored at 0. Here it is
        ' 2.112 − 0.453 − 2.168 − 0.266 < 0, so 0.
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' Here the required value is 0, and the required distance is 0 as well. The same pairing
        ' holds in every section except section 5.
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(Linear.mm), 0.0001)

        bp = bpList(1)

        ' lu = 319.5 + 159.75 = 479.25. Then u = 2556 + 2π · 479.25 = 5567.22, and uStart = 2556 +
        ' 2π · 399.375 = 5065.35, which is exactly section 0's uEnd.
        Assert.AreEqual(479.25, bp.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, bp.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5567.21655846582, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5065.34713205485, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6069.08598487679, bp.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 5567.22 · 159.75 = 889 363 mm², which is 0.8894 m².
        Assert.AreEqual(0.889362845214914, bp.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.89797772407093, bp.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.72214227095167, bp.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.57497716800855, bp.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' At 2.306 this is the largest vRd_sy_HDB of all sections. The values rise from 2.168 in
        ' section 0 and then fall outward through 1.778, 1.520 and 0.267 to 0.
        Assert.AreEqual(2.30602179396996, bp.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 1.722 − 0.453 − 2.306 − 0.266 is below 0, so the required value is floored at 0.
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(Linear.mm), 0.0001)

        bp = bpList(2)

        ' lu = 639, which is 3 · d and also 319.5 + 2 · 159.75. It gives u = 2556 + 2π · 639 =
        ' 6570.96.
        Assert.AreEqual(639, bp.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, bp.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6570.95541128776, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6069.08598487679, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7072.82483769872, bp.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.04971012695322, bp.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.57497716800855, bp.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.44991315492982, bp.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.34224552254432, bp.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB drops to 1.778 here, the first decrease after the peak in section 1.
        Assert.AreEqual(1.77801760715376, bp.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 1.450 − 0.453 − 1.778 − 0.266 is below 0, so the required value stays 0.
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(Linear.mm), 0.0001)

        bp = bpList(3)

        ' lu = 319.5 + 3 · 159.75 = 798.75, and uStart again equals the uEnd of the section
        ' before.
        Assert.AreEqual(798.75, bp.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, bp.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7574.69426410969, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7072.82483769872, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8076.56369052066, bp.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 7574.69 · 159.75 = 1 210 057 mm², which is 1.2101 m².
        Assert.AreEqual(1.21005740869152, bp.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.34224552254432, bp.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.24851642372487, bp.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.16612747971269, bp.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB falls further to 1.520, still more than enough on its own: 1.249 − 0.453 −
        ' 0.266 = 0.530.
        Assert.AreEqual(1.5200007994573, bp.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 1.249 − 0.453 − 1.520 − 0.266 is below 0, so the required value stays 0.
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(Linear.mm), 0.0001)

        bp = bpList(4)

        ' veda 0.9915 does not equal vede of section 3 (1.1661), and vRd_sy_HDB falls to 0.267.
        ' That is still enough to keep the required value at 0: 0.929 − 0.453 − 0.267 − 0.266 < 0.
        Assert.AreEqual(958.5, bp.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, bp.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8578.43311693163, bp.u.Value(Linear.mm), 0.0001)
        ' uStart 8076.56 equals section 3's uEnd, so sections 3 and 4 adjoin even though veda does
        ' not carry over between them.
        Assert.AreEqual(8076.56369052066, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9080.3025433426, bp.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.37040469042983, bp.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.991542927455238, bp.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.929438728833813, bp.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.873966372615169, bp.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.267207978643474, bp.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(Linear.mm), 0.0001)

        bp = bpList(5)

        ' lu = 319.5 + 5 · 159.75 = 1118.25. This is the last section on the even 159.75 step.
        Assert.AreEqual(1118.25, bp.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, bp.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9582.17196975357, bp.u.Value(Linear.mm), 0.0001)
        ' uStart 9080.30 equals section 4's uEnd.
        Assert.AreEqual(9080.3025433426, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(10084.0413961645, bp.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.53075197216813, bp.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.873966372615169, bp.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.824083823980926, bp.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.778956490901187, bp.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' From this section on, vRd_sy_HDB is 0. Required = 0.82408 − 0.45333 − 0.26565 = 0.10510.
        ' It is the only section with a nonzero required value, and the only one with a required
        ' distance (600 mm).
        Assert.AreEqual(0, bp.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        ' The required value of 0.1051 is a little more than half of this per-metre value, 0.2015.
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.105103891343244, bp.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(600, bp.req_Distance_ZT.Value(Linear.mm), 0.0001)

        bp = bpList(6)

        ' Section 6 breaks the step. lu jumps by 199.17 instead of 159.75, and uStart 10331.72
        ' lies above the previous uEnd 10084.04, leaving a radial gap of 39.42 mm.
        Assert.AreEqual(1317.42, bp.lu.Value(Linear.mm), 0.0001)
        ' The section width stays at 159.75 even though the spacing from section 5 grew to 199.17.
        Assert.AreEqual(159.75, bp.b.Value(Linear.mm), 0.0001)
        ' u = 2556 + 2π · 1317.42 = 10 833.59, and Au = 10 833.59 · 159.75 = 1 730 666 mm², which
        ' is 1.7307 m².
        Assert.AreEqual(10833.5939873845, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(10331.7245609736, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(11335.4634137955, bp.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.73066663948468, bp.Au.Value(Surface.m2), 0.0001)
        ' veda 0.7582 is below section 5's vede of 0.7790, so the veda/vede chain does not
        ' continue across this gap either.
        Assert.AreEqual(0.758225425982521, bp.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.718979377631797, bp.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.683021727871052, bp.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Here ved 0.718979 and vRd_c + vRd_sy_MT = 0.718980 differ by about 1e-6. The required
        ' value is 0 only by that margin, so tiny numeric changes can make this assert fail.
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(Linear.mm), 0.0001)
    End Sub

#End Region 'ETADTest

End Class
