' Builds a punching-shear input for a column under the ETAD design code, runs the calculation and
' checks its intermediate and final values against fixed expected numbers. Inputs are set in
' centimetres and kilonewtons through the SellaVia unit accessors, but results are read in
' millimetres and newtons, so many assertions rescale before comparing. Data goes from the
' HDBPosition into ViewController.Model and then to Calculation.Start. The results are reached by
' casting the strategy to MultipleCalculation and its StaticCalculation to CalculationEU. The
' services and the automatic prompt answers come from MyTestInitialize in the other half of this
' partial class.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports SellaVia.Common
Imports ProFi.Contracts
Imports SellaVia.Measurement
Imports SellaVia.Measurement.Linear

Partial Public Class TestWriterUnitTest1

    <TestMethod(), _
     Microsoft.VisualStudio.TestTools.UnitTesting.TestCategory("FDB II")> _
    Public Sub ETADTest_1()


        'Arrange
        '-------------------------------------------------------------------------------------------------------------------

        'Pre Calculation
        '**************************************

        Dim LCalcOption As IPerimeterOption   ' 2.layer

        ' Every setting below goes on this one position object, which becomes the calculation's
        ' model further down.
        Dim Pos As HDBPosition = New HDBPosition

        'Common
        Pos.Common.DesignCode = "ETAD"
        Pos.Common.UnitCase = 1
        Pos.Common.Product = EProduct.Pririra

        'Pririra
        Pos.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        Pos.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        Pos.Pririra.JointParallelToFDB = False
        Pos.Pririra.JointPerpendicularToFDB = False
        Pos.Pririra.UpperLoopOfDiagonals.Value(SellaVia.Measurement.Linear.cm) = 5.0
        Pos.Pririra.VerificationOfShear = True
        Pos.Pririra.DistanceBesideColumn.Value(SellaVia.Measurement.Linear.cm) = 3.9
        Pos.Pririra.DistanceToFaceOfColumn.Value(cm) = 0
        Pos.Pririra.MaxLatticeGirderLength.Value(cm) = 80.0

        'Geometry

        'Slab
        Pos.Geometry.Slab.h.Value(cm) = 32
        ' dm of 28 cm is asserted below as ETAD.d = 280, the same cm-to-mm scaling that turns h
        ' from 32 into 320.
        Pos.Geometry.Slab.dm.Value(cm) = 28

        'Column
        Pos.Geometry.Column.a.Value(cm) = 50
        ' With c and e zero and every edge flag False, the expected u0 of 1600 equals the plain
        ' rectangle perimeter 2 × (500 + 300) mm.
        Pos.Geometry.Column.b.Value(cm) = 30
        Pos.Geometry.Column.c.Value(cm) = 0
        Pos.Geometry.Column.e.Value(cm) = 0
        Pos.Geometry.Column.IsEdgeLeft = False
        Pos.Geometry.Column.IsEdgeRight = False
        Pos.Geometry.Column.IsEdgeUp = False
        Pos.Geometry.Column.IsEdgeDown = False
        Pos.Geometry.Column.PenetrationDepth.Value(SellaVia.Measurement.Linear.cm) = 0.0

        'Span
        Pos.Geometry.Slab.LX(cm) = 600.0
        Pos.Geometry.Slab.LY(cm) = 600.0

        'SlabType = Continuous
        Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab

        'Loads
        Pos.Loads.StaticLoad.VEd.Value(SellaVia.Measurement.Pointload.kN) = 1000.0
        ' The 10 percent increase is expected back as BetaFactor 1.1, that is 1 + 10/100, and
        ' VRdc_a is later asserted as about 1100 kN, which is 1000 kN × 1.1.
        Pos.Loads.StaticLoad.LoadIncreasePercent = 10

        'Slab.Reinforcement_x
        Pos.Geometry.Slab.ReinforcementInputOptionIndex = 0

        ' The cast throws InvalidCastException unless RhoProvider is a rhoSimple at this point;
        ' the Rho of 1.0 is asserted later as ETAD.roh.
        CType(Pos.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.0
        Pos.Geometry.Slab.Co.Value(cm) = 2.5
        Pos.Geometry.Slab.Cu.Value(cm) = 2.5
        Pos.Geometry.Slab.Concrete = "C25/30"

        'Arrangement
        Pos.Arrangement.AnchorChoice = "auto"
        Pos.Arrangement.Combinations.IsSpecialArrangement = False
        Pos.Arrangement.Combinations.ElementsArrangement = "auto"
        Pos.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert


        'Perimeters
        'Inner
        LCalcOption = Pos.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)()
        ' The option is looked up by interface type among the static load's calculation options,
        ' and its inner perimeter setting is chosen before the model is handed over.
        LCalcOption.InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor

        ' The model must be assigned before Start, because the assertions read the results for
        ' this particular input.
        ViewController.Model = Pos

        ' The assertions read results right after this call, so they rely on Start having
        ' finished; any question it raises is answered by calculation_Requesting.
        Calculation.Start()

        ' Check the result of the calculation

        ' ETAD
        Dim ETAD As Pririra.Calculation.ETA.CalculationEU

        ' Either cast throws InvalidCastException if the strategy is not a MultipleCalculation or
        ' its static calculation is not a CalculationEU.
        ETAD = CType(CType(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)


        'Test Load
        Assert.AreEqual(1000.0, ETAD.VEd / 1000.0, 0.0001)
        'test Factor
        Assert.AreEqual(1.1, ETAD.BetaFactor, 0.0001)


        'Slab
        Assert.AreEqual(320.0, ETAD.h, 0.0001)
        Assert.AreEqual(280.0, ETAD.d, 0.0001)

        'Column
        Assert.AreEqual(500.0, ETAD.a, 0.0001)
        Assert.AreEqual(300.0, ETAD.b, 0.0001)
        Assert.AreEqual(0.0, ETAD.c, 0.0001)
        Assert.AreEqual(0.0, ETAD.e, 0.0001)

        Assert.AreEqual(25.0, ETAD.co, 0.0001)
        Assert.AreEqual(25.0, ETAD.cu, 0.0001)
        Assert.AreEqual("C25/30", ETAD.Concrete)

        'rohx, rohy
        Assert.AreEqual(1.0, ETAD.roh, 0.0001)

        '----------------------------------------
        'Punching shear zone B
        'see Mathcad Linienlast_002.xmcd

        'u0
        Assert.AreEqual(1600.0, ETAD.u0, 0.0001)

        'u1
        Assert.AreEqual(5.11858377202057, ETAD.u1 / 1000, 0.0001)

        'uolimit
        Assert.AreEqual(5118.58377202057, ETAD.ucrit, 0.0001)

        'kappa
        Assert.AreEqual(1.84515425472852, ETAD.kappa, 0.0001)

        'vRdc1'roh
        'Check Maximum
        Assert.AreEqual(0.12, ETAD.CRdc, 0.0001)
        ' CRdc here is 0.12, while CRdc_a, asserted further down, is 0.1.
        Assert.AreEqual(0.647431652467815, ETAD.vRdc1_m2, 0.0001)

        'vRdcmin_m
        Assert.AreEqual(122.813214450518, ETAD.min_vRdc_m_crit, 0.0001)

        '-------------------------------------------
        'Shear Force Check (is needed for columnflange/edge column) und column coner)
        Assert.AreEqual(1000.0, ETAD.VEd / 1000.0, 0.0001)

        'maximum Shear Stress
        Assert.AreEqual(1948.59269209076, ETAD.VRdmax / 1000.0, 0.0001)
        'minimum shear stress
        Assert.AreEqual(0.438618623037564, ETAD.vmin_m2, 0.0001)

        'ua
        'Required perimeter
        Assert.AreEqual(728.151747556953, ETAD.ua_req / 10.0, 0.0001)
        'Required Distance
        Assert.AreEqual(48.4241890907288, ETAD.ls_req / 10.0, 0.0001)
        ' Provided distance between the perimeters
        Assert.AreEqual(48.4241890907288, ETAD.ls_prov / 10.0, 0.0001)

        ' vrdc for the B0-Perimeters
        Assert.AreEqual(0.1, ETAD.CRdc_a, 0.0001)

        'vRdca'roh
        Assert.AreEqual(0.539526377056512, ETAD.vRdc_a_m2, 0.0001)

        'vRdcamin_m
        Assert.AreEqual(122.813214450518, ETAD.min_vRdc_m_a, 0.0001)

        'Check maximum limiting stress at column (vRdcamax)
        Assert.AreEqual(1948.59269209076, ETAD.VRdc_max / 1000.0, 0.0001)
        'Check maximum limiting stress at column (vRdca)
        Assert.AreEqual(1100.00009320098, ETAD.VRdc_a / 1000.0, 0.0001)

        'Check minimum shear stress
        Assert.AreEqual(0.438618623037564, ETAD.vmin_a_m2, 0.0001)

        'Calculation of the required areas of reinforcement
        'Delta for rho refit
        Assert.AreEqual(0.41, ETAD.MinRhoMoments, 0.0001)
        ' X and Y must match the combined MinRhoMoments of 0.41. Several results above are also
        ' checked in pairs: VRdmax and VRdc_max both give 1948.59 kN, vmin_m2 equals vmin_a_m2,
        ' and min_vRdc_m_crit equals min_vRdc_m_a.
        Assert.AreEqual(0.41, ETAD.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.41, ETAD.MinRhoMomentsY, 0.0001)

        ' Required punching  reinforcement
        Assert.AreEqual(2, ETAD.As_Req.Count)
        ' The two required values appear identically in As_Req and AsReq; the second, 1019.48, is
        ' also the first entry of AsReqUaDelta1cm.
        Assert.AreEqual(2530.0, ETAD.As_Req(0), 0.0001)
        Assert.AreEqual(1019.48091427485, ETAD.As_Req(1), 0.0001)

        Assert.AreEqual(2, ETAD.AsReq.Count)
        Assert.AreEqual(2530.0, ETAD.AsReq(0), 0.0001)
        Assert.AreEqual(1019.48091427485, ETAD.AsReq(1), 0.0001)

        'Global Refit
        Assert.AreEqual(5, ETAD.AsReqUaDelta1cm.Count)
        ' Consecutive entries grow by a constant 60.238, for example 1079.719 − 1019.481, so the
        ' five values form an even series starting at As_Req(1).
        Assert.AreEqual(1019.48091427485, ETAD.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(1079.71900951295, ETAD.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(1139.95710475104, ETAD.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(1200.19519998914, ETAD.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(1260.43329522723, ETAD.AsReqUaDelta1cm(4), 0.0001)

        ' Ergebnisse der Anordnung
        Assert.AreEqual(22, ETAD.Arrangement.LatticeGirders.Count)
        ' There are as many provided areas as required ones, and each exceeds its counterpart:
        ' 3975.82 against 2530 and 2281.50 against 1019.48. This is consistent with
        ' IsSufficientReinforcement being True.
        Assert.AreEqual(2, ETAD.Arrangement.AsProv.Count)
        Assert.AreEqual(3975.82104218331, ETAD.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(2281.50009986868, ETAD.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(True, ETAD.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, ETAD.Arrangement.IsSuccess)
        ' The provided girder distance of 484.24 mm is the same value as ls_prov/10 and ls_req/10
        ' of 48.42 above, so the spacing equals the required distance exactly.
        Assert.AreEqual(True, ETAD.Arrangement.IsSufficientReinforcement)
        'Provided Distance between the girders
        Assert.AreEqual(484.241890907288, ETAD.Arrangement.ls_prov.Value(mm), 0.0001)

        'MaxDistanceZone
        'C
        Assert.AreEqual(248.0, ETAD.Arrangement.MaxDistanceZoneC.Value(mm), 0.0001)
        'D
        Assert.AreEqual(388.0, ETAD.Arrangement.MaxDistanceZoneD.Value(mm), 0.0001)

        'Verify Type of Innerland Perimeters
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, ETAD.InnerPerimeterType)
        'inner outer
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, ETAD.OuterPerimeterType)

    End Sub

End Class
