' Builds one punching-shear case for a 50 × 30 cm column with no edge flags set, in a 32 cm C25/30
' slab under 1000 kN with a 10 % load increase and the ETAD design code, using type E lattice
' girders for both the assembling and the additional reinforcement. The filled HDBPosition is
' assigned to ViewController.Model, Calculation.Start() runs the computation, and the static
' CalculationEU result is reached by casting the calculation strategy to MultipleCalculation.
' Assertions then pin the punching values, the flexural reinforcement, a 22-girder arrangement and
' four bond-proof strips, which are read back from hdbPosition.Results. Inputs are given in cm and
' kN, while most results come back in mm and N.
Imports ProFi.Contracts
Imports ProFi.Project
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Pririra.Calculation.ETA
Imports SellaVia.Common
Imports SellaVia.Math
Imports SellaVia.Contracts
Imports SellaVia.Measurement
Imports SellaVia.Data
Imports SellaVia.TestWriter.Contracts
Imports Pririra.Contracts

Partial Public Class UnitTest_180425_Fehler_ProFi

    ''' <summary>
    ''' Every expectation is a fixed number checked with an absolute tolerance of 0.0001, so any
    ''' change to a formula, a rounding step or the girder placement order makes this method fail.
    ''' Several expected values can be re-derived by hand from the inputs, as the comments below
    ''' show, which helps when deciding whether a new number is right.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_EQ_Zulagen_60_cm()

        ' One fresh position holds every input set below. The same object later carries the
        ' bond-proof results, so it must be the one handed to the view controller.
        Dim hdbPosition = New HDBPosition()

        'General.

        hdbPosition.Common.DesignCode = "ETAD"
        hdbPosition.Common.UnitCase = 1
        hdbPosition.Common.Product = 1

        'Pririra.

        hdbPosition.Pririra.DirectionOfFDB = 0
        hdbPosition.Pririra.DirectionOfLoad = 0
        hdbPosition.Pririra.JointParallelToFDB = False
        hdbPosition.Pririra.JointPerpendicularToFDB = False
        ' Lengths go in through Value(Linear.cm) but are asserted in mm, so each input appears ten
        ' times larger in the results, e.g. slab h of 32 cm is expected as 320.0.
        hdbPosition.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        hdbPosition.Pririra.VerificationOfShear = True
        hdbPosition.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        hdbPosition.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' Together with the maximum on the next line, this bounds the arranged girders: every
        ' asserted Length is 400, 600 or 800 mm, all within 40 to 80 cm.
        hdbPosition.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        hdbPosition.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        hdbPosition.Pririra.ArrangeFdbIIConstructively = False
        hdbPosition.Pririra.ArrangementStrategy = 0
        hdbPosition.Pririra.ElementStaggering = False
        hdbPosition.Pririra.JointHorizontalAlignment = 0
        hdbPosition.Pririra.JointVerticalAlignment = 0
        hdbPosition.Pririra.JointWidth.Value(Linear.cm) = 4.0
        hdbPosition.Pririra.SurfaceRoughness = 1
        hdbPosition.Pririra.UpperLoopOfDiagonalsInputOption = 0
        ' MN/m² is numerically the same as N/mm², so 500 here is 500 N/mm² for both the assembling
        ' and the additional girders.
        hdbPosition.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        hdbPosition.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500

        'Geometry.

        hdbPosition.Geometry.Slab.h.Value(Linear.cm) = 32
        ' dm becomes the asserted static height d = 280 mm, which drives most punching values,
        ' e.g. kappa = 1 + sqrt(200 / 280) = 1.84515.
        hdbPosition.Geometry.Slab.dm.Value(Linear.cm) = 28
        ' Column sides a = 500 mm and b = 300 mm give the asserted u0 = 2 · (500 + 300) = 1600 mm,
        ' and a/2 = 250 is where the girders in front of the column start.
        hdbPosition.Geometry.Column.a.Value(Linear.cm) = 50
        hdbPosition.Geometry.Column.b.Value(Linear.cm) = 30
        ' c and e are zero and are asserted back as 0.0, so no anchor reduction shortens the
        ' outline.
        hdbPosition.Geometry.Column.c.Value(Linear.cm) = 0
        hdbPosition.Geometry.Column.e.Value(Linear.cm) = 0
        ' All four edge flags are False, and the asserted u0 of 1600 is the full closed outline of
        ' the column.
        hdbPosition.Geometry.Column.IsEdgeLeft = False
        hdbPosition.Geometry.Column.IsEdgeRight = False
        hdbPosition.Geometry.Column.IsEdgeUp = False
        hdbPosition.Geometry.Column.IsEdgeDown = False
        hdbPosition.Geometry.Column.IsAutoInfluence = True
        hdbPosition.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        hdbPosition.Geometry.Slab.LX(Linear.cm) = 600
        hdbPosition.Geometry.Slab.LY(Linear.cm) = 600
        hdbPosition.Geometry.Slab.SlabType = 1

        'Loads.

        hdbPosition.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1000
        ' The asserted BetaFactor 1.1 equals 1 + 10 / 100, and the outer check ends at VRdc_a =
        ' 1100 kN = 1.1 · 1000 kN.
        hdbPosition.Loads.StaticLoad.LoadIncreasePercent = 10

        'Reinforcement

        hdbPosition.Geometry.Slab.ReinforcementInputOptionIndex = 0
        ' CType throws InvalidCastException unless RhoProvider is a rhoSimple at this point. Rho =
        ' 1.0 is asserted back as roh 1.0, and as a fraction 0.01 it gives 100 · 0.01 · 25 = 25
        ' inside the cube root of the concrete resistance.
        CType(hdbPosition.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1.0

        'Slab

        hdbPosition.Geometry.Slab.Co.Value(Linear.cm) = 2.5
        hdbPosition.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
        ' fck = 25 enters the concrete resistance: vRdc1 = 0.12 · 1.84515 · 25^(1/3) = 0.12 ·
        ' 1.84515 · 2.92402 ≈ 0.647432, as asserted.
        hdbPosition.Geometry.Slab.Concrete = "C25/30"

        'Arrangement

        hdbPosition.Arrangement.AnchorChoice = "auto"
        hdbPosition.Arrangement.Combinations.IsSpecialArrangement = False
        hdbPosition.Arrangement.Combinations.ElementsArrangement = "auto"
        hdbPosition.Arrangement.Art = 0

        'MT / BondProof

        With hdbPosition.Pririra.BondProof

            ' With no deductible load, the asserted VEd stays at the full 1000 kN.
            .DeductibleLoad.Value(Distributedload.kN_m2) = 0


            ' Assembling FDB.

            With .AssemblingLatticeGirderProperties

                ' The assembling girder is given in mm (5 / 5 / 8 mm bars, 90 mm high, type E) and
                ' is laid at the 625 mm spacing set below.
                .BottomChord.Value(Linear.mm) = 5.0
                .Diagonal.Value(Linear.mm) = 5.0
                .TopChord.Value(Linear.mm) = 8.0
                .Height.Value(Linear.mm) = 90.0

                .Type = ELatticeGirderType.E

            End With

            .AssemblingGirderDistance.Value(Linear.mm) = 625.0

            ' Additional FDB.

            With .AdditionalLatticeGirderProperties

                ' The additional girder uses the same bar sizes, height and type as the assembling
                ' one, so the two sets differ only in how the calculation places them.
                .BottomChord.Value(Linear.mm) = 5.0
                .Diagonal.Value(Linear.mm) = 5.0
                .TopChord.Value(Linear.mm) = 8.0
                .Height.Value(Linear.mm) = 90.0

                .Type = ELatticeGirderType.E

            End With

        End With

        'Perimeter.

        hdbPosition.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0

        ' Neuer Prozess.

        ViewController.Model = hdbPosition

        ' Kalkulation.

        Me.Calculation.Start()

        ' Both casts throw InvalidCastException if the strategy is not a MultipleCalculation or
        ' its StaticCalculation is not a CalculationEU. The read follows Start() so that the
        ' values come from this run.
        Dim calculationResults As CalculationEU = CType(CType(Me.Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, CalculationEU)


        'Verification of punching.

        Assert.AreEqual(1000.0, calculationResults.VEd / 1000.0, 0.0001) 'Shear force for calculation incl. deductible load
        Assert.AreEqual(1.1, calculationResults.BetaFactor, 0.0001)
        Assert.AreEqual(320.0, calculationResults.h, 0.0001) 'Height of slab
        Assert.AreEqual(280.0, calculationResults.d, 0.0001) 'Static height of slab
        Assert.AreEqual(500.0, calculationResults.a, 0.0001) 'Column 1
        Assert.AreEqual(300.0, calculationResults.b, 0.0001) 'Column 2
        Assert.AreEqual(0.0, calculationResults.c, 0.0001) 'Anchor reduction position 1
        Assert.AreEqual(0.0, calculationResults.e, 0.0001) 'Anchor reduction position 2
        Assert.AreEqual(25.0, calculationResults.co, 0.0001) 'Concrete cover to top
        Assert.AreEqual(25.0, calculationResults.cu, 0.0001) 'Concrete cover to bottom
        Assert.AreEqual("C25/30", calculationResults.Concrete) 'Concrete name
        Assert.AreEqual(1.0, calculationResults.roh, 0.0001) 'Reinforcement ration
        ' u0 = 2 · (a + b) = 2 · (500 + 300) = 1600 mm.
        Assert.AreEqual(1600.0, calculationResults.u0, 0.0001) 'Perimeter at column face (column surface)
        ' u1 = u0 + 2π · 2d = 1600 + 2π · 560 ≈ 1600 + 3518.58 = 5118.58 mm, the column outline
        ' widened by a quarter circle of radius 2d at each corner.
        Assert.AreEqual(5118.58377202057, calculationResults.u1, 0.0001) 'Perimeter outside punching reinforcement
        ' kappa = 1 + sqrt(200 / d) = 1 + sqrt(200 / 280) ≈ 1.845154.
        Assert.AreEqual(1.84515425472852, calculationResults.kappa, 0.0001) 'Factor kappa
        Assert.AreEqual(0.12, calculationResults.CRdc, 0.0001) 'Factor f Ck,cube
        ' Worked: 0.12 · 1.845154 · (100 · 0.01 · 25)^(1/3) ≈ 0.647432 N/mm².
        Assert.AreEqual(0.647431652467815, calculationResults.vRdc1_m2, 0.0001) 'Resistance of punching under shear of concrete
        ' Equals vmin · d = 0.438619 · 280 ≈ 122.8132.
        Assert.AreEqual(122.813214450518, calculationResults.min_vRdc_m_crit, 0.0001)

        Assert.AreEqual(1000.0, calculationResults.VEd / 1000.0, 0.0001) 'Shear force for calculation incl. deductible load
        ' VRdmax matches 2.1 · vRdc1 · u1 · d = 2.1 · 0.647432 · 5118.58 · 280 ≈ 1,948,593 N, i.e.
        ' 1948.59 kN after the division.
        Assert.AreEqual(1948.59269209076, calculationResults.VRdmax / 1000.0, 0.0001)
        ' vmin = 0.035 · kappa^1.5 · sqrt(fck) = 0.035 · 2.50640 · 5 ≈ 0.438619 N/mm².
        Assert.AreEqual(0.438618623037564, calculationResults.vmin_m2, 0.0001)
        ' ua_req is the outer perimeter at which the concrete alone carries the increased load: β
        ' · VEd / (vRdc_a · d) = 1,100,000 / (0.539526 · 280) ≈ 7281.52 mm.
        Assert.AreEqual(7281.51747556953, calculationResults.ua_req, 0.0001) 'Allowable distance
        ' ls_req follows from ua_req = u0 + 2π · (ls + 1.5d): (7281.52 − 1600) / (2π) − 420 =
        ' 904.24 − 420 = 484.24 mm. ls_prov and Arrangement.ls_prov are expected to equal it.
        Assert.AreEqual(484.241890907288, calculationResults.ls_req, 0.0001) 'Distance to first element of punching reinforcement
        Assert.AreEqual(484.241890907288, calculationResults.ls_prov, 0.0001)
        Assert.AreEqual(0.1, calculationResults.CRdc_a, 0.0001) 'Factor f Ck,cube outside punching reinforcement
        ' vRdc_a differs from vRdc1 only through CRdc_a = 0.10 instead of 0.12: 0.10 · 1.845154 ·
        ' 2.92402 ≈ 0.539526.
        Assert.AreEqual(0.539526377056512, calculationResults.vRdc_a_m2, 0.0001) 'Resistance of punching under shear of concrete outside punching reinforcement
        Assert.AreEqual(122.813214450518, calculationResults.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a · ua_req · d closes the loop back to β · VEd = 1100 kN. The trailing
        ' digits come from rounding, and the 0.0001 tolerance still accepts them.
        Assert.AreEqual(1100.00009320098, calculationResults.VRdc_a / 1000.0, 0.0001)
        ' The outer vmin uses the same kappa and fck, so it equals vmin_m2.
        Assert.AreEqual(0.438618623037564, calculationResults.vmin_a_m2, 0.0001)

        'Structural reinforcement.

        Assert.AreEqual(0.41, calculationResults.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.41, calculationResults.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.41, calculationResults.MinRhoMomentsY, 0.0001)
        ' As_Req holds exactly two entries: index 0 is bottom and index 1 is top, as the trailing
        ' comments state.
        Assert.AreEqual(2, calculationResults.As_Req.Count)
        Assert.AreEqual(2530.0, calculationResults.As_Req.Item(0), 0.0001) 'Required flexural reinforcement bottom (minimum required reinforcement)
        Assert.AreEqual(1019.48091427485, calculationResults.As_Req.Item(1), 0.0001) 'Required flexural reinforcement top (minimum required reinforcement)

        'FDB

        Assert.AreEqual(2, calculationResults.AsReq.Count)
        Assert.AreEqual(2530.0, calculationResults.AsReq.Item(0), 0.0001)
        Assert.AreEqual(1019.48091427485, calculationResults.AsReq.Item(1), 0.0001)

        ' Five entries rise linearly from the top requirement 1019.48 in steps of about 60.2381
        ' each, e.g. 1019.48 + 60.24 = 1079.72.
        Assert.AreEqual(5, calculationResults.AsReqUaDelta1cm.Count)
        Assert.AreEqual(1019.48091427485, calculationResults.AsReqUaDelta1cm.Item(0), 0.0001)
        Assert.AreEqual(1079.71900951295, calculationResults.AsReqUaDelta1cm.Item(1), 0.0001)
        Assert.AreEqual(1139.95710475104, calculationResults.AsReqUaDelta1cm.Item(2), 0.0001)
        Assert.AreEqual(1200.19519998914, calculationResults.AsReqUaDelta1cm.Item(3), 0.0001)
        Assert.AreEqual(1260.43329522723, calculationResults.AsReqUaDelta1cm.Item(4), 0.0001)

        ' The list is ordered by BasePoint.Y from −678 up to 678, and within a row the +X girder
        ' comes before its −X mirror, as indices 4 to 7 show. The assertions address girders by
        ' index, so any change in that order fails them.
        Assert.AreEqual(22, calculationResults.Arrangement.LatticeGirders.Count)

        Assert.AreEqual(2, calculationResults.Arrangement.AsProv.Count)
        ' Both provided areas exceed the required ones (3975.82 ≥ 2530 bottom, 2281.50 ≥ 1019.48
        ' top), which agrees with IsSufficientReinforcement being True.
        Assert.AreEqual(3975.82104218331, calculationResults.Arrangement.AsProv.Item(0), 0.0001)
        Assert.AreEqual(2281.50009986868, calculationResults.Arrangement.AsProv.Item(1), 0.0001)
        Assert.AreEqual(True, calculationResults.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calculationResults.Arrangement.IsSuccess)
        Assert.AreEqual(True, calculationResults.Arrangement.IsSufficientReinforcement)
        ' ls_prov comes back as a measurement here, read in mm, and equals ls_req from the
        ' punching group.
        Assert.AreEqual(484.241890907288, calculationResults.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' The zone C and zone D distances of 248 and 388 mm equal the |Y| of the girder rows at
        ' ±248 and ±388 below.
        Assert.AreEqual(248.0, calculationResults.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(388.0, calculationResults.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, calculationResults.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, calculationResults.OuterPerimeterType)

        ' Girder 0 starts at X = 20 and runs in +X. Its partner at index 1 starts at −20 and runs
        ' in −X, leaving 40 mm between the two base points.
        Assert.AreEqual(20.0, calculationResults.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(-678.0, calculationResults.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculationResults.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Height is 270 mm for every girder, i.e. slab height minus both covers.
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' The name ends in the length in cm: 400 mm gives "- 40", and 600 and 800 mm give "- 60"
        ' and "- 80".
        Assert.AreEqual(400.0, calculationResults.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calculationResults.Arrangement.LatticeGirders(0).Name)

        Assert.AreEqual(-20.0, calculationResults.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-678.0, calculationResults.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculationResults.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculationResults.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calculationResults.Arrangement.LatticeGirders(1).Name)

        Assert.AreEqual(20.0, calculationResults.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-598.0, calculationResults.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculationResults.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculationResults.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calculationResults.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(-20.0, calculationResults.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-598.0, calculationResults.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculationResults.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculationResults.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calculationResults.Arrangement.LatticeGirders(3).Name)

        ' In the rows at Y = ±388 each side has two girders: 600 mm from X = 20, then 400 mm from
        ' X = 620 = 20 + 600, so together they run from 20 to 1020 without a gap.
        Assert.AreEqual(20.0, calculationResults.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, calculationResults.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculationResults.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculationResults.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", calculationResults.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(620.0, calculationResults.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, calculationResults.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculationResults.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculationResults.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calculationResults.Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(-20.0, calculationResults.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, calculationResults.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculationResults.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculationResults.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", calculationResults.Arrangement.LatticeGirders(6).Name)

        ' The −X twin of the second girder starts at −620 and runs toward −1020, mirroring index
        ' 5.
        Assert.AreEqual(-620.0, calculationResults.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-388.0, calculationResults.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculationResults.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculationResults.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calculationResults.Arrangement.LatticeGirders(7).Name)

        ' The rows at Y = ±248 use a single girder of the 80 cm maximum length on each side.
        Assert.AreEqual(20.0, calculationResults.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-248.0, calculationResults.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculationResults.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(800.0, calculationResults.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", calculationResults.Arrangement.LatticeGirders(8).Name)

        Assert.AreEqual(-20.0, calculationResults.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-248.0, calculationResults.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculationResults.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(800.0, calculationResults.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", calculationResults.Arrangement.LatticeGirders(9).Name)

        ' Indices 10 and 11 sit on Y = 0 and start at X = ±250 = a/2. They are the only girders
        ' with IsFrontOfColumn and IsIncludingDiagonals True, and each is 600 mm long, ending at
        ' ±850.
        Assert.AreEqual(250.0, calculationResults.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculationResults.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, calculationResults.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, calculationResults.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculationResults.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", calculationResults.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(-250.0, calculationResults.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculationResults.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, calculationResults.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, calculationResults.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculationResults.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", calculationResults.Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(20.0, calculationResults.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(248.0, calculationResults.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculationResults.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(800.0, calculationResults.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", calculationResults.Arrangement.LatticeGirders(12).Name)

        Assert.AreEqual(-20.0, calculationResults.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(248.0, calculationResults.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculationResults.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(800.0, calculationResults.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 80", calculationResults.Arrangement.LatticeGirders(13).Name)

        Assert.AreEqual(20.0, calculationResults.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, calculationResults.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculationResults.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculationResults.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", calculationResults.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(620.0, calculationResults.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, calculationResults.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculationResults.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculationResults.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calculationResults.Arrangement.LatticeGirders(15).Name)

        Assert.AreEqual(-20.0, calculationResults.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, calculationResults.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculationResults.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600.0, calculationResults.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 60", calculationResults.Arrangement.LatticeGirders(16).Name)

        Assert.AreEqual(-620.0, calculationResults.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(388.0, calculationResults.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculationResults.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculationResults.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calculationResults.Arrangement.LatticeGirders(17).Name)

        Assert.AreEqual(20.0, calculationResults.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(598.0, calculationResults.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculationResults.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculationResults.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calculationResults.Arrangement.LatticeGirders(18).Name)

        Assert.AreEqual(-20.0, calculationResults.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(598.0, calculationResults.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculationResults.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculationResults.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calculationResults.Arrangement.LatticeGirders(19).Name)

        Assert.AreEqual(20.0, calculationResults.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(678.0, calculationResults.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, calculationResults.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculationResults.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calculationResults.Arrangement.LatticeGirders(20).Name)

        Assert.AreEqual(-20.0, calculationResults.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(678.0, calculationResults.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, calculationResults.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0.0, calculationResults.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(270.0, calculationResults.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, calculationResults.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400.0, calculationResults.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 27 / 5 - 40", calculationResults.Arrangement.LatticeGirders(21).Name)

        ' Results is cast through IETAMultipleResults to IBondProofResults, and either cast throws
        ' InvalidCastException if the object does not support it. The four strips are expected in
        ' ascending lu order: 420, 630, 840 and 1016.21.
        With CType(CType(hdbPosition.Results, Pririra.Contracts.IETAMultipleResults), ProFi.Contracts.IBondProofResults).BoundProofList

            'BondProof - 420.

            With .Item(0)

                ' lu = 420 = 1.5 · d, and the strip width b = 210 = 0.75 · d, which is also the
                ' step between the first three lu values.
                Assert.AreEqual(420.0, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(210.0, .b.Value(Linear.mm), 0.0001)
                ' u = u0 + 2π · lu = 1600 + 2π · 420 ≈ 4238.94. uStart and uEnd use lu ∓ b/2 = 315
                ' and 525, giving 3579.20 and 4898.67.
                Assert.AreEqual(4238.93782901543, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(3579.20337176157, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(4898.67228626928, .uEnd.Value(Linear.mm), 0.0001)
                ' Au = u · b = 4238.94 · 210 ≈ 890,177 mm² = 0.890177 m².
                Assert.AreEqual(0.89017694409324, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(1.33622155516084, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.12825639076736, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.97630713306901, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.19473579747603, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.138657924283936, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0866612026774597, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                ' Zero here, while ved − vRd_c − vRd_sy_MT − vRd_sy_HDB = 1.12826 − 0.408 −
                ' 0.13866 − 2.19474 is negative.
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)

            End With

            'BondProof - 630.

            With .Item(1)

                ' The strips adjoin: this uStart of 4898.67 is the previous uEnd, and this uEnd
                ' becomes the next uStart.
                Assert.AreEqual(630.0, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(210.0, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(5558.40674352314, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(4898.67228626928, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(6218.141200777, .uEnd.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1.16726541613986, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(0.891073970658223, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.785311253115062, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.701991033033139, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.651125671669535, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.138657924283936, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0866612026774597, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                ' Zero again, since 0.78531 − 0.408 − 0.13866 − 0.65113 is negative.
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)

            End With

            'BondProof - 840.

            With .Item(2)

                Assert.AreEqual(840.0, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(210.0, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(6877.87565803085, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(6218.141200777, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(7537.61011528471, .uEnd.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1.44435388818648, .Au.Value(Surface.m2), 0.0001)
                ' From this strip on, veda equals the previous strip's vede: 0.701991 here, and
                ' 0.579107 in the last strip.
                Assert.AreEqual(0.701991033033139, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.634655172921386, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.579106546812217, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                ' vRd_sy_HDB is zero from this strip on, so only the concrete and vRd_sy_MT remain
                ' against ved.
                Assert.AreEqual(0.0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.138657924283936, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0866612026774597, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                ' Worked: 0.634655 − 0.408 − 0.138658 − 0 ≈ 0.087997, the shortfall left after the
                ' other resistances.
                Assert.AreEqual(0.0879972486374507, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                ' Among the four strips, this is the only one with a nonzero req_Distance_ZT,
                ' matching the only nonzero req_vRd_sy_ZT.
                Assert.AreEqual(640.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)

            End With

            'BondProof - 1016.21.

            With .Item(3)

                ' The last strip is narrower: b = 142.42, running from 945 (= 840 + 105, the
                ' previous end) to 1087.42 = 1016.21 + 71.21.
                Assert.AreEqual(1016.21, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(142.42, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(7985.03574100897, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(7537.61011528471, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(8432.46136673323, .uEnd.Value(Linear.mm), 0.0001)
                ' Au = u · b = 7985.04 · 142.42 ≈ 1,137,229 mm² = 1.13723 m².
                Assert.AreEqual(1.1372287902345, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(0.579106546812217, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.546657461113356, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.517651866428938, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.138657924283936, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0866612026774597, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                ' 0.546657 − 0.408 − 0.138658 ≈ −0.0000005, so the required value is zero within
                ' the tolerance.
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)

            End With

        End With


        'Ende.

    End Sub


End Class
