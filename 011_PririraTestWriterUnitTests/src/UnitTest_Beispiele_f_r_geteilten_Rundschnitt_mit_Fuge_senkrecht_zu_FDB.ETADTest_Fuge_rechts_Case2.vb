' Sets up one punching-shear case to the ETAD design code and checks the whole calculation result
' against fixed numbers. The case has horizontal lattice girders, a 4 cm joint perpendicular to
' them aligned right and top, a column flagged as an edge on its upper side, and a composite slab.
' All inputs go into one HDBPosition, which is handed to the view controller as its model before
' Calculation.Start runs. The EU static calculation is then taken from the multiple-calculation
' strategy. The assertions check, in order, the converted inputs, the resistances, the required
' and provided reinforcement per side, each of the 28 placed lattice girders, and the first eight
' bond proofs read back from hdbP.Results; every floating-point check allows an absolute deviation
' of 0.0001.
#Region "Imports"

Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports SellaVia.Measurement.Linear
Imports SellaVia.Measurement.Distributedload
Imports SellaVia.Measurement.Pointload
Imports SellaVia.Measurement.Surface
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project
Imports Microsoft.VisualStudio.TestTools.UnitTesting

#End Region ' Imports

Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB

  ''' <summary>
  ''' Builds every input on a new position, runs the calculation once and asserts its outputs. Most
  ''' expected values below are derived from several of the inputs set here, so changing any single
  ''' input shifts many assertions at once.
  ''' </summary>
  <TestMethod()>
  Public Sub ETADTest_Fuge_rechts_Case2()

    ' A fresh position object. Every input this case relies on is set explicitly below rather than
    ' left at the object's defaults.
    Dim hdbP = New HDBPosition()

    ' The design code is chosen by string. The result checks further down are those of the ETA
    ' calculation.
    hdbP.Common.DesignCode = "ETAD"
    ' UnitCase 2 corresponds to the "Case 2" block of assertions after the calculation run.
    hdbP.Common.UnitCase = 2
    hdbP.Common.Product = EProduct.Pririra

    'Pririraträgerrichtung  ETA-15/0188: Verbund¬platte, Regelung 2.7
    hdbP.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
    'Last aufzubringen ab
    hdbP.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
    'Fugen parallel zum Pririraträger
    hdbP.Pririra.JointParallelToFDB = False
    'Fugen senkrecht zum Pririraträger (nur ETAD)
    hdbP.Pririra.JointPerpendicularToFDB = True
    ' Entered in cm and paired with the Manual input option for the upper loop of diagonals, which
    ' is set further down.
    hdbP.Pririra.UpperLoopOfDiagonals.Value(cm) = 5.0
    'Schubnachweis für die Transportfuge (nur ETAD)
    hdbP.Pririra.VerificationOfShear = True
    'Abstand zur Stütze seitlich (nur ETAD)
    hdbP.Pririra.DistanceBesideColumn.Value(cm) = 3.9
    'Abstand zur Stütze senkrecht zur Lastaufbringungsrichtung (nur ETAD)
    hdbP.Pririra.DistanceToFaceOfColumn.Value(cm) = 0.0
    ' The girder lengths span 40 to 80 cm. The placed girders asserted later come out at 400, 600
    ' and 800 mm, all inside this range.
    hdbP.Pririra.MinLatticeGirderLength.Value(cm) = 40
    hdbP.Pririra.MaxLatticeGirderLength.Value(cm) = 80
    hdbP.Pririra.ArrangeFdbIIConstructively = False
    'Anordnungsstrategie (nur ETAD)
    hdbP.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
    ' With staggering off, each girder row behind the column has its ends at X = 560 and X = 600
    ' mm, in the arrangement asserted later.
    hdbP.Pririra.ElementStaggering = False
    'Zusätzliche Direkteinlage (nur ETAD)
    hdbP.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Right
    'Zusätzliche Direkteinlage (nur ETAD)
    hdbP.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
    ' The 4 cm joint width is 40 mm, which is the gap between girder ends at X = 560 and X = 600
    ' in several rows of the arrangement checked below.
    hdbP.Pririra.JointWidth.Value(cm) = 4.0
    hdbP.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
    hdbP.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
    ' 500 MN/m² is the same stress as 500 N/mm², the unit the bond proof results are read in.
    hdbP.Pririra.YieldStrengthFyk.Value(MN_m2) = 500.0
    'Streckgrenze des Elementstahls (nur ETAD)
    hdbP.Pririra.YieldStrengthFykFDBII.Value(MN_m2) = 500.0

    hdbP.Pririra.DiameterTransverseReinforcement.Value(mm) = 8.0
    ' Bar diameters are given in mm, while most geometry above and below is entered in cm.
    hdbP.Pririra.DiameterLongitudinalReinforcement.Value(mm) = 12.0

    '   Plattendicke
    hdbP.Geometry.Slab.h.Value(cm) = 30.0
    '   statische Nutzhöhe
    hdbP.Geometry.Slab.dm.Value(cm) = 21.3

    '   Stützenbreite Richtung FDB
    hdbP.Geometry.Column.a.Value(cm) = 120.0
    '   Stützenbreite senkrecht zur Richtung FDB
    hdbP.Geometry.Column.b.Value(cm) = 45.0
    '   Verschiebung des Stützenmittelpunkts in Richtung FDB
    hdbP.Geometry.Column.c.Value(cm) = 0.0
    '   Verschiebung des Stützenmittelpunkts senkrecht zur Richtung FDB
    hdbP.Geometry.Column.e.Value(cm) = 0.0
    '   Randstütze links
    hdbP.Geometry.Column.IsEdgeLeft = False
    '   Randstütze rechts
    hdbP.Geometry.Column.IsEdgeRight = False
    '   Randstütze oben
    hdbP.Geometry.Column.IsEdgeUp = True
    '   Randstütze unten
    hdbP.Geometry.Column.IsEdgeDown = False
    '   Automatische Einflussflächenanpassung
    hdbP.Geometry.Column.IsAutoInfluence = True
    '   Eindringtiefe Pririraträger
    hdbP.Geometry.Column.PenetrationDepth.Value(cm) = 0.0
    '   Lichte Stützweite in Richtung FDB
    hdbP.Geometry.Slab.LX(cm) = 600.0
    '   Lichte Stützweite senkrecht zur Richtung FDB
    hdbP.Geometry.Slab.LY(cm) = 600.0
    '   Auflagerung
    hdbP.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

    '   Querkraft
    hdbP.Loads.StaticLoad.VEd.Value(kN) = 650.0
    '   Lastzuwachs
    hdbP.Loads.StaticLoad.LoadIncreasePercent = 40.0

    '   Verstärkungsbewehrung Querkraft - Berechnung
    hdbP.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
    ' CType raises InvalidCastException unless RhoProvider is a rhoSimple. With the Ratio input
    ' option the test therefore only proceeds when that provider type is present. The ratio 1.26
    ' is read back later as Calc.roh.
    CType(hdbP.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
    '   Obere Bewehrungslage
    hdbP.Geometry.Slab.Co.Value(cm) = 5.5
    '   Untere Bewehrungslage
    hdbP.Geometry.Slab.Cu.Value(cm) = 2.5
    '   Betonsorte
    hdbP.Geometry.Slab.Concrete = "C30/37"

    ' The string "auto" leaves the anchor and element choices to the calculation.
    hdbP.Arrangement.AnchorChoice = "auto"

    '-------- fdbIIbyCombination 
    hdbP.Arrangement.Combinations.IsSpecialArrangement = False
    hdbP.Arrangement.Combinations.ElementsArrangement = "auto"

    '-------- fdbFillingArrangement 
    hdbP.Arrangement.Art = HDBArt.Undefiniert

    ' The bond proof settings below are made through this interface reference. The bond proof
    ' results are read from hdbP.Results at the end of the test.
    Dim BondProof As IBondProofPririra = hdbP.Pririra.BondProof
    BondProof.DeductibleLoad.Value(kN_m2) = 10.125

    'Im Verbund zu berechnende Rippen-ID
    Dim aFDB As ILatticeGirderProperties = BondProof.AssemblingLatticeGirderProperties
    aFDB.BottomChord.Value(mm) = 6
    aFDB.Diagonal.Value(mm) = 6
    aFDB.TopChord.Value(mm) = 10
    aFDB.Height.Value(mm) = 110
    aFDB.Type = ELatticeGirderType.E

    ' The girder distance is given in mm, unlike the slab and column geometry, which is set in cm.
    BondProof.AssemblingGirderDistance.Value(mm) = 500

    'Zusätzliche Rippen-ID (auch mit Rollbügel)
    Dim addFDB As ILatticeGirderProperties = BondProof.AdditionalLatticeGirderProperties
    ' A second girder definition with its own chord, diagonal and height values and type EQ, set
    ' alongside the assembling girder above.
    addFDB.BottomChord.Value(mm) = 5
    addFDB.Diagonal.Value(mm) = 7
    addFDB.TopChord.Value(mm) = 5
    addFDB.Height.Value(mm) = 120
    addFDB.Type = ELatticeGirderType.EQ

    ' GetCalcOption(Of IPerimeterOption) looks the option up by its interface type. Both perimeter
    ' types asserted later come out as RectangularFk.
    hdbP.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2
    ' The model is handed over only after all inputs are set. Start follows, and every assertion
    ' below reads state produced by that run, through Calc or through hdbP.Results.
    CType(ViewController, IController).Model = hdbP


    Calculation.Start()
    ' This is a double cast. The strategy must be a MultipleCalculation and its StaticCalculation
    ' a CalculationEU, otherwise CType throws and the test fails before any assertion.
    Dim Calc = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

    ''--------Case 2--------

    ' nach ETA
    Assert.AreEqual(650.0, Calc.VEd / (1000.0), 0.0001)
    ' The factor follows from the 40 percent load increase set above: 1 + 40 / 100 = 1.4.
    Assert.AreEqual(1.4, Calc.BetaFactor, 0.0001)
    ' The calculation reports geometry in mm. For example, h 30 cm becomes 300, dm 21.3 cm becomes
    ' d 213, the 120 × 45 cm column becomes a 1200 and b 450, and the covers 5.5 and 2.5 cm become
    ' co 55 and cu 25.
    Assert.AreEqual(300.0, Calc.h, 0.0001)
    Assert.AreEqual(213.0, Calc.d, 0.0001)
    Assert.AreEqual(1200.0, Calc.a, 0.0001)
    Assert.AreEqual(450.0, Calc.b, 0.0001)
    Assert.AreEqual(0.0, Calc.c, 0.0001)
    Assert.AreEqual(0.0, Calc.e, 0.0001)
    Assert.AreEqual(55.0, Calc.co, 0.0001)
    Assert.AreEqual(25.0, Calc.cu, 0.0001)
    ' A string comparison, so the concrete name must come back exactly as entered.
    Assert.AreEqual("C30/37", Calc.Concrete)
    'StateVariableTests 2020-11-19

    '' erste einlagige runde Momentenlinie (da keine Feldbewehrung exisitert)
    Assert.AreEqual(1.26, Calc.roh, 0.0001)

    ' These are perimeter lengths in mm. Together with kappa they are pinned to the full precision
    ' the calculation produces.
    Assert.AreEqual(2556.0, Calc.u0, 0.0001)
    Assert.AreEqual(3066.31847042925, Calc.u1, 0.0001)
    Assert.AreEqual(1.96900316622302, Calc.kappa, 0.0001)

    ' The coefficient 0.12 here and 0.1 for the outer section further down set the ratio of the
    ' two concrete resistances. For example, 0.792972744831702 / 0.660810620693085 = 1.2 = 0.12 /
    ' 0.10.
    Assert.AreEqual(0.12, Calc.CRdc, 0.0001)
    Assert.AreEqual(0.792972744831702, Calc.vRdc1_m2, 0.0001)
    Assert.AreEqual(112.81787023501, Calc.min_vRdc_m_crit, 0.0001)

    ' VEd is checked a second time. It is held in N and divided by 1000 for the kN comparison, as
    ' are VRdmax and VRdc_a.
    Assert.AreEqual(650.0, Calc.VEd / (1000.0), 0.0001)
    ' A VRdmax of 1087.61 kN lies above the VEd of 650 kN.
    Assert.AreEqual(1087.61306948113, Calc.VRdmax / (1000.0), 0.0001)
    Assert.AreEqual(0.529661362605679, Calc.vmin_m2, 0.0001)
    ' ua_req, in mm, is tied to the outer resistance: 0.660810620693085 × 5079.83476484802 × 213 ≈
    ' 715000 N, which is the VRdc_a asserted below.
    Assert.AreEqual(5079.83476484802, Calc.ua_req, 0.0001)
    ' Required and provided spacing are equal here. The same 747.42 mm is asserted again on
    ' Calc.Arrangement.ls_prov in mm.
    Assert.AreEqual(747.42168545723, Calc.ls_req, 0.0001)
    Assert.AreEqual(747.42168545723, Calc.ls_prov, 0.0001)
    ' The minimum resistance and the minimum shear value of the outer section equal those of the
    ' critical section (112.81787023501 and 0.529661362605679).
    Assert.AreEqual(0.1, Calc.CRdc_a, 0.0001)
    Assert.AreEqual(0.660810620693085, Calc.vRdc_a_m2, 0.0001)
    Assert.AreEqual(112.81787023501, Calc.min_vRdc_m_a, 0.0001)
    ' 715.000064626104 kN equals 1.1 × 650 kN to within 0.0001 kN. It is the product vRdc_a_m2 ×
    ' ua_req × d expressed in kN.
    Assert.AreEqual(715.000064626104, Calc.VRdc_a / (1000.0), 0.0001)
    Assert.AreEqual(0.529661362605679, Calc.vmin_a_m2, 0.0001)

    'StateVariableTests 2020-11-19
    Assert.AreEqual(0.650538238691624, Calc.MinRhoMoments, 0.0001)
    ' MinRhoMoments is numerically the geometric mean of the two directions: √(0.92 × 0.46) =
    ' √0.4232 ≈ 0.650538.
    Assert.AreEqual(0.92, Calc.MinRhoMomentsX, 0.0001)
    Assert.AreEqual(0.46, Calc.MinRhoMomentsY, 0.0001)

    ' There are five entries, indices 0 to 4, labelled by the trailing comments as right, left,
    ' top, bottom and remainder.
    Assert.AreEqual(5, Calc.As_Req.Count)
    ''as_req [mm2]
    Assert.AreEqual(2093.0, Calc.As_Req(0), 0.0001)                 'r = 4 mal 12 + 1 mal 10
    ' The right side needs exactly twice each of the other three sides: 2 × 1046.5 = 2093. The
    ' four sides together come to 5232.5 mm².
    Assert.AreEqual(1046.5, Calc.As_Req(1), 0.0001)                 'l = 2 mal 10
    Assert.AreEqual(1046.5, Calc.As_Req(2), 0.0001)                 'o 
    Assert.AreEqual(1046.5, Calc.As_Req(3), 0.0001)                 'u
    ' This remainder area reappears as entry 0 of AsReqUaDelta1cm.
    Assert.AreEqual(187.005360444387, Calc.As_Req(4), 0.0001)       'Restfläche

    ' AsReq must hold the same five values as As_Req, index for index. Both lists are asserted, so
    ' a divergence in either one fails the test.
    Assert.AreEqual(5, Calc.AsReq.Count)
    ''AsReq 
    Assert.AreEqual(2093.0, Calc.AsReq(0), 0.0001)       'R
    Assert.AreEqual(1046.5, Calc.AsReq(1), 0.0001)       'L
    Assert.AreEqual(1046.5, Calc.AsReq(2), 0.0001)      'O
    Assert.AreEqual(1046.5, Calc.AsReq(3), 0.0001)     'U
    Assert.AreEqual(187.005360444387, Calc.AsReq(4), 0.0001)           'Res


    ' There are 14 entries for offsets of 0 to 13 cm. Entry 0 equals AsReq(4), and each further
    ' centimetre adds the same 65.508607198748 mm². For example, 187.005360444387 +
    ' 65.508607198748 = 252.513967643135.
    Assert.AreEqual(14, Calc.AsReqUaDelta1cm.Count)
    ''AsReqUaProv
    Assert.AreEqual(187.005360444387, Calc.AsReqUaDelta1cm(0), 0.0001) 'delta_0.0cm 
    Assert.AreEqual(252.513967643135, Calc.AsReqUaDelta1cm(1), 0.0001) 'delta_1.0cm 
    Assert.AreEqual(318.022574841883, Calc.AsReqUaDelta1cm(2), 0.0001) 'delta_2.0cm 
    Assert.AreEqual(383.531182040631, Calc.AsReqUaDelta1cm(3), 0.0001) 'delta_3.0cm 
    Assert.AreEqual(449.039789239379, Calc.AsReqUaDelta1cm(4), 0.0001) 'delta_4.0cm 
    Assert.AreEqual(514.548396438127, Calc.AsReqUaDelta1cm(5), 0.0001) 'delta_5.0cm 
    Assert.AreEqual(580.057003636875, Calc.AsReqUaDelta1cm(6), 0.0001) 'delta_6.0cm 
    Assert.AreEqual(645.565610835623, Calc.AsReqUaDelta1cm(7), 0.0001) 'delta_7.0cm 
    Assert.AreEqual(711.074218034371, Calc.AsReqUaDelta1cm(8), 0.0001) 'delta_8.0cm 
    Assert.AreEqual(776.582825233119, Calc.AsReqUaDelta1cm(9), 0.0001) 'delta_9.0cm 
    Assert.AreEqual(842.091432431867, Calc.AsReqUaDelta1cm(10), 0.0001) 'delta_10.0cm 
    Assert.AreEqual(907.600039630615, Calc.AsReqUaDelta1cm(11), 0.0001) 'delta_11.0cm 
    Assert.AreEqual(973.108646829363, Calc.AsReqUaDelta1cm(12), 0.0001) 'delta_12.0cm 
    ' The last step of the linear series is 187.005360444387 + 13 × 65.508607198748 =
    ' 1038.61725402811.
    Assert.AreEqual(1038.61725402811, Calc.AsReqUaDelta1cm(13), 0.0001) 'delta_13.0cm 

    ' Bauliche Durchbildung
    Assert.AreEqual(28, Calc.Arrangement.LatticeGirders.Count)
    ' Read index by index against AsReq, each provided area exceeds the requirement: 3053.06 >
    ' 2093, 1411.34 > 1046.5, 2358.49 > 1046.5, 2105.92 > 1046.5 and 315.71 > 187.01. This matches
    ' the sufficiency flag asserted True below.
    Assert.AreEqual(5, Calc.Arrangement.AsProv.Count)
    '   Vorhandene Querkraftbewehrung im Schnitt
    Assert.AreEqual(3053.05849551992, Calc.Arrangement.AsProv(0), 0.0001)
    Assert.AreEqual(1411.34368334712, Calc.Arrangement.AsProv(1), 0.0001)
    Assert.AreEqual(2358.48684421604, Calc.Arrangement.AsProv(2), 0.0001)
    Assert.AreEqual(2105.915334651, Calc.Arrangement.AsProv(3), 0.0001)
    Assert.AreEqual(315.714386956307, Calc.Arrangement.AsProv(4), 0.0001)
    ' All three arrangement flags must be True for this case.
    Assert.AreEqual(True, Calc.Arrangement.IsAllowableDistanceMaintained)
    Assert.AreEqual(True, Calc.Arrangement.IsSuccess)
    Assert.AreEqual(True, Calc.Arrangement.IsSufficientReinforcement)
    '   Vorhandener Abstand in Umfangsrichtung im Bereich mit ständiger Vergrößerung der Schubbeanspruchung
    Assert.AreEqual(747.42168545723, Calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
    '   Maximaler Abstand innerhalb von Randzone c
    Assert.AreEqual(199.333333333333, Calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
    '   Maximaler Abstand innerhalb von Randzone d
    Assert.AreEqual(319.5, Calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
    '   Typ des ersten möglichen Perimeters
    Assert.AreEqual(PerimeterType.RectangularFk, Calc.InnerPerimeterType)
    '   Typ des zweiten möglichen Perimeters
    Assert.AreEqual(PerimeterType.RectangularFk, Calc.OuterPerimeterType)

    'Testen der Arrangement

    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
    ' The girders form rows of equal Y, listed from Y = -964.75 upwards. Reading each girder as
    ' base point plus Direction × Length, girder 0 covers X 600 to 1000, and girder 1 ends at 560
    ' − 800 = −240, exactly where girder 2 begins.
    Assert.AreEqual(-964.75, Calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
    Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
    ' Every one of the 28 girders reports Height 220 and a direction along ±X with Direction.Y 0.
    ' Only girders 20 to 27 are flagged as in front of the column and as including diagonals.
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(0).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
    Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(0).Length, 0.0001)
    ' The name suffix tracks the length in cm: 400 mm gives 40, 600 gives 60 and 800 gives 80.
    Assert.AreEqual("FDB 22 / 5 - 40", Calc.Arrangement.LatticeGirders(0).Name)
    ' The girder starts 40 mm short of girder 0's base at X = 600. It then runs leftward, so the
    ' row leaves X 560 to 600 free.
    Assert.AreEqual(560.0, Calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
    Assert.AreEqual(-964.75, Calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(1).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
    Assert.AreEqual(800.0, Calc.Arrangement.LatticeGirders(1).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 80", Calc.Arrangement.LatticeGirders(1).Name)
    ' This girder continues the leftward run of girder 1 and covers −240 to −640.
    Assert.AreEqual(-240.0, Calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
    Assert.AreEqual(-964.75, Calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(2).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
    Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(2).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 40", Calc.Arrangement.LatticeGirders(2).Name)
    Assert.AreEqual(560.0, Calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
    ' This second row lies 80 mm above the first. It holds only leftward girders: girder 3 covers
    ' 560 to −240 and girder 4 covers −240 to −840.
    Assert.AreEqual(-884.75, Calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(3).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
    Assert.AreEqual(800.0, Calc.Arrangement.LatticeGirders(3).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 80", Calc.Arrangement.LatticeGirders(3).Name)
    ' A 600 mm piece closes this row at X = −840, whereas the first row ends with a 400 mm piece
    ' at −640.
    Assert.AreEqual(-240.0, Calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
    Assert.AreEqual(-884.75, Calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(4).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(4).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 60", Calc.Arrangement.LatticeGirders(4).Name)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
    ' From here the rows step by 159.75 mm (−884.75 to −725 to −565.25 to −405.5), the same value
    ' as the bond proof width b. This row runs 600 to 1400 rightward and 560 to −1440 leftward in
    ' three pieces.
    Assert.AreEqual(-725.0, Calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
    Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(5).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
    Assert.AreEqual(800.0, Calc.Arrangement.LatticeGirders(5).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 80", Calc.Arrangement.LatticeGirders(5).Name)
    Assert.AreEqual(560.0, Calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
    Assert.AreEqual(-725.0, Calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(6).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
    Assert.AreEqual(800.0, Calc.Arrangement.LatticeGirders(6).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 80", Calc.Arrangement.LatticeGirders(6).Name)
    Assert.AreEqual(-240.0, Calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
    Assert.AreEqual(-725.0, Calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(7).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
    Assert.AreEqual(800.0, Calc.Arrangement.LatticeGirders(7).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 80", Calc.Arrangement.LatticeGirders(7).Name)
    ' This last piece of the row runs from −1040 to −1440.
    Assert.AreEqual(-1040.0, Calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
    Assert.AreEqual(-725.0, Calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(8).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
    Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(8).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 40", Calc.Arrangement.LatticeGirders(8).Name)
    Assert.AreEqual(560.0, Calc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
    ' This row has only leftward girders: girder 9 covers 560 to −240 and girder 10 covers −240 to
    ' −840.
    Assert.AreEqual(-565.25, Calc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(9).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
    Assert.AreEqual(800.0, Calc.Arrangement.LatticeGirders(9).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 80", Calc.Arrangement.LatticeGirders(9).Name)
    Assert.AreEqual(-240.0, Calc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
    Assert.AreEqual(-565.25, Calc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(10).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(10).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 60", Calc.Arrangement.LatticeGirders(10).Name)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
    ' This row holds five girders: 600 to 1200 and 1200 to 1600 on the right, and 560 to −240,
    ' −240 to −1040 and −1040 to −1640 on the left.
    Assert.AreEqual(-405.5, Calc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
    Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(11).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(11).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 60", Calc.Arrangement.LatticeGirders(11).Name)
    ' This girder starts where girder 11 ends (600 + 600 = 1200) and continues rightward for 400
    ' mm.
    Assert.AreEqual(1200.0, Calc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
    Assert.AreEqual(-405.5, Calc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
    Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(12).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
    Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(12).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 40", Calc.Arrangement.LatticeGirders(12).Name)
    Assert.AreEqual(560.0, Calc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
    Assert.AreEqual(-405.5, Calc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(13).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
    Assert.AreEqual(800.0, Calc.Arrangement.LatticeGirders(13).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 80", Calc.Arrangement.LatticeGirders(13).Name)
    Assert.AreEqual(-240.0, Calc.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
    Assert.AreEqual(-405.5, Calc.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(14).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
    Assert.AreEqual(800.0, Calc.Arrangement.LatticeGirders(14).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 80", Calc.Arrangement.LatticeGirders(14).Name)
    Assert.AreEqual(-1040.0, Calc.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
    Assert.AreEqual(-405.5, Calc.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(15).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(15).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 60", Calc.Arrangement.LatticeGirders(15).Name)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
    ' This row lies 106.5 mm above the previous one. It runs 600 to 1200 and, leftward, 560 to
    ' −40, −40 to −640 and −640 to −1240, each 600 mm long.
    Assert.AreEqual(-299.0, Calc.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
    Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(16).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(16).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(16).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 60", Calc.Arrangement.LatticeGirders(16).Name)
    Assert.AreEqual(560.0, Calc.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
    Assert.AreEqual(-299.0, Calc.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(17).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(17).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(17).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 60", Calc.Arrangement.LatticeGirders(17).Name)
    ' Its base point at −40 is the end of girder 17 (560 − 600).
    Assert.AreEqual(-40.0, Calc.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
    Assert.AreEqual(-299.0, Calc.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(18).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(18).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(18).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 60", Calc.Arrangement.LatticeGirders(18).Name)
    Assert.AreEqual(-640.0, Calc.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
    Assert.AreEqual(-299.0, Calc.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(19).Height, 0.0001)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(19).IsFrontOfColumn)
    Assert.AreEqual(False, Calc.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(19).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 60", Calc.Arrangement.LatticeGirders(19).Name)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
    ' This row lies 199.333 mm above the row at Y = −299, which equals the zone-C maximum distance
    ' asserted earlier. |Y| = 99.667 is less than half the column width b (225 mm).
    Assert.AreEqual(-99.6666666666667, Calc.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
    Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(20).Height, 0.0001)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(20).IsFrontOfColumn)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(20).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 60", Calc.Arrangement.LatticeGirders(20).Name)
    Assert.AreEqual(1200.0, Calc.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
    Assert.AreEqual(-99.6666666666667, Calc.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
    Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(21).Height, 0.0001)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(21).IsFrontOfColumn)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
    Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(21).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 40", Calc.Arrangement.LatticeGirders(21).Name)
    ' The left part of this row starts at X = −600, so the row leaves X −600 to 600 free. That
    ' span of 1200 mm equals the column size a. Girders 22 and 23 cover −600 to −1200 and −1200 to
    ' −1600.
    Assert.AreEqual(-600.0, Calc.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
    Assert.AreEqual(-99.6666666666667, Calc.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(22).Height, 0.0001)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(22).IsFrontOfColumn)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(22).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 60", Calc.Arrangement.LatticeGirders(22).Name)
    Assert.AreEqual(-1200.0, Calc.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
    Assert.AreEqual(-99.6666666666667, Calc.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(23).Height, 0.0001)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(23).IsFrontOfColumn)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
    Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(23).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 40", Calc.Arrangement.LatticeGirders(23).Name)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
    ' This row mirrors the row at Y = −99.667 across Y = 0, with the same X values, lengths and
    ' names. The two rows are 199.333 mm apart. No row lies above Y = 99.667.
    Assert.AreEqual(99.6666666666667, Calc.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
    Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(24).Height, 0.0001)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(24).IsFrontOfColumn)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(24).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 60", Calc.Arrangement.LatticeGirders(24).Name)
    Assert.AreEqual(1200.0, Calc.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
    Assert.AreEqual(99.6666666666667, Calc.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
    Assert.AreEqual(1.0, Calc.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(25).Height, 0.0001)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(25).IsFrontOfColumn)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
    Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(25).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 40", Calc.Arrangement.LatticeGirders(25).Name)
    Assert.AreEqual(-600.0, Calc.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
    Assert.AreEqual(99.6666666666667, Calc.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(26).Height, 0.0001)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(26).IsFrontOfColumn)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
    Assert.AreEqual(600.0, Calc.Arrangement.LatticeGirders(26).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 60", Calc.Arrangement.LatticeGirders(26).Name)
    Assert.AreEqual(-1200.0, Calc.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
    Assert.AreEqual(99.6666666666667, Calc.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
    Assert.AreEqual(-1.0, Calc.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
    Assert.AreEqual(0.0, Calc.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
    Assert.AreEqual(220.0, Calc.Arrangement.LatticeGirders(27).Height, 0.0001)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(27).IsFrontOfColumn)
    Assert.AreEqual(True, Calc.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
    Assert.AreEqual(400.0, Calc.Arrangement.LatticeGirders(27).Length, 0.0001)
    Assert.AreEqual("FDB 22 / 5 - 40", Calc.Arrangement.LatticeGirders(27).Name)

    ' The bond proof results are read back from the same hdbP object that was handed to the
    ' controller. CType requires Results to implement IETAMultipleResults.
    Dim bpList = CType(hdbP.Results, IETAMultipleResults).BoundProofList

    ' In the first proof, lu 319.5 equals 1.5 × d (213) and the width b 159.75 equals 0.75 × d.
    ' For proofs 0 to 6, lu grows by b each time, so lu = (n + 2) × 159.75; for example, proof 6
    ' gives 8 × 159.75 = 1278.
    Dim bp = bpList(0)
    Assert.AreEqual(319.5, bp.lu.Value(mm), 0.0001)
    Assert.AreEqual(159.75, bp.b.Value(mm), 0.0001)
    ' u is the mean of uStart and uEnd. In every listed proof, uEnd − uStart equals π × b; for
    ' example, π × 159.75 ≈ 501.869 = 2982.674 − 2480.804.
    Assert.AreEqual(2731.73885282194, bp.u.Value(mm), 0.0001)
    Assert.AreEqual(2480.80413961645, bp.uStart.Value(mm), 0.0001)
    Assert.AreEqual(2982.67356602742, bp.uEnd.Value(mm), 0.0001)
    ' The area is u × b converted to m². For example, 2731.73885 × 159.75 ≈ 436395 mm², which is
    ' 0.436395 m².
    Assert.AreEqual(0.436395281738305, bp.Au.Value(m2), 0.0001)
    Assert.AreEqual(2.22845246451521, bp.veda.Value(N_mm2), 0.0001)
    Assert.AreEqual(2.01901544113066, bp.ved.Value(N_mm2), 0.0001)
    Assert.AreEqual(1.84440120633295, bp.vede.Value(N_mm2), 0.0001)
    ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m take the same values in all eight proofs. Only vRd_sy_HDB
    ' varies.
    Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(N_mm2), 0.0001)
    Assert.AreEqual(1.97830088519207, bp.vRd_sy_HDB.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
    ' Across the eight proofs, req_vRd_sy_ZT equals ved − vRd_c − vRd_sy_HDB − vRd_sy_MT where
    ' that is positive, and 0 otherwise. Here 0.453 + 1.978 + 0.266 = 2.698 exceeds 2.019, giving
    ' 0.
    Assert.AreEqual(0.0, bp.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.0, bp.req_Distance_ZT.Value(mm), 0.0001)

    ' Each proof starts where the previous one ends: lu = 319.5 + 159.75 = 479.25, and uStart
    ' equals proof 0's uEnd.
    bp = bpList(1)
    Assert.AreEqual(479.25, bp.lu.Value(mm), 0.0001)
    Assert.AreEqual(159.75, bp.b.Value(mm), 0.0001)
    Assert.AreEqual(3233.60827923291, bp.u.Value(mm), 0.0001)
    ' The end of this proof, 3484.543, becomes uStart of proof 2.
    Assert.AreEqual(2982.67356602742, bp.uStart.Value(mm), 0.0001)
    Assert.AreEqual(3484.54299243839, bp.uEnd.Value(mm), 0.0001)
    Assert.AreEqual(0.516568922607457, bp.Au.Value(m2), 0.0001)
    ' veda equals the previous proof's vede here, as it also does for proofs 2, 3, 5, 6 and 7.
    Assert.AreEqual(1.84440120633295, bp.veda.Value(N_mm2), 0.0001)
    Assert.AreEqual(1.6965027981349, bp.ved.Value(N_mm2), 0.0001)
    Assert.AreEqual(1.56954850274186, bp.vede.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(N_mm2), 0.0001)
    Assert.AreEqual(2.3054526145065, bp.vRd_sy_HDB.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.0, bp.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.0, bp.req_Distance_ZT.Value(mm), 0.0001)

    bp = bpList(2)
    ' lu is 639.0 = 4 × 159.75, which is 3 × d.
    Assert.AreEqual(639.0, bp.lu.Value(mm), 0.0001)
    Assert.AreEqual(159.75, bp.b.Value(mm), 0.0001)
    Assert.AreEqual(3735.47770564388, bp.u.Value(mm), 0.0001)
    Assert.AreEqual(3484.54299243839, bp.uStart.Value(mm), 0.0001)
    Assert.AreEqual(3986.41241884936, bp.uEnd.Value(mm), 0.0001)
    Assert.AreEqual(0.596742563476609, bp.Au.Value(m2), 0.0001)
    Assert.AreEqual(1.56954850274186, bp.veda.Value(N_mm2), 0.0001)
    Assert.AreEqual(1.4593174905672, bp.ved.Value(N_mm2), 0.0001)
    Assert.AreEqual(1.36265169477988, bp.vede.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(N_mm2), 0.0001)
    Assert.AreEqual(1.8411317251381, bp.vRd_sy_HDB.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.0, bp.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.0, bp.req_Distance_ZT.Value(mm), 0.0001)

    ' The girder term of 1.495 still keeps the sum of 0.453 + 1.495 + 0.266 above the ved of
    ' 1.277, so no additional requirement arises.
    bp = bpList(3)
    Assert.AreEqual(798.75, bp.lu.Value(mm), 0.0001)
    Assert.AreEqual(159.75, bp.b.Value(mm), 0.0001)
    Assert.AreEqual(4237.34713205485, bp.u.Value(mm), 0.0001)
    Assert.AreEqual(3986.41241884936, bp.uStart.Value(mm), 0.0001)
    Assert.AreEqual(4488.28184526033, bp.uEnd.Value(mm), 0.0001)
    Assert.AreEqual(0.676916204345762, bp.Au.Value(m2), 0.0001)
    Assert.AreEqual(1.36265169477988, bp.veda.Value(N_mm2), 0.0001)
    Assert.AreEqual(1.27714112848648, bp.ved.Value(N_mm2), 0.0001)
    Assert.AreEqual(1.20091476325541, bp.vede.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(N_mm2), 0.0001)
    Assert.AreEqual(1.49484916396603, bp.vRd_sy_HDB.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.0, bp.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.0, bp.req_Distance_ZT.Value(mm), 0.0001)

    bp = bpList(4)
    ' lu is 958.5 = 6 × 159.75. The girder term drops to 0.3386, but 0.453 + 0.339 + 0.266 = 1.058
    ' still exceeds the ved of 0.963.
    Assert.AreEqual(958.5, bp.lu.Value(mm), 0.0001)
    Assert.AreEqual(159.75, bp.b.Value(mm), 0.0001)
    Assert.AreEqual(4739.21655846582, bp.u.Value(mm), 0.0001)
    Assert.AreEqual(4488.28184526033, bp.uStart.Value(mm), 0.0001)
    Assert.AreEqual(4990.1512716713, bp.uEnd.Value(mm), 0.0001)
    Assert.AreEqual(0.757089845214914, bp.Au.Value(m2), 0.0001)
    Assert.AreEqual(1.02112209916866, bp.veda.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.962948088306982, bp.ved.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.910412609247251, bp.vede.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.338570314603202, bp.vRd_sy_HDB.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.0, bp.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.0, bp.req_Distance_ZT.Value(mm), 0.0001)

    ' This is the first proof with no girder contribution. The requirement becomes
    ' 0.862705770662723 − 0.453333333333333 − 0.265646599304348 = 0.143725838025042.
    bp = bpList(5)
    Assert.AreEqual(1118.25, bp.lu.Value(mm), 0.0001)
    Assert.AreEqual(159.75, bp.b.Value(mm), 0.0001)
    Assert.AreEqual(5241.08598487679, bp.u.Value(mm), 0.0001)
    Assert.AreEqual(4990.1512716713, bp.uStart.Value(mm), 0.0001)
    Assert.AreEqual(5492.02069808227, bp.uEnd.Value(mm), 0.0001)
    Assert.AreEqual(0.837263486084066, bp.Au.Value(m2), 0.0001)
    Assert.AreEqual(0.910412609247251, bp.veda.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.862705770662723, bp.ved.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.819165699494596, bp.vede.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.0, bp.vRd_sy_HDB.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
    ' The positive value is set by the rule noted for proof 0, using a zero girder term.
    Assert.AreEqual(0.143725838025042, bp.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
    ' A distance of 600 mm is reported only in the two proofs whose requirement is positive. In
    ' all others it is 0.
    Assert.AreEqual(600.0, bp.req_Distance_ZT.Value(mm), 0.0001)

    ' With the girder term again 0, the requirement is 0.779246203140759 − 0.718979932637681 =
    ' 0.0602662705030769.
    bp = bpList(6)
    Assert.AreEqual(1278.0, bp.lu.Value(mm), 0.0001)
    Assert.AreEqual(159.75, bp.b.Value(mm), 0.0001)
    Assert.AreEqual(5742.95541128776, bp.u.Value(mm), 0.0001)
    Assert.AreEqual(5492.02069808227, bp.uStart.Value(mm), 0.0001)
    Assert.AreEqual(5993.89012449324, bp.uEnd.Value(mm), 0.0001)
    Assert.AreEqual(0.91743712695322, bp.Au.Value(m2), 0.0001)
    Assert.AreEqual(0.819165699494596, bp.veda.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.779246203140759, bp.ved.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.742492554595649, bp.vede.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.0, bp.vRd_sy_HDB.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
    ' This is smaller than in proof 5 because ved decreases from proof to proof.
    Assert.AreEqual(0.0602662705030769, bp.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
    Assert.AreEqual(600.0, bp.req_Distance_ZT.Value(mm), 0.0001)

    ' The last proof is narrower, with b 109.27 instead of 159.75, and it breaks the lu = (n + 2)
    ' × b pattern of the earlier proofs.
    bp = bpList(7)
    Assert.AreEqual(1412.51, bp.lu.Value(mm), 0.0001)
    Assert.AreEqual(109.27, bp.b.Value(mm), 0.0001)
    ' The π × b relation still holds: 6337.172 − 5993.890 = 343.282 ≈ π × 109.27.
    Assert.AreEqual(6165.53103912212, bp.u.Value(mm), 0.0001)
    Assert.AreEqual(5993.89012449324, bp.uStart.Value(mm), 0.0001)
    Assert.AreEqual(6337.171953751, bp.uEnd.Value(mm), 0.0001)
    ' The area rule still holds with the narrower width: 6165.53104 × 109.27 ≈ 673708 mm², which
    ' is 0.673708 m².
    Assert.AreEqual(0.673707576644873, bp.Au.Value(m2), 0.0001)
    Assert.AreEqual(0.742492554595649, bp.veda.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.718976976511731, bp.ved.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.696657069757068, bp.vede.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.453333333333333, bp.vRd_c.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.0, bp.vRd_sy_HDB.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.265646599304348, bp.vRd_sy_MT.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
    ' Here ved (0.718977) lies just below vRd_c + vRd_sy_MT (0.718980), so the requirement stays 0
    ' even with no girder term.
    Assert.AreEqual(0.0, bp.req_vRd_sy_ZT.Value(N_mm2), 0.0001)
    Assert.AreEqual(0.0, bp.req_Distance_ZT.Value(mm), 0.0001)

  End Sub

End Class
