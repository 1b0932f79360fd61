' Runs one complete ETAD punching-shear design for the Pririra product and pins every result as a
' regression baseline. The method fills a single HDBPosition with product, joint, slab, column,
' load, reinforcement and lattice-girder settings. It then assigns that model to
' ViewController.Model and calls Calculation.Start once. Afterwards it reads two result sources:
' the CalculationEU object reached through the calculation strategy, and the per-zone bond-proof
' list in HDBMain.Results. Every input has to be in place before Start, because all asserts read
' what that single run produced.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia
Imports SellaVia.Common.Controls
Imports SellaVia.Common
Imports SellaVia.Container
Imports SellaVia.Foundation
Imports SellaVia.Measurement
Imports SellaVia.Extension.Forms
Imports SellaVia.Foundation.MathGlobal
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Contracts

''' <summary>
'''   Enthält Unit-Tests für den geteilten Rundschnitt mit einer Fuge senkrecht zu den FDB.
''' </summary>
Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB
#Region "Fuge links"
    ''' <summary>
    '''   Testet spezielle Querkraftbemessung, Fugen senkrecht zu den FDB vorhanden links. 
    '''   Zweite Bemessungsstrategie
    '''   N0010
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_Fuge_links_Case2()
        ' Every input of this case lives on this one HDBPosition. Values go in through unit-typed
        ' setters such as Value(cm), Value(kN) or Value(MN_m2). The CalculationEU checks further
        ' down read the same quantities in millimetres and newtons, so 30 cm comes back as h =
        ' 300.
        Dim HDBMain As HDBPosition = New HDBPosition

        ' The design code string and the unit case are passed as they are. The casts after the run
        ' expect Pririra.Calculation.ETA types, and every expected number below belongs to this
        ' exact combination of code, unit case and product.
        HDBMain.Common.DesignCode = "ETAD"
        HDBMain.Common.UnitCase = 2

        ' Produkt Pririra festlegen
        HDBMain.Common.Product = EProduct.Pririra
        ' With the FDB direction horizontal, all 28 placed girders later report Direction.Y = 0
        ' and Direction.X of +1 or -1, so every girder runs along X.
        HDBMain.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        HDBMain.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        HDBMain.Pririra.JointParallelToFDB = False
        ' Only the joint perpendicular to the FDB is switched on. In the arrangement it shows up
        ' as the same gap between X = -600 and X = -560 in every row that is not in front of the
        ' column.
        HDBMain.Pririra.JointPerpendicularToFDB = True
        HDBMain.Pririra.UpperLoopOfDiagonals.Value(cm) = 5
        HDBMain.Pririra.VerificationOfShear = True
        HDBMain.Pririra.DistanceBesideColumn.Value(cm) = 3.9
        HDBMain.Pririra.DistanceToFaceOfColumn.Value(cm) = 0
        ' Every placed girder is 400, 600 or 800 mm long, which lies inside these 40 to 80 cm
        ' limits. Its name ends with that length in cm, so 800 mm gives "- 80".
        HDBMain.Pririra.MinLatticeGirderLength.Value(cm) = 40
        HDBMain.Pririra.MaxLatticeGirderLength.Value(cm) = 80
        HDBMain.Pririra.ArrangeFdbIIConstructively = False
        HDBMain.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        HDBMain.Pririra.ElementStaggering = False
        ' With Left alignment the joint gap in the result sits left of the column centre, between
        ' X = -600 and X = -560, not around X = 0.
        HDBMain.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Left
        HDBMain.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
        ' The 4 cm width matches the 40 mm between -600, where the -X girders start, and -560,
        ' where the +X girders start.
        HDBMain.Pririra.JointWidth.Value(cm) = 4
        HDBMain.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        HDBMain.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Default
        HDBMain.Pririra.YieldStrengthFyk.Value(MN_m2) = 500
        HDBMain.Pririra.YieldStrengthFykFDBII.Value(MN_m2) = 500
        HDBMain.Pririra.DiameterTransverseReinforcement.Value(mm) = 8
        HDBMain.Pririra.DiameterLongitudinalReinforcement.Value(mm) = 12

        ' Plattengeometrie definieren
        HDBMain.Geometry.Slab.h.Value(cm) = 30        'Bauteildicke in [cm]
        ' The calculation uses dm = 21.3 cm as d = 213 mm. The later zone sizes derive from it:
        ' each zone width b = 159.75 is 0.75 × 213, and the first lu of 319.5 is 1.5 × 213.
        HDBMain.Geometry.Slab.dm.Value(cm) = 21.3        'Abstand von OK Decke bis Schwerpunkt Bewehrung in [cm]
        ' The girders in front of the column start at X = ±600, which is half of a = 1200 mm. They
        ' sit at Y = ±99.667, inside half of b, which is 225 mm.
        HDBMain.Geometry.Column.a.Value(cm) = 120       'Stützenbreite parallel zum System in [cm]
        HDBMain.Geometry.Column.b.Value(cm) = 45       'Stützenbreite senkrecht zum System in [cm]
        HDBMain.Geometry.Column.c.Value(cm) = 0           'geometrische Exzentrizität um Achse 1-1 [cm]
        HDBMain.Geometry.Column.e.Value(cm) = 0           'geometrische Exzentrizität um Achse 2-2 [cm]
        ' IsEdgeUp is the only edge flag set. In the result no girder row lies beyond Y = 99.667
        ' on the positive side, while rows reach down to Y = -964.75.
        HDBMain.Geometry.Column.IsEdgeLeft = False            'Randbereich links
        HDBMain.Geometry.Column.IsEdgeRight = False            'Randbereich rechts
        HDBMain.Geometry.Column.IsEdgeUp = True            'Randbereich oben
        HDBMain.Geometry.Column.IsEdgeDown = False            'Randbereich unten
        HDBMain.Geometry.Column.IsAutoInfluence = True
        HDBMain.Geometry.Column.PenetrationDepth.Value(cm) = 0
        HDBMain.Geometry.Slab.LX(cm) = 600              'Plattenbreite [cm]
        HDBMain.Geometry.Slab.LY(cm) = 600              'Plattenlänge [cm]
        HDBMain.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

        ' Last festlegen und rechnen
        HDBMain.Loads.StaticLoad.VEd.Value(kN) = 650                    'Einzellast Vmax HDB [kN]
        ' The 50 percent increase is checked after the run as BetaFactor = 1 + 50/100 = 1.5.
        HDBMain.Loads.StaticLoad.LoadIncreasePercent = 50

        ' Mindestmoment festlegen
        HDBMain.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The CType throws an InvalidCastException unless RhoProvider is a rhoSimple at this
        ' point. The test sets the input option to Ratio first, then writes 1.26, which the run
        ' returns unchanged as roh.
        CType(HDBMain.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
        HDBMain.Geometry.Slab.Co.Value(cm) = 5.5
        HDBMain.Geometry.Slab.Cu.Value(cm) = 2.5
        HDBMain.Geometry.Slab.Concrete = "C30/37"

        ' Anchors werden auf auto gestellt, um eine yx-Anordnung der Gitterträger zu haben
        HDBMain.Arrangement.AnchorChoice = "auto"
        ' Anchors and element arrangement are left on "auto" with no special arrangement, so all
        ' 28 girder positions checked later are computed by the program. Any change in the
        ' placement logic therefore changes those asserts.
        HDBMain.Arrangement.Combinations.IsSpecialArrangement = False
        HDBMain.Arrangement.Combinations.ElementsArrangement = "auto"
        ' Zusammenstellung
        HDBMain.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        ' PririraProvider holds HDBMain.Pririra.BondProof. The deductible load, both
        ' lattice-girder property blocks and the assembling-girder distance are written through it
        ' before the run.
        Dim PririraProvider = HDBMain.Pririra.BondProof
        PririraProvider.DeductibleLoad.Value(kN_m2) = 10.125
        ' Girder type E here and type EQ below each get their own chord, diagonal and height
        ' values in mm. Every placed girder later reports Height 220, which is neither of the
        ' heights given here (110 and 120).
        With PririraProvider.AssemblingLatticeGirderProperties
            .BottomChord.Value(mm) = 6
            .Diagonal.Value(mm) = 6
            .TopChord.Value(mm) = 10
            .Height.Value(mm) = 110
            .Type = ELatticeGirderType.E
        End With

        ' Montageträgerabstand
        PririraProvider.AssemblingGirderDistance.Value(mm) = 500
        With PririraProvider.AdditionalLatticeGirderProperties
            .BottomChord.Value(mm) = 5
            .Diagonal.Value(mm) = 7
            .TopChord.Value(mm) = 5
            .Height.Value(mm) = 120
            .Type = ELatticeGirderType.EQ
        End With

        ' Spezielle Querkraftbemessung
        HDBMain.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2

        ' The model is assigned and Start is called once, after all inputs are set. Nothing is
        ' asserted until Start returns, so an exception in the run fails the test before any
        ' check.
        ViewController.Model = HDBMain
        Calculation.Start()

        ' Two nested CTypes reach the object that holds the intermediate values. The strategy must
        ' be a Pririra.Calculation.ETA.MultipleCalculation and its StaticCalculation a
        ' CalculationEU; otherwise an InvalidCastException ends the test here.
        Dim _calcOb = CType(CType(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)

        ' Prüfen der Eingängsgrößen
        Assert.AreEqual(650, _calcOb.VEd / 1000, 0.0001)
        ' VEd is held in newtons, hence the division by 1000 to compare it with the 650 kN input.
        ' The 0.0001 tolerance applies after that scaling.
        Assert.AreEqual(1.5, _calcOb.BetaFactor, 0.0001)
        ' Geometry comes back in millimetres: h 30 → 300, d 21.3 → 213, a 120 → 1200, b 45 → 450,
        ' co 5.5 → 55 and cu 2.5 → 25. The zero eccentricities stay zero.
        Assert.AreEqual(300, _calcOb.h, 0.0001)
        Assert.AreEqual(213, _calcOb.d, 0.0001)
        Assert.AreEqual(1200, _calcOb.a, 0.0001)
        Assert.AreEqual(450, _calcOb.b, 0.0001)
        Assert.AreEqual(0, _calcOb.c, 0.0001)
        Assert.AreEqual(0, _calcOb.e, 0.0001)
        Assert.AreEqual(55, _calcOb.co, 0.0001)
        Assert.AreEqual(25, _calcOb.cu, 0.0001)
        Assert.AreEqual("C30/37", _calcOb.Concrete)
        Assert.AreEqual(1.26, _calcOb.roh, 0.0001)

        ' Prüfen der Berechnungsergebnisse
        Assert.AreEqual(2556, _calcOb.u0, 0.0001)
        ' The expected u0 of 2556 mm equals 12 × d (12 × 213). The expected u1 exceeds it by
        ' 510.318 mm.
        Assert.AreEqual(3066.31847042925, _calcOb.u1, 0.0001)
        ' ---- Teil 1
        Assert.AreEqual(1.96900316622302, _calcOb.kappa, 0.0001)
        ' The kappa just asserted equals 1 + √(200/213) = 1 + 0.969003 = 1.969003, a size factor
        ' of the form 1 + √(200/d) with d in mm.
        Assert.AreEqual(0.12, _calcOb.CRdc, 0.0001)
        ' vRdc1_m2 and the part-2 value vRdc_a_m2 differ only by the ratio CRdc / CRdc_a = 0.12 /
        ' 0.10, since 0.660811 × 1.2 = 0.792973.
        Assert.AreEqual(0.792972744831702, _calcOb.vRdc1_m2, 0.0001)
        Assert.AreEqual(112.81787023501, _calcOb.min_vRdc_m_crit, 0.0001)
        ' VEd is asserted a second time with the same value. It stays the unfactored 650 kN, not
        ' 650 × 1.5.
        Assert.AreEqual(650, _calcOb.VEd / 1000, 0.0001)
        ' VRdmax is also stored in newtons and so is divided by 1000 as well. 1087.61 kN against
        ' the 650 kN load is a ratio of about 1.67.
        Assert.AreEqual(1087.61306948113, _calcOb.VRdmax / 1000, 0.0001)
        Assert.AreEqual(0.529661362605679, _calcOb.vmin_m2, 0.0001)
        ' ua_req is in millimetres and ties into part 2: 0.660811 × 5079.835 × 213 ≈ 715000 N,
        ' which is the VRdc_a of 715.000 kN asserted there.
        Assert.AreEqual(5079.83476484802, _calcOb.ua_req, 0.0001)
        ' ----------- Punkt 1 min geforderte Flächen
        Assert.AreEqual(747.42168545723, _calcOb.ls_req, 0.0001)
        ' ls_prov equals ls_req exactly. The Arrangement reports the same 747.42 mm again in its
        ' own unit-typed ls_prov further down.
        Assert.AreEqual(747.42168545723, _calcOb.ls_prov, 0.0001)
        ' ---- Teil 2
        Assert.AreEqual(0.1, _calcOb.CRdc_a, 0.0001)
        ' Part 2 keeps the minimum values of part 1: min_vRdc_m_a equals min_vRdc_m_crit (112.818)
        ' and vmin_a_m2 equals vmin_m2 (0.52966). Only the coefficient drops from 0.12 to 0.10.
        Assert.AreEqual(0.660810620693085, _calcOb.vRdc_a_m2, 0.0001)
        Assert.AreEqual(112.81787023501, _calcOb.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(715.000064626104, _calcOb.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.529661362605679, _calcOb.vmin_a_m2, 0.0001)
        ' Mindestmoment
        Assert.AreEqual(0.650538238691624, _calcOb.MinRhoMoments, 0.0001)
        ' MinRhoMoments equals √(0.92 × 0.46) = √0.4232 = 0.65054, the root of the product of the
        ' X and Y values checked next. X is exactly twice Y.
        Assert.AreEqual(0.92, _calcOb.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.46, _calcOb.MinRhoMomentsY, 0.0001)

        ' --------- Punkt 2
        Assert.AreEqual(5, _calcOb.As_Req.Count)
        ' As_Req holds five required areas. The first, 2242.5, is twice each of the next three
        ' (1121.25), and the last, 200.363, is far smaller.
        Assert.AreEqual(2242.5, _calcOb.As_Req(0), 0.0001)
        Assert.AreEqual(1121.25, _calcOb.As_Req(1), 0.0001)
        Assert.AreEqual(1121.25, _calcOb.As_Req(2), 0.0001)
        Assert.AreEqual(1121.25, _calcOb.As_Req(3), 0.0001)
        Assert.AreEqual(200.362886190414, _calcOb.As_Req(4), 0.0001)
        ' AsReq is a separate member with the same five values as As_Req. Checking both catches a
        ' change to only one of them.
        Assert.AreEqual(5, _calcOb.AsReq.Count)
        Assert.AreEqual(2242.5, _calcOb.AsReq(0), 0.0001)
        Assert.AreEqual(1121.25, _calcOb.AsReq(1), 0.0001)
        Assert.AreEqual(1121.25, _calcOb.AsReq(2), 0.0001)
        Assert.AreEqual(1121.25, _calcOb.AsReq(3), 0.0001)
        Assert.AreEqual(200.362886190414, _calcOb.AsReq(4), 0.0001)
        ' The 14 entries form an arithmetic series: they start at As_Req(4) = 200.362886 and rise
        ' by 70.187793 per step. Entry 13 is therefore 200.362886 + 13 × 70.187793 = 1112.804201.
        Assert.AreEqual(14, _calcOb.AsReqUaDelta1cm.Count)
        Assert.AreEqual(200.362886190414, _calcOb.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(270.550679617644, _calcOb.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(340.738473044875, _calcOb.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(410.926266472105, _calcOb.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(481.114059899335, _calcOb.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(551.301853326565, _calcOb.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(621.489646753795, _calcOb.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(691.677440181025, _calcOb.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(761.865233608255, _calcOb.AsReqUaDelta1cm(8), 0.0001)
        Assert.AreEqual(832.053027035485, _calcOb.AsReqUaDelta1cm(9), 0.0001)
        Assert.AreEqual(902.240820462715, _calcOb.AsReqUaDelta1cm(10), 0.0001)
        Assert.AreEqual(972.428613889945, _calcOb.AsReqUaDelta1cm(11), 0.0001)
        Assert.AreEqual(1042.61640731717, _calcOb.AsReqUaDelta1cm(12), 0.0001)
        Assert.AreEqual(1112.80420074441, _calcOb.AsReqUaDelta1cm(13), 0.0001)

        ' Prüfen der Berechnungsergebnisse --> Gitterträger Anordnung
        Assert.AreEqual(28, _calcOb.Arrangement.LatticeGirders.Count)
        ' AsProv pairs index by index with As_Req, and each provided area is the larger one.
        ' 3053.06 covers 2242.5; 1411.34, 2358.49 and 2105.92 each cover 1121.25; and 315.71
        ' covers 200.36.
        Assert.AreEqual(5, _calcOb.Arrangement.AsProv.Count)
        Assert.AreEqual(3053.05849551992, _calcOb.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(1411.34368334712, _calcOb.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(2358.48684421604, _calcOb.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(2105.915334651, _calcOb.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(315.714386956307, _calcOb.Arrangement.AsProv(4), 0.0001)
        ' Prüfen der Berechnungsergebnisse --> Gitterträger Anordnung
        Assert.AreEqual(True, _calcOb.Arrangement.IsAllowableDistanceMaintained)
        ' All three arrangement flags must be true. A run that still places 28 girders but breaks
        ' a distance or area limit fails here.
        Assert.AreEqual(True, _calcOb.Arrangement.IsSuccess)
        Assert.AreEqual(True, _calcOb.Arrangement.IsSufficientReinforcement)
        Assert.AreEqual(747.42168545723, _calcOb.Arrangement.ls_prov.Value(mm), 0.0001)
        ' MaxDistanceZoneC = 199.333 mm is the spacing of the rows near the column. Y = -99.667 to
        ' 99.667 and Y = -99.667 to -299 are both 199.333 apart. MaxDistanceZoneD = 319.5 mm is
        ' 1.5 × d.
        Assert.AreEqual(199.333333333333, _calcOb.Arrangement.MaxDistanceZoneC.Value(mm), 0.0001)
        Assert.AreEqual(319.5, _calcOb.Arrangement.MaxDistanceZoneD.Value(mm), 0.0001)
        ' Both the inner and the outer perimeter are expected as RectangularFk for the
        ' InnerOptions value of 2 set before the run.
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, _calcOb.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, _calcOb.OuterPerimeterType)

        ' Gitterträger:
        ' Sie werden ineinander gesetzt in Folge von ihrer Baugrößte.
        ' Wenn sie gleiche Höhe haben werden sie nach Position angeordnet.
        ' Die grönsten liegen aussen und die kleinsten innen.
        ' Im zweiten Testfall haben alle Gitterträger gleiche Höhe: Also 220
        Assert.AreEqual(-560, _calcOb.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' LatticeGirders is ordered by row Y, from -964.75 up to 99.667. Inside a row the +X
        ' girders come first, from the joint or column face outward, then the -X girders, also
        ' outward. The rows hold 3, 2, 4, 2, 5, 4, 4 and 4 girders, 28 in all.
        Assert.AreEqual(-964.75, _calcOb.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' Girders in a row are chained end to start: girder 0 spans -560 + 800 = 240, where girder
        ' 1 begins. Name carries Height 220 mm as 22 and Length 800 mm as 80.
        Assert.AreEqual(800, _calcOb.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", _calcOb.Arrangement.LatticeGirders(0).Name)

        Assert.AreEqual(240, _calcOb.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-964.75, _calcOb.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, _calcOb.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", _calcOb.Arrangement.LatticeGirders(1).Name)

        ' The -X girders start at -600 and run left, so girder 2 covers -600 to -1000. The 40 mm
        ' between -600 and -560 stays free as the joint.
        Assert.AreEqual(-600, _calcOb.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-964.75, _calcOb.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, _calcOb.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400, _calcOb.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", _calcOb.Arrangement.LatticeGirders(2).Name)

        ' Second row at Y = -884.75, 80 mm above the first. Its two +X girders reach 240 + 600 =
        ' 840, and it has no -X girder.
        Assert.AreEqual(-560, _calcOb.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-884.75, _calcOb.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(800, _calcOb.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", _calcOb.Arrangement.LatticeGirders(3).Name)

        Assert.AreEqual(240, _calcOb.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-884.75, _calcOb.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, _calcOb.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", _calcOb.Arrangement.LatticeGirders(4).Name)

        ' Row Y = -725 lies 159.75 (0.75 × d) above the previous one. The +X side runs -560 → 240
        ' → 1040 → 1440 with girders of 800, 800 and 400. The -X side has one 800 girder reaching
        ' -1400.
        Assert.AreEqual(-560, _calcOb.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, _calcOb.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(800, _calcOb.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", _calcOb.Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(240, _calcOb.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, _calcOb.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(800, _calcOb.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", _calcOb.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(1040, _calcOb.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, _calcOb.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, _calcOb.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", _calcOb.Arrangement.LatticeGirders(7).Name)

        Assert.AreEqual(-600, _calcOb.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-725, _calcOb.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, _calcOb.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(800, _calcOb.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", _calcOb.Arrangement.LatticeGirders(8).Name)

        ' Row Y = -565.25 is again 159.75 further in and holds only two +X girders, ending at 840.
        Assert.AreEqual(-560, _calcOb.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-565.25, _calcOb.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(800, _calcOb.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", _calcOb.Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(240, _calcOb.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-565.25, _calcOb.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600, _calcOb.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", _calcOb.Arrangement.LatticeGirders(10).Name)

        ' Row Y = -405.5 has five girders. The +X side runs -560 → 240 → 1040 → 1640 (800, 800,
        ' 600), and the -X side runs -600 → -1200 → -1600 (600, 400).
        Assert.AreEqual(-560, _calcOb.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, _calcOb.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(800, _calcOb.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", _calcOb.Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(240, _calcOb.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, _calcOb.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800, _calcOb.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", _calcOb.Arrangement.LatticeGirders(12).Name)

        Assert.AreEqual(1040, _calcOb.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, _calcOb.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600, _calcOb.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", _calcOb.Arrangement.LatticeGirders(13).Name)

        Assert.AreEqual(-600, _calcOb.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, _calcOb.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, _calcOb.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600, _calcOb.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", _calcOb.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(-1200, _calcOb.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(-405.5, _calcOb.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, _calcOb.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400, _calcOb.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", _calcOb.Arrangement.LatticeGirders(15).Name)

        ' Row Y = -299 is only 106.5 (0.5 × d) above the previous row. The +X side uses three 600
        ' girders from -560 to 1240, and the -X side one 600 girder to -1200.
        Assert.AreEqual(-560, _calcOb.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, _calcOb.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, _calcOb.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", _calcOb.Arrangement.LatticeGirders(16).Name)

        Assert.AreEqual(40, _calcOb.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, _calcOb.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600, _calcOb.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", _calcOb.Arrangement.LatticeGirders(17).Name)

        Assert.AreEqual(640, _calcOb.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, _calcOb.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600, _calcOb.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", _calcOb.Arrangement.LatticeGirders(18).Name)

        Assert.AreEqual(-600, _calcOb.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(-299, _calcOb.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, _calcOb.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, _calcOb.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(600, _calcOb.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", _calcOb.Arrangement.LatticeGirders(19).Name)

        ' From here the girders lie in front of the column. They start at the column faces X =
        ' ±600 instead of at the joint and run 600, then 400, out to ±1600. Only these girders
        ' have IsFrontOfColumn and IsIncludingDiagonals true.
        Assert.AreEqual(600, _calcOb.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(-99.6666666666667, _calcOb.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600, _calcOb.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", _calcOb.Arrangement.LatticeGirders(20).Name)

        Assert.AreEqual(1200, _calcOb.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(-99.6666666666667, _calcOb.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(21).IsIncludingDiagonals)

        Assert.AreEqual(400, _calcOb.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", _calcOb.Arrangement.LatticeGirders(21).Name)

        ' The -X side in front of the column mirrors the +X side: a 600 girder from -600 to -1200,
        ' then a 400 girder from -1200 to -1600.
        Assert.AreEqual(-600, _calcOb.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(-99.6666666666667, _calcOb.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, _calcOb.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(22).IsIncludingDiagonals)

        Assert.AreEqual(600, _calcOb.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", _calcOb.Arrangement.LatticeGirders(22).Name)

        Assert.AreEqual(-1200, _calcOb.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(-99.6666666666667, _calcOb.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, _calcOb.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(400, _calcOb.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", _calcOb.Arrangement.LatticeGirders(23).Name)

        ' The last four girders repeat the Y = -99.667 row mirrored to Y = +99.667, with the same
        ' X values, lengths, names and flags.
        Assert.AreEqual(600, _calcOb.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, _calcOb.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(24).IsIncludingDiagonals)

        Assert.AreEqual(600, _calcOb.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", _calcOb.Arrangement.LatticeGirders(24).Name)

        Assert.AreEqual(1200, _calcOb.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, _calcOb.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, _calcOb.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(25).IsIncludingDiagonals)

        Assert.AreEqual(400, _calcOb.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", _calcOb.Arrangement.LatticeGirders(25).Name)

        Assert.AreEqual(-600, _calcOb.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, _calcOb.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, _calcOb.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600, _calcOb.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", _calcOb.Arrangement.LatticeGirders(26).Name)

        Assert.AreEqual(-1200, _calcOb.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(99.6666666666667, _calcOb.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1, _calcOb.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(0, _calcOb.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(220, _calcOb.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, _calcOb.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400, _calcOb.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 40", _calcOb.Arrangement.LatticeGirders(27).Name)

        ' This is the second result source. HDBMain.Results must implement IETAMultipleResults, or
        ' the CType throws. Items 0 to 8 are each checked with the same fourteen members.
        With CType(HDBMain.Results, Pririra.Contracts.IETAMultipleResults).BoundProofList
            ' Für Zone 1 von Zone x.b bis uEnd ist: Au = u-uStart
            Assert.AreEqual(319.5, .Item(0).lu.Value(mm), 0.0001)
            ' Each full zone is b = 159.75 mm wide (0.75 × 213), and lu grows by that width from
            ' 319.5 in zone 1 to 1437.75 in zone 8.
            Assert.AreEqual(159.75, .Item(0).b.Value(mm), 0.0001)
            ' u is the midpoint of uStart and uEnd: (2480.804 + 2982.674) / 2 = 2731.739. uEnd −
            ' uStart equals π × b = π × 159.75 = 501.869, and each zone's uStart is the previous
            ' zone's uEnd.
            Assert.AreEqual(2731.73885282194, .Item(0).u.Value(mm), 0.0001)
            Assert.AreEqual(2480.80413961645, .Item(0).uStart.Value(mm), 0.0001)
            Assert.AreEqual(2982.67356602742, .Item(0).uEnd.Value(mm), 0.0001)
            ' Au fits u × b converted to m²: 2731.739 mm × 159.75 mm = 436395 mm², or 0.436395 m².
            Assert.AreEqual(0.436395281738305, .Item(0).Au.Value(Surface.m2), 0.0001)
            ' veda, ved and vede fall across a zone. In zones 1 to 4, and again in zones 5 to 9,
            ' each veda equals the previous zone's vede, so 1.978098 ends zone 1 and starts zone
            ' 2.
            Assert.AreEqual(2.38919591046763, .Item(0).veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(2.16499315994629, .Item(0).ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.97809770288456, .Item(0).vede.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_c (0.45333), vRd_sy_MT (0.26565) and vRd_sy_ZT_1m (0.20155) are the same in
            ' every zone. Only vRd_sy_HDB and the ZT requirement change from zone to zone.
            Assert.AreEqual(0.453333333333333, .Item(0).vRd_c.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.97830088519207, .Item(0).vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .Item(0).vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .Item(0).vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            ' The requirement stays 0 while the other resistances exceed ved. Here 0.45333 +
            ' 1.97830 + 0.26565 is well above 2.16499.
            Assert.AreEqual(0, .Item(0).req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .Item(0).req_Distance_ZT.Value(mm), 0.0001)

            ' Für Zone 2 von x.b bis u0.b ist: Au = u-uStart
            Assert.AreEqual(479.25, .Item(1).lu.Value(mm), 0.0001)
            Assert.AreEqual(159.75, .Item(1).b.Value(mm), 0.0001)
            Assert.AreEqual(3233.60827923291, .Item(1).u.Value(mm), 0.0001)
            Assert.AreEqual(2982.67356602742, .Item(1).uStart.Value(mm), 0.0001)
            Assert.AreEqual(3484.54299243839, .Item(1).uEnd.Value(mm), 0.0001)
            Assert.AreEqual(0.516568922607457, .Item(1).Au.Value(Surface.m2), 0.0001)
            Assert.AreEqual(1.97809770288456, .Item(1).veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.81982416909253, .Item(1).ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.68398904975199, .Item(1).vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.453333333333333, .Item(1).vRd_c.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(2.3054526145065, .Item(1).vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .Item(1).vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .Item(1).vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .Item(1).req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .Item(1).req_Distance_ZT.Value(mm), 0.0001)

            ' Für Zone 3 von u0.b bis x.c ist: Au = u-uStart
            Assert.AreEqual(639, .Item(2).lu.Value(mm), 0.0001)
            Assert.AreEqual(159.75, .Item(2).b.Value(mm), 0.0001)
            Assert.AreEqual(3735.47770564388, .Item(2).u.Value(mm), 0.0001)
            Assert.AreEqual(3484.54299243839, .Item(2).uStart.Value(mm), 0.0001)
            Assert.AreEqual(3986.41241884936, .Item(2).uEnd.Value(mm), 0.0001)
            Assert.AreEqual(0.596742563476609, .Item(2).Au.Value(Surface.m2), 0.0001)
            Assert.AreEqual(1.68398904975199, .Item(2).veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.56607037133863, .Item(2).ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.46268474812113, .Item(2).vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.453333333333333, .Item(2).vRd_c.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.8411317251381, .Item(2).vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .Item(2).vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .Item(2).vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .Item(2).req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .Item(2).req_Distance_ZT.Value(mm), 0.0001)

            ' Für Zone 4 von x.c bis uEnd ist: Au = u-uStart
            Assert.AreEqual(798.75, .Item(3).lu.Value(mm), 0.0001)
            Assert.AreEqual(159.75, .Item(3).b.Value(mm), 0.0001)
            Assert.AreEqual(4237.34713205485, .Item(3).u.Value(mm), 0.0001)
            Assert.AreEqual(3986.41241884936, .Item(3).uStart.Value(mm), 0.0001)
            Assert.AreEqual(4488.28184526033, .Item(3).uEnd.Value(mm), 0.0001)
            Assert.AreEqual(0.676916204345762, .Item(3).Au.Value(Surface.m2), 0.0001)
            Assert.AreEqual(1.46268474812113, .Item(3).veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.37125024763754, .Item(3).ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.28976234900943, .Item(3).vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.453333333333333, .Item(3).vRd_c.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.49484916396603, .Item(3).vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .Item(3).vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .Item(3).vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .Item(3).req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .Item(3).req_Distance_ZT.Value(mm), 0.0001)

            ' Für Zone 5 von x.a bis uEnd ist: Au = u-uStart
            Assert.AreEqual(958.5, .Item(4).lu.Value(mm), 0.0001)
            Assert.AreEqual(159.75, .Item(4).b.Value(mm), 0.0001)
            Assert.AreEqual(4739.21655846582, .Item(4).u.Value(mm), 0.0001)
            Assert.AreEqual(4488.28184526033, .Item(4).uStart.Value(mm), 0.0001)
            Assert.AreEqual(4990.1512716713, .Item(4).uEnd.Value(mm), 0.0001)
            Assert.AreEqual(0.757089845214914, .Item(4).Au.Value(Surface.m2), 0.0001)
            ' Zone 5 breaks the chain: its veda of 1.096668 is lower than zone 4's vede of
            ' 1.289762. Zones 5 to 9 link up again after that.
            Assert.AreEqual(1.09666803802054, .Item(4).veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(1.03449397814954, .Item(4).ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.978360742955524, .Item(4).vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.453333333333333, .Item(4).vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' vRd_sy_HDB drops to 0.33857 here. Still, 0.45333 + 0.33857 + 0.26565 = 1.05755
            ' exceeds ved = 1.03449, and the requirement stays 0.
            Assert.AreEqual(0.338570314603202, .Item(4).vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .Item(4).vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .Item(4).vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .Item(4).req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .Item(4).req_Distance_ZT.Value(mm), 0.0001)

            ' Für Zone 6 von x.a bis uEnd ist: Au = u-uStart
            Assert.AreEqual(1118.25, .Item(5).lu.Value(mm), 0.0001)
            Assert.AreEqual(159.75, .Item(5).b.Value(mm), 0.0001)
            Assert.AreEqual(5241.08598487679, .Item(5).u.Value(mm), 0.0001)
            Assert.AreEqual(4990.1512716713, .Item(5).uStart.Value(mm), 0.0001)
            Assert.AreEqual(5492.02069808227, .Item(5).uEnd.Value(mm), 0.0001)
            Assert.AreEqual(0.837263486084066, .Item(5).Au.Value(Surface.m2), 0.0001)
            Assert.AreEqual(0.978360742955524, .Item(5).veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.927400657716747, .Item(5).ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.880904626653124, .Item(5).vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.453333333333333, .Item(5).vRd_c.Value(Distributedload.N_mm2), 0.0001)
            ' From zone 6 on, vRd_sy_HDB is 0, and a nonzero ZT requirement appears.
            Assert.AreEqual(0, .Item(5).vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .Item(5).vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .Item(5).vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            ' The value fits ved − vRd_c − vRd_sy_MT = 0.927401 − 0.453333 − 0.265647 = 0.208421.
            ' Together with it, req_Distance_ZT becomes 600 mm, while it is 0 in every zone
            ' without a requirement.
            Assert.AreEqual(0.208420725079065, .Item(5).req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(600, .Item(5).req_Distance_ZT.Value(mm), 0.0001)

            ' Für Zone 7 von x.a bis uEnd ist: Au = u-uStart
            Assert.AreEqual(1278, .Item(6).lu.Value(mm), 0.0001)
            Assert.AreEqual(159.75, .Item(6).b.Value(mm), 0.0001)
            Assert.AreEqual(5742.95541128776, .Item(6).u.Value(mm), 0.0001)
            Assert.AreEqual(5492.02069808227, .Item(6).uStart.Value(mm), 0.0001)
            Assert.AreEqual(5993.89012449324, .Item(6).uEnd.Value(mm), 0.0001)
            Assert.AreEqual(0.91743712695322, .Item(6).Au.Value(Surface.m2), 0.0001)
            Assert.AreEqual(0.880904626653124, .Item(6).veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.838287487906018, .Item(6).ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.799062071018124, .Item(6).vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.453333333333333, .Item(6).vRd_c.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .Item(6).vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .Item(6).vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .Item(6).vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            ' Same relation: 0.838287 − 0.453333 − 0.265647 = 0.119307.
            Assert.AreEqual(0.119307555268337, .Item(6).req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(600, .Item(6).req_Distance_ZT.Value(mm), 0.0001)

            ' Für Zone 8 von x.a bis uEnd ist: Au = u-uStart
            Assert.AreEqual(1437.75, .Item(7).lu.Value(mm), 0.0001)
            Assert.AreEqual(159.75, .Item(7).b.Value(mm), 0.0001)
            Assert.AreEqual(6244.82483769872, .Item(7).u.Value(mm), 0.0001)
            Assert.AreEqual(5993.89012449324, .Item(7).uStart.Value(mm), 0.0001)
            Assert.AreEqual(6495.75955090421, .Item(7).uEnd.Value(mm), 0.0001)
            Assert.AreEqual(0.997610767822371, .Item(7).Au.Value(Surface.m2), 0.0001)
            Assert.AreEqual(0.799062071018124, .Item(7).veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.762819509076052, .Item(7).ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.729214114168559, .Item(7).vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.453333333333333, .Item(7).vRd_c.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .Item(7).vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .Item(7).vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .Item(7).vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            ' Same relation: 0.762820 − 0.718980 = 0.043840, the smallest positive requirement in
            ' the list.
            Assert.AreEqual(0.0438395764383698, .Item(7).req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(600, .Item(7).req_Distance_ZT.Value(mm), 0.0001)

            ' Für Zone 9 von x.a bis uEnd ist: Au = u-uStart
            Assert.AreEqual(1543.16, .Item(8).lu.Value(mm), 0.0001)
            ' Zone 9 is narrower, with b = 51.07 mm. Still uEnd − uStart = π × 51.07 = 160.441,
            ' and Au = 6575.980 × 51.07 = 335835 mm², so it follows the same relations as the full
            ' zones.
            Assert.AreEqual(51.0700000000002, .Item(8).b.Value(mm), 0.0001)
            Assert.AreEqual(6575.98011931362, .Item(8).u.Value(mm), 0.0001)
            Assert.AreEqual(6495.75955090421, .Item(8).uStart.Value(mm), 0.0001)
            Assert.AreEqual(6656.20068772304, .Item(8).uEnd.Value(mm), 0.0001)
            Assert.AreEqual(0.335835304693348, .Item(8).Au.Value(Surface.m2), 0.0001)
            Assert.AreEqual(0.729214114168559, .Item(8).veda.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.718977957173398, .Item(8).ved.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.708972278328555, .Item(8).vede.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.453333333333333, .Item(8).vRd_c.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .Item(8).vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .Item(8).vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .Item(8).vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
            ' Here ved = 0.718978 is just below vRd_c + vRd_sy_MT = 0.718980, a difference of
            ' −0.000002. The requirement and the distance are both 0, not negative.
            Assert.AreEqual(0, .Item(8).req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .Item(8).req_Distance_ZT.Value(mm), 0.0001)
        End With
    End Sub

#End Region

End Class
