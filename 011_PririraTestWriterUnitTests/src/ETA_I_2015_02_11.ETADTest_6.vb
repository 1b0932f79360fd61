' Builds one slab-column input model for an FDB II product under design code ETAD, runs the shared
' calculation, and checks its intermediate and final values against fixed expected numbers. The
' model is filled in groups: product and Pririra options, steel and reinforcement, slab and column
' geometry with only the upper edge flag set, the load with its increase, and a user-defined
' arrangement of 12 elements. The model is handed to ViewController.Model before Calculation.Start
' runs, and the results are then read from the strategy's static calculation. Lengths entered in
' cm are checked in mm, so each geometric expectation is the input times 10.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common

Partial Public Class ETA_I_2015_02_11

#Region "ETAD"

    '''<summary>
    '''Testmethode
    ''' combination 12
    '''</summary>
    <TestMethod()>
    <TestCategory("FDB II")>
    Public Sub ETADTest_6()
        Dim model As HDBPosition
        model = New HDBPosition


        model.Common.DesignCode = "ETAD"
        model.Common.UnitCase = 6
        model.Common.Product = 1 'FDB II
        model.Pririra.DirectionOfFDB = 1
        model.Pririra.DirectionOfLoad = 0
        model.Pririra.JointParallelToFDB = False
        model.Pririra.JointPerpendicularToFDB = False
        ' Value takes the unit as an argument, so each dimension here is set in cm, and the
        ' measurement type converts it; the asserts later read the dimensions back in mm.
        model.Pririra.UpperLoopOfDiagonals.Value(SellaVia.Measurement.Linear.cm) = 5.0
        model.Pririra.VerificationOfShear = True

        model.Pririra.DistanceBesideColumn.Value(SellaVia.Measurement.Linear.cm) = 3.9
        model.Pririra.DistanceToFaceOfColumn.Value(SellaVia.Measurement.Linear.cm) = 0
        model.Pririra.MinLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 40
        model.Pririra.MaxLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 80

        model.Pririra.ArrangeFdbIIConstructively = False
        model.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        model.Pririra.ElementStaggering = False

        model.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Left
        model.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
        model.Pririra.JointWidth.Value(SellaVia.Measurement.Linear.cm) = 4.0

        model.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        model.Pririra.UpperLoopOfDiagonalsInputOption = 0
        model.Pririra.YieldStrengthFyk.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500
        model.Pririra.YieldStrengthFykFDBII.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500
        model.Pririra.DiameterTransverseReinforcement.Value(SellaVia.Measurement.Linear.mm) = 8
        model.Pririra.DiameterLongitudinalReinforcement.Value(SellaVia.Measurement.Linear.mm) = 12

        model.Geometry.Slab.h.Value(SellaVia.Measurement.Linear.cm) = 35.0
        model.Geometry.Slab.dm.Value(SellaVia.Measurement.Linear.cm) = 30.0
        model.Geometry.Column.a.Value(SellaVia.Measurement.Linear.cm) = 80.0
        model.Geometry.Column.b.Value(SellaVia.Measurement.Linear.cm) = 160
        model.Geometry.Column.c.Value(SellaVia.Measurement.Linear.cm) = 12.0
        model.Geometry.Column.e.Value(SellaVia.Measurement.Linear.cm) = 0.0

        model.Geometry.Column.IsEdgeLeft = False
        model.Geometry.Column.IsEdgeRight = False
        model.Geometry.Column.IsEdgeUp = True
        model.Geometry.Column.IsEdgeDown = False

        model.Geometry.Column.IsAutoInfluence = False
        model.Geometry.Column.PenetrationDepth.Value(SellaVia.Measurement.Linear.cm) = 5.0

        model.Geometry.Slab.LX(SellaVia.Measurement.Linear.cm) = 1200
        model.Geometry.Slab.LY(SellaVia.Measurement.Linear.cm) = 800

        model.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab
        model.Loads.StaticLoad.VEd.Value(SellaVia.Measurement.Pointload.kN) = 1200.0

        ' A 40 percent increase is expected back as BetaFactor 1.4, that is 1 + 40/100.
        model.Loads.StaticLoad.LoadIncreasePercent = 40

        model.Geometry.Slab.ReinforcementInputOptionIndex = 0 'Manuell
        ' The cast assumes that the manual input option leaves a rhoSimple provider in place; with
        ' any other provider type CType throws InvalidCastException. Rho 0.68 is later asserted
        ' unchanged as roh.
        CType(model.Geometry.Slab.RhoProvider, rhoSimple).Rho = 0.68

        model.Geometry.Slab.Co.Value(SellaVia.Measurement.Linear.cm) = 4.0
        model.Geometry.Slab.Cu.Value(SellaVia.Measurement.Linear.cm) = 4.0
        model.Geometry.Slab.Concrete = "C45/55"

        model.Arrangement.AnchorChoice = "auto"
        model.Arrangement.Combinations.IsSpecialArrangement = True

        model.Arrangement.Combinations.ElementCount = 12
        model.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Undefiniert 'Anordnung vom Benutzer erstellt


        model.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 0

        ' The model must be assigned before Start, and every assertion below reads values produced
        ' by that run.
        ViewController.Model = model
        Calculation.Start()


        Dim EtaCal As CalculationEU
        ' The cast requires the strategy to be a MultipleCalculation. Its StaticCalculation is the
        ' CalculationEU whose fields are compared.
        EtaCal = CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation

        ' Each AreEqual here uses an absolute tolerance of 0.0001. VEd is divided by 1000 so it
        ' can be compared with the 1200 entered in kN.
        Assert.AreEqual(1200, EtaCal.VEd / 1000, 0.0001)

        Assert.AreEqual(1.4, EtaCal.BetaFactor, 0.0001)
        ' The geometry was entered in cm, so 35 cm is expected as 350, and likewise for d, a, b, c
        ' and e.
        Assert.AreEqual(35 * 10, EtaCal.h, 0.0001)
        Assert.AreEqual(30 * 10, EtaCal.d, 0.0001)
        Assert.AreEqual(80.0 * 10, EtaCal.a, 0.0001)
        Assert.AreEqual(160.0 * 10, EtaCal.b, 0.0001)
        Assert.AreEqual(12.0 * 10, EtaCal.c, 0.0001)
        Assert.AreEqual(0 * 10, EtaCal.e, 0.0001)

        ' The covers of 4.0 cm come back as 40.
        Assert.AreEqual(40.0, EtaCal.co, 0.0001)
        Assert.AreEqual(40.0, EtaCal.cu, 0.0001)
        Assert.AreEqual("C45/55", EtaCal.Concrete)
        Assert.AreEqual(0.68, EtaCal.roh, 0.0001)

        Assert.AreEqual(5027.54824574366 / 2, EtaCal.u0, 0.0001)
        Assert.AreEqual(7254.86677646162 / 2, EtaCal.u1, 0.0001)

        Assert.AreEqual(1.8944271909999201, EtaCal.kappa, 0.0001)
        Assert.AreEqual(0.12, EtaCal.CRdc, 0.0001)
        Assert.AreEqual(0.71104918033370698, EtaCal.vRdc1_m2, 0.0001)
        Assert.AreEqual(153.04924367558668, EtaCal.min_vRdc_m_crit, 0.0001)

        Assert.AreEqual(1200, EtaCal.VEd / 1000, 0.0001)

        Assert.AreEqual(1354.1238571437439, EtaCal.VRdmax / 1000, 0.0001)
        Assert.AreEqual(0.61219697470234755, EtaCal.vmin_m2, 0.0001)
        ' For this input, the required and provided values here are expected to be exactly zero.
        Assert.AreEqual(0.000000, EtaCal.ua_req, 0.0001)
        Assert.AreEqual(0.000000, EtaCal.ls_req, 0.0001)
        Assert.AreEqual(0.000000, EtaCal.ls_prov, 0.0001)

        Assert.AreEqual(0.10, EtaCal.CRdc_a, 0.0001)
        Assert.AreEqual(0.56816576319387677, EtaCal.vRdc_a_m2, 0.0001)
        Assert.AreEqual(172.44373989159917, EtaCal.min_vRdc_m_a, 0.0001)


        ' After scaling by 1000, VRdc_a is expected to be zero, while the per-area terms above it
        ' are non-zero.
        Assert.AreEqual(0, EtaCal.VRdc_a / 1000, 0.0001)


        Assert.AreEqual(0.57481246630533003, EtaCal.vmin_a_m2, 0.0001)

        ' MinRhoMomentsX is expected at twice MinRhoMomentsY, 0.86 against 0.43.
        Assert.AreEqual(0.608111831820431, EtaCal.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.86, EtaCal.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.43, EtaCal.MinRhoMomentsY, 0.0001)

    End Sub

#End Region

End Class
