' Runs one end-to-end regression case of the ETAD punching-shear design for a column with no edge
' flags set, 800 × 400 mm, in a 300 mm composite slab, and checks the calculated values against
' fixed expected numbers. The test fills an HDBPosition with design settings, geometry, load,
' reinforcement ratio and lattice-girder properties, assigns it to ViewController.Model and calls
' Calculation.Start. It then reads the static result by casting the calculation strategy to
' MultipleCalculation and its StaticCalculation to CalculationEU, and reads the bond-proof values
' through position.Results. Inputs are written in cm, kN and MN/m², while most results come back
' in mm, N and N/mm², so expected numbers differ from the inputs by unit factors. Every floating
' comparison uses an absolute tolerance of 0.0001.
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Measurement
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Partial Public Class ETA_I_2015_02_11

    ''' <summary>
    ''' The FDB II category lets this case be selected together with the others of that category;
    ''' the method takes no arguments and works only through the model it builds and what
    ''' ViewController and Calculation hold.
    ''' </summary>
    <TestMethod(), TestCategory("FDB II")> Public Sub ETADTest_11()

#Region "Eingaben"

        ' A new position is created here, so this case does not reuse model values set by another
        ' test.
        Dim position As HDBPosition = New HDBPosition
        position.Common.DesignCode = "ETAD"
        position.Common.UnitCase = 1
        position.Common.Product = EProduct.Pririra

        position.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        position.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension
        position.Pririra.JointParallelToFDB = False
        position.Pririra.JointPerpendicularToFDB = False
        position.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5.0
        position.Pririra.VerificationOfShear = True
        position.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        position.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        ' These bounds limit the arranged girders: every asserted girder length lies between 400
        ' and 800 mm, and each name ends in its length in cm, for example 800 mm gives "- 80".
        position.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        position.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        position.Pririra.ArrangeFdbIIConstructively = False
        position.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        position.Pririra.ElementStaggering = False
        position.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        position.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom
        position.Pririra.JointWidth.Value(Linear.cm) = 4.0
        position.Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.rough
        position.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Default
        ' 500 MN/m² equals 500 N/mm²; divided by 1.15 this gives 434.78 N/mm², the value that
        ' reproduces As_Req(0) further down.
        position.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500.0
        position.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500.0
        position.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8.0
        position.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12.0

        ' Thickness and effective depth go in as cm and come back as h = 300 and d = 270 mm; d
        ' enters most derived values below, such as u1, kappa, lu and the girder spacing.
        position.Geometry.Slab.h.Value(Linear.cm) = 30.0
        position.Geometry.Slab.dm.Value(Linear.cm) = 27.0
        ' Sides a = 80 cm and b = 40 cm give u0 = 2 · (800 + 400) = 2400 mm; c and e are zero, and
        ' with all four edge flags False no edge case is selected.
        position.Geometry.Column.a.Value(Linear.cm) = 80.0
        position.Geometry.Column.b.Value(Linear.cm) = 40.0
        position.Geometry.Column.c.Value(Linear.cm) = 0.0
        position.Geometry.Column.e.Value(Linear.cm) = 0.0
        position.Geometry.Column.IsEdgeLeft = False
        position.Geometry.Column.IsEdgeRight = False
        position.Geometry.Column.IsEdgeUp = False
        position.Geometry.Column.IsEdgeDown = False
        position.Geometry.Column.IsAutoInfluence = False
        position.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0
        position.Geometry.Slab.LX(Linear.cm) = 600
        position.Geometry.Slab.LY(Linear.cm) = 600
        position.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

        ' VEd is entered in kN and held in N, which is why the asserts divide by 1000;
        ' LoadIncreasePercent 10 becomes BetaFactor = 1 + 10/100 = 1.1, so the design load in the
        ' results below is 1.1 · 950 kN = 1045 kN.
        position.Loads.StaticLoad.VEd.Value(Pointload.kN) = 950
        position.Loads.StaticLoad.LoadIncreasePercent = 10

        ' The input option is switched to Ratio before RhoProvider is cast to rhoSimple on the
        ' next line; that cast throws InvalidCastException if the provider held at that moment is
        ' of another type. Rho 0.624 is read back unchanged as roh and enters the concrete
        ' resistance as 0.624 · 35 = 21.84.
        position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        CType(position.Geometry.Slab.RhoProvider, rhoSimple).Rho = 0.624

        ' Both covers come back as 20 mm and, with h, fix the girder height: 300 − 20 − 20 = 260
        ' mm, which is the asserted Height of every girder and the "26" in their names.
        position.Geometry.Slab.Co.Value(Linear.cm) = 2.0
        position.Geometry.Slab.Cu.Value(Linear.cm) = 2.0
        ' C35/45 gives fck = 35 N/mm², the value that reproduces vmin, vRdc1 and vRdc_a below.
        position.Geometry.Slab.Concrete = "C35/45"

        ' With anchor choice and element arrangement on "auto" and no special arrangement, the
        ' girder layout checked further down is produced by the calculation instead of being given
        ' as input.
        position.Arrangement.AnchorChoice = "auto"
        position.Arrangement.Combinations.IsSpecialArrangement = False
        position.Arrangement.Combinations.ElementsArrangement = "auto"


        position.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
        ' The bond-proof settings are written through this interface variable, so they land on the
        ' object that BondProof returns.
        Dim bfup As IBondProofPririra = position.Pririra.BondProof
        bfup.DeductibleLoad.Value(Distributedload.kN_m2) = 10.125

        ' Assembling girder: chords 5 and 8 mm, diagonal 5 mm, height 90 mm, type E, spaced 625 mm
        ' apart.
        Dim upperParams As ILatticeGirderProperties = bfup.AssemblingLatticeGirderProperties
        upperParams.BottomChord.Value(Linear.mm) = 5.0
        upperParams.Diagonal.Value(Linear.mm) = 5.0
        upperParams.TopChord.Value(Linear.mm) = 8.0
        upperParams.Height.Value(Linear.mm) = 90.0
        upperParams.Type = ELatticeGirderType.E
        bfup.AssemblingGirderDistance.Value(Linear.mm) = 625.0

        ' The additional girder is of type FDB, the type whose names ("FDB 26 / 5 - …") appear in
        ' the arranged layout; its diagonal is 7 mm against 5 mm for the assembling girder.
        Dim lowerParams As ILatticeGirderProperties = bfup.AdditionalLatticeGirderProperties
        lowerParams.BottomChord.Value(Linear.mm) = 5.0
        lowerParams.Diagonal.Value(Linear.mm) = 7.0
        lowerParams.TopChord.Value(Linear.mm) = 5.0
        lowerParams.Height.Value(Linear.mm) = 80.0
        lowerParams.Type = ELatticeGirderType.FDB

        ' GetCalcOption(Of IPerimeterOption) picks the perimeter option by its interface type; the
        ' InnerOptions value 0 set here comes back as InnerPerimeterType = 0 in the asserts.
        position.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0

        ' The test relies on this order: the model is assigned, Start runs, and only afterwards
        ' are results read from the strategy and from position.Results.
        ViewController.Model = position
        Calculation.Start()

        ' Both casts throw InvalidCastException if the strategy is not a MultipleCalculation or
        ' its StaticCalculation is not a CalculationEU.
        Dim dictResult As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)
        Assert.AreEqual(950.0, dictResult.VEd / 1000, 0.0001)           'Eingangslast
        Assert.AreEqual(1.1, dictResult.BetaFactor, 0.0001)           'Lastfaktor Betafaktor
        Assert.AreEqual(300.0, dictResult.h, 0.0001)             'Höhe Dicke Deckenplatte
        Assert.AreEqual(270.0, dictResult.d, 0.0001)             'Statische Nutzhöhe Deckenplatte
        Assert.AreEqual(800.0, dictResult.a, 0.0001)             'Rechteckrand Lamellenstütze senkrecht
        Assert.AreEqual(400.0, dictResult.b, 0.0001)             'Rechteckrand Lamellenstütze waagerecht
        Assert.AreEqual(0.0, dictResult.c, 0.0001)              'Ausmitte Lamellen senkrecht
        Assert.AreEqual(0.0, dictResult.e, 0.0001)              'Ausmitte Lamellen waagerecht
        Assert.AreEqual(20.0, dictResult.co, 0.0001)             'Obere Betondeckung Lamellen
        Assert.AreEqual(20.0, dictResult.cu, 0.0001)             'Untere Betondeckung Lamellen
        Assert.AreEqual("C35/45", dictResult.Concrete)         'Lamellen Beton Festigkeitsklasse
        Assert.AreEqual(0.624, dictResult.roh, 0.0001)              'Bewehrungsgrad Rho
        ' u0 = 2 · (800 + 400) = 2400 mm, the perimeter directly at the column faces.
        Assert.AreEqual(2400.0, dictResult.u0, 0.0001)             'Kontrollumfang am Lamellenstützenanschnitt
        ' u1 adds a rounded band at distance 2d: 2400 + 2π · 540 = 2400 + 3392.92 = 5792.92 mm.
        Assert.AreEqual(5792.9200658769799, dictResult.u1, 0.0001)       'Kontrollumfang
        ' kappa = 1 + √(200 / 270) = 1 + 0.8607 = 1.8607.
        Assert.AreEqual(1.8606629658238701, dictResult.kappa, 0.0001)        'Maßstabsfaktor Materialkennwerte
        Assert.AreEqual(0.12, dictResult.CRdc, 0.0001)             'Vorfaktor für die charakteristische Traglast
        ' vRdc1 = 0.12 · 1.8607 · 21.84^(1/3) = 0.2233 · 2.7952 ≈ 0.6241 N/mm².
        Assert.AreEqual(0.624117707169042, dictResult.vRdc1_m2, 0.0001)      'Widerstandskraft; Minimale Querkrafttragfähigkeit
        ' min_vRdc_m_crit = vmin · d = 0.52554 · 270 ≈ 141.895 N/mm; min_vRdc_m_a has the same
        ' value because vmin_a equals vmin.
        Assert.AreEqual(141.89510088336301, dictResult.min_vRdc_m_crit, 0.0001) 'Widerstandskraft am 1. bzw 2. Kontrollrundschnitt Pkt. 2 Pkt. 6

        Assert.AreEqual(950.0, dictResult.VEd / 1000, 0.0001)           'Eingangslast
        ' VRdmax = 1.5 · vRdc1 · u1 · d = 1.5 · 0.62412 · 5792.92 · 270 ≈ 1 464 263 N, shown here
        ' in kN.
        Assert.AreEqual(1464.262915678110, dictResult.VRdmax / 1000, 0.0001)
        ' vmin = 0.035 · kappa^1.5 · √35 = 0.035 · 2.5381 · 5.9161 ≈ 0.5255 N/mm².
        Assert.AreEqual(0.52553741067912195, dictResult.vmin_m2, 0.0001)        'Minimalbewehrung vmin in N/mm² für m-- in N/mm²

        ' ua_req = 1 045 000 / (max(0.52010, 0.52554) · 270) = 1 045 000 / 141.895 ≈ 7364.59 mm;
        ' vmin governs because it exceeds vRdc_a in this case.
        Assert.AreEqual(7364.59416224478, dictResult.ua_req, 0.0001)      'Kontrollumfang des maximalen Momentes
        ' ls_req = (7364.59 − 2400) / (2π) − 1.5 · 270 = 790.14 − 405 = 385.14 mm; ls_prov asserts
        ' the same value, so the provided distance is not rounded up here.
        Assert.AreEqual(385.13999104499801, dictResult.ls_req, 0.0001)       'geforderter Abstand der Bewehrung im der Deckenplatte
        Assert.AreEqual(385.13999104499801, dictResult.ls_prov, 0.0001)      'vorgesehener Abstand der Bewehrung
        ' The outer perimeter uses 0.1 in place of the 0.12 used for vRdc1.
        Assert.AreEqual(0.1, dictResult.CRdc_a, 0.0001)        'Vorfaktor für die charakteristische Traglast je nach DIN EN 1992-1-1
        ' vRdc_a = 0.1 · 1.8607 · 2.7952 ≈ 0.5201 N/mm², that is vRdc1 scaled by 0.1 / 0.12.
        Assert.AreEqual(0.52009808930753498, dictResult.vRdc_a_m2, 0.0001)      'Widerstandskraft; Minimale Querkrafttragfähigkeit
        Assert.AreEqual(141.89510088336301, dictResult.min_vRdc_m_a, 0.0001) 'Widerstandskraft; Minimale Querkrafttragfähigkeit
        ' VRdc_a equals the design load β · VEd = 1045 kN, because ua_req is sized so that 141.895
        ' · 7364.59 ≈ 1 045 000 N.
        Assert.AreEqual(1045.00008988061, dictResult.VRdc_a / 1000, 0.0001)      'Widerstandskraft; Maximale Querkrafttragfähigkeit
        Assert.AreEqual(0.52553741067912195, dictResult.vmin_a_m2, 0.0001)  'Minimalbewehrung vmin in N/mm² für m-- in N/mm²

        ' The minimum ratio 0.42 is the same overall and in X and Y, and each lies below the 0.624
        ' given as input.
        Assert.AreEqual(0.42, dictResult.MinRhoMoments, 0.0001)     'Mindestbewehrung vorhanden
        Assert.AreEqual(0.42, dictResult.MinRhoMomentsX, 0.0001)     'Mindestbewehrung vorhanden in X-Richtung vorhanden
        Assert.AreEqual(0.42, dictResult.MinRhoMomentsY, 0.0001)     'Mindestbewehrung vorhanden in Y-Richtung vorhanden

        ' As_Req and AsReq hold the same two values; the test checks both collections.
        Assert.AreEqual(2, dictResult.As_Req.Count)
        ' 2403.5 = 1 045 000 N / 434.78 N/mm², the design load carried by steel at 500 / 1.15
        ' N/mm².
        Assert.AreEqual(2403.5, dictResult.As_Req(0), 0.0001)        'erforderliche Bewehrung Zulage
        Assert.AreEqual(483.01442833741499, dictResult.As_Req(1), 0.0001)        'erforderliche Bewehrung Zulage

        Assert.AreEqual(2, dictResult.AsReq.Count)
        Assert.AreEqual(2403.5, dictResult.AsReq(0), 0.0001)        'erforderliche Bewehrung Zulage
        Assert.AreEqual(483.01442833741499, dictResult.AsReq(1), 0.0001)        'erforderliche Bewehrung Zulage

        ' The 13 entries start at As_Req(1) and rise by a constant step of about 59.3457 mm²
        ' (542.3601 − 483.0144), so entry i is 483.0144 + i · 59.3457 and entry 12 is 1195.1626.
        Assert.AreEqual(13, dictResult.AsReqUaDelta1cm.Count)
        Assert.AreEqual(483.01442833741499, dictResult.AsReqUaDelta1cm(0), 0.0001)   'erforderliche obere Bewehrung Zulage im Abstand ua +- Delta 1cm
        Assert.AreEqual(542.36010734976096, dictResult.AsReqUaDelta1cm(1), 0.0001)   'erforderliche obere Bewehrung Zulage im Abstand ua +- Delta 1cm
        Assert.AreEqual(601.70578636210694, dictResult.AsReqUaDelta1cm(2), 0.0001)   'erforderliche obere Bewehrung Zulage im Abstand ua +- Delta 1cm
        Assert.AreEqual(661.05146537445304, dictResult.AsReqUaDelta1cm(3), 0.0001)   'erforderliche obere Bewehrung Zulage im Abstand ua +- Delta 1cm
        Assert.AreEqual(720.39714438679902, dictResult.AsReqUaDelta1cm(4), 0.0001)   'erforderliche obere Bewehrung Zulage im Abstand ua +- Delta 1cm
        Assert.AreEqual(779.742823399144, dictResult.AsReqUaDelta1cm(5), 0.0001)   'erforderliche obere Bewehrung Zulage im Abstand ua +- Delta 1cm
        Assert.AreEqual(839.08850241148905, dictResult.AsReqUaDelta1cm(6), 0.0001)   'erforderliche obere Bewehrung Zulage im Abstand ua +- Delta 1cm
        Assert.AreEqual(898.43418142383503, dictResult.AsReqUaDelta1cm(7), 0.0001)   'erforderliche obere Bewehrung Zulage im Abstand ua +- Delta 1cm
        Assert.AreEqual(957.77986043618001, dictResult.AsReqUaDelta1cm(8), 0.0001)   'erforderliche obere Bewehrung Zulage im Abstand ua +- Delta 1cm
        Assert.AreEqual(1017.12553944853, dictResult.AsReqUaDelta1cm(9), 0.0001)   'erforderliche obere Bewehrung Zulage im Abstand ua +- Delta 1cm
        Assert.AreEqual(1076.47121846087, dictResult.AsReqUaDelta1cm(10), 0.0001)   'erforderliche obere Bewehrung Zulage im Abstand ua +- Delta 1cm
        Assert.AreEqual(1135.81689747322, dictResult.AsReqUaDelta1cm(11), 0.0001)   'erforderliche obere Bewehrung Zulage im Abstand ua +- Delta 1cm
        Assert.AreEqual(1195.16257648556, dictResult.AsReqUaDelta1cm(12), 0.0001)   'erforderliche obere Bewehrung Zulage im Abstand ua +- Delta 1cm

        ' The 16 girders form 8 pairs: each pair shares X, mirrors Y and points in opposite Y
        ' directions, and girder i mirrors girder 15 − i in X.
        Assert.AreEqual(16, dictResult.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(2, dictResult.Arrangement.AsProv.Count)
        ' Both provided areas exceed the required ones (3549.0 > 2403.5 and 1014.0 > 483.0), which
        ' agrees with IsSufficientReinforcement being True.
        Assert.AreEqual(3549.00015535128, dictResult.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(1014.00004438608, dictResult.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(True, dictResult.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, dictResult.Arrangement.IsSuccess)
        Assert.AreEqual(True, dictResult.Arrangement.IsSufficientReinforcement)
        ' The arrangement reports the same ls_prov as the static result, here read through a
        ' unit-aware value in mm.
        Assert.AreEqual(385.13999104499801, dictResult.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' The zone D limit exceeds the zone C limit by 464.333 − 329.333 = 135 mm = 0.5 · d.
        Assert.AreEqual(329.3333333334, dictResult.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(464.3333333333, dictResult.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0, dictResult.InnerPerimeterType)                  'Perimeter innen
        Assert.AreEqual(0, dictResult.OuterPerimeterType)

        ' The outermost pair lies at |X| = 770.14 mm, beyond the column half-width a/2 = 400 mm,
        ' and uses the shortest length, 400 mm.
        Assert.AreEqual(-770.139991045, dictResult.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0, dictResult.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, dictResult.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' 260 mm follows from 300 − 20 − 20 and matches the "26" in the name below.
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400.0, dictResult.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 40", dictResult.Arrangement.LatticeGirders(0).Name)

        Assert.AreEqual(-770.139991045, dictResult.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0, dictResult.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(1.0, dictResult.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, dictResult.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 40", dictResult.Arrangement.LatticeGirders(1).Name)

        ' Girders along X are spaced 629 − 494 = 135 mm = 0.5 · d, while the outermost step is
        ' 770.14 − 629 = 141.14 mm.
        Assert.AreEqual(-629.0, dictResult.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0, dictResult.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, dictResult.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(800.0, dictResult.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 80", dictResult.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(-629.0, dictResult.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0, dictResult.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(1.0, dictResult.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(800.0, dictResult.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 80", dictResult.Arrangement.LatticeGirders(3).Name)

        Assert.AreEqual(-494.0, dictResult.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0, dictResult.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, dictResult.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(800.0, dictResult.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 80", dictResult.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(-494.0, dictResult.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0, dictResult.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(1.0, dictResult.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(800.0, dictResult.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 80", dictResult.Arrangement.LatticeGirders(5).Name)

        ' This pair sits at Y = ±200 = ±b/2 with |X| = 164.67 mm inside a/2 = 400 mm, which is why
        ' IsFrontOfColumn is True only for girders 6 to 9.
        Assert.AreEqual(-164.66666666670001, dictResult.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-200.0, dictResult.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, dictResult.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(True, dictResult.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        ' Girders in front of the column are 600 mm long, between the 400 and 800 mm used
        ' elsewhere.
        Assert.AreEqual(600, dictResult.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 60", dictResult.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(-164.66666666670001, dictResult.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(200.0, dictResult.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(1.0, dictResult.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(True, dictResult.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600.0, dictResult.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 60", dictResult.Arrangement.LatticeGirders(7).Name)

        ' Girders 8 and 9 mirror girders 6 and 7 in X, keeping the layout symmetric about both
        ' axes.
        Assert.AreEqual(164.66666666670001, dictResult.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-200.0, dictResult.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, dictResult.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(True, dictResult.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600.0, dictResult.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 60", dictResult.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(164.66666666670001, dictResult.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(200.0, dictResult.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(1.0, dictResult.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(True, dictResult.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600, dictResult.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 60", dictResult.Arrangement.LatticeGirders(9).Name)

        ' From here on the layout repeats girders 5 down to 0 with X negated: 494, 629 and 770.14
        ' mm.
        Assert.AreEqual(494.0, dictResult.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0, dictResult.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, dictResult.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(800.0, dictResult.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 80", dictResult.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(494.0, dictResult.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0, dictResult.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(1.0, dictResult.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(800.0, dictResult.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 80", dictResult.Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(629.0, dictResult.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0, dictResult.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, dictResult.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800.0, dictResult.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 80", dictResult.Arrangement.LatticeGirders(12).Name)

        Assert.AreEqual(629.0, dictResult.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0, dictResult.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(1.0, dictResult.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(800.0, dictResult.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 80", dictResult.Arrangement.LatticeGirders(13).Name)

        ' The last pair mirrors girders 0 and 1 and again uses the short 400 mm length.
        Assert.AreEqual(770.139991045, dictResult.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0, dictResult.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, dictResult.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(260.0, dictResult.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(400.0, dictResult.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 40", dictResult.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(770.139991045, dictResult.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0, dictResult.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, dictResult.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(1.0, dictResult.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(260, dictResult.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, dictResult.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400.0, dictResult.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 26 / 5 - 40", dictResult.Arrangement.LatticeGirders(15).Name)

        ' The cast throws InvalidCastException if Results does not implement IETAMultipleResults;
        ' the list is read by index, so it must hold at least two entries.
        Dim results As IList(Of IBondProofValues) = CType(position.Results, IETAMultipleResults).BoundProofList
        Dim upperResult As IBondProofValues = results(0)
        ' lu = 1.5 · d = 405 mm, and b = lu / 2 = 202.5 mm.
        Assert.AreEqual(405.0, upperResult.lu.Value(Linear.mm), 0.0001)                           'Umfang
        Assert.AreEqual(202.5, upperResult.b.Value(Linear.mm), 0.0001)                            'Einführungsstrecke
        ' u = 2400 + 2π · 405 = 4944.69 mm; uStart and uEnd use lu ∓ b/2, that is 303.75 and
        ' 506.25 mm, giving 4308.52 and 5580.86 mm.
        Assert.AreEqual(4944.6900494077302, upperResult.u.Value(Linear.mm), 0.0001)           'Umfang
        Assert.AreEqual(4308.5175370558003, upperResult.uStart.Value(Linear.mm), 0.0001)           'ergänzter Umfang des Innenrandes
        Assert.AreEqual(5580.8625617596702, upperResult.uEnd.Value(Linear.mm), 0.0001)           'ergänzter Umfang des Außenrandes
        ' Au = u · b = 4944.69 · 202.5 ≈ 1 001 300 mm² = 1.0013 m².
        Assert.AreEqual(1.00129973500507, upperResult.Au.Value(Surface.m2), 0.0001)                     'Trägerfläche
        Assert.AreEqual(1.06821360138257, upperResult.veda.Value(Distributedload.N_mm2), 0.0001)     'Grundanteil der vorh. Spannung Verankerung

        Assert.AreEqual(0.9349501570656, upperResult.ved.Value(Distributedload.N_mm2), 0.0001)     'Durchstanznachweis MEd ETA
        Assert.AreEqual(0.83257667415824398, upperResult.vede.Value(Distributedload.N_mm2), 0.0001) 'Durchstanznachweis VEd ETA
        ' vRd_c has the same value in both results, so only the perimeter terms differ between
        ' them.
        Assert.AreEqual(0.49866666666666698, upperResult.vRd_c.Value(Distributedload.N_mm2), 0.0001) 'Durchstanznachweis VRdc
        Assert.AreEqual(1.88794957304666, upperResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) 'Durchstanznachweis VRd,sy,HDB
        Assert.AreEqual(0.138657924283936, upperResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)    'Durchstanznachweis VRd,sy,t1
        Assert.AreEqual(0.11806378374160301, upperResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001) 'Durchstanznachweis VRd,sy,HDB
        ' Zero required stress and zero required distance mean no extra tension reinforcement is
        ' demanded for this result.
        Assert.AreEqual(0.0, upperResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)   'req Zs Bedingung
        Assert.AreEqual(0, upperResult.req_Distance_ZT.Value(Linear.mm), 0.0001)              'req Zs Bedingung

        Dim lowerResult As IBondProofValues = results(1)
        ' lu grows to 691.95 mm while b stays at 202.5 mm; u = 2400 + 2π · 691.95 ≈ 6747.65 mm.
        Assert.AreEqual(691.95000000000005, lowerResult.lu.Value(Linear.mm), 0.0001)                           'Umfang
        Assert.AreEqual(202.5, lowerResult.b.Value(Linear.mm), 0.0001)                            'Einführungsstrecke
        Assert.AreEqual(6747.6500733029199, lowerResult.u.Value(Linear.mm), 0.0001)           'Umfang
        ' As above, uStart and uEnd use lu ∓ 101.25: 590.70 and 793.20 mm give 6111.48 and 7383.82
        ' mm.
        Assert.AreEqual(6111.4775609509803, lowerResult.uStart.Value(Linear.mm), 0.0001)           'ergänzter Umfang des Innenrandes
        Assert.AreEqual(7383.8225856548603, lowerResult.uEnd.Value(Linear.mm), 0.0001)           'ergänzter Umfang des Außenrandes
        ' Au = 6747.65 · 202.5 ≈ 1 366 400 mm² = 1.3664 m².
        Assert.AreEqual(1.36639913984384, lowerResult.Au.Value(Surface.m2), 0.0001)                     'Trägerfläche
        Assert.AreEqual(0.722982156546442, lowerResult.veda.Value(Distributedload.N_mm2), 0.0001)     'Grundanteil der vorh. Spannung Verankerung

        Assert.AreEqual(0.65883884030147197, lowerResult.ved.Value(Distributedload.N_mm2), 0.0001)     'Durchstanznachweis MEd ETA
        Assert.AreEqual(0.60611187122640103, lowerResult.vede.Value(Distributedload.N_mm2), 0.0001) 'Durchstanznachweis VEd ETA
        Assert.AreEqual(0.49866666666666698, lowerResult.vRd_c.Value(Distributedload.N_mm2), 0.0001) 'Durchstanznachweis VRdc
        ' vRd_sy_HDB is zero here, while the first result has 1.888 N/mm².
        Assert.AreEqual(0.0, lowerResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) 'Durchstanznachweis VRd,sy,HDB
        Assert.AreEqual(0.138657924283936, lowerResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)    'Durchstanznachweis VRd,sy,t1
        Assert.AreEqual(0.11806378374160301, lowerResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001) 'Durchstanznachweis VRd,sy,HDB
        ' A nonzero requirement of about 0.0215 N/mm² comes with a required distance of 600 mm,
        ' where the first result needed neither.
        Assert.AreEqual(2.15142493508698E-02, lowerResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)   'req Zs Bedingung
        Assert.AreEqual(600, lowerResult.req_Distance_ZT.Value(Linear.mm), 0.0001)              'req Zs Bedingung

#End Region
    End Sub

End Class
