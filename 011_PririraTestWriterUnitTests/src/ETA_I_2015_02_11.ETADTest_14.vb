' Checks one column-and-slab shear design case from start to finish. It fills an HDBPosition with
' slab, column, load, reinforcement and arrangement inputs, then hands it to the class's
' ViewController. It then runs Calculation.Start and reads back the static CalculationEU result.
' The model must be assigned before Start is called. The result is reached by casting
' PririraCalculationStrategy to MultipleCalculation and its StaticCalculation to CalculationEU, so
' any other strategy type fails the test with an InvalidCastException. Each Assert compares a
' result with a stored expectation to within 0.0001.
Imports SellaVia.Measurement
Imports ProFi.Project
Imports SellaVia.Math
Imports Pririra.Calculation.ETA
Imports ProFi.Contracts
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia.Common

Partial Public Class ETA_I_2015_02_11

    'Definition of Test Environment

    <TestMethod()>
    <TestCategory("FDB II")>
    Sub ETADTest_14()

        'Init Model
        Dim m As New HDBPosition
        ' Lengths entered here in Linear.cm come back from the calculation in millimetres, so h of
        ' 26 cm is asserted as 260 and d of 21 cm as 210.
        m.Common.DesignCode = "ETAD"
        m.Common.UnitCase = 2
        m.Common.Product = EProduct.Pririra
        m.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        m.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension
        m.Pririra.JointParallelToFDB = False
        m.Pririra.JointPerpendicularToFDB = False
        m.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        m.Pririra.VerificationOfShear = True
        m.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        m.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        m.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        m.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        m.Geometry.Slab.h.Value(Linear.cm) = 26
        m.Geometry.Slab.dm.Value(Linear.cm) = 21

        m.Geometry.Column.a.Value(Linear.cm) = 20
        m.Geometry.Column.b.Value(Linear.cm) = 20
        m.Geometry.Column.c.Value(Linear.cm) = 0
        m.Geometry.Column.e.Value(Linear.cm) = 0
        m.Geometry.Column.IsEdgeLeft = False
        m.Geometry.Column.IsEdgeRight = False
        m.Geometry.Column.IsEdgeUp = False
        ' Only the lower edge is flagged, and this shapes the critical perimeter asserted later as
        ' u1.
        m.Geometry.Column.IsEdgeDown = True
        m.Geometry.Column.IsAutoInfluence = False
        m.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        m.Geometry.Slab.LX(Linear.cm) = 800
        m.Geometry.Slab.LY(Linear.cm) = 800

        ' Single span
        m.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab
        ' The calculation holds VEd in newtons, which is why the asserts divide it by 1000 to
        ' compare against 420 kN.
        m.Loads.StaticLoad.VEd.Value(Pointload.kN) = 420
        ' A 40 percent increase is asserted back as BetaFactor 1 + 40/100 = 1.4.
        m.Loads.StaticLoad.LoadIncreasePercent = 40
        ' Reinforcement
        m.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The cast assumes the ratio option leaves a rhoSimple provider. Any other provider type
        ' throws an InvalidCastException. A value of 0.8 percent enters the formulas as 0.008.
        CType(m.Geometry.Slab.RhoProvider, rhoSimple).Rho = 0.8

        m.Geometry.Slab.Co.Value(Linear.cm) = 4
        m.Geometry.Slab.Cu.Value(Linear.cm) = 4
        m.Geometry.Slab.Concrete = "C50/60"

        ' No custom arrangement
        ' Anchor rebar
        m.Arrangement.AnchorChoice = "auto"
        m.Arrangement.Combinations.IsSpecialArrangement = False
        ' Field rebar
        m.Arrangement.Combinations.ElementsArrangement = "auto"
        m.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        m.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0 'Acc. to DIN (EC2 is default)

        'Assign design to view controller
        ViewController.Model = m

        'Start calculation
        Calculation.Start()

        'Get calculation of ETA
        Dim ca As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        'Check calculation
        Assert.AreEqual(420, ca.VEd / 1000, 0.0001)
        Assert.AreEqual(1.4, ca.BetaFactor, 0.0001)
        Assert.AreEqual(260, ca.h, 0.0001)
        Assert.AreEqual(210, ca.d, 0.0001)
        Assert.AreEqual(200, ca.a, 0.0001)
        Assert.AreEqual(200, ca.b, 0.0001)
        Assert.AreEqual(0, ca.c, 0.0001)
        Assert.AreEqual(0, ca.e, 0.0001)
        Assert.AreEqual(40, ca.co, 0.0001)
        Assert.AreEqual(40, ca.cu, 0.0001)
        Assert.AreEqual("C50/60", ca.Concrete)
        Assert.AreEqual(0.8, ca.roh, 0.0001)
        ' With a 200 by 200 mm column, u0 = 4·200 = 800 mm.
        Assert.AreEqual(800, ca.u0, 0.0001)
        ' The value matches 200 + 2·200 + π·2·210 ≈ 1919.47 mm, which is three column sides plus a
        ' half circle at 2d.
        Assert.AreEqual(1919.46891450771, ca.u1, 0.0001)
        ' kappa = 1 + √(200/210) ≈ 1.9759.
        Assert.AreEqual(1.97590007294853, ca.kappa, 0.0001)
        Assert.AreEqual(0.12, ca.CRdc, 0.0001)
        ' 0.12·1.9759·(100·0.008·50)^(1/3) ≈ 0.8109. The same formula with CRdc_a of 0.1 gives the
        ' 0.6757 asserted for vRdc_a_m2.
        Assert.AreEqual(0.810897983466893, ca.vRdc1_m2, 0.0001)
        Assert.AreEqual(144.351003430144, ca.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(420, ca.VEd / 1000, 0.0001)
        Assert.AreEqual(490.295443712033, ca.VRdmax / 1000, 0.0001)
        ' 0.035·1.9759^1.5·√50 ≈ 0.6874, and vmin_a_m2 is asserted to the same value.
        Assert.AreEqual(0.687385730619733, ca.vmin_m2, 0.0001)
        Assert.AreEqual(0, ca.ua_req, 0.0001)
        Assert.AreEqual(0, ca.ls_req, 0.0001)
        Assert.AreEqual(0, ca.ls_prov, 0.0001)
        Assert.AreEqual(0.1, ca.CRdc_a, 0.0001)
        Assert.AreEqual(0.675748319555744, ca.vRdc_a_m2, 0.0001)
        Assert.AreEqual(144.351003430144, ca.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(0, ca.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.687385730619733, ca.vmin_a_m2, 0.0001)
        Assert.AreEqual(0.434856298103178, ca.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.61, ca.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.31, ca.MinRhoMomentsY, 0.0001)


    End Sub


End Class
