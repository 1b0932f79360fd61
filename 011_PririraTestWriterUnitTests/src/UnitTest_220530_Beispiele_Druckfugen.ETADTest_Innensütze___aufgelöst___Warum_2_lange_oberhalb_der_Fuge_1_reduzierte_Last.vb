Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Project

Partial Public Class UnitTest_220530_Beispiele_Druckfugen

    ''' <summary>
    ''' Eurocodes: Innensütze umschlossen
    ''' 
    ''' Warum liegt der kritische Schnitt zwischendurch noch in größerer Entfernung relativ zur letzten Fuge an?
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_Innensütze___aufgelöst___Warum_2_lange_oberhalb_der_Fuge_1()

        'Setup Position
        Dim CurrentParameterSet As New HDBPosition()

        CurrentParameterSet.Common.DesignCode = "ETAD"

        CurrentParameterSet.Common.UnitCase = 1
        CurrentParameterSet.Common.Product = EProduct.Pririra
        CurrentParameterSet.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        CurrentParameterSet.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression

        CurrentParameterSet.Pririra.JointParallelToFDB = True
        CurrentParameterSet.Pririra.JointPerpendicularToFDB = False

        CurrentParameterSet.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        CurrentParameterSet.Pririra.VerificationOfShear = True

        CurrentParameterSet.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9 'Impact that horizontal joints nearby column to have to cut distance in relation to the column center.
        CurrentParameterSet.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0 'Distance of horizontal joints to column face. If not 0 than a horizontal joint will be passing through the face of the column.
        CurrentParameterSet.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40 'LatticeGirderCutLengthWithColumn --> Differenzlänge Fachwerkträger stumpf 'Lcol
        CurrentParameterSet.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80 'LatticeGirderCutLengthBetween
        CurrentParameterSet.Pririra.ArrangeFdbIIConstructively = False 'ArrangeFdbIIConstructively  --> Fachwerktraegerart Anschlussfachwerktraeger konstruktiv anordnen  (true / false)
        CurrentParameterSet.Pririra.ArrangementStrategy = EArrangementStrategy.Standard 'ArrangementStrategy --> enthält welcher Fachwerkträgertyp sortiert und wie diese angeordnet werden (Nur Fdb) (LatticeGirderTypeA_Min = 0, LatticeGirderType_B = 1, LatticeGirderTypeA_Ass = 2, LatticeGirderTypeA_Repeat = 3)
        CurrentParameterSet.Pririra.ElementStaggering = False 'ElementStaggering --> ElementContinuousLaying (continuous/discontinuous) --> Elementversatz durchgehend (true) / versetzt (false))
        CurrentParameterSet.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center 'JointHorizontalAlignment  --> Gurtfuge ausgerichtet (Chord oriented)  Diagonalfuge ausgerichtet (Diagonal aligned)
        CurrentParameterSet.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        CurrentParameterSet.Pririra.JointWidth.Value(Linear.cm) = 4 'JointWidth  --> Fugenbreite
        CurrentParameterSet.Pririra.SurfaceRoughness = ESurfaceRoughness.smooth 'SurfaceRoughness --> enable the counterpart of the ETA --> Kontaktfläche Typ1=Druckfuge (rau), Typ2=Zugfuge (glatt)
        CurrentParameterSet.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Default 'UpperLoopOfDiagonalsInputOption  --> Eingabe oberes Maschenmaß der Diagonalen (ETA / Pririra Standard)
        CurrentParameterSet.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500 'YieldStrengthFyk  --> Stahlstreckgrenze fyk
        CurrentParameterSet.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500 'YieldStrengthFykFDBII --> Stahlstreckgrenze fyk Anschlussfdb
        CurrentParameterSet.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8 'DiameterTransverseReinforcement  --> Durchmesser Querbewehrung h-dm
        CurrentParameterSet.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12 'DiameterLongitudinalReinforcement  --> Durchmesser Längsbewehrung

        CurrentParameterSet.Geometry.Slab.h.Value(Linear.cm) = 20
        CurrentParameterSet.Geometry.Slab.dm.Value(Linear.cm) = 16
        CurrentParameterSet.Geometry.Column.a.Value(Linear.cm) = 90
        CurrentParameterSet.Geometry.Column.b.Value(Linear.cm) = 24
        CurrentParameterSet.Geometry.Column.c.Value(Linear.cm) = 0
        CurrentParameterSet.Geometry.Column.e.Value(Linear.cm) = 0

        'Edges
        CurrentParameterSet.Geometry.Column.IsEdgeLeft = False 'loc x negativ - has EdgeDown
        CurrentParameterSet.Geometry.Column.IsEdgeRight = False 'locx positive - has EdgeTop
        CurrentParameterSet.Geometry.Column.IsEdgeUp = False 'locy negativ - has EdgeLeft
        CurrentParameterSet.Geometry.Column.IsEdgeDown = False 'locy poitiv - has EdgeRight

        CurrentParameterSet.Geometry.Column.IsAutoInfluence = True
        CurrentParameterSet.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        'Slab
        CurrentParameterSet.Geometry.Slab.LX(Linear.cm) = 600
        CurrentParameterSet.Geometry.Slab.LY(Linear.cm) = 600
        CurrentParameterSet.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
        'Loads

        CurrentParameterSet.Loads.StaticLoad.VEd.Value(Pointload.kN) = 700.0
        CurrentParameterSet.Loads.StaticLoad.LoadIncreasePercent = 35

        CurrentParameterSet.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' CType throws InvalidCastException unless RhoProvider is a rhoSimple here. The rho input
        ' option is set on the line before for that reason.
        CType(CurrentParameterSet.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.57

        CurrentParameterSet.Geometry.Slab.Co.Value(Linear.cm) = 2.0
        CurrentParameterSet.Geometry.Slab.Cu.Value(Linear.cm) = 2.0


        CurrentParameterSet.Geometry.Slab.Concrete = "C25/30"
        'fyk = 500, fck = 25
        CurrentParameterSet.Arrangement.AnchorChoice = "auto"
        CurrentParameterSet.Arrangement.Combinations.IsSpecialArrangement = False
        CurrentParameterSet.Arrangement.Combinations.ElementsArrangement = "auto"

        CurrentParameterSet.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        Dim BondProofPririra = CurrentParameterSet.Pririra.BondProof

        BondProofPririra.DeductibleLoad.Value(Distributedload.kN_m2) = 6.75
        With BondProofPririra.AssemblingLatticeGirderProperties
            .BottomChord.Value(Linear.mm) = 6
            .Diagonal.Value(Linear.mm) = 6
            .TopChord.Value(Linear.mm) = 10
            .Height.Value(Linear.mm) = 110
            .Type = ELatticeGirderType.FDB
        End With
        BondProofPririra.AssemblingGirderDistance.Value(Linear.mm) = 500

        With BondProofPririra.AdditionalLatticeGirderProperties
            .BottomChord.Value(Linear.mm) = 5
            .Diagonal.Value(Linear.mm) = 7
            .TopChord.Value(Linear.mm) = 5
            .Height.Value(Linear.mm) = 120
            .Type = ELatticeGirderType.FDB
        End With
        CurrentParameterSet.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2

        'Testanordnung
        ViewController.Model = CurrentParameterSet

        ' Start runs on the model assigned just before. Setting parameters after this call does
        ' not affect the asserted results.
        Calculation.Start()

        Dim CalcObjOld = Calculation.PririraCalculationStrategy

        ' Both casts throw InvalidCastException if the strategy is not a MultipleCalculation or
        ' its static part is not a CalculationEU.
        Dim CalcEU = CType(CType(CalcObjOld, MultipleCalculation).StaticCalculation, CalculationEU)

        'Results für die Anordnung der Typen sind in Kapitel 6 ab Seite 216 gelistet
        'Anordnungskonzept

        'Berechnung
        'Kapitel 7 Seite 237
        'Ermittlung der maximal aufnehmbaren Querkraft

        'Schubnachweis / Ermittlung der erforderlichen Fugenbewehrung

        Assert.AreEqual(700, CalcEU.VEd / 1000, 0.0001)
        ' BetaFactor comes from LoadIncreasePercent = 35, so 1 + 35/100 = 1.35. It multiplies VEd
        ' in the resistance checks below.
        Assert.AreEqual(1.35, CalcEU.BetaFactor, 0.0001)

        ' Inputs are set in cm, but the calculation reports lengths in mm, so h = 20 cm is
        ' asserted as 200.
        Assert.AreEqual(200, CalcEU.h, 0.0001)
        Assert.AreEqual(160, CalcEU.d, 0.0001)
        Assert.AreEqual(900, CalcEU.a, 0.0001)
        Assert.AreEqual(240, CalcEU.b, 0.0001)
        Assert.AreEqual(0, CalcEU.c, 0.0001)
        Assert.AreEqual(0, CalcEU.e, 0.0001)
        Assert.AreEqual(20, CalcEU.co, 0.0001)
        Assert.AreEqual(20, CalcEU.cu, 0.0001)

        Assert.AreEqual("C25/30", CalcEU.Concrete)
        ' roh stays in percent (1.57), not as a ratio 0.0157. The vRdc1_m2 check below only works
        ' out with the percent value.
        Assert.AreEqual(1.57, CalcEU.roh, 0.0001)

        ' The full column perimeter would be 2·(900 + 240) = 2280. The expected 1440 equals 2·(240
        ' + 480), so the long 900 mm side is not counted in full.
        Assert.AreEqual(1440, CalcEU.u0, 0.0001)
        ' u1 = u0 + 2π·2d = 1440 + 4π·160 ≈ 1440 + 2010.62 = 3450.62 mm.
        Assert.AreEqual(3450.61929829747, CalcEU.u1, 0.0001)
        ' kappa = 1 + √(200/160) ≈ 2.118, which is capped at 2.
        Assert.AreEqual(2, CalcEU.kappa, 0.0001)
        ' CRdc 0.12 is 0.18/1.5. CRdc_a is 0.1 further down.
        Assert.AreEqual(0.12, CalcEU.CRdc, 0.0001)
        ' 0.12 · 2 · (100 · 0.0157 · 25)^(1/3) = 0.24 · 39.25^(1/3) ≈ 0.24 · 3.399 ≈ 0.8156 N/mm².
        Assert.AreEqual(0.815626126303108, CalcEU.vRdc1_m2, 0.0001)
        ' This is vmin_m2 · d = 0.494975 · 160 ≈ 79.196 N/mm, which is why it matches min_vRdc_m_a
        ' as well.
        Assert.AreEqual(79.1959594928933, CalcEU.min_vRdc_m_crit, 0.0001)

        ' VEd is held in N, so it is divided by 1000 to compare in kN.
        Assert.AreEqual(700, CalcEU.VEd / 1000, 0.0001)
        ' This matches 2.1 · vRdc1 · u1 · d = 2.1 · 0.8156 · 3450.62 · 160 ≈ 945.64 kN. β·VEd =
        ' 1.35 · 700 = 945 kN sits just below it, so small changes to the inputs can flip this
        ' example.
        Assert.AreEqual(945.64352454335, CalcEU.VRdmax / 1000, 0.0001)

        ' vmin = 0.035 · kappa^1.5 · √fck = 0.035 · 2.828 · 5 ≈ 0.495 N/mm².
        Assert.AreEqual(0.494974746830583, CalcEU.vmin_m2, 0.0001)

        ' ua_req satisfies vRdc_a · ua · d = VRdc_a: 0.67969 · 7080.45 · 160 ≈ 770 kN.
        Assert.AreEqual(7080.45358885245, CalcEU.ua_req, 0.0001)
        ' ua_req = u0 + 2π·(ls + 1.5d): 1440 + 2π·(657.71 + 240) ≈ 7080.45. ls_prov equals ls_req
        ' here.
        Assert.AreEqual(657.705726623535, CalcEU.ls_req, 0.0001)

        Assert.AreEqual(657.705726623535, CalcEU.ls_prov, 0.0001)
        Assert.AreEqual(0.1, CalcEU.CRdc_a, 0.0001)
        ' Same form as vRdc1_m2 but with CRdc_a: 0.1 · 2 · 39.25^(1/3) ≈ 0.6797 N/mm².
        Assert.AreEqual(0.679688438585924, CalcEU.vRdc_a_m2, 0.0001)
        Assert.AreEqual(79.1959594928933, CalcEU.min_vRdc_m_a, 0.0001)

        ' 770.00 kN is 1.1 · VEd = 1.1 · 700. This is the value that ua_req is sized to.
        Assert.AreEqual(770.000156494429, CalcEU.VRdc_a / 1000, 0.0001)

        Assert.AreEqual(0.494974746830583, CalcEU.vmin_a_m2, 0.0001)

        Assert.AreEqual(0.88, CalcEU.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.88, CalcEU.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.88, CalcEU.MinRhoMomentsY, 0.0001)

        Assert.AreEqual(5, CalcEU.As_Req.Count)
        ' 2173.5 mm² = β·VEd / (fyk/1.15) = 945000 · 1.15 / 500. Entries 1 to 3 are exactly half
        ' of entry 0.
        Assert.AreEqual(2173.5, CalcEU.As_Req(0), 0.0001)
        Assert.AreEqual(1086.75, CalcEU.As_Req(1), 0.0001)
        Assert.AreEqual(1086.75, CalcEU.As_Req(2), 0.0001)
        Assert.AreEqual(1086.75, CalcEU.As_Req(3), 0.0001)
        Assert.AreEqual(1065.97248673439, CalcEU.As_Req(4), 0.0001)

        ' AsReq is expected to hold the same five values as As_Req. A change to one list without
        ' the other breaks this test.
        Assert.AreEqual(5, CalcEU.AsReq.Count)
        Assert.AreEqual(2173.5, CalcEU.AsReq(0), 0.0001)
        Assert.AreEqual(1086.75, CalcEU.AsReq(1), 0.0001)
        Assert.AreEqual(1086.75, CalcEU.AsReq(2), 0.0001)
        Assert.AreEqual(1086.75, CalcEU.AsReq(3), 0.0001)
        Assert.AreEqual(1065.97248673439, CalcEU.AsReq(4), 0.0001)

        ' Its single entry equals the last As_Req value.
        Assert.AreEqual(1, CalcEU.AsReqUaDelta1cm.Count)
        Assert.AreEqual(1065.97248673439, CalcEU.AsReqUaDelta1cm(0), 0.0001)

        Dim FDBs = CType(CurrentParameterSet.Results, IETAMultipleResults).BoundProofList

    End Sub

    ''' <summary>
    ''' Eurocodes: Innensütze umschlossen
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_Innensütze___aufgelöst___reduzierte_Last()

        'Setup Position
        Dim CurrentParameterSet As New HDBPosition()

        CurrentParameterSet.Common.DesignCode = "ETAD"

        CurrentParameterSet.Common.UnitCase = 1
        CurrentParameterSet.Common.Product = EProduct.Pririra
        CurrentParameterSet.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        CurrentParameterSet.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression

        CurrentParameterSet.Pririra.JointParallelToFDB = True
        CurrentParameterSet.Pririra.JointPerpendicularToFDB = False

        CurrentParameterSet.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        CurrentParameterSet.Pririra.VerificationOfShear = True

        CurrentParameterSet.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9 'Impact that horizontal joints nearby column to have to cut distance in relation to the column center.
        CurrentParameterSet.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0 'Distance of horizontal joints to column face. If not 0 than a horizontal joint will be passing through the face of the column.
        CurrentParameterSet.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40 'LatticeGirderCutLengthWithColumn --> Differenzlänge Fachwerkträger stumpf 'Lcol
        CurrentParameterSet.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80 'LatticeGirderCutLengthBetween
        CurrentParameterSet.Pririra.ArrangeFdbIIConstructively = False 'ArrangeFdbIIConstructively  --> Fachwerktraegerart Anschlussfachwerktraeger konstruktiv anordnen  (true / false)
        CurrentParameterSet.Pririra.ArrangementStrategy = EArrangementStrategy.Standard 'ArrangementStrategy --> enthält welcher Fachwerkträgertyp sortiert und wie diese angeordnet werden (Nur Fdb) (LatticeGirderTypeA_Min = 0, LatticeGirderType_B = 1, LatticeGirderTypeA_Ass = 2, LatticeGirderTypeA_Repeat = 3)
        CurrentParameterSet.Pririra.ElementStaggering = False 'ElementStaggering --> ElementContinuousLaying (continuous/discontinuous) --> Elementversatz durchgehend (true) / versetzt (false))
        CurrentParameterSet.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center 'JointHorizontalAlignment  --> Gurtfuge ausgerichtet (Chord oriented)  Diagonalfuge ausgerichtet (Diagonal aligned)
        CurrentParameterSet.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        CurrentParameterSet.Pririra.JointWidth.Value(Linear.cm) = 4 'JointWidth  --> Fugenbreite
        CurrentParameterSet.Pririra.SurfaceRoughness = ESurfaceRoughness.smooth 'SurfaceRoughness --> enable the counterpart of the ETA --> Kontaktfläche Typ1=Druckfuge (rau), Typ2=Zugfuge (glatt)
        CurrentParameterSet.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Default 'UpperLoopOfDiagonalsInputOption  --> Eingabe oberes Maschenmaß der Diagonalen (ETA / Pririra Standard)
        CurrentParameterSet.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500 'YieldStrengthFyk  --> Stahlstreckgrenze fyk
        CurrentParameterSet.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500 'YieldStrengthFykFDBII --> Stahlstreckgrenze fyk Anschlussfdb
        CurrentParameterSet.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8 'DiameterTransverseReinforcement  --> Durchmesser Querbewehrung h-dm
        CurrentParameterSet.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12 'DiameterLongitudinalReinforcement  --> Durchmesser Längsbewehrung

        CurrentParameterSet.Geometry.Slab.h.Value(Linear.cm) = 20
        CurrentParameterSet.Geometry.Slab.dm.Value(Linear.cm) = 16
        ' a and b are swapped against the first test, and DirectionOfFDB is GirderSpanY. The
        ' expected u0 and u1 are therefore the same as with a = 90, b = 24.
        CurrentParameterSet.Geometry.Column.a.Value(Linear.cm) = 24
        CurrentParameterSet.Geometry.Column.b.Value(Linear.cm) = 90
        CurrentParameterSet.Geometry.Column.c.Value(Linear.cm) = 0
        CurrentParameterSet.Geometry.Column.e.Value(Linear.cm) = 0

        'Edges
        CurrentParameterSet.Geometry.Column.IsEdgeLeft = False 'loc x negativ - has EdgeDown
        CurrentParameterSet.Geometry.Column.IsEdgeRight = False 'locx positive - has EdgeTop
        CurrentParameterSet.Geometry.Column.IsEdgeUp = False 'locy negativ - has EdgeLeft
        CurrentParameterSet.Geometry.Column.IsEdgeDown = False 'locy poitiv - has EdgeRight

        CurrentParameterSet.Geometry.Column.IsAutoInfluence = True
        CurrentParameterSet.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        'Slab
        CurrentParameterSet.Geometry.Slab.LX(Linear.cm) = 600
        CurrentParameterSet.Geometry.Slab.LY(Linear.cm) = 600
        CurrentParameterSet.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
        'Loads

        CurrentParameterSet.Loads.StaticLoad.VEd.Value(Pointload.kN) = 600.0
        ' BetaFactor again 1.35, so β·VEd = 810 kN.
        CurrentParameterSet.Loads.StaticLoad.LoadIncreasePercent = 35

        CurrentParameterSet.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' With roh = 1.0 percent: 100 · 0.01 · 25 = 25, and 25^(1/3) ≈ 2.924.
        CType(CurrentParameterSet.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.0

        CurrentParameterSet.Geometry.Slab.Co.Value(Linear.cm) = 2.0
        CurrentParameterSet.Geometry.Slab.Cu.Value(Linear.cm) = 2.0


        CurrentParameterSet.Geometry.Slab.Concrete = "C25/30"
        'fyk = 500, fck = 25
        CurrentParameterSet.Arrangement.AnchorChoice = "auto"
        CurrentParameterSet.Arrangement.Combinations.IsSpecialArrangement = False
        CurrentParameterSet.Arrangement.Combinations.ElementsArrangement = "auto"

        CurrentParameterSet.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        Dim BondProofPririra = CurrentParameterSet.Pririra.BondProof

        BondProofPririra.DeductibleLoad.Value(Distributedload.kN_m2) = 6.75
        With BondProofPririra.AssemblingLatticeGirderProperties
            .BottomChord.Value(Linear.mm) = 6
            .Diagonal.Value(Linear.mm) = 6
            .TopChord.Value(Linear.mm) = 10
            .Height.Value(Linear.mm) = 110
            .Type = ELatticeGirderType.FDB
        End With
        BondProofPririra.AssemblingGirderDistance.Value(Linear.mm) = 500

        With BondProofPririra.AdditionalLatticeGirderProperties
            .BottomChord.Value(Linear.mm) = 5
            .Diagonal.Value(Linear.mm) = 7
            .TopChord.Value(Linear.mm) = 5
            .Height.Value(Linear.mm) = 120
            .Type = ELatticeGirderType.FDB
        End With
        CurrentParameterSet.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2

        'Testanordnung
        ViewController.Model = CurrentParameterSet

        Calculation.Start()

        Dim CalcObjOld = Calculation.PririraCalculationStrategy

        Dim CalcEU = CType(CType(CalcObjOld, MultipleCalculation).StaticCalculation, CalculationEU)

        'Results für die Anordnung der Typen sind in Kapitel 6 ab Seite 216 gelistet
        'Anordnungskonzept

        'Berechnung
        'Kapitel 7 Seite 237
        'Ermittlung der maximal aufnehmbaren Querkraft

        'Schubnachweis / Ermittlung der erforderlichen Fugenbewehrung

        Assert.AreEqual(600, CalcEU.VEd / 1000, 0.0001)
        Assert.AreEqual(1.35, CalcEU.BetaFactor, 0.0001)

        Assert.AreEqual(200, CalcEU.h, 0.0001)
        Assert.AreEqual(160, CalcEU.d, 0.0001)
        Assert.AreEqual(240, CalcEU.a, 0.0001)
        Assert.AreEqual(900, CalcEU.b, 0.0001)
        Assert.AreEqual(0, CalcEU.c, 0.0001)
        Assert.AreEqual(0, CalcEU.e, 0.0001)
        Assert.AreEqual(20, CalcEU.co, 0.0001)
        Assert.AreEqual(20, CalcEU.cu, 0.0001)

        Assert.AreEqual("C25/30", CalcEU.Concrete)
        Assert.AreEqual(1, CalcEU.roh, 0.0001)

        Assert.AreEqual(1440, CalcEU.u0, 0.0001)
        Assert.AreEqual(3450.61929829747, CalcEU.u1, 0.0001)
        Assert.AreEqual(2, CalcEU.kappa, 0.0001)
        Assert.AreEqual(0.12, CalcEU.CRdc, 0.0001)
        ' 0.12 · 2 · 2.924 ≈ 0.7018 N/mm².
        Assert.AreEqual(0.701764257171088, CalcEU.vRdc1_m2, 0.0001)
        Assert.AreEqual(79.1959594928933, CalcEU.min_vRdc_m_crit, 0.0001)

        Assert.AreEqual(600, CalcEU.VEd / 1000, 0.0001)
        ' 2.1 · 0.70176 · 3450.62 · 160 ≈ 813.63 kN, just above β·VEd = 810 kN.
        Assert.AreEqual(813.631152986381, CalcEU.VRdmax / 1000, 0.0001)

        Assert.AreEqual(0.494974746830583, CalcEU.vmin_m2, 0.0001)

        ' 0.58480 · 7053.65 · 160 ≈ 660 kN = 1.1 · 600.
        Assert.AreEqual(7053.65302701211, CalcEU.ua_req, 0.0001)
        ' 1440 + 2π·(653.44 + 240) ≈ 7053.65 mm.
        Assert.AreEqual(653.440284729004, CalcEU.ls_req, 0.0001)

        Assert.AreEqual(653.440284729004, CalcEU.ls_prov, 0.0001)
        Assert.AreEqual(0.1, CalcEU.CRdc_a, 0.0001)
        ' 0.1 · 2 · 2.924 ≈ 0.5848 N/mm².
        Assert.AreEqual(0.584803547642573, CalcEU.vRdc_a_m2, 0.0001)
        Assert.AreEqual(79.1959594928933, CalcEU.min_vRdc_m_a, 0.0001)

        Assert.AreEqual(660.000008403416, CalcEU.VRdc_a / 1000, 0.0001)

        Assert.AreEqual(0.494974746830583, CalcEU.vmin_a_m2, 0.0001)

        Assert.AreEqual(0.75, CalcEU.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.75, CalcEU.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.75, CalcEU.MinRhoMomentsY, 0.0001)

        Assert.AreEqual(5, CalcEU.As_Req.Count)
        ' 810000 · 1.15 / 500 = 1863 mm². Entries 1 to 3 are half of this, 931.5.
        Assert.AreEqual(1863, CalcEU.As_Req(0), 0.0001)
        Assert.AreEqual(931.5, CalcEU.As_Req(1), 0.0001)
        Assert.AreEqual(931.5, CalcEU.As_Req(2), 0.0001)
        Assert.AreEqual(931.5, CalcEU.As_Req(3), 0.0001)
        Assert.AreEqual(880.580210208893, CalcEU.As_Req(4), 0.0001)

        Assert.AreEqual(5, CalcEU.AsReq.Count)
        Assert.AreEqual(1863, CalcEU.AsReq(0), 0.0001)
        Assert.AreEqual(931.5, CalcEU.AsReq(1), 0.0001)
        Assert.AreEqual(931.5, CalcEU.AsReq(2), 0.0001)
        Assert.AreEqual(931.5, CalcEU.AsReq(3), 0.0001)
        Assert.AreEqual(880.580210208893, CalcEU.AsReq(4), 0.0001)

        Assert.AreEqual(1, CalcEU.AsReqUaDelta1cm.Count)
        Assert.AreEqual(880.580210208893, CalcEU.AsReqUaDelta1cm(0), 0.0001)

        Dim FDBs = CType(CurrentParameterSet.Results, IETAMultipleResults).BoundProofList

    End Sub

End Class
