' Runs one regression case of the Pririra calculation and checks its results against fixed
' expected numbers. The test builds an HDBPosition for an interior 40 × 20 cm column in a 32 cm
' slab with one opening. It hands that model to ViewController and calls Calculation.Start. It
' then reads the CalculationEU held by the MultipleCalculation strategy and asserts its values.
' Inputs are set in cm and kN, while the results are in mm and N, so lengths come back ten times
' larger and forces are divided by 1000 before comparison.
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Calculation.ETA
Imports SellaVia
Imports SellaVia.Common
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia.Measurement

Partial Public Class ETA_I_2015_02_11

    <TestMethod(), TestCategory("FDB II")>
    Public Sub ETADTest_31()
        Dim w = New HDBPosition
        w.Common.DesignCode = "ETAD"
        w.Common.UnitCase = 1
        w.Common.Product = EProduct.Pririra
        w.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        w.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension
        w.Pririra.JointParallelToFDB = False
        w.Pririra.JointPerpendicularToFDB = False
        w.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        w.Pririra.VerificationOfShear = True
        w.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9 'auto (Grundriss)
        w.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0 'auto (Grundriss)
        w.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40 'min weil width auto
        w.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80 'max für Maßauswahl leer
        w.Geometry.Slab.h.Value(Linear.cm) = 32
        w.Geometry.Slab.dm.Value(Linear.cm) = 29
        w.Geometry.Column.a.Value(Linear.cm) = 40
        w.Geometry.Column.b.Value(Linear.cm) = 20
        w.Geometry.Column.c.Value(Linear.cm) = 0
        w.Geometry.Column.e.Value(Linear.cm) = 0
        w.Geometry.Column.IsEdgeLeft = False
        w.Geometry.Column.IsEdgeRight = False
        w.Geometry.Column.IsEdgeUp = False
        w.Geometry.Column.IsEdgeDown = False
        w.Geometry.Column.IsAutoInfluence = False
        w.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        w.Geometry.Slab.LX(Linear.cm) = 600
        w.Geometry.Slab.LY(Linear.cm) = 600
        w.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab
        w.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1400
        ' The 10 percent increase comes back as BetaFactor 1 + 10/100 = 1.1.
        w.Loads.StaticLoad.LoadIncreasePercent = 10
        w.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The Ratio option is set on the line before, and this DirectCast relies on RhoProvider
        ' then being a rhoSimple. If it is anything else, the cast throws. The 1.39 set here is
        ' asserted unchanged as roh.
        DirectCast(w.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.39
        w.Geometry.Slab.Co.Value(Linear.cm) = 3
        w.Geometry.Slab.Cu.Value(Linear.cm) = 2
        w.Geometry.Slab.Concrete = "C30/37"
        w.Arrangement.AnchorChoice = "auto"
        w.Arrangement.Combinations.IsSpecialArrangement = False
        w.Arrangement.Combinations.ElementsArrangement = "auto"
        w.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
        ' The assembling and additional lattice girders are given identical dimensions in mm, so
        ' any bond-proof result cannot depend on which of the two is used.
        With w.Pririra.BondProof
            .DeductibleLoad.Value(Distributedload.kN_m2) = 0
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 5
                .TopChord.Value(Linear.mm) = 8
                .Height.Value(Linear.mm) = 90
                .Type = ELatticeGirderType.FDB
            End With
            .AssemblingGirderDistance.Value(Linear.mm) = 625
            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 5
                .TopChord.Value(Linear.mm) = 8
                .Height.Value(Linear.mm) = 90
                .Type = ELatticeGirderType.FDB
            End With
        End With

        ' Clearing first leaves the single opening below as the only one the calculation sees.
        w.Geometry.OpeningsList.Clear()
        Dim oOpening As New Opening
        oOpening.xs(Linear.cm) = 60
        oOpening.ys(Linear.cm) = 60
        oOpening.dx(Linear.cm) = 90
        oOpening.dy(Linear.cm) = 30
        w.Geometry.OpeningsList.Add(oOpening)

        ' InnerOptions is set through the generic lookup, so the perimeter option must already
        ' exist in CalcOptions when this runs.
        w.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 0

        ViewController.Model = w ' neue Berechnung auslösen
        ' The model is assigned before Start, so the calculation runs on the position built above.
        Calculation.Start()

        ' Both casts throw if the strategy or its static calculation has a different runtime type.
        Dim oETASC = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)
        ' VEd is held in N, so 1400 kN reads as 1,400,000 and is divided by 1000.
        Assert.AreEqual(1400, oETASC.VEd / 1000, 0.0001)
        Assert.AreEqual(1.1, oETASC.BetaFactor, 0.0001)
        ' Slab h = 32 cm and dm = 29 cm come back as 320 mm and 290 mm for h and d.
        Assert.AreEqual(320, oETASC.h, 0.0001)
        Assert.AreEqual(290, oETASC.d, 0.0001)
        Assert.AreEqual(400, oETASC.a, 0.0001)
        Assert.AreEqual(200, oETASC.b, 0.0001)
        Assert.AreEqual(0.000, oETASC.c, 0.0001)
        Assert.AreEqual(0.000, oETASC.e, 0.0001)
        Assert.AreEqual(30, oETASC.co, 0.0001)
        Assert.AreEqual(20, oETASC.cu, 0.0001)
        Assert.AreEqual("C30/37", oETASC.Concrete)
        Assert.AreEqual(1.39, oETASC.roh, 0.0001)
        ' With a tolerance of 0.0001, these derived values pin the output to about four decimals.
        ' Any change to a formula or to an input above will fail them.
        Assert.AreEqual(1005.71418694503, oETASC.u0, 0.0001)
        Assert.AreEqual(4090.88843097549, oETASC.u1, 0.0001)
        Assert.AreEqual(1.8304547985374, oETASC.kappa, 0.0001)
        Assert.AreEqual(0.113615759459794, oETASC.CRdc, 0.0001)
        Assert.AreEqual(0.721178774682875, oETASC.vRdc1_m2, 0.0001)
        Assert.AreEqual(137.678201094041, oETASC.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(1400, oETASC.VEd / 1000, 0.0001)
        Assert.AreEqual(1283.36392911663, oETASC.VRdmax / 1000, 0.0001)
        Assert.AreEqual(0.474752417565659, oETASC.vmin_m2, 0.0001)
        ' The expected required values ua_req and ls_req are zero, and so is ls_prov.
        Assert.AreEqual(0.0, oETASC.ua_req, 0.0001)
        Assert.AreEqual(0.0, oETASC.ls_req, 0.0001)
        Assert.AreEqual(0.0, oETASC.ls_prov, 0.0001)
        Assert.AreEqual(0.1, oETASC.CRdc_a, 0.0001)
        Assert.AreEqual(0.634752412967923, oETASC.vRdc_a_m2, 0.0001)
        Assert.AreEqual(137.678201094041, oETASC.min_vRdc_m_a, 0.0001)
        ' VRdc_a is expected to be zero here, even though vRdc_a_m2 and min_vRdc_m_a are expected
        ' to be nonzero.
        Assert.AreEqual(0.000, oETASC.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.474752417565659, oETASC.vmin_a_m2, 0.0001)
        ' The overall minimum ratio and both directional ones are each expected to be 0.54.
        Assert.AreEqual(0.54, oETASC.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.54, oETASC.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.54, oETASC.MinRhoMomentsY, 0.0001)
    End Sub

End Class
