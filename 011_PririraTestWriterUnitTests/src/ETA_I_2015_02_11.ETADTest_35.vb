' Builds one punching-shear input position for the ETAD design code, runs the calculation on it
' and checks the European calculation results. The position is filled sheet by sheet (heading,
' product sheet, geometry, loads, reinforcement, bond proof, openings). It is then assigned as the
' view controller's model, the calculation is started, and the results are read through the
' calculation strategy. Inputs are given in cm, mm, kN and percent, and several expected values
' show those conversions.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports Pririra.Calculation.ETA
Imports ProFi.Project
Imports Pririra.Contracts
Imports SellaVia.TestWriter.Contracts
Imports ProFi.Contracts

Partial Public Class ETA_I_2015_02_11

    <TestMethod, TestCategory("FDB II")>
    Public Sub ETADTest_35()
        Dim hDBPosition As New HDBPosition()

        'Überschrift
        hDBPosition.Common.DesignCode = "ETAD"
        hDBPosition.Common.UnitCase = 5
        hDBPosition.Common.Product = EProduct.Pririra

        'Blatt Pririra
        hDBPosition.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        hDBPosition.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension
        hDBPosition.Pririra.JointParallelToFDB = False
        hDBPosition.Pririra.JointPerpendicularToFDB = False

        'Container 1
        hDBPosition.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5.0
        hDBPosition.Pririra.VerificationOfShear = True 'V
        hDBPosition.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        hDBPosition.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        hDBPosition.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0
        hDBPosition.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0

        'Blatt Geometrie
        'Container System
        hDBPosition.Geometry.Slab.h.Value(Linear.cm) = 24.0
        hDBPosition.Geometry.Slab.dm.Value(Linear.cm) = 21.0

        'Container Support
        ''Stütze
        hDBPosition.Geometry.Column.a.Value(Linear.cm) = 20.0
        hDBPosition.Geometry.Column.b.Value(Linear.cm) = 160.0
        hDBPosition.Geometry.Column.c.Value(Linear.cm) = 30.0
        hDBPosition.Geometry.Column.e.Value(Linear.cm) = 30.0
        hDBPosition.Geometry.Column.IsEdgeLeft = False
        hDBPosition.Geometry.Column.IsEdgeRight = False
        hDBPosition.Geometry.Column.IsEdgeUp = False
        hDBPosition.Geometry.Column.IsEdgeDown = False
        hDBPosition.Geometry.Column.IsAutoInfluence = False
        hDBPosition.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0

        'Container Slab
        hDBPosition.Geometry.Slab.LX(Linear.cm) = 800.0
        hDBPosition.Geometry.Slab.LY(Linear.cm) = 800.0
        hDBPosition.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab

        'Blatt Belastung
        hDBPosition.Loads.StaticLoad.VEd.Value(Pointload.kN) = 640
        hDBPosition.Loads.StaticLoad.LoadIncreasePercent = 10
        hDBPosition.Geometry.Slab.ReinforcementInputOptionIndex = 0
        ' The option index is set before the provider is cast. CType throws InvalidCastException
        ' if RhoProvider is not a rhoSimple, which would fail the test. The value 1.21 is asserted
        ' as roh.
        CType(hDBPosition.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.21
        ' Both covers of 2 cm are asserted as co = 20 and cu = 20.
        hDBPosition.Geometry.Slab.Co.Value(Linear.cm) = 2.0
        hDBPosition.Geometry.Slab.Cu.Value(Linear.cm) = 2.0
        hDBPosition.Geometry.Slab.Concrete = "C50/60"

        'Blatt Bewehrung
        hDBPosition.Arrangement.AnchorChoice = "auto"
        hDBPosition.Arrangement.Combinations.IsSpecialArrangement = False
        hDBPosition.Arrangement.Combinations.ElementsArrangement = "auto"
        hDBPosition.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        'Blatt Durchstanzen/Querkraft
        With hDBPosition.Pririra.BondProof
            .DeductibleLoad.Value(Distributedload.kN_m2) = 0.0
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


        'Blatt Geometrie
        'Container Durchbrüche
        hDBPosition.Geometry.OpeningsList.Clear()
        Dim item As New Opening
        item.xs(Linear.cm) = -40.0
        item.ys(Linear.cm) = 0.0
        item.dx(Linear.cm) = 25.0
        item.dy(Linear.cm) = 60
        hDBPosition.Geometry.OpeningsList.Add(item)

        'Blatt Belastung
        'Container Eigengewicht
        hDBPosition.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 0

        ' The model is assigned first, then Calculation.Start runs, and only after that is the
        ' strategy read for results.
        CType(ViewController, IController).Model = hDBPosition
        Calculation.Start()

        ' DirectCast throws if the strategy or its StaticCalculation is not of the expected type,
        ' so the test fails before any assertion.
        Dim hDB = DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation)
        Dim CalcEU = DirectCast(hDB.StaticCalculation, CalculationEU)
        Assert.AreEqual(640, CalcEU.VEd / 1000.0, 0.0001)
        Assert.AreEqual(1.1, CalcEU.BetaFactor, 0.0001)
        Assert.AreEqual(240.0, CalcEU.h, 0.0001)
        Assert.AreEqual(210, CalcEU.d, 0.0001)
        Assert.AreEqual(200, CalcEU.a, 0.0001)
        Assert.AreEqual(1600, CalcEU.b, 0.0001)
        Assert.AreEqual(300.0, CalcEU.c, 0.0001)
        Assert.AreEqual(300.0, CalcEU.e, 0.0001)
        Assert.AreEqual(20, CalcEU.co, 0.0001)
        Assert.AreEqual(20, CalcEU.cu, 0.0001)
        Assert.AreEqual("C50/60", CalcEU.Concrete)
        Assert.AreEqual(1.21, CalcEU.roh, 0.0001)
        ' These are fixed reference results for this input set, each compared within 0.0001.
        Assert.AreEqual(462.548554127806, CalcEU.u0, 0.0001)
        Assert.AreEqual(2405.25331234411, CalcEU.u1, 0.0001)
        Assert.AreEqual(1.97590007294853, CalcEU.kappa, 0.0001)
        Assert.AreEqual(0.1, CalcEU.CRdc, 0.0001)
        Assert.AreEqual(0.775681503276763, CalcEU.vRdc1_m2, 0.0001)
        Assert.AreEqual(144.351003430144, CalcEU.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(640, CalcEU.VEd / 1000.0, 0.0001)
        Assert.AreEqual(587.698809100356, CalcEU.VRdmax / 1000.0, 0.0001)
        Assert.AreEqual(0.687385730619733, CalcEU.vmin_m2, 0.0001)
        ' For this input set the required and provided values and VRdc_a are all expected to be
        ' zero.
        Assert.AreEqual(0.0, CalcEU.ua_req, 0.0001)
        Assert.AreEqual(0.0, CalcEU.ls_req, 0.0001)
        Assert.AreEqual(0.0, CalcEU.ls_prov, 0.0001)
        Assert.AreEqual(0.1, CalcEU.CRdc_a, 0.0001)
        Assert.AreEqual(0.775681503276763, CalcEU.vRdc_a_m2, 0.0001)
        Assert.AreEqual(144.351003430144, CalcEU.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(0.0, CalcEU.VRdc_a / 1000.0, 0.0001)
        Assert.AreEqual(0.687385730619733, CalcEU.vmin_a_m2, 0.0001)
        ' The overall minimum and the X and Y minimums are all expected to equal 0.47.
        Assert.AreEqual(0.47, CalcEU.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.47, CalcEU.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.47, CalcEU.MinRhoMomentsY, 0.0001)

    End Sub

End Class
