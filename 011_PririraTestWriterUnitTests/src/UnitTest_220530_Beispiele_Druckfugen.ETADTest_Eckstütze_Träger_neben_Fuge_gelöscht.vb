' Builds one punching-shear input for a rectangular column at a slab corner, with a joint parallel
' to the FDB direction. It runs the full calculation once and pins many of its intermediate and
' final values. The inputs go into a new HDBPosition, which is handed to ViewController.Model;
' Calculation.Start then runs, and results are read back from the calculation strategy object and
' from model.Results. The asserts follow the calculation's own order: geometry echo, perimeters
' and resistances, required and provided steel, placed lattice girders, and the bond-proof entries
' along the joint. Every floating comparison uses an absolute delta of 0.0001 in the units shown.
Imports Pririra.Contracts
Imports Pririra.Calculation.ETA
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports SellaVia.TestWriterContracts
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project
Imports System.Collections.Generic
Partial Public Class UnitTest_220530_Beispiele_Druckfugen


    ''' <summary>
    ''' Inputs are set in cm, mm, MN/m² or kN through the unit-typed setters, while CalculationEU
    ''' reports lengths in mm and forces in N. For example, slab h = 21 cm is asserted as 210, and
    ''' VEd = 150 kN is compared only after dividing by 1000.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_Eckstütze_Träger_neben_Fuge_gelöscht()
        Dim model = New HDBPosition
        model.Common.DesignCode = "ETAD"
        model.Common.UnitCase = 4
        model.Common.Product = EProduct.Pririra
        ' Both directions are 0, and every girder asserted below runs along X with Direction (1,
        ' 0).
        model.Pririra.DirectionOfFDB = 0
        model.Pririra.DirectionOfLoad = 0
        ' Only the parallel joint orientation is switched on; the perpendicular one stays off.
        model.Pririra.JointParallelToFDB = True
        model.Pririra.JointPerpendicularToFDB = False
        model.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        model.Pririra.VerificationOfShear = True
        model.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        model.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' The 40 cm and 80 cm limits bound the placed girders: every length asserted below is 400,
        ' 600 or 800 mm.
        model.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        model.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        model.Pririra.ArrangeFdbIIConstructively = False
        model.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        model.Pririra.ElementStaggering = False
        model.Pririra.JointHorizontalAlignment = 0
        model.Pririra.JointVerticalAlignment = 2
        model.Pririra.JointWidth.Value(Linear.cm) = 4
        model.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        ' Manual input pairs with the 4 cm value set for UpperLoopOfDiagonals above.
        model.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        model.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        model.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        model.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        model.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
        ' h = 21 cm and dm = 13 cm come back as h = 210 and d = 130 in mm.
        model.Geometry.Slab.h.Value(Linear.cm) = 21
        model.Geometry.Slab.dm.Value(Linear.cm) = 13
        ' The sides of 24 cm and 48 cm give u0 = 2 × (240 + 480) = 1440 mm below.
        model.Geometry.Column.a.Value(Linear.cm) = 24
        model.Geometry.Column.b.Value(Linear.cm) = 48
        model.Geometry.Column.c.Value(Linear.cm) = 0
        model.Geometry.Column.e.Value(Linear.cm) = 0
        ' Left and upper edges are set while right and lower stay free, which makes this the
        ' corner column named in the test. The asserted u1 equals 240 + 480 + π × 130 = 1128.407
        ' mm.
        model.Geometry.Column.IsEdgeLeft = True
        model.Geometry.Column.IsEdgeRight = False
        model.Geometry.Column.IsEdgeUp = True
        model.Geometry.Column.IsEdgeDown = False
        model.Geometry.Column.IsAutoInfluence = True
        model.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        ' The slab spans 600 cm in both directions.
        model.Geometry.Slab.LX(Linear.cm) = 600
        model.Geometry.Slab.LY(Linear.cm) = 600
        model.Geometry.Slab.SlabType = SlabTyp.Composite
        ' VEd is entered in kN; the result object stores it in N, hence the division by 1000 in
        ' the asserts.
        model.Loads.StaticLoad.VEd.Value(Pointload.kN) = 150
        ' A 50 percent increase shows up as BetaFactor 1.5, that is 1 + 50/100.
        model.Loads.StaticLoad.LoadIncreasePercent = 50
        ' Ratio input is chosen before the next line's DirectCast. That cast throws
        ' InvalidCastException unless RhoProvider is a rhoSimple at that point.
        model.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The ratio 1.37 passes through unchanged and is asserted as roh.
        DirectCast(model.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.37
        ' Covers of 3 cm on top and bottom become co = cu = 30 mm. The girder height of 150 mm
        ' asserted later equals 210 − 30 − 30.
        model.Geometry.Slab.Co.Value(Linear.cm) = 3
        model.Geometry.Slab.Cu.Value(Linear.cm) = 3
        model.Geometry.Slab.Concrete = "C25/30"
        ' With anchors and elements on "auto", the girder layout is chosen by the calculation. The
        ' test then pins that layout entry by entry from the LatticeGirders list.
        model.Arrangement.AnchorChoice = "auto"
        model.Arrangement.Combinations.IsSpecialArrangement = False
        model.Arrangement.Combinations.ElementsArrangement = "auto"

        model.Arrangement.Art = 0
        ' These bond-proof inputs feed the boundProofList checked at the end of the test.
        With model.Pririra.BondProof
            .DeductibleLoad.Value(Distributedload.kN_m2) = 7.0875
            ' Assembling girders are type E with 6/6/10 mm bars and 80 mm height, placed every 500
            ' mm as set below.
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 6
                .Diagonal.Value(Linear.mm) = 6
                .TopChord.Value(Linear.mm) = 10
                .Height.Value(Linear.mm) = 80
                .Type = ELatticeGirderType.E
            End With
            .AssemblingGirderDistance.Value(Linear.mm) = 500
            ' Additional girders use type EQ with their own bar diameters and a 90 mm height.
            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 7
                .TopChord.Value(Linear.mm) = 5
                .Height.Value(Linear.mm) = 90
                .Type = ELatticeGirderType.EQ
            End With
        End With
        ' The generic lookup returns the perimeter option object, and InnerOptions is set on it.
        ' Both perimeter types are later asserted as RectangularDk.
        model.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2
        ' The model must be assigned before Start, because the calculation reads its input from
        ' ViewController.Model.
        ViewController.Model = model
        ' The asserts follow immediately, so the test relies on Start having finished all work
        ' when it returns.
        Calculation.Start()

        ' Both DirectCasts throw InvalidCastException if the strategy is not a MultipleCalculation
        ' or its StaticCalculation is not a CalculationEU. Either case fails the test before any
        ' assert runs.
        Dim IResult03 As CalculationEU = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)
        ' VEd is stored in N; 150 000 / 1000 gives back the 150 kN entered.
        Assert.AreEqual(150.00, IResult03.VEd / 1000, 0.0001)
        '  Validierung Spannungen beim Stanzen
        Assert.AreEqual(1.5, IResult03.BetaFactor, 0.0001)
        ' Geometry echo: each cm input reappears in mm, for example 21 cm as 210 and 13 cm as 130.
        Assert.AreEqual(210.00, IResult03.h, 0.0001)
        Assert.AreEqual(130.00, IResult03.d, 0.0001)

        Assert.AreEqual(240.00, IResult03.a, 0.0001)
        Assert.AreEqual(480.00, IResult03.b, 0.0001)
        Assert.AreEqual(0.00, IResult03.c, 0.0001)
        Assert.AreEqual(0.00, IResult03.e, 0.0001)
        ' Covers of 3 cm appear as 30 mm.
        Assert.AreEqual(30.00, IResult03.co, 0.0001)
        Assert.AreEqual(30.00, IResult03.cu, 0.0001)
        Assert.AreEqual("C25/30", IResult03.Concrete)
        ' The reinforcement ratio is passed through exactly as set on rhoSimple.
        Assert.AreEqual(1.37, IResult03.roh, 0.0001)

        ' The full rectangle is counted here, 2 × (240 + 480), even though the column sits at a
        ' corner.
        Assert.AreEqual(1440.00, IResult03.u0, 0.0001)      '--> Stützenumfang
        ' Matches 240 + 480 + π × 130 = 1128.407, two straight sides plus a quarter-circle arc
        ' term.
        Assert.AreEqual(1128.40704496667, IResult03.u1, 0.0001)
        Assert.AreEqual(2.0, IResult03.kappa, 0.0001)      '--> Abminderung beim Betraganteil der durch schräge Druckstreben 
        Assert.AreEqual(0.12, IResult03.CRdc, 0.0001)        '--> cRdc
        Assert.AreEqual(0.779407834573472, IResult03.vRdc1_m2, 0.0001)    '--> vRdc*
        Assert.AreEqual(64.3467170879758, IResult03.min_vRdc_m_crit, 0.0001)  '--> vmin
        ' Same check as at the start of this block.
        Assert.AreEqual(150.00, IResult03.VEd / 1000, 0.0001)
        ' VRdmax is stored in N and divided by 1000 to compare in kN.
        Assert.AreEqual(240.100576561734, IResult03.VRdmax / 1000, 0.0001)
        ' The same value is asserted again as vmin_a_m2 further down.
        Assert.AreEqual(0.494974746830583, IResult03.vmin_m2, 0.0001)
        Assert.AreEqual(1954.14574973634, IResult03.ua_req, 0.0001)  ' uA_req auf zylindrischem Rohr und nicht auf Volumenkörper 
        ' Required and provided lengths are identical here. Arrangement.ls_prov repeats the same
        ' number in mm, so the layout supplies exactly the required length.
        Assert.AreEqual(590.681865215302, IResult03.ls_req, 0.0001)
        Assert.AreEqual(590.681865215302, IResult03.ls_prov, 0.0001)
        ' CRdc_a is 0.1 against 0.12 for CRdc.
        Assert.AreEqual(0.1, IResult03.CRdc_a, 0.0001)

        ' Equals vRdc1_m2 scaled by the CRdc ratio: 0.779408 × 0.1 / 0.12 = 0.649507.
        Assert.AreEqual(0.649506528811226, IResult03.vRdc_a_m2, 0.0001)    '--> vRdc*
        ' Same vmin as min_vRdc_m_crit above.
        Assert.AreEqual(64.3467170879758, IResult03.min_vRdc_m_a, 0.0001)   '--> vmin
        ' Equals vRdc_a_m2 × ua_req × d: 0.649507 × 1954.146 × 130 ≈ 165 000 N, asserted as 165.0
        ' kN after dividing by 1000.
        Assert.AreEqual(164.999991948848, IResult03.VRdc_a / 1000, 0.0001)

        Assert.AreEqual(0.494974746830583, IResult03.vmin_a_m2, 0.0001)
        ' The minimum ratio of 1.14 is the same in X and Y and stays below the 1.37 supplied.
        Assert.AreEqual(1.14, IResult03.MinRhoMoments, 0.0001)
        Assert.AreEqual(1.14, IResult03.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(1.14, IResult03.MinRhoMomentsY, 0.0001)

        ' Six entries. Entry 0 is 517.5, entries 1 to 4 are exactly half of it (258.75), and entry
        ' 5 is smaller.
        Assert.AreEqual(6, IResult03.As_Req.Count)
        Assert.AreEqual(517.5, IResult03.As_Req(0), 0.0001)
        Assert.AreEqual(258.75, IResult03.As_Req(1), 0.0001)
        Assert.AreEqual(258.75, IResult03.As_Req(2), 0.0001)
        Assert.AreEqual(258.75, IResult03.As_Req(3), 0.0001)
        Assert.AreEqual(258.75, IResult03.As_Req(4), 0.0001)
        Assert.AreEqual(144.4537961483, IResult03.As_Req(5), 0.0001)

        ' AsReq repeats As_Req entry by entry, so both properties must stay equal.
        Assert.AreEqual(6, IResult03.AsReq.Count)
        Assert.AreEqual(517.5, IResult03.AsReq(0), 0.0001)
        Assert.AreEqual(258.75, IResult03.AsReq(1), 0.0001)
        Assert.AreEqual(258.75, IResult03.AsReq(2), 0.0001)
        Assert.AreEqual(258.75, IResult03.AsReq(3), 0.0001)
        Assert.AreEqual(258.75, IResult03.AsReq(4), 0.0001)
        Assert.AreEqual(144.4537961483, IResult03.AsReq(5), 0.0001)

        ' Five values. The first equals As_Req(5), and each next one grows by the same step,
        ' 170.9923 − 144.4538 ≈ 26.5385.
        Assert.AreEqual(5, IResult03.AsReqUaDelta1cm.Count)
        Assert.AreEqual(144.4537961483, IResult03.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(170.992257686762, IResult03.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(197.530719225223, IResult03.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(224.069180763685, IResult03.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(250.607642302146, IResult03.AsReqUaDelta1cm(4), 0.0001)
        ' Fourteen girders are expected, and the asserts below address them by index, so the order
        ' of the list is part of what is tested.
        Assert.AreEqual(14, IResult03.Arrangement.LatticeGirders.Count)
        ' Each provided area is above the required one at the same index, for example 1355.5 ≥
        ' 517.5 and 248.9 ≥ 144.45. This matches IsSufficientReinforcement being True below.
        Assert.AreEqual(6, IResult03.Arrangement.AsProv.Count)
        Assert.AreEqual(1355.51630342223, IResult03.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(933.414491706929, IResult03.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(795.467608398076, IResult03.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(622.276327804619, IResult03.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(677.758151711116, IResult03.Arrangement.AsProv(4), 0.0001)
        Assert.AreEqual(248.910531121848, IResult03.Arrangement.AsProv(5), 0.0001)
        Assert.AreEqual(True, IResult03.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, IResult03.Arrangement.IsSuccess)
        Assert.AreEqual(True, IResult03.Arrangement.IsSufficientReinforcement)

        Assert.AreEqual(590.681865215302, IResult03.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' Zone D's maximum spacing of 228 mm is twice zone C's 114 mm.
        Assert.AreEqual(114.0, IResult03.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(228.0, IResult03.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularDk, IResult03.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularDk, IResult03.OuterPerimeterType)
        ' Girders 0 to 3 start at X = 120, half the 240 mm side a. Their Y positions step by about
        ' 114 mm, zone C's maximum: 171 − 57 = 114, 57 − (−57) = 114, −57 − (−170) = 113.
        Assert.AreEqual(120.00, IResult03.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(171.00, IResult03.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, IResult03.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.00, IResult03.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Height 150 mm equals h minus both covers, 210 − 30 − 30.
        Assert.AreEqual(150.00, IResult03.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(True, IResult03.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(True, IResult03.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' In the name, 80 matches the length of 800 mm divided by 10, and 15 matches the height of
        ' 150 mm divided by 10.
        Assert.AreEqual(800.00, IResult03.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", IResult03.Arrangement.LatticeGirders(0).Name)
        Assert.AreEqual(120.00, IResult03.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(57.00, IResult03.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, IResult03.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.00, IResult03.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(150.00, IResult03.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(True, IResult03.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(True, IResult03.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        ' Girders alternate between 800 and 400 mm along the front of the column.
        Assert.AreEqual(400.00, IResult03.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", IResult03.Arrangement.LatticeGirders(1).Name)
        Assert.AreEqual(120.00, IResult03.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-57.00, IResult03.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, IResult03.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.00, IResult03.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(150.00, IResult03.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(True, IResult03.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(True, IResult03.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(800.00, IResult03.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", IResult03.Arrangement.LatticeGirders(2).Name)
        Assert.AreEqual(120.00, IResult03.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-170.00, IResult03.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, IResult03.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.00, IResult03.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(150.00, IResult03.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(True, IResult03.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(True, IResult03.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.00, IResult03.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", IResult03.Arrangement.LatticeGirders(3).Name)
        ' From girder 4 on, girders are neither in front of the column nor include diagonals, and
        ' they start at X = −70.
        Assert.AreEqual(-70.00, IResult03.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-285.00, IResult03.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, IResult03.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.00, IResult03.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(150.00, IResult03.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.00, IResult03.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", IResult03.Arrangement.LatticeGirders(4).Name)
        ' X = 530 is −70 + 600, so girder 5 begins exactly where girder 4 ends; this row reaches X
        ' = 930.
        Assert.AreEqual(530.00, IResult03.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-285.00, IResult03.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, IResult03.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.00, IResult03.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(150.00, IResult03.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400.00, IResult03.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", IResult03.Arrangement.LatticeGirders(5).Name)
        ' From Y = −350 on, rows are spaced by 97.5 mm, the anchor distance b of the bond proof:
        ' −350, −447.5, −545, −642.5 and −740.
        Assert.AreEqual(-70.00, IResult03.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-350.00, IResult03.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, IResult03.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.00, IResult03.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(150.00, IResult03.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.00, IResult03.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", IResult03.Arrangement.LatticeGirders(6).Name)
        ' Another end-to-end pair, a 600 mm girder followed by a 400 mm one at X = 530.
        Assert.AreEqual(-70.00, IResult03.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-447.50, IResult03.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, IResult03.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.00, IResult03.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(150.00, IResult03.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600.00, IResult03.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", IResult03.Arrangement.LatticeGirders(7).Name)
        Assert.AreEqual(530.00, IResult03.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-447.50, IResult03.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, IResult03.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.00, IResult03.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(150.00, IResult03.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400.00, IResult03.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", IResult03.Arrangement.LatticeGirders(8).Name)
        ' This row holds a single 400 mm girder.
        Assert.AreEqual(-70.00, IResult03.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-545.00, IResult03.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, IResult03.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0.00, IResult03.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(150.00, IResult03.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400.00, IResult03.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", IResult03.Arrangement.LatticeGirders(9).Name)
        Assert.AreEqual(-70.00, IResult03.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-642.50, IResult03.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, IResult03.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.00, IResult03.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(150.00, IResult03.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600.00, IResult03.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", IResult03.Arrangement.LatticeGirders(10).Name)
        Assert.AreEqual(530.00, IResult03.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-642.50, IResult03.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, IResult03.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.00, IResult03.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(150.00, IResult03.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(400.00, IResult03.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", IResult03.Arrangement.LatticeGirders(11).Name)
        ' An expected −70.0001 with delta 0.0001 accepts results from −70.0002 to −70.0000, so
        ' exactly −70 still passes.
        Assert.AreEqual(-70.0001, IResult03.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-740.00, IResult03.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, IResult03.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0.00, IResult03.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(150.00, IResult03.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400.00, IResult03.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", IResult03.Arrangement.LatticeGirders(12).Name)
        Assert.AreEqual(-70.0001, IResult03.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        ' The last row lies 80 mm below the previous one at −740.
        Assert.AreEqual(-820.00, IResult03.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(1, IResult03.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0.00, IResult03.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(150.00, IResult03.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, IResult03.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400.00, IResult03.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", IResult03.Arrangement.LatticeGirders(13).Name)

        ' The cast throws InvalidCastException unless model.Results implements
        ' IETAMultipleResults. The list must hold at least twelve entries, since items 0 to 11 are
        ' read.
        Dim boundProofList As IList(Of IBondProofValues) = DirectCast(model.Results, IETAMultipleResults).BoundProofList

        ' Value is reused for each entry in turn, and every entry is checked with the same set of
        ' fields.
        Dim Value = boundProofList.Item(0)
        ' lu is 2 × 97.5 here and grows by 97.5 per entry, reaching 1170 = 12 × 97.5 at item 10.
        Assert.AreEqual(195.00, Value.lu.Value(Linear.mm), 0.0001)            '--> Unterer Hilfsumfang
        Assert.AreEqual(97.5, Value.b.Value(Linear.mm), 0.0001)               '--> Ankerabstand b
        ' u is the midpoint of uStart and uEnd: (949.729 + 1102.882) / 2 = 1026.305. Each band is
        ' 153.15 mm wide.
        Assert.AreEqual(1026.305283725, Value.u.Value(Linear.mm), 0.0001)     '--> Oberer Hilfsumfang u Auf zylindrischem Rohr als u = lo + 2*b
        Assert.AreEqual(949.728962793754, Value.uStart.Value(Linear.mm), 0.0001)
        ' Each uEnd reappears as the next entry's uStart.
        Assert.AreEqual(1102.88160465626, Value.uEnd.Value(Linear.mm), 0.0001)
        ' Au equals u × b: 1026.305 × 97.5 = 100 065 mm², shown as 0.10006 m².
        Assert.AreEqual(0.100064765163188, Value.Au.Value(Surface.m2), 0.0001)
        ' Within an entry veda ≥ ved ≥ vede, and vede is carried over as the next entry's veda.
        Assert.AreEqual(3.36347571888523, Value.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(3.10647392145204, Value.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.8844754754295, Value.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m keep the same values in all twelve entries.
        Assert.AreEqual(0.408, Value.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB is nonzero through item 6 and 0 from item 7 on.
        Assert.AreEqual(4.06352185425058, Value.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Value.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Value.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' In every entry this matches ved − vRd_c − vRd_sy_HDB − vRd_sy_MT when that is positive,
        ' and 0 otherwise. Here 3.106 − 0.408 − 4.064 − 0.232 is negative.
        Assert.AreEqual(0.00, Value.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' The distance stays 0 whenever no requirement is left.
        Assert.AreEqual(0.00, Value.req_Distance_ZT.Value(Linear.mm), 0.0001)
        Value = boundProofList.Item(1)
        ' Item 1 continues the chain: uStart equals item 0's uEnd of 1102.8816.
        Assert.AreEqual(292.5, Value.lu.Value(Linear.mm), 0.0001)            '--> Unterer Hilfsumfang
        Assert.AreEqual(97.5, Value.b.Value(Linear.mm), 0.0001)               '--> Ankerabstand b
        Assert.AreEqual(1179.45792558751, Value.u.Value(Linear.mm), 0.0001)     '--> Oberer Hilfsumfang u Auf zylindrischem Rohr als u = lo + 2*b
        Assert.AreEqual(1102.88160465626, Value.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1256.03424651876, Value.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 1179.458 × 97.5 = 114 997 mm².
        Assert.AreEqual(0.114997147744782, Value.Au.Value(Surface.m2), 0.0001)
        ' veda takes item 0's vede, 2.88448.
        Assert.AreEqual(2.8844754754295, Value.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.69148634182157, Value.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.52260970406035, Value.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Value.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The HDB share still exceeds what remains of ved, so no further requirement follows.
        Assert.AreEqual(3.81209413307444, Value.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Value.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Value.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.req_Distance_ZT.Value(Linear.mm), 0.0001)
        Value = boundProofList.Item(2)
        ' lu = 4 × 97.5.
        Assert.AreEqual(390.00, Value.lu.Value(Linear.mm), 0.0001)            '--> Unterer Hilfsumfang
        Assert.AreEqual(97.5, Value.b.Value(Linear.mm), 0.0001)               '--> Ankerabstand b
        Assert.AreEqual(1332.61056745001, Value.u.Value(Linear.mm), 0.0001)     '--> Oberer Hilfsumfang u Auf zylindrischem Rohr als u = lo + 2*b
        Assert.AreEqual(1256.03424651876, Value.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1409.18688838126, Value.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 1332.611 × 97.5 = 129 930 mm².
        Assert.AreEqual(0.129929530326376, Value.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.52260970406035, Value.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.37285787883657, Value.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.23911309420381, Value.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Value.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 2.3729 − 0.408 − 2.5078 − 0.2322 is negative, so the requirement below stays 0.
        Assert.AreEqual(2.50782380197975, Value.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Value.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Value.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.req_Distance_ZT.Value(Linear.mm), 0.0001)
        Value = boundProofList.Item(3)
        ' lu = 5 × 97.5.
        Assert.AreEqual(487.5, Value.lu.Value(Linear.mm), 0.0001)            '--> Unterer Hilfsumfang
        Assert.AreEqual(97.5, Value.b.Value(Linear.mm), 0.0001)               '--> Ankerabstand b
        Assert.AreEqual(1485.76320931251, Value.u.Value(Linear.mm), 0.0001)     '--> Oberer Hilfsumfang u Auf zylindrischem Rohr als u = lo + 2*b
        Assert.AreEqual(1409.18688838126, Value.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1562.33953024376, Value.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.14486191290797, Value.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.23911309420381, Value.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.11890033879463, Value.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.01022984087387, Value.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Value.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The HDB share of 2.616 alone exceeds ved of 2.119.
        Assert.AreEqual(2.61601800862812, Value.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Value.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Value.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.req_Distance_ZT.Value(Linear.mm), 0.0001)
        Value = boundProofList.Item(4)
        ' lu = 6 × 97.5, with the band continuing from item 3's uEnd.
        Assert.AreEqual(585.00, Value.lu.Value(Linear.mm), 0.0001)            '--> Unterer Hilfsumfang
        Assert.AreEqual(97.5, Value.b.Value(Linear.mm), 0.0001)               '--> Ankerabstand b
        Assert.AreEqual(1638.91585117501, Value.u.Value(Linear.mm), 0.0001)     '--> Oberer Hilfsumfang u Auf zylindrischem Rohr als u = lo + 2*b
        Assert.AreEqual(1562.33953024376, Value.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1715.49217210627, Value.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.159794295489564, Value.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.01022984087387, Value.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.91148370722312, Value.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.8213329233781, Value.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Value.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 1.9115 − 0.408 − 2.3236 − 0.2322 is negative.
        Assert.AreEqual(2.32357228408717, Value.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Value.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Value.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.req_Distance_ZT.Value(Linear.mm), 0.0001)
        Value = boundProofList.Item(5)
        ' uStart still continues from item 4's uEnd of 1715.492.
        Assert.AreEqual(682.5, Value.lu.Value(Linear.mm), 0.0001)            '--> Unterer Hilfsumfang
        Assert.AreEqual(97.5, Value.b.Value(Linear.mm), 0.0001)               '--> Ankerabstand b
        Assert.AreEqual(1792.06849303752, Value.u.Value(Linear.mm), 0.0001)     '--> Oberer Hilfsumfang u Auf zylindrischem Rohr als u = lo + 2*b
        Assert.AreEqual(1715.49217210627, Value.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1868.64481396877, Value.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.174726678071158, Value.Au.Value(Surface.m2), 0.0001)
        ' veda of 1.0897 does not take over item 4's vede of 1.8213, unlike the entries before.
        ' The chain restarts here and then continues again through item 10.
        Assert.AreEqual(1.08968636441425, Value.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.04023328511246, Value.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.994712322947448, Value.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Value.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The HDB share of 1.1424 still exceeds ved of 1.0402.
        Assert.AreEqual(1.14242514174315, Value.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Value.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Value.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.req_Distance_ZT.Value(Linear.mm), 0.0001)
        Value = boundProofList.Item(6)
        ' lu = 8 × 97.5.
        Assert.AreEqual(780.00, Value.lu.Value(Linear.mm), 0.0001)            '--> Unterer Hilfsumfang
        Assert.AreEqual(97.5, Value.b.Value(Linear.mm), 0.0001)               '--> Ankerabstand b
        Assert.AreEqual(1945.22113490002, Value.u.Value(Linear.mm), 0.0001)     '--> Oberer Hilfsumfang u Auf zylindrischem Rohr als u = lo + 2*b
        Assert.AreEqual(1868.64481396877, Value.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2021.79745583127, Value.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.189659060652752, Value.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.994712322947448, Value.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.952659098227254, Value.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.91367958546523, Value.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Value.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The sum 0.408 + 0.4663 + 0.2322 = 1.1065 exceeds ved of 0.9527, so the requirement stays
        ' 0.
        Assert.AreEqual(0.46632503514949, Value.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Value.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Value.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.req_Distance_ZT.Value(Linear.mm), 0.0001)
        Value = boundProofList.Item(7)
        ' lu = 9 × 97.5.
        Assert.AreEqual(877.5, Value.lu.Value(Linear.mm), 0.0001)            '--> Unterer Hilfsumfang
        Assert.AreEqual(97.5, Value.b.Value(Linear.mm), 0.0001)               '--> Ankerabstand b
        Assert.AreEqual(2098.37377676252, Value.u.Value(Linear.mm), 0.0001)     '--> Oberer Hilfsumfang u Auf zylindrischem Rohr als u = lo + 2*b
        Assert.AreEqual(2021.79745583127, Value.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2174.95009769377, Value.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.204591443234346, Value.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.91367958546523, Value.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.877437276138491, Value.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.843643053311982, Value.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Value.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' From this entry on the HDB share is 0, so the requirement is carried by the remaining
        ' terms.
        Assert.AreEqual(0.00, Value.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Value.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Value.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.877437 − 0.408 − 0.232164 = 0.237274.
        Assert.AreEqual(0.237273742804169, Value.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' A distance of 420 mm is required for each of items 7 to 10.
        Assert.AreEqual(420.00, Value.req_Distance_ZT.Value(Linear.mm), 0.0001)
        Value = boundProofList.Item(8)
        Assert.AreEqual(975.00, Value.lu.Value(Linear.mm), 0.0001)            '--> Unterer Hilfsumfang
        Assert.AreEqual(97.5, Value.b.Value(Linear.mm), 0.0001)               '--> Ankerabstand b
        Assert.AreEqual(2251.52641862502, Value.u.Value(Linear.mm), 0.0001)     '--> Oberer Hilfsumfang u Auf zylindrischem Rohr als u = lo + 2*b
        Assert.AreEqual(2174.95009769377, Value.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2328.10273955628, Value.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.21952382581594, Value.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.843643053311982, Value.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved keeps falling as u grows, since each band is wider than the last.
        Assert.AreEqual(0.812047132498221, Value.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.782432593012089, Value.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Value.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Value.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Value.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.812047 − 0.408 − 0.232164 = 0.171883.
        Assert.AreEqual(0.1718835991639, Value.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(420.00, Value.req_Distance_ZT.Value(Linear.mm), 0.0001)
        Value = boundProofList.Item(9)
        ' lu = 11 × 97.5.
        Assert.AreEqual(1072.5, Value.lu.Value(Linear.mm), 0.0001)            '--> Unterer Hilfsumfang
        Assert.AreEqual(97.5, Value.b.Value(Linear.mm), 0.0001)               '--> Ankerabstand b
        Assert.AreEqual(2404.67906048753, Value.u.Value(Linear.mm), 0.0001)     '--> Oberer Hilfsumfang u Auf zylindrischem Rohr als u = lo + 2*b
        Assert.AreEqual(2328.10273955628, Value.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2481.25538141878, Value.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.234456208397534, Value.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.782432593012089, Value.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.754610145278616, Value.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.728413867086548, Value.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Value.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Value.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Value.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.754610 − 0.640164 = 0.114446.
        Assert.AreEqual(0.114446611944294, Value.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(420.00, Value.req_Distance_ZT.Value(Linear.mm), 0.0001)
        Value = boundProofList.Item(10)
        ' lu = 12 × 97.5.
        Assert.AreEqual(1170.00, Value.lu.Value(Linear.mm), 0.0001)            '--> Unterer Hilfsumfang
        Assert.AreEqual(97.5, Value.b.Value(Linear.mm), 0.0001)               '--> Ankerabstand b
        Assert.AreEqual(2557.83170235003, Value.u.Value(Linear.mm), 0.0001)     '--> Oberer Hilfsumfang u Auf zylindrischem Rohr als u = lo + 2*b
        Assert.AreEqual(2481.25538141878, Value.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2634.40802328128, Value.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.249388590979128, Value.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.728413867086548, Value.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.703697705729709, Value.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.6803325901977, Value.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Value.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Value.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Value.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.703698 − 0.640164 = 0.063534, the smallest positive requirement in the list.
        Assert.AreEqual(0.0635341723953876, Value.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(420.00, Value.req_Distance_ZT.Value(Linear.mm), 0.0001)
        Value = boundProofList.Item(11)
        ' Item 11's lu of 1309.24 is not a multiple of 97.5. Its uStart of 2699.973 does not
        ' continue from item 10's uEnd of 2634.408, though the band width stays 153.15 and Au
        ' still equals 2776.549 × 97.5.
        Assert.AreEqual(1309.24, Value.lu.Value(Linear.mm), 0.0001)            '--> Unterer Hilfsumfang
        Assert.AreEqual(97.5, Value.b.Value(Linear.mm), 0.0001)               '--> Ankerabstand b
        Assert.AreEqual(2776.54938289295, Value.u.Value(Linear.mm), 0.0001)     '--> Oberer Hilfsumfang u Auf zylindrischem Rohr als u = lo + 2*b
        Assert.AreEqual(2699.9730619617, Value.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2853.1257038242, Value.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.270713564832063, Value.Au.Value(Surface.m2), 0.0001)
        ' veda of 0.6613 does not take over item 10's vede of 0.6803.
        Assert.AreEqual(0.66131389208171, Value.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved of 0.640163 is just below 0.408 + 0.232164 = 0.640164, so the requirement and
        ' distance below are both 0.
        Assert.AreEqual(0.640162670039466, Value.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.62006756202774, Value.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, Value.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, Value.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, Value.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.00, Value.req_Distance_ZT.Value(Linear.mm), 0.0001)



    End Sub

End Class
