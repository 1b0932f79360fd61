' Runs one complete ETAD shear design case for a column flagged on the upper slab edge and pins
' its results. The single test fills an HDBPosition with header, geometry, load, reinforcement,
' lattice girder and opening inputs. It hands the position to the view controller as its model and
' starts the calculation. It then reaches the static calculation through the strategy object and
' asserts intermediate values, the eight generated lattice girders and two bond-proof sections
' read back from the position. Inputs are entered in cm and kN, while most checks are in mm and N,
' so the expected numbers carry that scale.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports Pririra.Contracts
Imports Pririra.Calculation.ETA
Imports ProFi.Contracts
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports SellaVia.Measurement.Linear
Imports SellaVia.Measurement.Surface
Imports SellaVia.Measurement.Pointload


Partial Public Class ETA_I_2015_02_11

    ''' <summary>
    ''' Every With block below writes into the same HDBPosition. That object is the calculation's
    ''' input and, after Start, also holds the bond-proof results read at the end.
    ''' </summary>
    <TestMethod()> <TestCategory("FDB II")> Public Sub ETADTest_36()
        'Header
        Dim position = New HDBPosition
        With position
            .Common.DesignCode = "ETAD"
            .Common.UnitCase = 6
            .Common.Product = EProduct.Pririra
            .Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
            .Pririra.DirectionOfLoad = EDirectionOfLoad.Tension
            .Pririra.JointParallelToFDB = False
            .Pririra.JointPerpendicularToFDB = False
            ' This 6 cm reappears as the middle number of every girder name asserted below, such
            ' as "FDB 23 / 6 - 40".
            .Pririra.UpperLoopOfDiagonals.Value(cm) = 6
            .Pririra.VerificationOfShear = True
            .Pririra.DistanceBesideColumn.Value(cm) = 3.9
            .Pririra.DistanceToFaceOfColumn.Value(cm) = 0
            .Pririra.MinLatticeGirderLength.Value(cm) = 40
            .Pririra.MaxLatticeGirderLength.Value(cm) = 80

            ' Depths are entered in cm but the calculation stores mm, so 27 and 24 are later
            ' asserted as 270 and 240. The column and cover values are scaled the same way.
            .Geometry.Slab.h.Value(cm) = 27
            .Geometry.Slab.dm.Value(cm) = 24
            .Geometry.Column.a.Value(cm) = 20
            .Geometry.Column.b.Value(cm) = 160
            .Geometry.Column.c.Value(cm) = 12
            .Geometry.Column.e.Value(cm) = 0
            .Geometry.Column.IsEdgeLeft = False
            .Geometry.Column.IsEdgeRight = False
            .Geometry.Column.IsEdgeUp = True
            .Geometry.Column.IsEdgeDown = False
            .Geometry.Column.IsAutoInfluence = False
            .Geometry.Column.PenetrationDepth.Value(cm) = 0

            .Geometry.Slab.LX(cm) = 1200
            .Geometry.Slab.LY(cm) = 800
            .Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite

            ' The 120 kN is held in N, which is why the asserts divide calc.VEd by 1000. The 40
            ' percent increase becomes BetaFactor 1 + 40 / 100 = 1.4.
            .Loads.StaticLoad.VEd.Value(kN) = 120
            .Loads.StaticLoad.LoadIncreasePercent = 40.0#

            ' Ratio input is chosen before the cast below, and that CType throws
            ' InvalidCastException unless RhoProvider is a rhoSimple.
            .Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio

            ' Rho is a percentage, so 0.314 stands for a ratio of 0.00314 in the vRdc1_m2 example
            ' further down.
            CType(.Geometry.Slab.RhoProvider, rhoSimple).Rho = 0.314
            .Geometry.Slab.Co.Value(cm) = 2
            .Geometry.Slab.Cu.Value(cm) = 2
            .Geometry.Slab.Concrete = "C20/25"

            .Arrangement.AnchorChoice = "auto"

            .Arrangement.Combinations.IsSpecialArrangement = True

            .Arrangement.Combinations.ElementCount = 12


            .Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

            With .Pririra.BondProof
                .DeductibleLoad.Value(Distributedload.kN_m2) = 0
                With .AssemblingLatticeGirderProperties
                    .BottomChord.Value(mm) = 5
                    .Diagonal.Value(mm) = 5
                    .TopChord.Value(mm) = 8
                    .Height.Value(mm) = 90
                    .Type = ELatticeGirderType.E
                End With
                .AssemblingGirderDistance.Value(mm) = 625


                With .AdditionalLatticeGirderProperties
                    .BottomChord.Value(mm) = 5
                    .Diagonal.Value(mm) = 5
                    .TopChord.Value(mm) = 8
                    .Height.Value(mm) = 90
                    .Type = ELatticeGirderType.E
                End With

            End With

            ' Clearing first means the opening added below is the only one, whatever list the new
            ' position starts with.
            .Geometry.OpeningsList.Clear()
            Dim o = New Opening
            With o
                .xs(cm) = 25
                .ys(cm) = -20
                .dx(cm) = 20
                .dy(cm) = 20
            End With
            .Geometry.OpeningsList.Add(o)

            ' InnerOptions 0 is set on the perimeter option fetched from the static load's
            ' calculation options. With these inputs both perimeter types are expected to be
            ' RectangularFk.
            .Loads.StaticLoad.CalcOptions.GetCalcOption(Of ProFi.Project.IPerimeterOption).InnerOptions = 0


            ' The position becomes the controller's model before Calculation.Start is called, and
            ' the bond-proof results are read back from this same object.
            Dim vc = CType(ViewController, SellaVia.Common.IController)
            vc.Model = position
            Calculation.Start()

            ' Both casts throw InvalidCastException, failing the test, unless the strategy is a
            ' MultipleCalculation whose StaticCalculation is a CalculationEU. Every calc value
            ' asserted below comes from that object.
            Dim calc As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)


            ' A third argument to Assert.AreEqual is an absolute tolerance, so each value passes
            ' when it lies within 0.0001 of the expected one.
            Assert.AreEqual(120, calc.VEd / 1000, 0.0001)
            Assert.AreEqual(1.4, calc.BetaFactor, 0.0001)

            Assert.AreEqual(270, calc.h, 0.0001)
            Assert.AreEqual(240, calc.d, 0.0001)
            Assert.AreEqual(200, calc.a, 0.0001)
            Assert.AreEqual(1600, calc.b, 0.0001)
            Assert.AreEqual(120, calc.c, 0.0001)
            Assert.AreEqual(0, calc.e, 0.0001)

            Assert.AreEqual(20, calc.co, 0.0001)
            Assert.AreEqual(20, calc.cu, 0.0001)
            Assert.AreEqual("C20/25", calc.Concrete)

            Assert.AreEqual(0.314, calc.roh, 0.0001)
            Assert.AreEqual(545.433539595576, calc.u0, 0.0001)
            Assert.AreEqual(1541.39127030887, calc.u1, 0.0001)
            ' kappa matches 1 + √(200 / 240) = 1 + 0.91287, using d = 240 mm.
            Assert.AreEqual(1.91287092917528, calc.kappa, 0.0001)
            Assert.AreEqual(0.12, calc.CRdc, 0.0001)
            ' Worked: 100 · 0.00314 · 20 = 6.28, with 20 from C20/25. Its cube root is 1.84496,
            ' times kappa 1.91287 gives 3.52918, and times CRdc 0.12 gives 0.42350.
            Assert.AreEqual(0.42350004516977, calc.vRdc1_m2, 0.0001)
            Assert.AreEqual(99.3854445000201, calc.min_vRdc_m_crit, 0.0001)

            Assert.AreEqual(120, calc.VEd / 1000, 0.0001)
            Assert.AreEqual(235.000538136034, calc.VRdmax / 1000, 0.0001)

            ' This matches 0.035 · 1.91287^1.5 · √20 = 0.035 · 2.6457 · 4.4721 ≈ 0.41411, and
            ' vmin_a_m2 below expects the same value.
            Assert.AreEqual(0.414106018750084, calc.vmin_m2, 0.0001)
            Assert.AreEqual(1818.92050378148, calc.ua_req, 0.0001)
            ' Both the required and the provided length equal d = 240 mm in this case.
            Assert.AreEqual(240, calc.ls_req, 0.0001)
            Assert.AreEqual(240, calc.ls_prov, 0.0001)
            Assert.AreEqual(0.1, calc.CRdc_a, 0.0001)
            ' This is the same product as vRdc1_m2 but with CRdc_a 0.1: 0.1 · 3.52918 ≈ 0.35292.
            Assert.AreEqual(0.352916704308142, calc.vRdc_a_m2, 0.0001)
            Assert.AreEqual(99.3854445000201, calc.min_vRdc_m_a, 0.0001)
            Assert.AreEqual(180.774222778523, calc.VRdc_a / 1000, 0.0001)
            Assert.AreEqual(0.414106018750084, calc.vmin_a_m2, 0.0001)
            ' This is the geometric mean of the two directions: √(0.14 · 0.07) = √0.0098 ≈
            ' 0.098995.
            Assert.AreEqual(0.0989949493661167, calc.MinRhoMoments, 0.0001)
            Assert.AreEqual(0.14, calc.MinRhoMomentsX, 0.0001)
            Assert.AreEqual(0.07, calc.MinRhoMomentsY, 0.0001)
            Assert.AreEqual(1, calc.As_Req.Count)
            ' 386.4 equals the increased load 1.4 · 120 000 N = 168 000 N divided by 500 / 1.15 ≈
            ' 434.78. All three lists hold just this one value.
            Assert.AreEqual(386.4, calc.As_Req(0), 0.0001)
            Assert.AreEqual(1, calc.AsReq.Count)
            Assert.AreEqual(386.4, calc.AsReq(0), 0.0001)
            Assert.AreEqual(1, calc.AsReqUaDelta1cm.Count)
            Assert.AreEqual(386.4, calc.AsReqUaDelta1cm(0), 0.0001)

            'FDB Anordnung
            Assert.AreEqual(8, calc.Arrangement.LatticeGirders.Count)
            ' The eight girders form four rows at Y = −384, −304, −184 and 0 mm. Each row has one
            ' girder running toward +X and one toward −X.
            Assert.AreEqual(1, calc.Arrangement.AsProv.Count)
            ' The single provided area of 1075.57 exceeds the required 386.4, in line with
            ' IsSufficientReinforcement being True.
            Assert.AreEqual(1075.57138590391, calc.Arrangement.AsProv(0), 0.0001)
            Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
            Assert.AreEqual(True, calc.Arrangement.IsSuccess)
            Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
            Assert.AreEqual(240, calc.Arrangement.ls_prov.Value(mm), 0.0001)
            ' The zone distances 184 and 304 mm reappear as the Y offsets −184 and −304 of girders
            ' 2 to 5.
            Assert.AreEqual(184, calc.Arrangement.MaxDistanceZoneC.Value(mm), 0.0001)
            Assert.AreEqual(304, calc.Arrangement.MaxDistanceZoneD.Value(mm), 0.0001)


            Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, calc.InnerPerimeterType)
            Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, calc.OuterPerimeterType)

            'Latice girder
            '0
            Assert.AreEqual(20, calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
            ' Girder 0 starts at X = 20 and runs 400 mm toward +X, ending at X = 420, where
            ' girders 2 and 4 begin.
            Assert.AreEqual(-384, calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
            Assert.AreEqual(0, calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
            ' The height of 230 mm equals the 270 mm slab depth minus both 20 mm covers, and it
            ' shows up as the 23 in the name.
            Assert.AreEqual(230, calc.Arrangement.LatticeGirders(0).Height, 0.0001)
            Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
            Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
            ' Every length is 400 or 600 mm, so all lie inside the 40 to 80 cm range set on
            ' the Pririra settings.
            Assert.AreEqual(400, calc.Arrangement.LatticeGirders(0).Length, 0.0001)
            ' Names give the height in cm, the 6 cm upper loop, then the length in cm, so 230 mm,
            ' 6 and 400 mm give "FDB 23 / 6 - 40".
            Assert.AreEqual("FDB 23 / 6 - 40", calc.Arrangement.LatticeGirders(0).Name)
            '1
            Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
            ' Girder 1 mirrors girder 0 about X = 0, with base X −20 and direction X −1.
            Assert.AreEqual(-384, calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
            Assert.AreEqual(0, calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
            Assert.AreEqual(230, calc.Arrangement.LatticeGirders(1).Height, 0.0001)
            Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
            Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
            Assert.AreEqual(400, calc.Arrangement.LatticeGirders(1).Length, 0.0001)
            Assert.AreEqual("FDB 23 / 6 - 40", calc.Arrangement.LatticeGirders(1).Name)
            '2
            Assert.AreEqual(420, calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
            Assert.AreEqual(-304, calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
            Assert.AreEqual(0, calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
            Assert.AreEqual(230, calc.Arrangement.LatticeGirders(2).Height, 0.0001)
            Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
            Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
            Assert.AreEqual(400, calc.Arrangement.LatticeGirders(2).Length, 0.0001)
            Assert.AreEqual("FDB 23 / 6 - 40", calc.Arrangement.LatticeGirders(2).Name)
            '3
            Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
            Assert.AreEqual(-304, calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
            Assert.AreEqual(0, calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
            Assert.AreEqual(230, calc.Arrangement.LatticeGirders(3).Height, 0.0001)
            Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
            Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
            ' On the −X side the rows at −304 and −184 use 600 mm girders starting at X = −20. The
            ' matching +X girders are 400 mm long and start at X = 420.
            Assert.AreEqual(600, calc.Arrangement.LatticeGirders(3).Length, 0.0001)
            Assert.AreEqual("FDB 23 / 6 - 60", calc.Arrangement.LatticeGirders(3).Name)
            '4
            Assert.AreEqual(420, calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
            Assert.AreEqual(-184, calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
            Assert.AreEqual(0, calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
            Assert.AreEqual(230, calc.Arrangement.LatticeGirders(4).Height, 0.0001)
            Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
            Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
            Assert.AreEqual(400, calc.Arrangement.LatticeGirders(4).Length, 0.0001)
            Assert.AreEqual("FDB 23 / 6 - 40", calc.Arrangement.LatticeGirders(4).Name)
            '5
            Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
            Assert.AreEqual(-184, calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
            Assert.AreEqual(0, calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
            Assert.AreEqual(230, calc.Arrangement.LatticeGirders(5).Height, 0.0001)
            Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
            Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
            Assert.AreEqual(600, calc.Arrangement.LatticeGirders(5).Length, 0.0001)
            Assert.AreEqual("FDB 23 / 6 - 60", calc.Arrangement.LatticeGirders(5).Name)
            '6
            Assert.AreEqual(100, calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
            ' The row at Y = 0 starts at X = ±100, half the 200 mm column dimension a. Only these
            ' two girders are flagged IsFrontOfColumn.
            Assert.AreEqual(0, calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
            Assert.AreEqual(1, calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
            Assert.AreEqual(0, calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
            Assert.AreEqual(230, calc.Arrangement.LatticeGirders(6).Height, 0.0001)
            Assert.AreEqual(True, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
            Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
            Assert.AreEqual(400, calc.Arrangement.LatticeGirders(6).Length, 0.0001)
            Assert.AreEqual("FDB 23 / 6 - 40", calc.Arrangement.LatticeGirders(6).Name)
            '7
            Assert.AreEqual(-100, calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
            Assert.AreEqual(0, calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
            Assert.AreEqual(0, calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
            Assert.AreEqual(230, calc.Arrangement.LatticeGirders(7).Height, 0.0001)
            Assert.AreEqual(True, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
            Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
            Assert.AreEqual(400, calc.Arrangement.LatticeGirders(7).Length, 0.0001)
            Assert.AreEqual("FDB 23 / 6 - 40", calc.Arrangement.LatticeGirders(7).Name)

            ' Bond proofs come from the position's Results after the run, cast to
            ' IETAMultipleResults. Items 0 and 1 are adjoining sections: the uEnd of A equals the
            ' uStart of Ba (1472.009 mm), and the vede of A equals the veda of Ba.
            With CType(position.Results, IETAMultipleResults).BoundProofList
                'A
                With .Item(0)
                    ' lu of 360 mm equals 1.5 · d with d = 240, and b of 180 is half of it.
                    Assert.AreEqual(360, .lu.Value(mm), 0.0001)
                    Assert.AreEqual(180, .b.Value(mm), 0.0001)
                    ' u is the mean of the section's ends: (1055.715 + 1472.009) / 2 = 1263.862.
                    Assert.AreEqual(1263.86204731883, .u.Value(mm), 0.0001)
                    Assert.AreEqual(1055.71512588327, .uStart.Value(mm), 0.0001)
                    Assert.AreEqual(1472.00896875439, .uEnd.Value(mm), 0.0001)
                    Assert.AreEqual(0.296123871717235, .Au.Value(m2), 0.0001)
                    ' Each stress times its perimeter gives the same 777.78 N/mm: 0.73673 ·
                    ' 1055.715, 0.61540 · 1263.862 and 0.52838 · 1472.009. One force is spread
                    ' over a growing perimeter, so the stress falls from start to end.
                    Assert.AreEqual(0.736730732286368, .veda.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.615397684761374, .ved.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.528378423153177, .vede.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.34, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(2.0709082896184, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.138657924283936, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.0866612026774597, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0, .req_Distance_ZT.Value(mm), 0.0001)
                End With
                'Ba
                With .Item(1)
                    Assert.AreEqual(516.12, .lu.Value(mm), 0.0001)
                    Assert.AreEqual(132.24, .b.Value(mm), 0.0001)
                    ' Again u is the mean of its ends: (1472.009 + 1777.846) / 2 = 1624.928. Also
                    ' 0.47865 · 1624.928 gives the same 777.78 N/mm as section A.
                    Assert.AreEqual(1624.92757629088, .u.Value(mm), 0.0001)
                    Assert.AreEqual(1472.00896875439, .uStart.Value(mm), 0.0001)
                    Assert.AreEqual(1777.84618382736, .uEnd.Value(mm), 0.0001)
                    Assert.AreEqual(0.282411488212101, .Au.Value(m2), 0.0001)
                    Assert.AreEqual(0.528378423153177, .veda.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.478653811484426, .ved.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.437483166346467, .vede.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.34, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                    ' vRd_sy_HDB drops from 2.07 in section A to 0.37 here, while vRd_c and the MT
                    ' and ZT values are expected to stay the same as in A.
                    Assert.AreEqual(0.36996494514138, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.138657924283936, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0.0866612026774597, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                    Assert.AreEqual(0, .req_Distance_ZT.Value(mm), 0.0001)
                End With
            End With

        End With

    End Sub

End Class
