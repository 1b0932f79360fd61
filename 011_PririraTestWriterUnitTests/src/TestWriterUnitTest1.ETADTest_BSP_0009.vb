Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports ProFi.Contracts
Imports SellaVia.Measurement

Partial Class TestWriterUnitTest1

    ''' <summary>
    ''' Builds an interior-column position in centimetres and kilonewtons, runs the calculation
    ''' once, and then checks the stored inputs and the derived values, each within 0.0001.
    ''' </summary>
    <TestMethod()> <TestCategory("FDB II")> Public Sub ETADTest_BSP_0009()
        Dim Position As New HDBPosition

        Position.Common.DesignCode = "ETAD"
        Position.Common.UnitCase = 1
        Position.Common.Product = EProduct.Pririra
        Position.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        Position.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression

        Position.Pririra.JointParallelToFDB = False
        Position.Pririra.JointPerpendicularToFDB = False


        Position.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        Position.Pririra.VerificationOfShear = False
        Position.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        Position.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        Position.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        Position.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        ' The slab's dm becomes cal.d, so 18 cm is checked as 180 mm. The d of 180 mm is the same
        ' d used in the u1, kappa and min_vRdc_m_crit checks below.
        Position.Geometry.Slab.h.Value(Linear.cm) = 21
        Position.Geometry.Slab.dm.Value(Linear.cm) = 18
        ' With a = b = 500 mm, the u0 check below is 2·(500 + 500) = 2000 mm.
        Position.Geometry.Column.a.Value(Linear.cm) = 50
        Position.Geometry.Column.b.Value(Linear.cm) = 50
        Position.Geometry.Column.c.Value(Linear.cm) = 0
        Position.Geometry.Column.e.Value(Linear.cm) = 0
        ' All four edge flags are False, so the column is interior. This matches u0 and u1 below,
        ' which count all four column sides.
        Position.Geometry.Column.IsEdgeLeft = False
        Position.Geometry.Column.IsEdgeRight = False
        Position.Geometry.Column.IsEdgeUp = False
        Position.Geometry.Column.IsEdgeDown = False
        Position.Geometry.Column.IsAutoInfluence = True
        Position.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        Position.Geometry.Slab.LX(Linear.cm) = 600
        Position.Geometry.Slab.LY(Linear.cm) = 600

        Position.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab
        Position.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1350
        ' The 10 percent increase is read back as BetaFactor 1.1, because 1 + 10/100 = 1.1.
        Position.Loads.StaticLoad.LoadIncreasePercent = 10
        Position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The cast relies on the Simple option set just above; another option can hold a different
        ' provider type.
        CType(Position.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.95
        Position.Geometry.Slab.Co.Value(Linear.cm) = 2.5
        Position.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' C20/25 supplies the 20 that appears as √20 and as roh · 20 in the expected values below.
        Position.Geometry.Slab.Concrete = "C20/25"
        Position.Arrangement.AnchorChoice = "auto"
        Position.Arrangement.Combinations.IsSpecialArrangement = False
        Position.Arrangement.Combinations.ElementsArrangement = "auto"
        Position.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
        Position.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0
        ' The model must be assigned before Start, which calculates on it.
        ViewController.Model = Position
        ' The assertions read results as soon as this call returns. The test therefore depends on
        ' Start finishing its calculation before it returns.
        Calculation.Start()

        ' The nested casts throw InvalidCastException if the strategy or its static calculation is
        ' of another type.
        Dim cal As Pririra.Calculation.ETA.CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)
        ' Inputs come back in N and mm, so 1350 kN reads as 1 350 000 and 21 cm as 210.
        Assert.AreEqual(1350, cal.VEd / 1000, 0.0001)
        Assert.AreEqual(1.1, cal.BetaFactor, 0.0001)
        Assert.AreEqual(210, cal.h, 0.0001)
        Assert.AreEqual(180, cal.d, 0.0001)
        Assert.AreEqual(500, cal.a, 0.0001)
        Assert.AreEqual(500, cal.b, 0.0001)
        Assert.AreEqual(0, cal.c, 0.0001)
        Assert.AreEqual(0, cal.e, 0.0001)
        Assert.AreEqual(25, cal.co, 0.0001)
        Assert.AreEqual(25, cal.cu, 0.0001)
        Assert.AreEqual(Of String)("C20/25", cal.Concrete)
        Assert.AreEqual(1.3, cal.roh, 0.0001)
        Assert.AreEqual(2000, cal.u0, 0.0001)
        ' 2·(500 + 500) + 2π·(2·180) = 2000 + 720π ≈ 4261.947 mm, i.e. the column sides plus
        ' quarter-circle arcs at 2d.
        Assert.AreEqual(4261.94671058465, cal.u1, 0.0001)
        ' 1 + √(200/180) ≈ 2.054, so the expected value 2 is below the uncapped formula.
        Assert.AreEqual(2, cal.kappa, 0.0001)
        Assert.AreEqual(0.12, cal.CRdc, 0.0001)
        ' 0.12 · κ · (roh · 20)^(1/3) = 0.24 · 26^(1/3) ≈ 0.7110, with roh in percent.
        Assert.AreEqual(0.710999056417769, cal.vRdc1_m2, 0.0001)
        ' vmin_m2 · d = 0.4427 · 180 ≈ 79.689.
        Assert.AreEqual(79.6893970362432, cal.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(1350, cal.VEd / 1000, 0.0001)
        ' This equals 2.1 · vRdc1_m2 · u1 · d = 2.1 · 545.44 kN.
        Assert.AreEqual(1145.43075391737, cal.VRdmax / 1000, 0.0001)
        ' 0.035 · κ^1.5 · √20 = 0.035 · 2.828 · 4.472 ≈ 0.4427.
        Assert.AreEqual(0.442718872423573, cal.vmin_m2, 0.0001)
        ' With these inputs, the outer-perimeter and length values are expected to be zero. Note
        ' that VEd of 1350 kN is above VRdmax of about 1145.4 kN.
        Assert.AreEqual(0, cal.ua_req, 0.0001)
        Assert.AreEqual(0, cal.ls_req, 0.0001)
        Assert.AreEqual(0, cal.ls_prov, 0.0001)
        Assert.AreEqual(0.1, cal.CRdc_a, 0.0001)
        ' This is the same formula as vRdc1_m2, but with CRdc_a: 0.1 · 2 · 26^(1/3) = 0.2 · 2.9625
        ' ≈ 0.5925.
        Assert.AreEqual(0.592499213681474, cal.vRdc_a_m2, 0.0001)
        ' This equals min_vRdc_m_crit, because vmin_a_m2 below matches vmin_m2 and both are
        ' multiplied by the same d of 180.
        Assert.AreEqual(79.6893970362432, cal.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(0, cal.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.442718872423573, cal.vmin_a_m2, 0.0001)
        ' The overall minimum and both directional minima are each expected to be 1.34. The roh of
        ' 1.3 asserted above is below this value.
        Assert.AreEqual(1.34, cal.MinRhoMoments, 0.0001)
        Assert.AreEqual(1.34, cal.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(1.34, cal.MinRhoMomentsY, 0.0001)
    End Sub

End Class
