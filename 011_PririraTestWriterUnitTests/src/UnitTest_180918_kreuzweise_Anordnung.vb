Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports ProFi.Project

'Unit - Test - Dummy - Klasse dient für Unit Test einer kreuzweisen Bewehrung unter Berücksichtigung des Entfalls eines mittigen Elementes
'Version HD 12.0
'siehe Dokument Unit-Test-Beschreibung-v2_180830.docx

<TestClass>
Public Class UnitTest_180918_kreuzweise_Anordnung

    'Dieser Unit Test dient zur Prüfung eines Rechenganges mit der Durchstanzbewehrung Pririra unter Verwendung von obigem Deckensystem unter Einhaltung des ND. Dabei wird keine FDBII verwendet (HD-Online FDBII). Zusätzlich ist hier die Beweh-
    'rung kreuzweise angeordnet.
    'Es wird ein fiktiver Entfall eines Einzelelementes simuliert

    ' In diesem Unit-Test wird der Entfall eines nicht allzu großen Querträgers simuliert.
    '(Trägerschiene fcd = 34,05, Querträgerbewehrung ist deutlich niedriger, so dass bemessungsbestimmend die Trägerschiene ist.


    Dim ViewController As ProFi.Contracts.IViewController = CType(ApplicationServices.GetInstance.GetService(GetType(ProFi.Contracts.IViewController)), ProFi.Contracts.IViewController)
    ''' <summary>
    ''' Both service fields are filled when the test class is instantiated, and MSTest creates a new
    ''' instance for each test method, so the lookup runs once per test. CType throws
    ''' InvalidCastException if the registered service is of another type. If GetService returns
    ''' Nothing, the field stays Nothing and Calculation.Start fails with NullReferenceException.
    ''' The position is never passed to Start. The only link the tests make is assigning it as Model
    ''' on ViewController first, and after Start they read results from the position and from
    ''' PririraCalculationStrategy.
    ''' </summary>
    Dim Calculation As ICalculationService = CType(ApplicationServices.GetInstance.GetService(GetType(ICalculationService)), ICalculationService)


    ''' <summary>
    ''' This is the X-direction case: a square 25 × 25 cm column, 400 kN plus 10 %, C25/30 and a 20
    ''' cm slab with d = 16 cm. It asserts the design values, all 14 girder placements and five
    ''' bond-proof strips.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_x_Richtung_Entfall_des_mittigen_Elementes()
        ' Each test creates its own position object, so no input carries over between the two
        ' tests; only the two service fields are common to them. Both tests set the same
        ' properties with the same values in the same order, except Column.a and Column.b. Any
        ' difference in the asserted results therefore traces back to the column size.
        Dim oHDBPos As ProFi.Project.HDBPosition = New ProFi.Project.HDBPosition()
        ' The casts to MultipleCalculation, CalculationEU and IETAMultipleResults further down
        ' depend on the strategy and result objects the calculation produces for this position. If
        ' any of them is of another type, the test ends with InvalidCastException before the
        ' related assertions run.
        oHDBPos.Common.DesignCode = "ETAD"
        oHDBPos.Common.UnitCase = 1
        oHDBPos.Common.Product = 1
        oHDBPos.Pririra.DirectionOfFDB = 0
        oHDBPos.Pririra.DirectionOfLoad = 0
        oHDBPos.Pririra.JointParallelToFDB = False
        oHDBPos.Pririra.JointPerpendicularToFDB = False
        ' 4 cm here is the same figure as the middle number of every girder name asserted below,
        ' "FDB 16 / 4 - 60" and "FDB 15 / 4 - 60".
        oHDBPos.Pririra.UpperLoopOfDiagonals.Value(SellaVia.Measurement.Linear.cm) = 4
        oHDBPos.Pririra.VerificationOfShear = True
        oHDBPos.Pririra.DistanceBesideColumn.Value(SellaVia.Measurement.Linear.cm) = 3.9
        ' With this offset at 0, the asserted base points sit exactly on the column faces, with no
        ' gap: X-direction girders at X = ±a/2 and Y-direction girders at Y = ±b/2.
        oHDBPos.Pririra.DistanceToFaceOfColumn.Value(SellaVia.Measurement.Linear.cm) = 0
        oHDBPos.Pririra.MinLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 40
        oHDBPos.Pririra.MaxLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 80
        oHDBPos.Pririra.ArrangeFdbIIConstructively = False
        oHDBPos.Pririra.ArrangementStrategy = 2
        oHDBPos.Pririra.ElementStaggering = False
        oHDBPos.Pririra.JointHorizontalAlignment = 0
        oHDBPos.Pririra.JointVerticalAlignment = 0
        oHDBPos.Pririra.JointWidth.Value(SellaVia.Measurement.Linear.cm) = 4
        oHDBPos.Pririra.SurfaceRoughness = 1
        oHDBPos.Pririra.UpperLoopOfDiagonalsInputOption = 0
        ' Both yield strengths are 500 MN/m², which is 500 N/mm², the unit in which the bond-proof
        ' stresses are read back.
        oHDBPos.Pririra.YieldStrengthFyk.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500
        oHDBPos.Pririra.YieldStrengthFykFDBII.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500
        ' dm of 16 cm becomes calc.d = 160 mm. d then enters several later results: the 2·d = 320
        ' radius in u1, the 1.5·d = 240 offset in ls_req, the first bond strip centre lu = 240,
        ' and min_vRdc_m = vmin·d.
        oHDBPos.Geometry.Slab.h.Value(SellaVia.Measurement.Linear.cm) = 20
        oHDBPos.Geometry.Slab.dm.Value(SellaVia.Measurement.Linear.cm) = 16
        ' These are the only inputs the second test changes, to 34 and 21 cm. u0, u1, ls_req, the
        ' girder base points and every bond-proof perimeter shift with them, while vRdc1_m2,
        ' vRdc_a_m2 and vmin_m2 stay the same in both tests.
        oHDBPos.Geometry.Column.a.Value(SellaVia.Measurement.Linear.cm) = 25
        oHDBPos.Geometry.Column.b.Value(SellaVia.Measurement.Linear.cm) = 25
        oHDBPos.Geometry.Column.c.Value(SellaVia.Measurement.Linear.cm) = 0
        oHDBPos.Geometry.Column.e.Value(SellaVia.Measurement.Linear.cm) = 0
        ' All four edge flags are False, and u0 later equals the full four-sided perimeter 2·(a +
        ' b), with no side left out.
        oHDBPos.Geometry.Column.IsEdgeLeft = False
        oHDBPos.Geometry.Column.IsEdgeRight = False
        oHDBPos.Geometry.Column.IsEdgeUp = False
        oHDBPos.Geometry.Column.IsEdgeDown = False
        oHDBPos.Geometry.Column.IsAutoInfluence = True
        oHDBPos.Geometry.Column.PenetrationDepth.Value(SellaVia.Measurement.Linear.cm) = 0
        ' LX and LY are set through a property that takes the unit as an argument instead of
        ' through Value. No assertion reads either of them back.
        oHDBPos.Geometry.Slab.LX(SellaVia.Measurement.Linear.cm) = 600
        oHDBPos.Geometry.Slab.LY(SellaVia.Measurement.Linear.cm) = 600
        oHDBPos.Geometry.Slab.SlabType = 1
        ' 400 kN with the 10 % increase below gives β·VEd = 440 kN, the load that ua_req is sized
        ' for and that VRdc_a reproduces. calc.VEd itself still reports the unincreased 400 kN.
        oHDBPos.Loads.StaticLoad.VEd.Value(SellaVia.Measurement.Pointload.kN) = 400
        oHDBPos.Loads.StaticLoad.LoadIncreasePercent = 10
        oHDBPos.Geometry.Slab.ReinforcementInputOptionIndex = 0
        ' The cast throws InvalidCastException unless the provider is a rhoSimple. Rho is in
        ' percent, as vRdc1_m2 below shows (1·25 inside the cube root).
        CType(oHDBPos.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1
        oHDBPos.Geometry.Slab.Co.Value(SellaVia.Measurement.Linear.cm) = 2
        oHDBPos.Geometry.Slab.Cu.Value(SellaVia.Measurement.Linear.cm) = 2
        ' The class string is read back unchanged. fck = 25 from it is the figure inside the cube
        ' root of vRdc1_m2 and vRdc_a_m2 and under the square root of vmin_m2.
        oHDBPos.Geometry.Slab.Concrete = "C25/30"
        oHDBPos.Arrangement.AnchorChoice = "auto"


        ' No girder positions are supplied as input. All the placements asserted below, 14 in this
        ' test and 16 in the second, come out of the calculation under these automatic settings
        ' and ArrangementStrategy 2.
        oHDBPos.Arrangement.Combinations.IsSpecialArrangement = False
        oHDBPos.Arrangement.Combinations.ElementsArrangement = "auto"
        oHDBPos.Arrangement.Art = 0

        'Zuweisung der Profildaten
        Dim bondproof = oHDBPos.Pririra.BondProof
        ' 6.75 kN/m² equals 0.00675 N/mm², the unit in which the bond-proof stresses are read
        ' back.
        bondproof.DeductibleLoad.Value(SellaVia.Measurement.Distributedload.kN_m2) = 6.75
        Dim props = bondproof.AssemblingLatticeGirderProperties
        props.BottomChord.Value(Linear.mm) = 5
        props.Diagonal.Value(Linear.mm) = 5
        props.TopChord.Value(Linear.mm) = 8
        props.Height.Value(Linear.mm) = 110
        props.Type = ProFi.Contracts.ELatticeGirderType.E
        ' This 625 mm spacing is the only distance set on the bond proof, and no assertion reads
        ' it back.
        bondproof.AssemblingGirderDistance.Value(Linear.mm) = 625

        ' The second property set differs from the first in diagonal (7 against 5 mm), top chord
        ' (5 against 8 mm), height (120 against 110 mm) and type (EQ against E). The bottom chord
        ' is 5 mm in both.
        Dim props2 = bondproof.AdditionalLatticeGirderProperties
        props2.BottomChord.Value(Linear.mm) = 5
        props2.Diagonal.Value(Linear.mm) = 7
        props2.TopChord.Value(Linear.mm) = 5
        props2.Height.Value(Linear.mm) = 120
        props2.Type = ProFi.Contracts.ELatticeGirderType.EQ
        'Hier kann mus beeinflusst werden
        oHDBPos.Loads.StaticLoad.CalcOptions.GetCalcOption(Of ProFi.Project.IPerimeterOption).InnerOptions = 2 '0 or undefined = no Auto Generate Perimeter, 1 = Rectangle, 2 = round Perimeter half round corners (outer rectangle)
        ' The model is assigned before Calculation.Start, and the bond-proof results read later
        ' come from this same position object.
        CType(ViewController, IController).Model = oHDBPos

        ' The assertions read results straight after Start returns, so the test depends on the
        ' calculation having finished inside this call. Results arrive in two places: the static
        ' calculation object behind PririraCalculationStrategy, and oHDBPos.Results, which holds
        ' the bond-proof list.
        Calculation.Start()

        'This tests GetElasticCalculationValues
        Dim calc As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)
        ' The casts above throw InvalidCastException if the strategy is not a MultipleCalculation
        ' or its static calculation is not a CalculationEU.
        Assert.AreEqual(400.0, calc.VEd / 1000, 0.0001)
        ' BetaFactor is 1 + LoadIncreasePercent / 100 = 1 + 10/100.
        Assert.AreEqual(1.1, calc.BetaFactor, 0.0001)
        ' Inputs were given in cm and kN, while calc exposes mm and N: h 20 cm becomes 200, and
        ' VEd 400 kN becomes 400000 N, which is why VEd is divided by 1000 above.
        Assert.AreEqual(200.0, calc.h, 0.0001)
        ' Every numeric check uses an absolute delta of 0.0001. Even large values such as u1
        ' (3010.62) or ua_req (4702.43) must therefore match to four decimals, and a small change
        ' in rounding inside the calculation fails them.
        Assert.AreEqual(160.0, calc.d, 0.0001)
        Assert.AreEqual(250.0, calc.a, 0.0001)
        Assert.AreEqual(250.0, calc.b, 0.0001)
        Assert.AreEqual(0.0, calc.c, 0.0001)
        Assert.AreEqual(0.0, calc.e, 0.0001)
        Assert.AreEqual(20.0, calc.co, 0.0001)
        Assert.AreEqual(20.0, calc.cu, 0.0001)
        ' Assert.AreEqual on strings is exact and case-sensitive, so the class string must come
        ' back exactly as it was given.
        Assert.AreEqual("C25/30", calc.Concrete)
        ' calc.roh reads back the Rho of 1 set on the rhoSimple provider before the run.
        Assert.AreEqual(1, calc.roh, 0.0001)
        ' u0 is the column perimeter in mm: 2·(250 + 250) = 1000.
        Assert.AreEqual(1000, calc.u0, 0.0001)
        ' u1 is u0 plus a full circle of radius 2·d: 1000 + 2π·320 = 3010.62 mm. The second test
        ' gets 1100 + 2010.62.
        Assert.AreEqual(3010.61929829747, calc.u1, 0.0001)
        ' kappa = 1 + sqrt(200/d) = 1 + sqrt(200/160) = 2.118, capped at 2.
        Assert.AreEqual(2, calc.kappa, 0.0001)
        ' CRdc stays 0.12 in both tests, as do kappa, vRdc1_m2 and vmin_m2. Slab, concrete and rho
        ' are the same in both tests, and none of these formulas uses a or b.
        Assert.AreEqual(0.12, calc.CRdc, 0.0001)
        ' vRdc1_m2 = CRdc·kappa·(rho·fck)^(1/3) with rho in percent: 0.12·2·(1·25)^(1/3) =
        ' 0.24·2.924 = 0.7018.
        Assert.AreEqual(0.701764257171088, calc.vRdc1_m2, 0.0001)
        ' This is vmin_m2 times d: 0.494975 · 160 = 79.196. min_vRdc_m_a below has the same value
        ' for the same reason.
        Assert.AreEqual(79.1959594928933, calc.min_vRdc_m_crit, 0.0001)
        ' This repeats the earlier VEd check with the same expected value of 400 kN.
        Assert.AreEqual(400.0, calc.VEd / 1000, 0.0001)
        ' VRdmax of 709.88 kN is well above β·VEd = 440 kN. The second test, with the 34 × 21 cm
        ' column, asserts 733.46 kN.
        Assert.AreEqual(709.882325206207, calc.VRdmax / 1000, 0.0001) '0.6*0.55*0.985*(1-42/250)*25,83/(tan(21,8)+1/tan(21,8))*1,6*1,6
        'heix 0.6*0.55*0.985*(1-fck/250)*30/2,5*sin(43,99)*cos(43,99) * 1,6 * 1,6 = 0,6*0.55*0.985*(1-30/250)*30/1000/(1.3333/0.99415 +0.99415/1.3333)*1,6*1,6= 0.688501392 MN
        Assert.AreEqual(0.494974746830583, calc.vmin_m2, 0.0001)
        ' ua_req is the perimeter at which the outer resistance just carries the increased load:
        ' β·VEd / (vRdc_a·d) = 440000 / (0.5848·160) = 4702.4 mm. The second test, with a
        ' different column, asserts almost the same value.
        Assert.AreEqual(4702.43472503164, calc.ua_req, 0.0001)
        ' ls_req follows from ua_req: (ua_req - u0) / (2π) - 1.5·d = (4702.43 - 1000) / 6.2832 -
        ' 240 = 589.26 - 240 = 349.26 mm. A change to u0, d or ua_req moves this value, and
        ' ls_prov below moves with it.
        Assert.AreEqual(349.260444641113, calc.ls_req, 0.0001)
        ' ls_prov equals ls_req exactly here, and the arrangement repeats the same value further
        ' down.
        Assert.AreEqual(349.260444641113, calc.ls_prov, 0.0001)
        ' CRdc_a of 0.1 against CRdc of 0.12 is the only difference between vRdc_a_m2 and
        ' vRdc1_m2: 0.70176 · 0.1 / 0.12 = 0.58480. This lower value is what makes ua_req as large
        ' as 4702 mm.
        Assert.AreEqual(0.1, calc.CRdc_a, 0.0001)
        ' This uses the same formula as vRdc1_m2 but with CRdc_a: 0.1·2·2.924 = 0.5848.
        Assert.AreEqual(0.584803547642573, calc.vRdc_a_m2, 0.0001)
        ' This has the same value as min_vRdc_m_crit: vmin_a_m2 · d = 0.494975 · 160 = 79.196.
        Assert.AreEqual(79.1959594928933, calc.min_vRdc_m_a, 0.0001)
        ' VRdc_a equals β·VEd = 1.1·400 = 440 kN, up to the rounding of ua_req. This is the
        ' condition that ua_req is solved for.
        Assert.AreEqual(439.999879718564, calc.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, calc.vmin_a_m2, 0.0001)
        ' All three minimum rho values are 0.5 in both tests, which is half the rho of 1 asserted
        ' above.
        Assert.AreEqual(0.5, calc.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.5, calc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.5, calc.MinRhoMomentsY, 0.0001)

        ' As_Req and AsReq hold identical values. Both lists are checked, so any divergence
        ' between them fails the test.
        Assert.AreEqual(3, calc.As_Req.Count)
        ' As_Req(1) is exactly half of As_Req(0) (506 = 1012 / 2), and both stay the same in the
        ' second test. Only As_Req(2) changes with the column.
        Assert.AreEqual(1012, calc.As_Req(0), 0.0001)
        Assert.AreEqual(506, calc.As_Req(1), 0.0001)
        Assert.AreEqual(207.714874903361, calc.As_Req(2), 0.0001)
        'Reporting liefert falsch at hier und vzUa_delta1cm und asreq.vzUa_delta1cm ist dee limitierende, Hat aber bei den Belgiern die gleiche Rundung wie asreq
        Assert.AreEqual(3, calc.AsReq.Count)
        Assert.AreEqual(1012, calc.AsReq(0), 0.0001)
        Assert.AreEqual(506, calc.AsReq(1), 0.0001)
        Assert.AreEqual(207.714874903361, calc.AsReq(2), 0.0001)
        ' There are eight entries, starting at As_Req(2) and growing by a constant 42.1667 per
        ' step (207.71, 249.88, ... 502.88).
        Assert.AreEqual(8, calc.AsReqUaDelta1cm.Count)
        ' Entry k is As_Req(2) + k·42.1667. For k = 7 this gives 207.7149 + 295.1667 = 502.8815,
        ' the last value asserted.
        Assert.AreEqual(207.714874903361, calc.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(249.881541570028, calc.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(292.048208236694, calc.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(334.214874903361, calc.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(376.381541570028, calc.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(418.548208236694, calc.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(460.714874903361, calc.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(502.881541570028, calc.AsReqUaDelta1cm(7), 0.0001)

        ' There are 14 girders: ten in X direction, in five rows at Y = -355, -155, 0, 155 and
        ' 355, and four in Y direction at X = ±95. No Y-direction girder sits at X = 0, while the
        ' X-direction row at Y = 0 is kept.
        Assert.AreEqual(14, calc.Arrangement.LatticeGirders.Count)
        ' AsProv has three entries like As_Req, and each one is above its counterpart: 2146.89
        ' against 1012, 2896.27 against 506, and 609.67 against 207.71. This agrees with the
        ' IsSufficientReinforcement result asserted below.
        Assert.AreEqual(3, calc.Arrangement.AsProv.Count)
        Assert.AreEqual(2146.886114789, calc.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(2896.2657199972, calc.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(609.667380670909, calc.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calc.Arrangement.IsSuccess)
        Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
        ' Arrangement.ls_prov carries a unit and is read in mm. It must equal both calc.ls_prov
        ' and calc.ls_req, 349.260 mm.
        Assert.AreEqual(349.260444641113, calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' MaxDistanceZoneC is 0 in both tests, while MaxDistanceZoneD is 200 in both.
        Assert.AreEqual(0, calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' The outer rows at Y = ±155 and ±355 are exactly this 200 mm apart.
        Assert.AreEqual(200, calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        ' Both perimeter types come back Rectangular, although InnerOptions was set to 2 on the
        ' perimeter calc option before the run.
        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.Rectangular, calc.InnerPerimeterType)
        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.Rectangular, calc.OuterPerimeterType)
        ' X-direction girders start at the column face, X = ±a/2 = ±125, and point away from the
        ' column (Direction.X is -1 on the left and +1 on the right). Entries come in left/right
        ' pairs with the same Y.
        Assert.AreEqual(-125.0, calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' The list is ordered by BasePoint.Y ascending and by X within the same Y: -355, -155,
        ' -125 (the downward Y girders), 0, 125, 155, 355. Every check here goes by index, so a
        ' calculation that returns the same girders in another order fails.
        Assert.AreEqual(-355.0, calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' The Height of the X-direction girders equals d = 160. The Y-direction girders below are
        ' 10 mm lower, at 150.
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' IsFrontOfColumn and IsIncludingDiagonals are True for all 14 girders, in both
        ' directions.
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' At 600 mm the girder is much longer than ls_prov = 349.26 mm. Measured from the face at
        ' X = -125, this girder reaches X = -725.
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The numbers in the name match Height and Length in cm: 160 mm gives 16 and 600 mm gives
        ' 60. A length of 600 lies inside the 40 to 80 cm limits set on the position.
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(0).Name)
        ' This is the right-hand partner of the same row. Its base point X is mirrored to +125 and
        ' Direction.X is +1, while everything else is identical.
        Assert.AreEqual(125.0, calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-355.0, calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(1).Name)

        ' The second row lies at Y = -155 = -(b/2 + 30). Rows at ±155 sit 30 mm outside the
        ' column's Y extent of ±125.
        Assert.AreEqual(-125.0, calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-155.0, calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(2).Name)
        Assert.AreEqual(125.0, calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-155.0, calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(3).Name)

        ' Y-direction girders start at Y = ±b/2 = ±125 and point away from the column in Y. They
        ' sit at X = ±95, which is 30 mm inside the column edges.
        Assert.AreEqual(-95.0, calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-125.0, calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, calc.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", calc.Arrangement.LatticeGirders(4).Name)
        ' The partner at X = +95 also points toward negative Y. The two downward girders are 190
        ' mm apart, with nothing between them.
        Assert.AreEqual(95.0, calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-125.0, calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, calc.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", calc.Arrangement.LatticeGirders(5).Name)

        ' This centre row at Y = 0 is 155 mm from each neighbouring row, closer than the 200 mm
        ' between the outer rows.
        Assert.AreEqual(-125.0, calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(6).Name)
        Assert.AreEqual(125.0, calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(7).Name)

        ' The upward Y-direction girders at Y = +125 mirror entries 4 and 5 in Y. They come after
        ' the Y = 0 row because the list is ordered by Y.
        Assert.AreEqual(-95.0, calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(125.0, calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, calc.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", calc.Arrangement.LatticeGirders(8).Name)
        Assert.AreEqual(95.0, calc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(125.0, calc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, calc.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", calc.Arrangement.LatticeGirders(9).Name)

        ' The rows at +155 and +355 mirror the two rows below the column, so the layout is
        ' symmetric about both axes.
        Assert.AreEqual(-125.0, calc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(155.0, calc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(10).Name)
        Assert.AreEqual(125.0, calc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(155.0, calc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(-125.0, calc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(355.0, calc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(12).Name)
        Assert.AreEqual(125.0, calc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(355.0, calc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(13).Name)

        ' The bond proof is read from oHDBPos.Results, not from calc. The cast throws
        ' InvalidCastException if Results is not an IETAMultipleResults.
        Dim boundProofList As IList(Of IBondProofValues) = CType(oHDBPos.Results, IETAMultipleResults).BoundProofList
        'prüfe boundproof results.....
        Dim bp As IBondProofValues = boundProofList(0)
        ' Strips are centred at lu = 240, 360, 480 and 600 mm with width b = 120, so each strip
        ' ends where the next begins (180–300, 300–420, ...).
        Assert.AreEqual(240.0, bp.lu.Value(Linear.mm), 0.0001)
        ' Only entries 0 to 4 are read, and the list's Count is not asserted. The first centre lu
        ' = 240 equals 1.5·d, the same 1.5·d that ls_req subtracts.
        Assert.AreEqual(120.0, bp.b.Value(Linear.mm), 0.0001)
        ' u = u0 + 2π·lu = 1000 + 2π·240 = 2507.96 mm. uStart and uEnd use lu ∓ b/2: 1000 + 2π·180
        ' = 2130.97 and 1000 + 2π·300 = 2884.96.
        Assert.AreEqual(2507.9644737231, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2130.97335529233, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2884.95559215388, bp.uEnd.Value(Linear.mm), 0.0001)
        ' Au = b·u = 120·2507.96 mm² = 0.30096 m².
        Assert.AreEqual(0.300955736846772, bp.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
        ' The veda of each strip equals the vede of the strip before it (1.25838 at both places),
        ' so the shear value carries over unchanged across strip borders.
        Assert.AreEqual(1.71156550596812, bp.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' In every strip of both tests, ved lies between veda and vede. In this first strip it
        ' goes from 1.7116 to 1.4512 to 1.2584.
        Assert.AreEqual(1.45116580382265, bp.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.25838045435822, bp.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' vRd_c stays 0.408 in every strip of both tests.
        Assert.AreEqual(0.408, bp.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB falls from strip to strip: 3.5147, 2.0683, 1.0604, 0.2296, and finally 0 in
        ' the strip past the girder ends.
        Assert.AreEqual(3.51469163493678, bp.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' vRd_sy_MT and vRd_sy_ZT_1m are identical in every strip and in both tests. They do not
        ' change with strip position or column size.
        Assert.AreEqual(0.147581444057971, bp.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' req_vRd_sy_ZT and req_Distance_ZT are 0 in every strip. Here ved 1.4512 is far below
        ' vRd_c + vRd_sy_HDB + vRd_sy_MT = 0.408 + 3.5147 + 0.1476 = 4.0703.
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
        ' In the second strip, uStart 2884.96 equals the first strip's uEnd, so the strips adjoin
        ' without a gap.
        bp = boundProofList(1)
        Assert.AreEqual(360.0, bp.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(120.0, bp.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3261.94671058465, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2884.95559215388, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3638.93782901543, bp.uEnd.Value(Linear.mm), 0.0001)
        ' Each strip perimeter grows by 2π·120 = 753.98 mm (3261.95 - 2507.96), so Au =
        ' 120·3261.95 = 0.39143 m².
        Assert.AreEqual(0.391433605270158, bp.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
        Assert.AreEqual(1.25838045435822, bp.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.1097663917916, bp.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.991595283598929, bp.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bp.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' The sum 0.408 + 2.0683 + 0.1476 = 2.6239 is still well above ved 1.1098, and both ZT
        ' requirements are again 0.
        Assert.AreEqual(2.06827620945172, bp.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, bp.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
        ' The third strip is centred at 480, and its uStart 3638.94 equals the second strip's
        ' uEnd.
        bp = boundProofList(2)
        Assert.AreEqual(480.0, bp.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(120.0, bp.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4015.9289474462, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3638.93782901543, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4392.92006587698, bp.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.481911473693544, bp.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
        ' Here veda is not the previous vede. It is that value divided by 1.2: 0.991595 / 1.2 =
        ' 0.826329.
        Assert.AreEqual(0.826329402999108, bp.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.746078107109469, bp.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.679359441719324, bp.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bp.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' The sum 0.408 + 1.0604 + 0.1476 = 1.6160 stands against ved 0.7461.
        Assert.AreEqual(1.06044043973756, bp.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, bp.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
        ' The fourth strip runs from 540 to 660 mm. The 600 mm girders end inside it, and
        ' vRd_sy_HDB drops to 0.2296.
        bp = boundProofList(3)
        Assert.AreEqual(600.0, bp.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(120.0, bp.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4769.91118430775, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4392.92006587698, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5146.90230273853, bp.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.57238934211693, bp.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
        ' veda again equals the previous strip's vede, 0.679359.
        Assert.AreEqual(0.679359441719324, bp.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.622964742362907, bp.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.574625434698157, bp.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bp.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' The sum 0.408 + 0.2296 + 0.1476 = 0.7852 is still above ved 0.6230.
        Assert.AreEqual(0.229620468372606, bp.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, bp.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
        bp = boundProofList(4)
        ' The last strip starts at 686.24 - 52.48/2 = 660 mm, which matches the previous uEnd. It
        ' is narrower than the others and ends at 712.48 mm.
        Assert.AreEqual(686.24, bp.lu.Value(Linear.mm), 0.0001)
        ' b of 52.48 is what remains from 660 mm to the strip end at 712.48, so Au = 52.48 ·
        ' 5311.77 mm² = 0.27876 m².
        Assert.AreEqual(52.48, bp.b.Value(Linear.mm), 0.0001)
        ' u = 1000 + 2π·686.24 = 5311.77, uStart = 1000 + 2π·660 = 5146.90, and uEnd = 1000 +
        ' 2π·712.48 = 5476.64.
        Assert.AreEqual(5311.77308519892, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5146.90230273853, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5476.64386765931, bp.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.278761851511239, bp.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
        ' veda equals the fourth strip's vede, 0.574625.
        Assert.AreEqual(0.574625434698157, bp.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' ved here equals vRd_c + vRd_sy_MT = 0.408 + 0.14758 = 0.55558 within the tolerance, and
        ' both ZT requirements below are 0.
        Assert.AreEqual(0.555578869872973, bp.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' vede 0.5376 is the only vede in this test below vRd_c + vRd_sy_MT = 0.5556. Every
        ' earlier strip ends above that figure.
        Assert.AreEqual(0.537642045461125, bp.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bp.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' This strip lies past the 600 mm girder length, so the girder term is 0. The strip before
        ' it, which reaches 660 mm, still gets 0.2296.
        Assert.AreEqual(0, bp.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' vRd_sy_MT and vRd_sy_ZT_1m keep their values even in this strip, where the girder term
        ' is 0.
        Assert.AreEqual(0.147581444057971, bp.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)

    End Sub

    ''' <summary>
    ''' The input is the same as in the first test except for the column, which is now 34 × 21 cm.
    ''' The arrangement gains a Y-direction girder at X = 0 and has 16 girders.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_y_Richtung_Entfall_des_mittigen_Elementes()
        ' A fresh position is created and the service fields are resolved again for this test
        ' instance, so no result of the first test is read here.
        Dim oHDBPos As ProFi.Project.HDBPosition = New ProFi.Project.HDBPosition()
        oHDBPos.Common.DesignCode = "ETAD"
        oHDBPos.Common.UnitCase = 1
        oHDBPos.Common.Product = 1
        oHDBPos.Pririra.DirectionOfFDB = 0
        oHDBPos.Pririra.DirectionOfLoad = 0
        oHDBPos.Pririra.JointParallelToFDB = False
        oHDBPos.Pririra.JointPerpendicularToFDB = False
        oHDBPos.Pririra.UpperLoopOfDiagonals.Value(SellaVia.Measurement.Linear.cm) = 4
        oHDBPos.Pririra.VerificationOfShear = True
        oHDBPos.Pririra.DistanceBesideColumn.Value(SellaVia.Measurement.Linear.cm) = 3.9
        oHDBPos.Pririra.DistanceToFaceOfColumn.Value(SellaVia.Measurement.Linear.cm) = 0
        oHDBPos.Pririra.MinLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 40
        oHDBPos.Pririra.MaxLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 80
        oHDBPos.Pririra.ArrangeFdbIIConstructively = False
        oHDBPos.Pririra.ArrangementStrategy = 2
        oHDBPos.Pririra.ElementStaggering = False
        oHDBPos.Pririra.JointHorizontalAlignment = 0
        oHDBPos.Pririra.JointVerticalAlignment = 0
        oHDBPos.Pririra.JointWidth.Value(SellaVia.Measurement.Linear.cm) = 4
        oHDBPos.Pririra.SurfaceRoughness = 1
        oHDBPos.Pririra.UpperLoopOfDiagonalsInputOption = 0
        oHDBPos.Pririra.YieldStrengthFyk.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500
        oHDBPos.Pririra.YieldStrengthFykFDBII.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500
        oHDBPos.Geometry.Slab.h.Value(SellaVia.Measurement.Linear.cm) = 20
        oHDBPos.Geometry.Slab.dm.Value(SellaVia.Measurement.Linear.cm) = 16
        oHDBPos.Geometry.Column.a.Value(SellaVia.Measurement.Linear.cm) = 34
        oHDBPos.Geometry.Column.b.Value(SellaVia.Measurement.Linear.cm) = 21
        oHDBPos.Geometry.Column.c.Value(SellaVia.Measurement.Linear.cm) = 0
        oHDBPos.Geometry.Column.e.Value(SellaVia.Measurement.Linear.cm) = 0
        oHDBPos.Geometry.Column.IsEdgeLeft = False
        oHDBPos.Geometry.Column.IsEdgeRight = False
        oHDBPos.Geometry.Column.IsEdgeUp = False
        oHDBPos.Geometry.Column.IsEdgeDown = False
        oHDBPos.Geometry.Column.IsAutoInfluence = True
        oHDBPos.Geometry.Column.PenetrationDepth.Value(SellaVia.Measurement.Linear.cm) = 0
        oHDBPos.Geometry.Slab.LX(SellaVia.Measurement.Linear.cm) = 600
        oHDBPos.Geometry.Slab.LY(SellaVia.Measurement.Linear.cm) = 600
        oHDBPos.Geometry.Slab.SlabType = 1
        oHDBPos.Loads.StaticLoad.VEd.Value(SellaVia.Measurement.Pointload.kN) = 400
        oHDBPos.Loads.StaticLoad.LoadIncreasePercent = 10
        oHDBPos.Geometry.Slab.ReinforcementInputOptionIndex = 0
        CType(oHDBPos.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1
        oHDBPos.Geometry.Slab.Co.Value(SellaVia.Measurement.Linear.cm) = 2
        oHDBPos.Geometry.Slab.Cu.Value(SellaVia.Measurement.Linear.cm) = 2
        oHDBPos.Geometry.Slab.Concrete = "C25/30"
        oHDBPos.Arrangement.AnchorChoice = "auto"


        oHDBPos.Arrangement.Combinations.IsSpecialArrangement = False
        oHDBPos.Arrangement.Combinations.ElementsArrangement = "auto"
        oHDBPos.Arrangement.Art = 0

        'Zuweisung der Profildaten
        Dim bondproof = oHDBPos.Pririra.BondProof
        bondproof.DeductibleLoad.Value(SellaVia.Measurement.Distributedload.kN_m2) = 6.75
        Dim props = bondproof.AssemblingLatticeGirderProperties
        props.BottomChord.Value(Linear.mm) = 5
        props.Diagonal.Value(Linear.mm) = 5
        props.TopChord.Value(Linear.mm) = 8
        props.Height.Value(Linear.mm) = 110
        props.Type = ProFi.Contracts.ELatticeGirderType.E
        bondproof.AssemblingGirderDistance.Value(Linear.mm) = 625

        Dim props2 = bondproof.AdditionalLatticeGirderProperties
        props2.BottomChord.Value(Linear.mm) = 5
        props2.Diagonal.Value(Linear.mm) = 7
        props2.TopChord.Value(Linear.mm) = 5
        props2.Height.Value(Linear.mm) = 120
        props2.Type = ProFi.Contracts.ELatticeGirderType.EQ
        'Hier kann mus beeinflusst werden
        oHDBPos.Loads.StaticLoad.CalcOptions.GetCalcOption(Of ProFi.Project.IPerimeterOption).InnerOptions = 2 '0 or undefined = no Auto Generate Perimeter, 1 = Rectangle, 2 = round Perimeter half round corners (outer rectangle)
        CType(ViewController, IController).Model = oHDBPos

        Calculation.Start()

        'This tests GetElasticCalculationValues
        Dim calc As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)
        ' Every value from VEd down to d is independent of the column and matches the first test.
        Assert.AreEqual(400.0, calc.VEd / 1000, 0.0001)
        Assert.AreEqual(1.1, calc.BetaFactor, 0.0001)
        Assert.AreEqual(200.0, calc.h, 0.0001)
        Assert.AreEqual(160.0, calc.d, 0.0001)
        ' The girder positions follow these sizes: X-direction girders start at ±170 = ±a/2, and
        ' Y-direction girders start at ±105 = ±b/2.
        Assert.AreEqual(340.0, calc.a, 0.0001)
        Assert.AreEqual(210.0, calc.b, 0.0001)
        Assert.AreEqual(0.0, calc.c, 0.0001)
        Assert.AreEqual(0.0, calc.e, 0.0001)
        Assert.AreEqual(20.0, calc.co, 0.0001)
        Assert.AreEqual(20.0, calc.cu, 0.0001)
        Assert.AreEqual("C25/30", calc.Concrete)
        Assert.AreEqual(1, calc.roh, 0.0001)
        ' u0 = 2·(340 + 210) = 1100. u1 and every bond-proof perimeter grow by the same 100 mm
        ' compared with the first test.
        Assert.AreEqual(1100, calc.u0, 0.0001)
        Assert.AreEqual(3110.61929829747, calc.u1, 0.0001)
        ' kappa, CRdc and vRdc1_m2 are identical to the first test, since none of their formulas
        ' uses a or b.
        Assert.AreEqual(2, calc.kappa, 0.0001)
        Assert.AreEqual(0.12, calc.CRdc, 0.0001)
        Assert.AreEqual(0.701764257171088, calc.vRdc1_m2, 0.0001)
        Assert.AreEqual(79.1959594928933, calc.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(400.0, calc.VEd / 1000, 0.0001)
        ' VRdmax rises from 709.88 kN in the first test to 733.46 kN here, and β·VEd = 440 kN
        ' stays well below it.
        Assert.AreEqual(733.461604247156, calc.VRdmax / 1000, 0.0001)

        'heix 0.6*0.55*0.985*(1-fck/250)*30/2,5*sin(43,99)*cos(43,99) * 2,1 * 2,1 = 0,6*0.55*0.985*(1-30/250)*30/1000/(1.3333/0.99415 +0.99415/1.3333)*2,1*2.1= 1.182382209 MN
        Assert.AreEqual(0.494974746830583, calc.vmin_m2, 0.0001)
        ' ua_req differs from the first test's 4702.43473 only in the fifth significant decimal
        ' (4702.43739). The 0.0001 tolerance still tells the two apart.
        Assert.AreEqual(4702.43739368335, calc.ua_req, 0.0001)
        ' (4702.437 - 1100) / 6.2832 - 240 = 573.35 - 240 = 333.35 mm. This is 16 mm less than in
        ' the first test because u0 is 100 mm larger.
        Assert.AreEqual(333.345375061035, calc.ls_req, 0.0001)
        Assert.AreEqual(333.345375061035, calc.ls_prov, 0.0001)
        Assert.AreEqual(0.1, calc.CRdc_a, 0.0001)
        Assert.AreEqual(0.584803547642573, calc.vRdc_a_m2, 0.0001)
        Assert.AreEqual(79.1959594928933, calc.min_vRdc_m_a, 0.0001)
        ' VRdc_a = 0.5848 · 4702.437 · 160 = 440000.1 N, just above 440 kN, where the first test
        ' was just below it.
        Assert.AreEqual(440.000129420482, calc.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, calc.vmin_a_m2, 0.0001)
        Assert.AreEqual(0.5, calc.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.5, calc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.5, calc.MinRhoMomentsY, 0.0001)

        Assert.AreEqual(3, calc.As_Req.Count)
        Assert.AreEqual(1012, calc.As_Req(0), 0.0001)
        Assert.AreEqual(506, calc.As_Req(1), 0.0001)
        ' As_Req(2) is lower than in the first test (140.61 against 207.71), while the first two
        ' entries stay at 1012 and 506.
        Assert.AreEqual(140.606331507365, calc.As_Req(2), 0.0001)
        'Reporting liefert falsch at hier und vzUa_delta1cm und asreq.vzUa_delta1cm ist dee limitierende, Hat aber bei den Belgiern die gleiche Rundung wie asreq
        Assert.AreEqual(3, calc.AsReq.Count)
        Assert.AreEqual(1012, calc.AsReq(0), 0.0001)
        Assert.AreEqual(506, calc.AsReq(1), 0.0001)
        Assert.AreEqual(140.606331507365, calc.AsReq(2), 0.0001)
        ' There are nine entries, starting at As_Req(2) with the same step of 42.1667.
        Assert.AreEqual(9, calc.AsReqUaDelta1cm.Count)
        ' Entry k is 140.6063 + k·42.1667. For k = 8 this gives 140.6063 + 337.3333 = 477.9397,
        ' the last value asserted. The list is one entry longer than in the first test.
        Assert.AreEqual(140.606331507365, calc.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(182.772998174032, calc.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(224.939664840698, calc.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(267.106331507365, calc.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(309.272998174032, calc.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(351.439664840698, calc.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(393.606331507365, calc.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(435.772998174032, calc.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(477.939664840698, calc.AsReqUaDelta1cm(8), 0.0001)


        ' There are 16 girders: ten in X direction, in rows at Y = -335, -135, 0, 135 and 335, and
        ' six in Y direction at X = -140, 0 and 140 on each side.
        Assert.AreEqual(16, calc.Arrangement.LatticeGirders.Count)
        ' AsProv(0) and AsProv(1) are both 428.85 higher than in the first test (2575.73 against
        ' 2146.89, and 3325.11 against 2896.27), so their difference stays 749.38.
        Assert.AreEqual(3, calc.Arrangement.AsProv.Count)
        Assert.AreEqual(2575.73373537827, calc.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(3325.11334058647, calc.Arrangement.AsProv(1), 0.0001)
        ' AsProv(2) equals the first test's 609.667, although AsProv(0) and AsProv(1) differ.
        Assert.AreEqual(609.667380670909, calc.Arrangement.AsProv(2), 0.0001)
        ' These flags agree with the AsProv figures, each of which is above its As_Req
        ' counterpart: 2575.73 > 1012, 3325.11 > 506, and 609.67 > 140.61.
        Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calc.Arrangement.IsSuccess)
        Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
        ' ls_prov again equals ls_req, 333.345 mm, both on calc and on Arrangement.
        Assert.AreEqual(333.345375061035, calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0, calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' The rows at ±135 and ±335 are 200 mm apart, which matches MaxDistanceZoneD.
        Assert.AreEqual(200, calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        ' InnerOptions was set to 2 again, and both perimeter types are again Rectangular.
        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.Rectangular, calc.InnerPerimeterType)
        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.Rectangular, calc.OuterPerimeterType)

        ' The order is the same as in the first test, by BasePoint.Y and then X: -335, -135, -105
        ' (three downward Y girders), 0, 105, 135, 335. The rows at ±135 are b/2 + 30 = 105 + 30
        ' from the centre.
        Assert.AreEqual(-170.0, calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-335.0, calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(0).Name)
        Assert.AreEqual(170.0, calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-335.0, calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(1).Name)

        Assert.AreEqual(-170.0, calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-135.0, calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(2).Name)
        Assert.AreEqual(170.0, calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-135.0, calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(3).Name)

        ' The three downward Y-direction girders sit at X = -140, 0 and 140, 140 mm apart. The
        ' outer two are a/2 - 30 = 170 - 30 from the centre, the same 30 mm inset as in the first
        ' test.
        Assert.AreEqual(-140.0, calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-105.0, calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, calc.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", calc.Arrangement.LatticeGirders(4).Name)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-105.0, calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, calc.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", calc.Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(140.0, calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-105.0, calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, calc.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", calc.Arrangement.LatticeGirders(6).Name)

        ' The centre row at Y = 0 comes after the three downward girders at Y = -105 and before
        ' the upward ones at Y = +105, following the Y ordering.
        Assert.AreEqual(-170.0, calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(7).Name)
        Assert.AreEqual(170.0, calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(8).Name)

        ' The upward group mirrors entries 4 to 6 in Y, again at X = -140, 0 and 140.
        Assert.AreEqual(-140.0, calc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(105.0, calc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, calc.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", calc.Arrangement.LatticeGirders(9).Name)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(105.0, calc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, calc.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", calc.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(140.0, calc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(105.0, calc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(150.0, calc.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", calc.Arrangement.LatticeGirders(11).Name)

        ' The rows at +135 and +335 mirror those below the column, so the layout is symmetric
        ' about both axes, as in the first test.
        Assert.AreEqual(-170.0, calc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(135.0, calc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(12).Name)
        Assert.AreEqual(170.0, calc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(135.0, calc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(13).Name)

        Assert.AreEqual(-170.0, calc.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(335.0, calc.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calc.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(14).Name)
        Assert.AreEqual(170.0, calc.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(335.0, calc.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calc.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calc.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(160.0, calc.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calc.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calc.Arrangement.LatticeGirders(15).Name)

        Dim boundProofList As IList(Of IBondProofValues) = CType(oHDBPos.Results, IETAMultipleResults).BoundProofList
        'prüfe boundproof results.....
        Dim bp As IBondProofValues = boundProofList(0)
        ' The first four strips have the same lu and b as in the first test. Only the perimeters
        ' and the values that follow from them differ.
        Assert.AreEqual(240.0, bp.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(120.0, bp.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2607.9644737231, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2230.97335529233, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2984.95559215388, bp.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 120·2607.96 mm² = 0.31296 m². This is 12000 mm² more than in the first test because
        ' the perimeter is 100 mm longer.
        Assert.AreEqual(0.312955736846772, bp.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
        ' veda 1.6342 is lower than the first test's 1.7116, and ved and vede are lower too:
        ' 1.3948 against 1.4512, and 1.2155 against 1.2584.
        Assert.AreEqual(1.6341689403896, bp.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.39481258012538, bp.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.21548997693458, bp.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bp.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB is higher here than in the first test (3.8804 against 3.5147) and stays
        ' higher in the next two strips. It is lower only in the fourth strip, 0.2249 against
        ' 0.2296.
        Assert.AreEqual(3.88038651176686, bp.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, bp.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' Both ZT requirements are 0 in every strip of this test as well. Here ved 1.3948 stands
        ' against 0.408 + 3.8804 + 0.1476 = 4.4360.
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
        ' uStart 2984.96 repeats the first strip's uEnd, so the strips again adjoin without a gap.
        bp = boundProofList(1)
        Assert.AreEqual(360.0, bp.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(120.0, bp.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3361.94671058465, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2984.95559215388, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3738.93782901543, bp.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.403433605270158, bp.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
        ' veda equals the first strip's vede, 1.21549.
        Assert.AreEqual(1.21548997693458, bp.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.07600551633756, bp.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.964308749822367, bp.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bp.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.23208789858164, bp.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, bp.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
        bp = boundProofList(2)
        Assert.AreEqual(480.0, bp.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(120.0, bp.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4115.9289474462, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3738.93782901543, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4492.92006587698, bp.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.493911473693544, bp.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
        ' As in the first test, veda at the third strip is the previous vede divided by 1.2:
        ' 0.964309 / 1.2 = 0.803591.
        Assert.AreEqual(0.803590624851973, bp.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.727303488014333, bp.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.663582534800751, bp.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bp.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' The sum 0.408 + 1.1677 + 0.1476 = 1.7233 stands against ved 0.7273.
        Assert.AreEqual(1.16772863197384, bp.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, bp.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
        ' The fourth strip again runs from 540 to 660 mm, the strip in which the 600 mm girders
        ' end.
        bp = boundProofList(3)
        Assert.AreEqual(600.0, bp.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(120.0, bp.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4869.91118430775, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4492.92006587698, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5246.90230273853, bp.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.584389342116931, bp.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
        ' veda equals the third strip's vede, 0.663583.
        Assert.AreEqual(0.663582534800751, bp.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.60950943296272, bp.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.563004581582978, bp.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bp.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' The sum 0.408 + 0.2249 + 0.1476 = 0.7805 is above ved 0.6095.
        Assert.AreEqual(0.224905383031573, bp.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, bp.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
        bp = boundProofList(4)
        ' The last strip starts at 670.42 - 20.84/2 = 660 mm and ends at 680.84 mm, well short of
        ' the 712.48 mm end in the first test.
        Assert.AreEqual(670.42, bp.lu.Value(Linear.mm), 0.0001)
        ' b is written as 20.8399999999999 rather than 20.84. With the 0.0001 delta, either figure
        ' passes.
        Assert.AreEqual(20.8399999999999, bp.b.Value(Linear.mm), 0.0001)
        ' u = 1100 + 2π·670.42 = 5312.37. This is almost the same as the first test's 5311.77,
        ' because lu is 15.82 mm smaller while u0 is 100 mm larger.
        Assert.AreEqual(5312.37309363934, bp.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5246.90230273853, bp.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5377.84388454015, bp.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 20.84 · 5312.37 mm² = 110710 mm² = 0.11071 m², less than half of the first test's
        ' last strip because b is narrower.
        Assert.AreEqual(0.110709855271443, bp.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
        Assert.AreEqual(0.563004581582978, bp.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' ved again equals 0.408 + 0.14758 = 0.55558 within the tolerance.
        Assert.AreEqual(0.555580568325617, bp.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' vede 0.5483 is below vRd_c + vRd_sy_MT = 0.5556, as the last vede was in the first test.
        Assert.AreEqual(0.548331371159981, bp.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bp.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' This strip lies past the 600 mm girders, so the girder term is 0 here as well.
        Assert.AreEqual(0, bp.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.147581444057971, bp.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bp.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        ' req_Distance_ZT is read in mm while the other bond-proof values are read in N/mm². Both
        ' ZT requirements are 0 in all ten strips of the two tests.
        Assert.AreEqual(0, bp.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bp.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)
    End Sub
End Class
