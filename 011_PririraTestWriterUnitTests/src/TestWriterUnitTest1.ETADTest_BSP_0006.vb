' Checks one punching-shear case end to end: it fills a HDBPosition with slab, column, load and
' reinforcement inputs, assigns it to ViewController.Model, runs Calculation.Start, then takes the
' CalculationEU result object from the MultipleCalculation strategy and compares its values with
' fixed expectations. Inputs are entered in cm and kN through unit-aware setters, while the
' results are read in mm and N, so the expected numbers check the unit conversion as well as the
' design values.
Option Strict Off

Imports SellaVia.Common
Imports SellaVia.Measurement
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project

Partial Public Class TestWriterUnitTest1

    <TestCategory("FDB II")>
    <TestMethod> Public Sub ETADTest_BSP_0006()

        Dim hdb As New HDBPosition

        'BSP_0006
        hdb.Common.DesignCode = "ETAD"
        hdb.Common.UnitCase = 1
        hdb.Common.Product = EProduct.Pririra
        hdb.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        hdb.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        hdb.Pririra.JointParallelToFDB = False
        hdb.Pririra.JointPerpendicularToFDB = False
        hdb.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5.0
        hdb.Pririra.VerificationOfShear = False
        hdb.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        hdb.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        hdb.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0
        hdb.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0
        hdb.Geometry.Slab.h.Value(Linear.cm) = 21.0
        hdb.Geometry.Slab.dm.Value(Linear.cm) = 18.0
        hdb.Geometry.Column.a.Value(Linear.cm) = 40.0
        hdb.Geometry.Column.b.Value(Linear.cm) = 40.0
        hdb.Geometry.Column.c.Value(Linear.cm) = 0.0
        hdb.Geometry.Column.e.Value(Linear.cm) = 0.0
        hdb.Geometry.Column.IsEdgeLeft = False
        hdb.Geometry.Column.IsEdgeRight = False
        hdb.Geometry.Column.IsEdgeUp = False
        hdb.Geometry.Column.IsEdgeDown = False
        hdb.Geometry.Column.IsAutoInfluence = True
        hdb.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0
        hdb.Geometry.Slab.LX(Linear.cm) = 600.0
        hdb.Geometry.Slab.LY(Linear.cm) = 600.0
        hdb.Geometry.Slab.SlabType = SlabTyp.Slab
        hdb.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1090.0
        ' The asserted BetaFactor of 1.1 matches this 10 percent increase, 1 + 10/100.
        hdb.Loads.StaticLoad.LoadIncreasePercent = 10.0
        hdb.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The cast assumes the provider is a rhoSimple once the Ratio input option is chosen; if
        ' it holds another type, CType throws InvalidCastException and the test fails here.
        CType(hdb.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.63
        hdb.Geometry.Slab.Co.Value(Linear.cm) = 2.5
        hdb.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        hdb.Geometry.Slab.Concrete = "C20/25"
        hdb.Arrangement.AnchorChoice = "auto"
        hdb.Arrangement.Combinations.IsSpecialArrangement = False
        hdb.Arrangement.Combinations.ElementsArrangement = "auto"
        hdb.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
        hdb.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0
        ' The model is assigned before Calculation.Start so that the run works on the inputs set
        ' above.
        ViewController.Model = hdb
        Calculation.Start()

        ' Either cast throws InvalidCastException if the strategy or its static calculation is of
        ' another type, which fails the test before any assertion; every numeric check uses an
        ' absolute tolerance of 0.0001.
        With CType(CType(Calculation.PririraCalculationStrategy, Global.Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Global.Pririra.Calculation.ETA.CalculationEU)
            ' VEd is held in N, so 1,090,000 N divided by 1000 gives back the 1090 kN entered
            ' above.
            Assert.AreEqual(1090.0, .VEd / 1000, 0.0001)
            Assert.AreEqual(1.1, .BetaFactor, 0.0001)
            ' Lengths come back in mm: the 21 cm slab depth reads as 210 and the 18 cm effective
            ' depth as 180.
            Assert.AreEqual(210.0, .h, 0.0001)
            Assert.AreEqual(180.0, .d, 0.0001)
            Assert.AreEqual(400.0, .a, 0.0001)
            Assert.AreEqual(400.0, .b, 0.0001)
            Assert.AreEqual(0.0, .c, 0.0001)
            Assert.AreEqual(0.0, .e, 0.0001)
            Assert.AreEqual(25.0, .co, 0.0001)
            Assert.AreEqual(25.0, .cu, 0.0001)
            Assert.AreEqual("C20/25", .Concrete)
            Assert.AreEqual(1.3, .roh, 0.0001)
            ' 1600 equals 2 × (400 + 400), the perimeter of the 400 × 400 mm column.
            Assert.AreEqual(1600.0, .u0, 0.0001)
            ' The expected value equals 1600 + 2π × 360, the column perimeter plus a full circle
            ' of radius 2 × d with d = 180.
            Assert.AreEqual(3861.94671058465, .u1, 0.0001)
            Assert.AreEqual(2.0, .kappa, 0.0001)
            Assert.AreEqual(0.12, .CRdc, 0.0001)
            Assert.AreEqual(0.710999056417769, .vRdc1_m2, 0.0001)
            Assert.AreEqual(79.6893970362432, .min_vRdc_m_crit, 0.0001)
            Assert.AreEqual(1090.0, .VEd / 1000, 0.0001)
            Assert.AreEqual(1037.92769658701, .VRdmax / 1000, 0.0001)
            Assert.AreEqual(0.442718872423573, .vmin_m2, 0.0001)
            Assert.AreEqual(0.0, .ua_req, 0.0001)
            Assert.AreEqual(0.0, .ls_req, 0.0001)
            Assert.AreEqual(0.0, .ls_prov, 0.0001)
            Assert.AreEqual(0.1, .CRdc_a, 0.0001)
            Assert.AreEqual(0.592499213681474, .vRdc_a_m2, 0.0001)
            Assert.AreEqual(79.6893970362432, .min_vRdc_m_a, 0.0001)
            Assert.AreEqual(0.0, .VRdc_a / 1000, 0.0001)
            Assert.AreEqual(0.442718872423573, .vmin_a_m2, 0.0001)

            ' The minimum ratio is checked overall and separately for the X and Y directions, all
            ' expected at 1.08.
            Assert.AreEqual(1.08, .MinRhoMoments, 0.0001)
            Assert.AreEqual(1.08, .MinRhoMomentsX, 0.0001)
            Assert.AreEqual(1.08, .MinRhoMomentsY, 0.0001)
        End With

    End Sub

End Class
