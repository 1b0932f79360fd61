Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi
Imports SellaVia
Imports SellaVia.Common
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts

Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB

    ''' <summary>
    ''' Runs the whole calculation once for one fixed input and pins its results at three levels:
    ''' the punching values from u0 to VRdc_a, the required and provided reinforcement areas, and
    ''' the geometry of every placed girder, followed by seven bond-proof sections. The setup only
    ''' writes properties of one HDBPosition, and nothing is computed before Calculation.Start.
    ''' Every double is compared with a tolerance of 1e-4, so even a small rounding change in the
    ''' calculation, for example in a unit conversion or a π term, can make many asserts fail at
    ''' once.
    ''' </summary>
    <TestMethod>
    Public Sub ETADTest_keine_Fuge_Case1()

        ' One HDBPosition holds the whole test state. It is filled here and handed to the
        ' controller before Calculation.Start. At the end it is read again through its Results
        ' property to get the bond-proof list, so the same object is both the input model and the
        ' result holder.
        Dim Hdpos = New HDBPosition()
        ' DesignCode, UnitCase and Product have to produce a calculation strategy that is a
        ' MultipleCalculation with a CalculationEU static part, because the casts after
        ' Calculation.Start assume exactly that. Other settings would make those casts throw
        ' InvalidCastException instead of failing an assert.
        Hdpos.Common.DesignCode = "ETAD"
        Hdpos.Common.UnitCase = 1
        Hdpos.Common.Product = EProduct.Pririra

        'Deckenplatte
        '   Schubkraftermittlung
        '      Schubkraft Systemgitterträgerrichtung
        Hdpos.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        '      Fugen
        Hdpos.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        ' Both joint flags are off, so the case is calculated without a joint.
        Hdpos.Pririra.JointParallelToFDB = False
        Hdpos.Pririra.JointPerpendicularToFDB = False
        '   Bemessung Systemgitterträger
        '      Ort Systemgitterträger
        Hdpos.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5.0
        '      Schubbemessung
        Hdpos.Pririra.VerificationOfShear = True

        ' The girder lengths and girder positions below are expected for exactly these distances
        ' and length limits.
        Hdpos.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        ' With zero, girders 18 to 25 start right at the column face, Y = ±600. A positive value
        ' would move these front girders, and the girders chained behind them, outward by the same
        ' amount, so all their asserted BasePoint.Y values would change.
        Hdpos.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        ' The shortest asserted girder is 400 mm, and 24 of the 44 girders have that length, so
        ' the arrangement actually reaches this lower limit. Raising it above 40 cm would change
        ' the lengths, names and chained base points of those girders.
        Hdpos.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0
        ' The upper limit of 800 mm is reached by 8 girders, the first girder on each side of the
        ' rows at X = ±725 and ±405.5. Lowering it would split those girders and shift every base
        ' point chained behind them.
        Hdpos.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0
        '      Mindestbewehrung FDB II konstruktiv mitberücksichtigen
        Hdpos.Pririra.ArrangeFdbIIConstructively = False
        Hdpos.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        Hdpos.Pririra.ElementStaggering = False
        Hdpos.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Left
        Hdpos.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom
        Hdpos.Pririra.JointWidth.Value(Linear.cm) = 4.0
        '      Oberflächenrauhigkeit
        Hdpos.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        ' Obergurt Diagonalen Eingabe
        Hdpos.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Default

        '      Baustoffe
        Hdpos.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500.0

        Hdpos.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500.0
        Hdpos.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8.0
        Hdpos.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12.0
        '      Bewehrung
        '      Geometrie
        '   Querschnitt / Verformung 
        Hdpos.Geometry.Slab.h.Value(Linear.cm) = 30.0
        ' The static depth d = 213 mm feeds kappa, u0, u1, ls, the girder spacings and the bond
        ' section widths. Changing it shifts nearly every expected value below.
        Hdpos.Geometry.Slab.dm.Value(Linear.cm) = 21.3

        '   Stütze       
        Hdpos.Geometry.Column.a.Value(Linear.cm) = 45.0
        ' In the results, a lies along X and b along Y. The front rows at |X| = 99.667 fit inside
        ' a / 2 = 225 mm, and the front girders start at |Y| = b / 2 = 600. Swapping a and b would
        ' rotate the whole expected arrangement by 90°.
        Hdpos.Geometry.Column.b.Value(Linear.cm) = 120.0
        Hdpos.Geometry.Column.c.Value(Linear.cm) = 0
        Hdpos.Geometry.Column.e.Value(Linear.cm) = 0
        ' No edge flag is set, and the expected arrangement is symmetric about both axes. Each
        ' girder at (X, Y) has partners of the same length at (−X, Y), (X, −Y) and (−X, −Y). For
        ' example, girder 0 sits at (−964.75, −206) and girder 43 at (964.75, 206), both 400 mm
        ' long.
        Hdpos.Geometry.Column.IsEdgeLeft = False
        Hdpos.Geometry.Column.IsEdgeRight = False
        Hdpos.Geometry.Column.IsEdgeUp = False
        Hdpos.Geometry.Column.IsEdgeDown = False
        Hdpos.Geometry.Column.IsAutoInfluence = True
        Hdpos.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        '   Hauptmasse
        Hdpos.Geometry.Slab.LX(Linear.cm) = 600.0
        Hdpos.Geometry.Slab.LY(Linear.cm) = 600.0
        Hdpos.Geometry.Slab.SlabType = 1
        '      Baustoffe
        '      Bewehrung
        Hdpos.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1175.0
        '      Sicherheitszuschlag
        Hdpos.Loads.StaticLoad.LoadIncreasePercent = 35.0
        ' This is set before Rho is written. The DirectCast in the next statement needs
        ' RhoProvider to be a rhoSimple at that point and throws otherwise.
        Hdpos.Geometry.Slab.ReinforcementInputOptionIndex = 0
        ' DirectCast throws InvalidCastException if RhoProvider is not a rhoSimple. Rho is given
        ' in percent.
        DirectCast(Hdpos.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
        ' The covers co and cu set the girder height of 300 − 55 − 25 = 220 mm asserted for every
        ' girder.
        Hdpos.Geometry.Slab.Co.Value(Linear.cm) = 5.5
        Hdpos.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' The results use fck = 30 N/mm² from this class for vRdc1, vRdc_a and vmin.
        Hdpos.Geometry.Slab.Concrete = "C30/37"
        ' AnchorChoice and ElementsArrangement are both "auto" and IsSpecialArrangement is False,
        ' and the test places no girder itself. All 44 girders asserted later therefore come from
        ' the calculation.
        Hdpos.Arrangement.AnchorChoice = "auto"
        Hdpos.Arrangement.Combinations.IsSpecialArrangement = False
        Hdpos.Arrangement.Combinations.ElementsArrangement = "auto"

        ' The arrangement is built by control perimeters. The girder positions, the perimeter
        ' types and the bond sections asserted below all follow from this choice.
        Hdpos.Arrangement.Art = HDBArt.Undefiniert

        ' Hauptfuge
        '   Ausnutzung Bewehrung
        With Hdpos.Pririra.BondProof
            ' 10.125 kN/m² equals 0.010125 N/mm² in the units of the bond results below.
            .DeductibleLoad.Value(Distributedload.kN_m2) = 10.125
        End With

        ' The 110 mm height of this assembling girder is a different value from the 220 mm
        ' asserted for every placed girder. Keep the two apart when changing either.
        With Hdpos.Pririra.BondProof.AssemblingLatticeGirderProperties
            .BottomChord.Value(Linear.mm) = 6.0
            .Diagonal.Value(Linear.mm) = 6.0
            .TopChord.Value(Linear.mm) = 10.0
            .Height.Value(Linear.mm) = 110.0
            .Type = ELatticeGirderType.E
        End With

        Hdpos.Pririra.BondProof.AssemblingGirderDistance.Value(Linear.mm) = 500.0

        With Hdpos.Pririra.BondProof.AdditionalLatticeGirderProperties
            .BottomChord.Value(Linear.mm) = 5.0
            .Diagonal.Value(Linear.mm) = 7.0
            .TopChord.Value(Linear.mm) = 5.0
            .Height.Value(Linear.mm) = 120.0
            .Type = ELatticeGirderType.EQ
        End With

        ' The perimeter option is fetched from the load's CalcOptions by its interface type. Like
        ' every input above, it must be written before Calculation.Start, because the asserts
        ' check the results of that single run.
        Hdpos.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2

        ' Calculation.Start takes no arguments and reads the model from the controller, so the
        ' model must be assigned first.
        DirectCast(ViewController, IController).Model = Hdpos
        ' The asserts read results as soon as this call returns. The test therefore relies on
        ' Start finishing the whole run synchronously and leaving its results on
        ' PririraCalculationStrategy and on Hdpos.Results.
        Calculation.Start()

        ' Both DirectCasts throw InvalidCastException if the strategy is not a MultipleCalculation
        ' or its static calculation is not a CalculationEU.
        Dim eta = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        'Ergebnisse
        '   Stand Bem.
        '      Schub
        Assert.AreEqual(1175.0, eta.VEd / 1000.0, 0.0001)
        ' The 35 % load increase becomes the factor 1 + 35 / 100 = 1.35. Design forces below use
        ' β·VEd = 1.35 × 1175 = 1586.25 kN.
        Assert.AreEqual(1.35, eta.BetaFactor, 0.0001)
        ' The calculation stores lengths in mm, so 30 cm becomes 300 and 21.3 cm becomes 213.
        Assert.AreEqual(300, eta.h, 0.0001)
        Assert.AreEqual(213, eta.d, 0.0001)
        Assert.AreEqual(450, eta.a, 0.0001)
        Assert.AreEqual(1200, eta.b, 0.0001)
        Assert.AreEqual(0, eta.c, 0.0001)
        Assert.AreEqual(0, eta.e, 0.0001)
        Assert.AreEqual(55, eta.co, 0.0001)
        Assert.AreEqual(25, eta.cu, 0.0001)
        Assert.AreEqual("C30/37", eta.Concrete)
        Assert.AreEqual(1.26, eta.roh, 0.0001)
        ' u0 is 2556 mm, which is 12 × d = 12 × 213, not the column perimeter 2 × (450 + 1200) =
        ' 3300 mm. A change to the perimeter rules for this elongated 450 × 1200 column shows up
        ' here first.
        Assert.AreEqual(2.556E+03, eta.u0, 0.0001)
        ' u1 = u0 + 2π·2d = 2556 + 4π × 213 ≈ 2556 + 2676.64 = 5232.64 mm, so it is offset from u0
        ' by 2d.
        Assert.AreEqual(5.2326369408585E+03, eta.u1, 0.0001)
        ' kappa = 1 + √(200 / d) = 1 + √(200 / 213) ≈ 1.96900, which stays below the cap of 2. A
        ' thinner slab would reach the cap and change every value built on kappa.
        Assert.AreEqual(1.96900316622302, eta.kappa, 0.0001)
        ' 0.12 equals 0.18 / 1.5. It enters vRdc1 directly. VRdmax scales with it too, because the
        ' asserted VRdmax equals 2.1 × vRdc1 · d · u1.
        Assert.AreEqual(0.12, eta.CRdc, 0.0001)
        ' vRdc1 = CRdc · kappa · (100 · ρ · fck)^(1/3) = 0.12 × 1.969 × (1.26 × 30)^(1/3) ≈ 0.12 ×
        ' 1.969 × 3.356 ≈ 0.79297 N/mm². Rho is entered in percent, so 1.26 means 0.0126.
        Assert.AreEqual(0.792972744831702, eta.vRdc1_m2, 0.0001)
        ' This is vmin × d = 0.529661 × 213 ≈ 112.818 N/mm.
        Assert.AreEqual(112.81787023501, eta.min_vRdc_m_crit, 0.0001)
        ' VEd is checked again next to the resistances. The design force β·VEd = 1586.25 kN stays
        ' below VRdmax = 1856.0 kN, a margin of about 270 kN. A larger load or a shorter u1 would
        ' shrink that margin.
        Assert.AreEqual(1175.0, eta.VEd / 1000.0, 0.0001)
        ' VRdmax comes out at 2.1 × vRdc1 · d · u1 = 2.1 × 0.79297 × 213 × 5232.64 N ≈ 1856.0 kN.
        Assert.AreEqual(1.8559991010753600E+03, eta.VRdmax / 1000.0, 0.0001)
        ' vmin = 0.035 · kappa^1.5 · √fck = 0.035 × 2.763 × 5.477 ≈ 0.52966 N/mm².
        Assert.AreEqual(0.529661362605679, eta.vmin_m2, 0.0001)
        ' ua_req and ls_req satisfy ua = u0 + 2π · (ls + 1.5d): 2556 + 2π × (735.18 + 319.5) ≈
        ' 9182.78 mm.
        Assert.AreEqual(9.1827763578425104 * 1000, eta.ua_req, 0.0001)
        ' ls_req = (ua_req − u0) / 2π − 1.5d = (9182.78 − 2556) / 2π − 319.5 ≈ 735.18 mm.
        Assert.AreEqual(735.1837570667268, eta.ls_req, 0.0001)
        ' The provided length equals the required length exactly, so no rounding up to a girder
        ' grid is expected at this point.
        Assert.AreEqual(735.1837570667268, eta.ls_prov, 0.0001)
        ' 0.1 / 0.12 = 5 / 6, and the asserted values keep this ratio exactly: vRdc_a = 0.792973 ×
        ' 5 / 6 ≈ 0.660811 N/mm².
        Assert.AreEqual(0.1, eta.CRdc_a, 0.0001)
        ' vRdc_a uses the same formula as vRdc1, but with CRdc_a = 0.1 instead of 0.12: 0.1 ×
        ' 1.969 × 3.356 ≈ 0.66081 N/mm².
        Assert.AreEqual(0.660810620693085, eta.vRdc_a_m2, 0.0001)
        ' This equals min_vRdc_m_crit, because vmin_a_m2 equals vmin_m2 and d is still 213 mm:
        ' 0.529661 × 213 ≈ 112.818 N/mm.
        Assert.AreEqual(112.81787023501, eta.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a · d · ua_req = 0.66081 × 213 × 9182.78 N ≈ 1292.50 kN.
        Assert.AreEqual(1292.4998146213728, eta.VRdc_a / 1000.0, 0.0001)
        ' vmin_a equals vmin, and vRdc_a = 0.661 N/mm² lies above it, just as vRdc1 = 0.793 lies
        ' above vmin at the inner perimeter. The asserted VRdc_a = 1292.50 kN also equals 1.1 ×
        ' VEd = 1.1 × 1175 kN to within 0.001 kN. That fixes ua_req as the perimeter at which
        ' vRdc_a · d · ua reaches this force.
        Assert.AreEqual(0.529661362605679, eta.vmin_a_m2, 0.0001)
        Assert.AreEqual(0.83, eta.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.83, eta.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.83, eta.MinRhoMomentsY, 0.0001)

        'Bewehrungswerte
        Assert.AreEqual(5, eta.As_Req.Count)
        ' As_Req(0) = β·VEd / fyd = 1,586,250 N / (500 / 1.15) N/mm² = 3648.375 mm², so it follows
        ' the yield strength set above.
        Assert.AreEqual(3.6483749999999999E+03, eta.As_Req(0), 0.0001)
        ' Entries 1 to 3 are each half of entry 0: 3648.375 / 2 = 1824.1875 mm².
        Assert.AreEqual(1.8241875000000000E+03, eta.As_Req(1), 0.0001)
        Assert.AreEqual(1.8241875000000000E+03, eta.As_Req(2), 0.0001)
        Assert.AreEqual(1.8241875000000000E+03, eta.As_Req(3), 0.0001)
        ' Entry 4 is about 5.1 % of entry 0 (186.23 / 3648.38). It appears again unchanged as
        ' AsReqUaDelta1cm(0).
        Assert.AreEqual(1.8622992664575569E+02, eta.As_Req(4), 0.0001)

        'Bewehrungswerte
        Assert.AreEqual(5, eta.AsReq.Count)
        ' AsReq must hold the same five values as As_Req. Both lists are checked so that neither
        ' can drift from the other.
        Assert.AreEqual(3.6483749999999999E+03, eta.AsReq(0), 0.0001)
        Assert.AreEqual(1.8241875000000000E+03, eta.AsReq(1), 0.0001)
        Assert.AreEqual(1.8241875000000000E+03, eta.AsReq(2), 0.0001)
        Assert.AreEqual(1.8241875000000000E+03, eta.AsReq(3), 0.0001)
        Assert.AreEqual(1.8622992664575569E+02, eta.AsReq(4), 0.0001)

        'Bewehrungswerte_UADelta1cm
        Assert.AreEqual(15, eta.AsReqUaDelta1cm.Count)

        ' The first entry equals As_Req(4) = 186.23 mm².
        Assert.AreEqual(1.8622992664575569E+02, eta.AsReqUaDelta1cm(0), 0.0001)
        ' Each further entry adds a constant 114.19 mm². For example, 186.23 + 14 × 114.19 ≈
        ' 1784.89 mm² for the last of the 15 entries.
        Assert.AreEqual(3.0042006749082629E+02, eta.AsReqUaDelta1cm(1), 0.0001)
        ' Entry i equals 186.230 + i × 114.190 mm² up to rounding, for example entry 2 = 186.230 +
        ' 228.380 = 414.610. Because the step is constant, a change in it shows up 14 times larger
        ' in the last entry than in entry 1.
        Assert.AreEqual(4.1461020833589690E+02, eta.AsReqUaDelta1cm(2), 0.0001)
        ' From this entry on, the values exceed AsProv(4) = 505.14 mm²: entry 3 is already 528.80
        ' mm².
        Assert.AreEqual(5.2880034918096751E+02, eta.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(6.4299049002603811E+02, eta.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(7.5718063087110872E+02, eta.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(8.7137077171617932E+02, eta.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(9.8556091256124992E+02, eta.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(1.0997510534063201E+03, eta.AsReqUaDelta1cm(8), 0.0001)
        Assert.AreEqual(1.2139411942513901E+03, eta.AsReqUaDelta1cm(9), 0.0001)
        Assert.AreEqual(1.3281313350964613E+03, eta.AsReqUaDelta1cm(10), 0.0001)
        Assert.AreEqual(1.4423214759415315E+03, eta.AsReqUaDelta1cm(11), 0.0001)
        Assert.AreEqual(1.5565116167866026E+03, eta.AsReqUaDelta1cm(12), 0.0001)
        Assert.AreEqual(1.6707017576316737E+03, eta.AsReqUaDelta1cm(13), 0.0001)
        Assert.AreEqual(1.7848918984767430E+03, eta.AsReqUaDelta1cm(14), 0.0001)

        'Anordnung
        Assert.AreEqual(44, eta.Arrangement.LatticeGirders.Count)
        ' AsProv has five entries, the same number as As_Req, so each provided area can be set
        ' against the required area with the same index.
        Assert.AreEqual(5, eta.Arrangement.AsProv.Count)
        ' Each provided area is at least the matching required one, e.g. 4947.3 ≥ 3648.4 and 505.1
        ' ≥ 186.2 mm². This is consistent with IsSufficientReinforcement being True.
        Assert.AreEqual(4.94734481725776E+03, eta.Arrangement.AsProv(0), 0.0001)
        ' This is the smallest margin of the five: 1916.49 − 1824.19 ≈ 92.3 mm², about 5 % above
        ' the requirement.
        Assert.AreEqual(1.91648670247721E+03, eta.Arrangement.AsProv(1), 0.0001)
        ' As_Req(1) to As_Req(3) are equal, but the provided areas for these indices are not:
        ' 1916.49, 3937.06 and 2926.77 mm².
        Assert.AreEqual(3.9370587789975801E+03, eta.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(2.9267727407374E+03, eta.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(5.0514301913009205E+02, eta.Arrangement.AsProv(4), 0.0001)

        ' These three flags must all be True for this input, with no joint and a 35 % load
        ' increase.
        Assert.AreEqual(True, eta.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, eta.Arrangement.IsSuccess)
        Assert.AreEqual(True, eta.Arrangement.IsSufficientReinforcement)
        ' Arrangement.ls_prov is a length quantity read in mm, while eta.ls_prov is a plain
        ' number. Both hold 735.18 mm, the same value as ls_req.
        Assert.AreEqual(735.1837570667268, eta.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' The four girder rows near the column sit at X = −299, −99.667, 99.667 and 299 mm. Their
        ' spacing is 598 / 3 ≈ 199.333 mm, which matches this maximum distance.
        Assert.AreEqual(199.33333333340001, eta.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' This is 1.5 × d = 1.5 × 213 = 319.5 mm, the same value as the lu of the first bond
        ' section.
        Assert.AreEqual(319.5, eta.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        Assert.AreEqual(PerimeterType.Rectangular, eta.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.Rectangular, eta.OuterPerimeterType)

        ' Girders are listed by ascending X. At equal X, the −Y side comes before the +Y side, and
        ' on each side the girders run from the column outward. Every index below depends on this
        ' order.
        Assert.AreEqual(-964.75, eta.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Every girder outside the front rows starts at |Y| = 206 mm, well inside the column
        ' half-length of 600 mm. These girders therefore run alongside the column before they pass
        ' its face. Their rows at |X| ≥ 299 lie outside the column half-width of 225 mm.
        Assert.AreEqual(-206, eta.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction.X is 0 for all 44 girders. Every girder runs parallel to Y, so only
        ' BasePoint.X separates the rows.
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        ' Direction.Y always has the same sign as BasePoint.Y, so each girder points away from the
        ' column.
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' The height equals h − co − cu = 300 − 55 − 25 = 220 mm, so changing the slab thickness
        ' or either cover moves every height check.
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' IsFrontOfColumn and IsIncludingDiagonals are False together for every girder outside the
        ' front rows and True together for girders 18 to 25. The two flags never differ in this
        ' arrangement.
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' All lengths are 400, 600 or 800 mm, which stays within the 40 to 80 cm range set by
        ' MinLatticeGirderLength and MaxLatticeGirderLength.
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' In the name, "22" matches the height in cm and the last number matches the length in cm.
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(0).Name)
        ' Girder 1 is girder 0 mirrored across the X axis: X is the same, and the signs of
        ' BasePoint.Y and Direction.Y flip. Every −Y/+Y pair in the same row with the same
        ' distance from the column follows this pattern.
        Assert.AreEqual(-964.75, eta.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(206, eta.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(1).Name)
        ' The two outermost rows, X = −964.75 and −884.75, each hold a single 400 mm girder per
        ' side, ending at |Y| = 206 + 400 = 606.
        Assert.AreEqual(-884.75, eta.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-206, eta.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(2).Name)
        Assert.AreEqual(-884.75, eta.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(206, eta.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(3).Name)
        ' The row at X = −725 is the first, counting from outside, with two girders per side. Its
        ' chain is 800 + 400 mm, reaching |Y| = 206 + 1200 = 1406.
        Assert.AreEqual(-725, eta.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-206, eta.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        ' On each side, girders are chained: the next base point is this one plus Length in the
        ' girder direction. Here −206 − 800 = −1006, where girder 5 starts.
        Assert.AreEqual(800, eta.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", eta.Arrangement.LatticeGirders(4).Name)
        Assert.AreEqual(-725, eta.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-1006, eta.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(5).Name)
        Assert.AreEqual(-725, eta.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(206, eta.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(800, eta.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", eta.Arrangement.LatticeGirders(6).Name)
        ' 1006 = 206 + 800 is where the 800 mm girder 6 ends on the +Y side. This mirrors girder 5
        ' at −1006 on the −Y side.
        Assert.AreEqual(-725, eta.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(1006, eta.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(7).Name)
        ' The X positions outside the column rows step outward from ±299 by 106.5 (0.5d), then
        ' 159.75 (0.75d) three times, then 80 mm: 405.5, 565.25, 725, 884.75 and 964.75.
        Assert.AreEqual(-565.25, eta.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-206, eta.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(8).Name)
        ' Like the outermost rows, the row at X = −565.25 has only one 400 mm girder per side.
        ' Counting from outside, the girders per row on the −X half are therefore 2, 2, 4, 2, 4,
        ' 4, 4.
        Assert.AreEqual(-565.25, eta.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(206, eta.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(9).Name)
        ' The row at X = −405.5 reaches furthest in Y of all rows: 206 + 800 + 600 = 1606 mm. That
        ' is 6 mm beyond the front girders, which end at 600 + 600 + 400 = 1600.
        Assert.AreEqual(-405.5, eta.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-206, eta.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(800, eta.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", eta.Arrangement.LatticeGirders(10).Name)
        Assert.AreEqual(-405.5, eta.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-1006, eta.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600, eta.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", eta.Arrangement.LatticeGirders(11).Name)
        Assert.AreEqual(-405.5, eta.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(206, eta.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800, eta.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", eta.Arrangement.LatticeGirders(12).Name)
        Assert.AreEqual(-405.5, eta.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(1006, eta.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600, eta.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", eta.Arrangement.LatticeGirders(13).Name)
        ' X = −299 is the row closest to the column side, 299 − 225 = 74 mm outside its
        ' half-width. Its chain is 600 + 400 mm, ending at |Y| = 1206.
        Assert.AreEqual(-299, eta.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-206, eta.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600, eta.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", eta.Arrangement.LatticeGirders(14).Name)
        ' −806 = −206 − 600 is where girder 14 ends.
        Assert.AreEqual(-299, eta.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(-806, eta.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(15).Name)
        Assert.AreEqual(-299, eta.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(206, eta.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, eta.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", eta.Arrangement.LatticeGirders(16).Name)
        Assert.AreEqual(-299, eta.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(806, eta.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(17).Name)
        ' Girders 18 to 25 are the only ones in front of the column. |X| = 99.667 lies within the
        ' half column width 225 mm, and Y starts at ±600 = b / 2, because DistanceToFaceOfColumn
        ' is 0.
        Assert.AreEqual(-99.666666666700002, eta.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(-600, eta.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        ' Only the front-of-column girders have IsIncludingDiagonals set to True.
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600, eta.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", eta.Arrangement.LatticeGirders(18).Name)
        ' The front row at X = −99.667 uses the chain 600 + 400 mm on each side, so girders 19 and
        ' 21 end at |Y| = 1600.
        Assert.AreEqual(-99.666666666700002, eta.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        ' This girder starts where the 600 mm girder in front of it ends: −600 − 600 = −1200.
        Assert.AreEqual(-1200, eta.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(19).Name)
        ' On the +Y side the same pair repeats with positive Y, starting at the opposite column
        ' face Y = 600.
        Assert.AreEqual(-99.666666666700002, eta.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(600, eta.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600, eta.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", eta.Arrangement.LatticeGirders(20).Name)
        Assert.AreEqual(-99.666666666700002, eta.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(1200, eta.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(21).Name)
        ' Girders 22 to 25 repeat girders 18 to 21 at X = +99.667. The two front rows lie 99.667
        ' mm on either side of the column axis, both inside a / 2 = 225.
        Assert.AreEqual(99.666666666700002, eta.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(-600, eta.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600, eta.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", eta.Arrangement.LatticeGirders(22).Name)
        Assert.AreEqual(99.666666666700002, eta.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(-1200, eta.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(23).Name)
        Assert.AreEqual(99.666666666700002, eta.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(600, eta.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600, eta.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", eta.Arrangement.LatticeGirders(24).Name)
        Assert.AreEqual(99.666666666700002, eta.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(1200, eta.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, eta.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(25).Name)
        ' The +X half lists its rows in the opposite X order to the −X half, but each row has the
        ' same Y values, lengths and names as its mirror row. For example, girders 26 to 29 match
        ' girders 14 to 17.
        Assert.AreEqual(299, eta.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(-206, eta.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600, eta.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", eta.Arrangement.LatticeGirders(26).Name)
        Assert.AreEqual(299, eta.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(-806, eta.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(27).Name)
        Assert.AreEqual(299, eta.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        Assert.AreEqual(206, eta.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600, eta.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", eta.Arrangement.LatticeGirders(28).Name)
        Assert.AreEqual(299, eta.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(806, eta.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(29).Name)
        ' The row at X = 405.5 repeats the 800 + 600 mm chain of row −405.5, girders 10 to 13.
        Assert.AreEqual(405.5, eta.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(-206, eta.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(800, eta.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", eta.Arrangement.LatticeGirders(30).Name)
        Assert.AreEqual(405.5, eta.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(-1006, eta.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(600, eta.Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", eta.Arrangement.LatticeGirders(31).Name)
        Assert.AreEqual(405.5, eta.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
        Assert.AreEqual(206, eta.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(32).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(800, eta.Arrangement.LatticeGirders(32).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", eta.Arrangement.LatticeGirders(32).Name)
        Assert.AreEqual(405.5, eta.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
        Assert.AreEqual(1006, eta.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(33).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(600, eta.Arrangement.LatticeGirders(33).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", eta.Arrangement.LatticeGirders(33).Name)
        ' The row at X = 565.25 again holds one 400 mm girder per side, like girders 8 and 9.
        Assert.AreEqual(565.25, eta.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
        Assert.AreEqual(-206, eta.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(34).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(34).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(34).Name)
        Assert.AreEqual(565.25, eta.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
        Assert.AreEqual(206, eta.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(35).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(35).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(35).Name)
        ' The row at X = 725 repeats girders 4 to 7: 800 mm and then 400 mm on each side.
        Assert.AreEqual(725, eta.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
        Assert.AreEqual(-206, eta.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(36).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(36).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
        Assert.AreEqual(800, eta.Arrangement.LatticeGirders(36).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", eta.Arrangement.LatticeGirders(36).Name)
        Assert.AreEqual(725, eta.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
        Assert.AreEqual(-1006, eta.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(37).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(37).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(37).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(37).Name)
        Assert.AreEqual(725, eta.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
        Assert.AreEqual(206, eta.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(38).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(38).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
        Assert.AreEqual(800, eta.Arrangement.LatticeGirders(38).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", eta.Arrangement.LatticeGirders(38).Name)
        Assert.AreEqual(725, eta.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
        Assert.AreEqual(1006, eta.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(39).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(39).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(39).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(39).Name)
        ' The rows at 884.75 and 964.75 mirror girders 2, 3 and 0, 1.
        Assert.AreEqual(884.75, eta.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
        Assert.AreEqual(-206, eta.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(40).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(40).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(40).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(40).Name)
        Assert.AreEqual(884.75, eta.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
        Assert.AreEqual(206, eta.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(41).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(41).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(41).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(41).Name)
        ' These last two girders close the list. Because the count is asserted as 44, no girder
        ' beyond index 43 can go unchecked.
        Assert.AreEqual(964.75, eta.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
        Assert.AreEqual(-206, eta.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
        Assert.AreEqual(-1, eta.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(42).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(42).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(42).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(42).Name)
        Assert.AreEqual(964.75, eta.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
        Assert.AreEqual(206, eta.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, eta.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
        Assert.AreEqual(1, eta.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
        Assert.AreEqual(220, eta.Arrangement.LatticeGirders(43).Height, 0.0001)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(43).IsFrontOfColumn)
        Assert.AreEqual(False, eta.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
        Assert.AreEqual(400, eta.Arrangement.LatticeGirders(43).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", eta.Arrangement.LatticeGirders(43).Name)
        ' Both DirectCasts throw if Results does not implement these interfaces. The list must
        ' hold at least seven sections, because indices 0 to 6 are read.
        Dim boundProofResults = DirectCast(DirectCast(Hdpos.Results, IETAMultipleResults), IBondProofResults).BoundProofList

        ' Section 0: u = u0 + 2π·lu = 2556 + 2π × 319.5 ≈ 4563.48 mm, and Au = b·u = 159.75 ×
        ' 4563.48 mm² ≈ 0.729 m².
        Dim res = boundProofResults(0)
        Assert.AreEqual(319.5, res.lu.Value(Linear.mm), 0.0001)
        ' The section width b is 0.75 × d = 159.75 mm in every section.
        Assert.AreEqual(159.75, res.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4.5634777056438796E+03, res.u.Value(Linear.mm), 0.0001)
        ' uStart and uEnd lie half a section width inside and outside lu: u0 + 2π × (319.5 ∓
        ' 79.875) gives 4061.61 and 5065.35 mm.
        Assert.AreEqual(4.0616082792329095E+03, res.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5.0653471320548496E+03, res.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.729015563476609, res.Au.Value(Surface.m2), 0.0001)
        ' For sections 0 to 3, and from 4 to 5, vede of one section equals veda of the next, e.g.
        ' 1.89798 N/mm² here and in section 1.
        Assert.AreEqual(2.3781712315597196, res.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved lies between veda and vede in every section, and all three fall as lu grows. Over
        ' sections 0 to 6, ved goes 2.112, 1.722, 1.450, 1.249, 0.929, 0.824 and 0.719 N/mm².
        Assert.AreEqual(2.1119426108500402, res.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.8979777240709301, res.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c is the same 0.45333 N/mm² in every section, and vRd_sy_MT and vRd_sy_ZT_1m are the
        ' same in every section as well.
        Assert.AreEqual(0.453333333333333, res.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB is the only resistance that changes between sections: 1.764, 2.440, 1.507,
        ' 1.307, 0.214, and then 0 in sections 5 and 6. It peaks in section 1, not in section 0.
        Assert.AreEqual(1.7637856391178701, res.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.26564659930434802, res.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, res.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' No extra reinforcement is needed here: ved 2.112 ≤ vRd_c + vRd_sy_HDB + vRd_sy_MT =
        ' 0.453 + 1.764 + 0.266 = 2.483 N/mm².
        Assert.AreEqual(0, res.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' req_Distance_ZT is 0 in each section where req_vRd_sy_ZT is 0. Only section 5 asserts a
        ' non-zero pair.
        Assert.AreEqual(0, res.req_Distance_ZT.Value(Linear.mm), 0.0001)
        ' For sections 0 to 5, each section's uStart equals the uEnd of the one before, here
        ' 5065.347. These bands therefore cover the perimeter range without gaps or overlap.
        res = boundProofResults(1)
        ' lu grows by the section width 159.75 mm per section, from 319.5 up to 1118.25 in section
        ' 5.
        Assert.AreEqual(479.25, res.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, res.b.Value(Linear.mm), 0.0001)
        ' u = 2556 + 2π × 479.25 ≈ 5567.22 mm.
        Assert.AreEqual(5.5672165584658293E+03, res.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5.0653471320548496E+03, res.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6.0690859848767897E+03, res.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 159.75 × 5567.22 ≈ 889,363 mm² ≈ 0.8894 m². In every section Au equals b · u.
        Assert.AreEqual(0.88936284521491395, res.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.8979777240709301, res.veda.Value(Distributedload.N_mm2), 0.0001)
        ' No extra reinforcement is needed here: 1.722 ≤ 0.453 + 2.440 + 0.266 = 3.159 N/mm².
        Assert.AreEqual(1.7221422709516701, res.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.57497716800855, res.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, res.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.44022839818488, res.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.26564659930434802, res.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, res.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, res.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, res.req_Distance_ZT.Value(Linear.mm), 0.0001)
        res = boundProofResults(2)
        ' lu = 639 = 3d, and u = 2556 + 2π × 639 ≈ 6570.96 mm.
        Assert.AreEqual(639, res.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, res.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6.5709554112877601E+03, res.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6.0690859848767897E+03, res.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7.0728248376987202E+03, res.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.0497101269532201, res.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.57497716800855, res.veda.Value(Distributedload.N_mm2), 0.0001)
        ' 1.450 ≤ 0.453 + 1.507 + 0.266 = 2.226 N/mm², so req_vRd_sy_ZT stays 0.
        Assert.AreEqual(1.4499131549298199, res.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.3422455225443201, res.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, res.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.50666794466191, res.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, res.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, res.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, res.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, res.req_Distance_ZT.Value(Linear.mm), 0.0001)
        res = boundProofResults(3)
        ' lu = 798.75 = 3.75d, and u = 2556 + 2π × 798.75 ≈ 7574.69 mm. This section's lu already
        ' lies beyond ls_prov = 735.18 mm.
        Assert.AreEqual(798.75, res.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, res.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7.5746942641096897E+03, res.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(7.0728248376987202E+03, res.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8.0765636905206593E+03, res.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.2100574086915199, res.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.3422455225443201, res.veda.Value(Distributedload.N_mm2), 0.0001)
        ' 1.249 ≤ 0.453 + 1.307 + 0.266 = 2.026 N/mm², so no extra reinforcement is required.
        Assert.AreEqual(1.24851642372487, res.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.16612747971269, res.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, res.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.3070161697349499, res.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, res.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, res.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, res.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, res.req_Distance_ZT.Value(Linear.mm), 0.0001)
        res = boundProofResults(4)
        ' lu = 958.5 = 4.5d, and u = 2556 + 2π × 958.5 ≈ 8578.43 mm.
        Assert.AreEqual(958.5, res.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, res.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8.5784331169316301E+03, res.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(8.0765636905206593E+03, res.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9.0803025433426009E+03, res.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.3704046904298299, res.Au.Value(Surface.m2), 0.0001)
        ' veda here is 0.99154, not the 1.16613 that section 3 ends with. The edge values
        ' therefore jump between sections 3 and 4, even though uStart still equals the previous
        ' uEnd.
        Assert.AreEqual(0.99154292745523799, res.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.92943872883381297, res.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.87396637261516904, res.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, res.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The HDB share is only 0.214 here, but 0.453 + 0.214 + 0.266 = 0.933 still covers ved =
        ' 0.929 N/mm², so req_vRd_sy_ZT stays 0.
        Assert.AreEqual(0.21376638291477899, res.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, res.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, res.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, res.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, res.req_Distance_ZT.Value(Linear.mm), 0.0001)
        res = boundProofResults(5)
        ' lu = 1118.25 = 5.25d, and u = 2556 + 2π × 1118.25 ≈ 9582.17 mm.
        Assert.AreEqual(1118.25, res.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, res.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(9.5821719697535693E+03, res.u.Value(Linear.mm), 0.0001)
        ' The band from uStart 9080.30 mm to uEnd 10084.04 mm contains ua_req = 9182.78 mm, so
        ' section 5 is the one that straddles the required outer perimeter.
        Assert.AreEqual(9.0803025433426009E+03, res.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.0084041396164501E+04, res.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.53075197216813, res.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.87396637261516904, res.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.82408382398092602, res.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.77895649090118697, res.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, res.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The girders no longer contribute in this section, so the remaining demand must come from
        ' the bar reinforcement.
        Assert.AreEqual(0, res.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, res.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, res.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' req_vRd_sy_ZT = ved − vRd_c − vRd_sy_MT = 0.82408 − 0.45333 − 0.26565 ≈ 0.10510 N/mm².
        Assert.AreEqual(0.105103891343244, res.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' The expected spacing is 600 mm, which is tighter than the roughly 1918 mm from the ratio
        ' 1000 × 0.2015 / 0.1051 alone.
        Assert.AreEqual(600, res.req_Distance_ZT.Value(Linear.mm), 0.0001)
        ' Section 6 does not follow on from section 5. Its lu of 1317.42 lies 39.42 mm beyond
        ' 1118.25 + 159.75 = 1278, so its uStart is 2π × 39.42 ≈ 247.68 mm past the uEnd of
        ' section 5.
        res = boundProofResults(6)
        ' At lu = 1317.42 mm, ved = 0.718979 equals vRd_c + vRd_sy_MT = 0.453333 + 0.265647 within
        ' 1e-6. This lu is where no further reinforcement is needed.
        Assert.AreEqual(1317.42, res.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(159.75, res.b.Value(Linear.mm), 0.0001)
        ' u = 2556 + 2π × 1317.42 ≈ 10833.59 mm.
        Assert.AreEqual(1.08335939873845E+04, res.u.Value(Linear.mm), 0.0001)
        ' The same formula holds here: u0 + 2π × (1317.42 − 79.875) ≈ 10331.72 mm.
        Assert.AreEqual(1.03317245609736E+04, res.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1.13354634137955E+04, res.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 159.75 × 10833.59 ≈ 1,730,667 mm² ≈ 1.7307 m².
        Assert.AreEqual(1.7306666394846799, res.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.75822542598252095, res.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.718979377631797, res.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.68302172787105203, res.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.453333333333333, res.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' As in section 5, the girders contribute nothing here.
        Assert.AreEqual(0, res.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, res.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, res.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, res.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' Only sections 0 to 6 are read. Any further entries in the list are not checked.
        Assert.AreEqual(0, res.req_Distance_ZT.Value(Linear.mm), 0.0001)
    End Sub

End Class
