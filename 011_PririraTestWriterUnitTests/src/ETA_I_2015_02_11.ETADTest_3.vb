' Runs a single design check of a punching-shear reinforcement layout with lattice girders, for an
' edge column in a composite slab, and pins every result to fixed reference values. The test fills
' one HDBPosition with geometry, loads, concrete, reinforcement ratio and lattice-girder
' properties, and hands it to the view controller as its model. It then starts the calculation and
' reads results from two places: the static calculation object inside the multiple-calculation
' strategy, and the bond-proof list on hdb.Results. Every numeric check uses an absolute tolerance
' of 0.0001, so a change in rounding inside the calculation will show up here.
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports SellaVia.Math
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Contracts
Imports Pririra.Calculation.ETA
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Partial Public Class ETA_I_2015_02_11

#Region " Fall 3: FDB II - Ueberpruefung mit FDB Linien "

    ''' <summary>
    ''' Test for the FDB II category. It fails on the first assertion that differs, so later values
    ''' are only checked once the earlier ones match.
    ''' </summary>
    <TestMethod(), TestCategory("FDB II")>
    Public Sub ETADTest_3()

        ' Every input lives on this one object. Inputs are given in cm, kN and percent, while the
        ' assertions below read most values back in mm and N. For example, Slab.h = 34 cm is
        ' expected as calc.h = 340.
        Dim hdb As New HDBPosition()
        hdb.Common.DesignCode = "ETAD"
        hdb.Common.UnitCase = 3
        hdb.Common.Product = EProduct.Pririra

        hdb.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        hdb.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension

        hdb.Pririra.JointParallelToFDB = False
        hdb.Pririra.JointPerpendicularToFDB = False

        ' Both FDB joint flags are False, so the layout below is expected without joints. Lengths
        ' are set through the unit-aware Value(unit) accessor, so the same quantity can be read
        ' back later in mm.
        hdb.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5.0

        hdb.Pririra.VerificationOfShear = True

        ' MinLatticeGirderLength and MaxLatticeGirderLength are 40 cm and 80 cm. These bound the
        ' lengths asserted further down, which are 400, 600 and 800 mm.
        hdb.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        hdb.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        hdb.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0
        hdb.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0

        hdb.Geometry.Slab.h.Value(Linear.cm) = 34.0
        hdb.Geometry.Slab.dm.Value(Linear.cm) = 30.0

        ' Square 40 × 40 cm column with only the left edge flagged. The asserted perimeter u1 = 3
        ' × 400 + 2π × 300 ≈ 3084.96 mm matches three column sides plus a full circle of radius d
        ' = 300 mm.
        hdb.Geometry.Column.a.Value(Linear.cm) = 40.0
        hdb.Geometry.Column.b.Value(Linear.cm) = 40.0
        hdb.Geometry.Column.c.Value(Linear.cm) = 0.0
        hdb.Geometry.Column.e.Value(Linear.cm) = 20.0
        hdb.Geometry.Column.IsEdgeLeft = True
        hdb.Geometry.Column.IsEdgeRight = False
        hdb.Geometry.Column.IsEdgeUp = False
        hdb.Geometry.Column.IsEdgeDown = False
        hdb.Geometry.Column.IsAutoInfluence = False
        hdb.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0
        hdb.Geometry.Slab.LX(Linear.cm) = 1200.0
        hdb.Geometry.Slab.LY(Linear.cm) = 1200.0
        hdb.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

        ' 350 kN design load. The assertion divides calc.VEd by 1000 to compare against 350, so
        ' the calculation holds the force in N.
        hdb.Loads.StaticLoad.VEd.Value(Pointload.kN) = 350.0

        ' 40 percent load increase. Together with the InputLoadIncreaseFactor option set below, it
        ' is expected as BetaFactor 1.4, which is 1 + 40/100.
        hdb.Loads.StaticLoad.LoadIncreasePercent = 40.0

        ' The ratio input option is set before the cast on the next line. The CType fails with an
        ' InvalidCastException if RhoProvider is not a rhoSimple at that point.
        hdb.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The ratio is given as 0.377 and asserted back unchanged as calc.roh.
        CType(hdb.Geometry.Slab.RhoProvider, rhoSimple).Rho = 0.377

        ' Top and bottom cover of 2 cm and 3 cm. Together with h = 340 mm they give the asserted
        ' girder height of 340 − 20 − 30 = 290 mm.
        hdb.Geometry.Slab.Co.Value(Linear.cm) = 2.0
        hdb.Geometry.Slab.Cu.Value(Linear.cm) = 3.0

        hdb.Geometry.Slab.Concrete = "C30/37"

        hdb.Arrangement.AnchorChoice = "auto"
        hdb.Arrangement.Combinations.IsSpecialArrangement = False
        hdb.Arrangement.Combinations.ElementsArrangement = "auto"

        hdb.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        ' The bond proof uses the same E-type girder (5/5/8 mm bars, 90 mm high) both as the
        ' assembling and as the additional lattice girder. Assembling girders are spaced 625 mm
        ' apart, and the deductible load is zero.
        With hdb.Pririra.BondProof
            .DeductibleLoad.Value(Distributedload.kN_m2) = 0.0

            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5.0
                .Diagonal.Value(Linear.mm) = 5.0
                .TopChord.Value(Linear.mm) = 8.0
                .Height.Value(Linear.mm) = 90.0
                .Type = ELatticeGirderType.E
            End With

            .AssemblingGirderDistance.Value(Linear.mm) = 625.0

            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5.0
                .Diagonal.Value(Linear.mm) = 5.0
                .TopChord.Value(Linear.mm) = 8.0
                .Height.Value(Linear.mm) = 90.0
                .Type = ELatticeGirderType.E
            End With
        End With

        ' Selects InputLoadIncreaseFactor for the inner perimeter, so beta comes from
        ' LoadIncreasePercent rather than being derived. The generic GetCalcOption lookup must
        ' find an IPerimeterOption for this assignment to apply.
        hdb.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor

        ' The model must be assigned before Calculation.Start(). Everything asserted afterwards is
        ' read from objects filled by that run: the strategy's static calculation and hdb.Results.
        CType(ViewController, IController).Model = hdb

        Calculation.Start()

        ' Two casts reach the EU static calculation. Each throws an InvalidCastException if the
        ' strategy or its StaticCalculation is of another type.
        Dim calc = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' Lengths are expected in mm here, converted from the cm inputs (d 30 cm → 300, e 20 cm →
        ' 200, co 2 cm → 20).
        Assert.AreEqual(350.0, calc.VEd / 1000.0, 0.0001)
        Assert.AreEqual(1.4, calc.BetaFactor, 0.0001)
        Assert.AreEqual(340.0, calc.h, 0.0001)
        Assert.AreEqual(300.0, calc.d, 0.0001)
        Assert.AreEqual(400.0, calc.a, 0.0001)
        Assert.AreEqual(400.0, calc.b, 0.0001)
        Assert.AreEqual(0.0, calc.c, 0.0001)
        Assert.AreEqual(200.0, calc.e, 0.0001)
        Assert.AreEqual(20.0, calc.co, 0.0001)
        Assert.AreEqual(30.0, calc.cu, 0.0001)
        Assert.AreEqual("C30/37", calc.Concrete)
        Assert.AreEqual(0.377, calc.roh, 0.0001)
        Assert.AreEqual(1600.0, calc.u0, 0.0001)
        Assert.AreEqual(3084.95559215388, calc.u1, 0.0001)
        ' kappa equals 1 + √(200 / 300) ≈ 1.8165 with d = 300 mm, so it moves whenever dm changes.
        Assert.AreEqual(1.81649658092773, calc.kappa, 0.0001)
        Assert.AreEqual(0.12, calc.CRdc, 0.0001)
        ' vRdc_a_m2 further down is this value scaled by CRdc_a / CRdc = 0.1 / 0.12. That is,
        ' 0.48929 × 0.8333 ≈ 0.40775.
        Assert.AreEqual(0.489294160227693, calc.vRdc1_m2, 0.0001)
        Assert.AreEqual(140.799724023881, calc.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(350.0, calc.VEd / 1000.0, 0.0001)
        Assert.AreEqual(679.252840111195, calc.VRdmax / 1000.0, 0.0001)
        Assert.AreEqual(0.469332413412936, calc.vmin_m2, 0.0001)
        ' ua_req follows the same pattern as u1 with a larger radius: 3 × 400 + 2π × 375 ≈ 3556.19
        ' mm. ls_req and ls_prov both equal d = 300 mm.
        Assert.AreEqual(3556.19449019234, calc.ua_req, 0.0001)
        Assert.AreEqual(300.0, calc.ls_req, 0.0001)
        Assert.AreEqual(300.0, calc.ls_prov, 0.0001)
        Assert.AreEqual(0.1, calc.CRdc_a, 0.0001)
        Assert.AreEqual(0.407745133523078, calc.vRdc_a_m2, 0.0001)
        Assert.AreEqual(140.799724023881, calc.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(500.711202794328, calc.VRdc_a / 1000.0, 0.0001)
        Assert.AreEqual(0.469332413412936, calc.vmin_a_m2, 0.0001)
        ' MinRhoMoments is the geometric mean of the X and Y minimum ratios: √(0.13 × 0.25) ≈
        ' 0.18028.
        Assert.AreEqual(0.180277563773199, calc.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.13, calc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.25, calc.MinRhoMomentsY, 0.0001)

        ' Three required-steel lists are each expected to hold exactly one entry of 1127, so index
        ' 0 is their only element.
        Assert.AreEqual(1, calc.As_Req.Count)
        Assert.AreEqual(1127.0, calc.As_Req(0), 0.0001)
        Assert.AreEqual(1, calc.AsReq.Count)
        Assert.AreEqual(1127.0, calc.AsReq(0), 0.0001)
        Assert.AreEqual(1, calc.AsReqUaDelta1cm.Count)
        Assert.AreEqual(1127.0, calc.AsReqUaDelta1cm(0), 0.0001)

        ' Eight girders are expected. The single AsProv entry of about 2154.75 exceeds the
        ' required 1127, which matches IsSufficientReinforcement being True.
        Assert.AreEqual(8, calc.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(1, calc.Arrangement.AsProv.Count)
        Assert.AreEqual(2154.75009432042, calc.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calc.Arrangement.IsSuccess)
        Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
        Assert.AreEqual(300.0, calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' The zone C and zone D maximum distances of 305 and 455 mm equal the X base points of
        ' girders 4/5 and 2/3 below.
        Assert.AreEqual(305.0, calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(455.0, calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, calc.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, calc.OuterPerimeterType)

        ' Girders come in mirrored pairs. Even indices point in +Y from Y = +20, and odd indices
        ' point in −Y from Y = −20, each pair sharing one X. None is in front of the column or
        ' includes diagonals.
        Assert.AreEqual(535.0, CType(calc.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0, CType(calc.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1.0, CType(calc.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(290.0, CType(calc.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(calc.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Length, 0.0001)
        ' The numbers in the name match the asserted dimensions in cm: 290 mm height → 29, and 400
        ' mm length → 40.
        Assert.AreEqual("FDB 29 / 5 - 40", calc.Arrangement.LatticeGirders(0).Name)

        Assert.AreEqual(535.0, CType(calc.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0, CType(calc.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(290.0, CType(calc.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, CType(calc.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 40", calc.Arrangement.LatticeGirders(1).Name)

        ' Girders 2 to 5 sit at X = 455 and X = 305 and are 800 mm long, the
        ' MaxLatticeGirderLength of 80 cm. Girders 0 and 1 at X = 535 are only 400 mm, the minimum
        ' length.
        Assert.AreEqual(455.0, CType(calc.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0, CType(calc.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1.0, CType(calc.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(290.0, CType(calc.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calc.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 80", calc.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(455.0, CType(calc.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0, CType(calc.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(290.0, CType(calc.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calc.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 80", calc.Arrangement.LatticeGirders(3).Name)

        Assert.AreEqual(305.0, CType(calc.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(20.0, CType(calc.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1.0, CType(calc.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(290.0, CType(calc.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calc.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 80", calc.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(305.0, CType(calc.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20.0, CType(calc.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(290.0, CType(calc.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(800.0, CType(calc.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 80", calc.Arrangement.LatticeGirders(5).Name)

        ' The last pair stands at X = 0 with Y = ±200, which is half the 400 mm column side. Only
        ' these two are flagged IsFrontOfColumn, and they are 600 mm long.
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(200.0, CType(calc.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(1.0, CType(calc.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(290.0, CType(calc.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calc.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 60", calc.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-200.0, CType(calc.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0, CType(calc.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1.0, CType(calc.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(290.0, CType(calc.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600.0, CType(calc.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 29 / 5 - 60", calc.Arrangement.LatticeGirders(7).Name)

        ' Bond-proof results are read from the model's Results, not from calc. The double cast
        ' requires Results to implement both IETAMultipleResults and IBondProofResults.
        Dim results As IList(Of IBondProofValues) = CType(CType(hdb.Results, IETAMultipleResults), IBondProofResults).BoundProofList

        ' The first section's u is the mean of its start and end perimeters: (2260.29 + 2967.15) /
        ' 2 ≈ 2613.72. Both required ZT values are expected to be zero.
        With results.Item(0)
            Assert.AreEqual(450.0, CType(.lu.Value(Linear.mm), Double), 0.0001)
            Assert.AreEqual(225.0, CType(.b.Value(Linear.mm), Double), 0.0001)
            Assert.AreEqual(2613.71669411541, CType(.u.Value(Linear.mm), Double), 0.0001)
            Assert.AreEqual(2260.28752058656, CType(.uStart.Value(Linear.mm), Double), 0.0001)
            Assert.AreEqual(2967.14586764426, CType(.uEnd.Value(Linear.mm), Double), 0.0001)
            Assert.AreEqual(0.588086256175967, CType(.Au.Value(Surface.m2), Double), 0.0001)
            Assert.AreEqual(0.80291325695762, CType(.veda.Value(Distributedload.N_mm2), Double), 0.0001)
            Assert.AreEqual(0.694342588430008, CType(.ved.Value(Distributedload.N_mm2), Double), 0.0001)
            Assert.AreEqual(0.611636534153837, CType(.vede.Value(Distributedload.N_mm2), Double), 0.0001)
            ' vRd_c is the same for both sections. vRd_sy_HDB drops from about 1.386 here to about
            ' 0.414 in the second section.
            Assert.AreEqual(0.453333333333333, CType(.vRd_c.Value(Distributedload.N_mm2), Double), 0.0001)
            Assert.AreEqual(1.38571821157483, CType(.vRd_sy_HDB.Value(Distributedload.N_mm2), Double), 0.0001)
            Assert.AreEqual(0.138657924283936, CType(.vRd_sy_MT.Value(Distributedload.N_mm2), Double), 0.0001)
            Assert.AreEqual(0.0866612026774597, CType(.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), Double), 0.0001)
            Assert.AreEqual(0.0, CType(.req_vRd_sy_ZT.Value(Distributedload.N_mm2), Double), 0.0001)
            Assert.AreEqual(0.0, CType(.req_Distance_ZT.Value(Linear.mm), Double), 0.0001)
        End With

        ' The second section continues the first one. Its uStart equals the first section's uEnd
        ' (2967.15), and its veda equals the first section's vede (0.6116). Its u is again the
        ' mean: (2967.15 + 3164.12) / 2 ≈ 3065.63.
        With results.Item(1)
            Assert.AreEqual(593.85, CType(.lu.Value(Linear.mm), Double), 0.0001)
            Assert.AreEqual(62.7, CType(.b.Value(Linear.mm), Double), 0.0001)
            Assert.AreEqual(3065.6347973343, CType(.u.Value(Linear.mm), Double), 0.0001)
            Assert.AreEqual(2967.14586764426, CType(.uStart.Value(Linear.mm), Double), 0.0001)
            Assert.AreEqual(3164.12372702434, CType(.uEnd.Value(Linear.mm), Double), 0.0001)
            Assert.AreEqual(0.192215301792861, CType(.Au.Value(Surface.m2), Double), 0.0001)
            Assert.AreEqual(0.611636534153837, CType(.veda.Value(Distributedload.N_mm2), Double), 0.0001)
            Assert.AreEqual(0.591986630760087, CType(.ved.Value(Distributedload.N_mm2), Double), 0.0001)
            Assert.AreEqual(0.573560003142334, CType(.vede.Value(Distributedload.N_mm2), Double), 0.0001) 'wegen der sehr komplizierten berechnung der anteiligen laenge stimmt dieser wert nur, wenn bei der berechnung ungerundete werte verwendet werden.
            Assert.AreEqual(0.453333333333333, CType(.vRd_c.Value(Distributedload.N_mm2), Double), 0.0001)
            Assert.AreEqual(0.414431186359761, CType(.vRd_sy_HDB.Value(Distributedload.N_mm2), Double), 0.0001)
            ' vRd_sy_MT and vRd_sy_ZT_1m are expected identical in both sections. With no required
            ' ZT resistance, the required ZT distance stays zero here as well.
            Assert.AreEqual(0.138657924283936, CType(.vRd_sy_MT.Value(Distributedload.N_mm2), Double), 0.0001)
            Assert.AreEqual(0.0866612026774597, CType(.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), Double), 0.0001)
            Assert.AreEqual(0.0, CType(.req_vRd_sy_ZT.Value(Distributedload.N_mm2), Double), 0.0001)
            Assert.AreEqual(0.0, CType(.req_Distance_ZT.Value(Linear.mm), Double), 0.0001)
        End With


    End Sub


#End Region

End Class
