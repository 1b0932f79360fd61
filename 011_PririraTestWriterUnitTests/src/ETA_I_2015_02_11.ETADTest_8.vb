Imports Microsoft.VisualStudio.TestTools.UnitTesting

Imports SellaVia.Common
Imports SellaVia.Measurement
Imports SellaVia.Common.Controls
Imports ProFi.Calculation

Imports ProFi.Contracts
Imports ProFi.Project

Imports SellaVia.Common.Model
Imports SellaVia.Math
Imports Pririra.Calculation
Imports Pririra.Calculation.ETA
Imports ProFi.Contracts.EnumDictionary
Imports Pririra.Contracts
Imports SellaVia.Contracts

Imports System.Windows.Forms


Partial Public Class ETA_I_2015_02_11

#Region "ETAD"


    ''' <summary>
    ''' Builds an edge column position with slab, loads and bond-proof girder data, hands it to
    ''' ViewController, runs Calculation.Start and reads back the static CalculationEU result. If
    ''' the strategy or its static part has another type, the casts throw and the test fails before
    ''' any assert.
    ''' </summary>
    <TestCategory("FDB II")>
    <TestMethod()>
    Public Sub ETADTest_8()


        Dim HDBPosition As New HDBPosition

        'Allgemeine Daten
        HDBPosition.Common.DesignCode = "ETAD" 'EUR
        HDBPosition.Common.UnitCase = 8
        HDBPosition.Common.Product = EProduct.Pririra

        'Decken daten
        HDBPosition.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        HDBPosition.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension
        HDBPosition.Pririra.JointParallelToFDB = False
        HDBPosition.Pririra.JointPerpendicularToFDB = False
        HDBPosition.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 3.0
        HDBPosition.Pririra.VerificationOfShear = True
        HDBPosition.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        HDBPosition.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        ' No girder arrangement is asserted in this test, so these limits and the bond-proof data
        ' below only matter through the calculation run.
        HDBPosition.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0
        HDBPosition.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0

        HDBPosition.Geometry.Slab.h.Value(Linear.cm) = 25
        HDBPosition.Geometry.Slab.dm.Value(Linear.cm) = 20

        ' c and e are entered as 30 and 12 cm, yet the asserts expect 0 for both, while a and b
        ' come back as 300 and 175 mm.
        HDBPosition.Geometry.Column.a.Value(Linear.cm) = 30
        HDBPosition.Geometry.Column.b.Value(Linear.cm) = 17.5
        HDBPosition.Geometry.Column.c.Value(Linear.cm) = 30
        HDBPosition.Geometry.Column.e.Value(Linear.cm) = 12
        ' The left and down edges are set, so two sides are free. The u0 and u1 values asserted
        ' below are computed for this layout and change with any of these flags.
        HDBPosition.Geometry.Column.IsEdgeLeft = True
        HDBPosition.Geometry.Column.IsEdgeRight = False
        HDBPosition.Geometry.Column.IsEdgeUp = False
        HDBPosition.Geometry.Column.IsEdgeDown = True
        HDBPosition.Geometry.Column.IsAutoInfluence = False
        HDBPosition.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0
        HDBPosition.Geometry.Slab.LX(Linear.cm) = 800.0
        HDBPosition.Geometry.Slab.LY(Linear.cm) = 1100.0
        HDBPosition.Geometry.Slab.SlabType = SlabTyp.Slab
        HDBPosition.Loads.StaticLoad.VEd.Value(Pointload.kN) = 245
        HDBPosition.Loads.StaticLoad.LoadIncreasePercent = 20.0
        HDBPosition.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The cast throws InvalidCastException if RhoProvider is not a rhoSimple, and the test
        ' then fails before the calculation runs.
        CType(HDBPosition.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1.07
        HDBPosition.Geometry.Slab.Co.Value(Linear.cm) = 4.0
        HDBPosition.Geometry.Slab.Cu.Value(Linear.cm) = 4.0
        ' The class string supplies fck = 20 N/mm², which enters the vRdc and vmin values asserted
        ' below.
        HDBPosition.Geometry.Slab.Concrete = "C20/25"

        'ElementArrangement
        HDBPosition.Arrangement.AnchorChoice = "auto"
        HDBPosition.Arrangement.Combinations.IsSpecialArrangement = False
        HDBPosition.Arrangement.Combinations.ElementsArrangement = "auto"
        HDBPosition.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        'Verbund-nachweis
        With HDBPosition.Pririra.BondProof
            ' All bond-proof lengths are in mm, unlike the cm inputs above. Both girder sets are
            ' identical FDB girders with a height of 90 mm.
            .DeductibleLoad.Value(Distributedload.kN_m2) = 0
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5.0
                .Diagonal.Value(Linear.mm) = 5.0
                .TopChord.Value(Linear.mm) = 8.0
                .Height.Value(Linear.mm) = 90.0
                .Type = ELatticeGirderType.FDB
            End With
            .AssemblingGirderDistance.Value(Linear.mm) = 625.0
            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5.0
                .Diagonal.Value(Linear.mm) = 5.0
                .TopChord.Value(Linear.mm) = 8.0
                .Height.Value(Linear.mm) = 90.0
                .Type = ELatticeGirderType.FDB
            End With
        End With

        'Laststellungen
        HDBPosition.Loads.StaticLoad.CalcOptions.GetCalcOption(Of ProFi.Project.IPerimeterOption).InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor
        'Übergabe ans View
        ViewController.Model = HDBPosition

        'Starten der Berechnung
        Calculation.Start()

        'Aufrufen des Calculation-Objekts

        Dim Service As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        'Asserts
        Assert.AreEqual(245.0, (Service.VEd / 1000), 0.0001)
        ' Expected value is 1 + LoadIncreasePercent / 100 = 1 + 20 / 100. VEd itself is still
        ' expected as 245 kN, so beta is not applied to it.
        Assert.AreEqual(1.2, Service.BetaFactor, 0.0001)
        ' Inputs are given in cm, but the service works in mm (25 cm → 250), and VEd is in N,
        ' hence the / 1000.
        Assert.AreEqual(250, (Service.h), 0.0001)
        ' d comes from dm = 20 cm and not from h minus cover, since 250 − 40 would give 210.
        Assert.AreEqual(200, (Service.d), 0.0001)
        Assert.AreEqual(300, (Service.a), 0.0001)
        Assert.AreEqual(175, (Service.b), 0.0001)
        Assert.AreEqual(0, (Service.c), 0.0001)
        Assert.AreEqual(0, (Service.e), 0.0001)
        Assert.AreEqual(40, (Service.co), 0.0001)
        Assert.AreEqual(40, (Service.cu), 0.0001)
        Assert.AreEqual("C20/25", (Service.Concrete))
        ' roh is passed through without unit conversion, so it stays at 1.07.
        Assert.AreEqual(1.07, Service.roh, 0.0001)
        Assert.AreEqual(1200, (Service.u0), 0.0001)
        ' u1 − 600 = 628.3185 = π · 200, i.e. π times d.
        Assert.AreEqual(1228.31853071796, (Service.u1), 0.0001)
        ' 1 + sqrt(200 / d) with d = 200 mm gives exactly 2, which is also the upper limit of this
        ' factor.
        Assert.AreEqual(2, (Service.kappa), 0.0001)
        ' Expected value is 0.18 / 1.5.
        Assert.AreEqual(0.12, (Service.CRdc), 0.0001)
        ' With kappa = 2, CRdc = 0.12 and fck = 20: 0.12 · 2 · (100 · 0.0107 · 20)^(1/3) = 0.24 ·
        ' 21.4^(1/3) ≈ 0.6663. This means roh = 1.07 is a percentage.
        Assert.AreEqual(0.666319463650935, (Service.vRdc1_m2), 0.0001)
        ' This equals vmin_m2 · d: 0.442719 × 200 ≈ 88.544 N/mm.
        Assert.AreEqual(88.5437744847146, (Service.min_vRdc_m_crit), 0.0001)
        Assert.AreEqual(245.0, (Service.VEd / 1000), 0.0001)
        ' Only about 0.54 kN above VEd. Small changes in the inputs or the formulas can make VEd
        ' exceed VRdmax.
        Assert.AreEqual(245.535763374148, (Service.VRdmax / 1000), 0.0001)
        ' Expected value is 0.035 · kappa^1.5 · fck^0.5 = 0.035 · 2.828 · 4.472 ≈ 0.4427.
        Assert.AreEqual(0.442718872423573, (Service.vmin_m2), 0.0001)
        ' All three are zero here, so no required outer perimeter or zone length is reported for
        ' this case.
        Assert.AreEqual(0.0, (Service.ua_req), 0.0001)
        Assert.AreEqual(0.0, (Service.ls_req), 0.0001)
        Assert.AreEqual(0.0, (Service.ls_prov), 0.0001)
        ' Zone A uses 0.1 instead of the 0.12 of CRdc. vRdc_a_m2 below is therefore 0.1 / 0.12 of
        ' vRdc1_m2: 0.666319 × 0.8333 ≈ 0.555266.
        Assert.AreEqual(0.1, (Service.CRdc_a), 0.0001)
        ' Same formula as vRdc1_m2 but with CRdc_a = 0.1: 0.2 · 2.776 ≈ 0.5553.
        Assert.AreEqual(0.555266219709112, (Service.vRdc_a_m2), 0.0001)
        ' This is the same value as min_vRdc_m_crit, since vmin_a_m2 equals vmin_m2 and d is
        ' unchanged.
        Assert.AreEqual(88.5437744847146, (Service.min_vRdc_m_a), 0.0001)
        ' VRdc_a scales with ua_req, so ua_req = 0 gives 0.555 × 200 × 0 = 0.
        Assert.AreEqual(0.0, (Service.VRdc_a / 1000), 0.0001)
        Assert.AreEqual(0.442718872423573, (Service.vmin_a_m2), 0.0001)
        ' MinRhoMoments is the geometric mean of the x and y values: √(0.2 × 0.2) = 0.2, so all
        ' three match.
        Assert.AreEqual(0.2, (Service.MinRhoMoments), 0.0001)
        Assert.AreEqual(0.2, (Service.MinRhoMomentsX), 0.0001)
        Assert.AreEqual(0.2, (Service.MinRhoMomentsY), 0.0001)

    End Sub
#End Region
End Class
