Imports Pririra.Calculation.ETA
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports SellaVia.Common
Imports ProFi.Contracts

Partial Public Class ETA_I_2015_02_11

    ''' <summary>
    ''' The test fills one HDBPosition, runs the calculation once and checks the static result it
    ''' leaves behind; every expected number is tied to these inputs together, so changing one input
    ''' may move several assertions at once.
    ''' </summary>
    <TestMethod()> <Global.Microsoft.VisualStudio.TestTools.UnitTesting.TestCategory("FDB II")>
    Public Sub ETADTest_12()

        ' Every setting below writes into a nested section of this one position object, which
        ' becomes the view model just before the run.
        Dim pos As HDBPosition = New HDBPosition()
        pos.Common.DesignCode = "ETAD"
        pos.Common.UnitCase = 1
        pos.Common.Product = EProduct.Pririra
        pos.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        pos.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension
        pos.Pririra.JointParallelToFDB = False
        pos.Pririra.JointPerpendicularToFDB = False
        pos.Pririra.UpperLoopOfDiagonals.Value(SellaVia.Measurement.Linear.cm) = 6
        pos.Pririra.VerificationOfShear = True
        pos.Pririra.DistanceBesideColumn.Value(SellaVia.Measurement.Linear.cm) = 3.9
        pos.Pririra.DistanceToFaceOfColumn.Value(SellaVia.Measurement.Linear.cm) = 0
        pos.Pririra.MinLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 40
        pos.Pririra.MaxLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 80
        pos.Geometry.Slab.h.Value(SellaVia.Measurement.Linear.cm) = 34
        ' dm is the input behind the d asserted below; 30 cm reads back as d = 300, and kappa and
        ' u1 are both derived from that d.
        pos.Geometry.Slab.dm.Value(SellaVia.Measurement.Linear.cm) = 30
        pos.Geometry.Column.a.Value(SellaVia.Measurement.Linear.cm) = 20
        pos.Geometry.Column.b.Value(SellaVia.Measurement.Linear.cm) = 20
        pos.Geometry.Column.c.Value(SellaVia.Measurement.Linear.cm) = 0
        pos.Geometry.Column.e.Value(SellaVia.Measurement.Linear.cm) = 0
        pos.Geometry.Column.IsEdgeLeft = False
        pos.Geometry.Column.IsEdgeRight = False
        pos.Geometry.Column.IsEdgeUp = False
        pos.Geometry.Column.IsEdgeDown = False
        pos.Geometry.Column.IsAutoInfluence = False
        pos.Geometry.Column.PenetrationDepth.Value(SellaVia.Measurement.Linear.cm) = 0
        pos.Geometry.Slab.LX(SellaVia.Measurement.Linear.cm) = 600
        pos.Geometry.Slab.LY(SellaVia.Measurement.Linear.cm) = 600
        pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab
        ' VEd is entered in kN, while the result holds a value 1000 times larger, so the
        ' assertions divide by 1000 to read back 1350.
        pos.Loads.StaticLoad.VEd.Value(SellaVia.Measurement.Pointload.kN) = 1350
        pos.Loads.StaticLoad.LoadIncreasePercent = 10
        pos.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' This cast throws if RhoProvider is not a rhoSimple, so it relies on the reinforcement
        ' input option set just above.
        CType(pos.Geometry.Slab.RhoProvider, rhoSimple).Rho = 0.81
        pos.Geometry.Slab.Co.Value(SellaVia.Measurement.Linear.cm) = 3
        pos.Geometry.Slab.Cu.Value(SellaVia.Measurement.Linear.cm) = 3
        pos.Geometry.Slab.Concrete = "C40/50"
        pos.Arrangement.AnchorChoice = "auto"
        pos.Arrangement.Combinations.IsSpecialArrangement = False
        pos.Arrangement.Combinations.ElementsArrangement = "auto"
        pos.Arrangement.Art = 0
        ' CType turns the plain 0 into the InnerPerimeterOptions member with that numeric value,
        ' whereas ETADTest_13 names its option instead.
        pos.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = CType(0, ETACalcOption.InnerPerimeterOptions)
        ' The model must be assigned before Start, since the calculation reads its inputs from it.
        ViewController.Model = pos
        ' The assertions read results straight after this call, so the test relies on Start having
        ' finished its work when it returns.
        Calculation.Start()

        ' This cast chain throws InvalidCastException if the strategy or its static calculation
        ' has another type.
        Dim c = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' VEd is asserted unfactored, and the 10% load increase shows up only as BetaFactor 1.1.
        Assert.AreEqual(1350, c.VEd / 1000, 0.0001) '1.10*1350=1485
        Assert.AreEqual(1.1, c.BetaFactor, 0.0001)
        ' Lengths entered in cm are checked in mm, so 34 cm becomes 340.
        Assert.AreEqual(340, c.h, 0.0001)
        Assert.AreEqual(300, c.d, 0.0001)
        Assert.AreEqual(200, c.a, 0.0001)
        Assert.AreEqual(200, c.b, 0.0001)
        Assert.AreEqual(0, c.c, 0.0001)
        Assert.AreEqual(0, c.e, 0.0001)
        Assert.AreEqual(30, c.co, 0.0001)
        Assert.AreEqual(30, c.cu, 0.0001)
        Assert.AreEqual("C40/50", c.Concrete)
        Assert.AreEqual(0.81, c.roh, 0.0001)
        ' This is the column perimeter, 2·(200 + 200) = 800 mm.
        Assert.AreEqual(800, c.u0, 0.0001)
        ' This equals u0 plus 2π·2d, so 800 + 4π·300 ≈ 4569.91 mm.
        Assert.AreEqual(4569.91118430775, c.u1, 0.0001)
        ' This equals 1 + √(200/d), so 1 + √(200/300) ≈ 1.8165.
        Assert.AreEqual(1.81649658092773, c.kappa, 0.0001)
        Assert.AreEqual(0.104, c.CRdc, 0.0001)
        Assert.AreEqual(0.602258485175494, c.vRdc1_m2, 0.0001)
        ' Dividing this by d gives vmin_m2: 162.5815 / 300 = 0.541938, the value asserted three
        ' lines below.
        Assert.AreEqual(162.581517134025, c.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(1350, c.VEd / 1000, 0.0001)
        Assert.AreEqual(1238.52050426148, c.VRdmax / 1000, 0.0001)
        Assert.AreEqual(0.541938390446751, c.vmin_m2, 0.0001)
        ' ua_req, ls_req and ls_prov all read back 0 for this input set, and VRdc_a further down
        ' is 0 as well.
        Assert.AreEqual(0, c.ua_req, 0.0001)
        Assert.AreEqual(0, c.ls_req, 0.0001)
        Assert.AreEqual(0, c.ls_prov, 0.0001)
        Assert.AreEqual(0.1, c.CRdc_a, 0.0001)
        ' vRdc_a_m2 is vRdc1_m2 scaled by CRdc_a / CRdc: 0.602258 × 0.1 / 0.104 = 0.579095.
        Assert.AreEqual(0.579094697284129, c.vRdc_a_m2, 0.0001)
        Assert.AreEqual(162.581517134025, c.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(0, c.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.541938390446751, c.vmin_a_m2, 0.0001)
        ' All three minimum ratios are 0.48 here, so the combined value equals each direction, as
        ' √(0.48 × 0.48) = 0.48.
        Assert.AreEqual(0.48, c.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.48, c.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.48, c.MinRhoMomentsY, 0.0001)
    End Sub


End Class
