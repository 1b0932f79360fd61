Imports ProFi.Contracts
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports SellaVia.TestWriter.Contracts
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project


Partial Public Class UnitTest_220530_Beispiele_Druckfugen

#Region "Beispiel 3 Abschnitt 2 Seite 1"

    ''' <summary>
    ''' Builds a composite-slab case with a square 24 cm column whose upper edge is marked free and
    ''' one joint perpendicular to the girders, and runs the shared Calculation once. It then checks
    ''' three groups of output: the scalar results of the static EU calculation, the seven-girder
    ''' arrangement, and the three shear bands from the results list. Most expected numbers follow
    ''' from a few inputs, mainly d = 160, the 240 mm column and the 1.35 factor, so changing one
    ''' input usually moves many asserts at once.
    ''' </summary>
    <TestMethod>
    Public Sub ETADTest_Wandende___mit_Fuge_mittig()

        ' This one instance carries the inputs, is handed to ViewController.Model before the run,
        ' and is read again afterwards through model.Results for the band checks at the end.
        Dim model = New HDBPosition

        model.Common.DesignCode = "ETAD"
        model.Common.UnitCase = 9
        model.Common.Product = EProduct.Pririra

        model.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        model.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        model.Pririra.JointParallelToFDB = False
        ' Only the perpendicular joint is switched on. Together with the centered horizontal and
        ' vertical joint alignment and the 4 cm joint width set further down, it defines the
        ' single joint of this case.
        model.Pririra.JointPerpendicularToFDB = True
        model.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        model.Pririra.VerificationOfShear = True
        model.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        model.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        model.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        model.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        model.Pririra.ArrangeFdbIIConstructively = False
        model.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        model.Pririra.ElementStaggering = False
        model.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        model.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        model.Pririra.JointWidth.Value(Linear.cm) = 4
        model.Pririra.SurfaceRoughness = ESurfaceRoughness.Rough
        model.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        ' The 500 N/mm² yield strength enters As_Req as 500 / 1.15 ≈ 434.78 N/mm². Changing it
        ' moves As_Req and the two lists asserted equal to it.
        model.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        model.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        model.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        model.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        ' Lengths are entered in cm here, and the asserts below read them back in mm.
        model.Geometry.Slab.h.Value(Linear.cm) = 20
        ' dm of 16 cm is asserted back as d = 160 mm. kappa, the vmin × d products, VRdmax,
        ' ls_req, the 1.1 d and 1.6 d zone limits and the band widths below all scale with it.
        model.Geometry.Slab.dm.Value(Linear.cm) = 16
        ' The square 240 mm column supplies the 3 × 240 = 720 straight part of every perimeter
        ' asserted below: u1, ua_req, and each band's u, uStart and uEnd.
        model.Geometry.Column.a.Value(Linear.cm) = 24
        model.Geometry.Column.b.Value(Linear.cm) = 24
        model.Geometry.Column.c.Value(Linear.cm) = 0
        model.Geometry.Column.e.Value(Linear.cm) = 0
        model.Geometry.Column.IsEdgeLeft = False
        model.Geometry.Column.IsEdgeRight = False
        ' Only the upper edge is set. The perimeters below use three column sides plus a half
        ' circle, while u0 still counts all four sides.
        model.Geometry.Column.IsEdgeUp = True
        model.Geometry.Column.IsEdgeDown = False
        model.Geometry.Column.IsAutoInfluence = True
        model.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        model.Geometry.Slab.LX(Linear.cm) = 600
        model.Geometry.Slab.LY(Linear.cm) = 600
        model.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
        ' Entered as 150 kN and read back as 150 000 N. With the 1.35 factor from the next line
        ' this gives 202.5 kN, the load the As_Req value is built from.
        model.Loads.StaticLoad.VEd.Value(Pointload.kN) = 150
        model.Loads.StaticLoad.LoadIncreasePercent = 35
        model.Geometry.Slab.ReinforcementInputOptionIndex = 0
        ' The cast relies on index 0 producing a rhoSimple provider. With any other provider type,
        ' CType throws InvalidCastException.
        CType(model.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1

        ' Both covers come back as 20 mm. With h = 200 they leave 200 − 20 − 20 = 160 mm, the same
        ' as dm, so these inputs alone do not show whether d comes from dm or from h and the
        ' covers.
        model.Geometry.Slab.Co.Value(Linear.cm) = 2
        model.Geometry.Slab.Cu.Value(Linear.cm) = 2
        model.Geometry.Slab.Concrete = "C25/30"
        model.Arrangement.AnchorChoice = "auto"
        model.Arrangement.Combinations.IsSpecialArrangement = False
        model.Arrangement.Combinations.ElementsArrangement = "auto"
        model.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert


        ' BondProof holds the inputs for the bond check: a deductible load, the assembling girder
        ' type with its spacing, and an additional girder type.
        Dim prop0 = model.Pririra.BondProof

        With prop0

            .DeductibleLoad.Value(Distributedload.kN_m2) = 6.75

            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 6
                .Diagonal.Value(Linear.mm) = 6
                .TopChord.Value(Linear.mm) = 10
                .Height.Value(Linear.mm) = 110
                .Type = ELatticeGirderType.E
            End With

            .AssemblingGirderDistance.Value(Linear.mm) = 500

            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 7
                .TopChord.Value(Linear.mm) = 5
                .Height.Value(Linear.mm) = 120
                .Type = ELatticeGirderType.EQ
            End With
        End With

        ' InnerOptions is set on the IPerimeterOption taken from the static load's calculation
        ' options. If GetCalcOption returned Nothing for that type, this line would throw
        ' NullReferenceException.
        model.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2

        ' Calculation.Start takes no model argument, so the model has to be assigned here before
        ' the calculation starts.
        ViewController.Model = model


        ' Results are read afterwards from Calculation.PririraCalculationStrategy, reached through
        ' the Calculation name and not an instance, and from model.Results. Both must still hold
        ' this run's output when the asserts read them.
        Calculation.Start()

        ' Each cast throws if the strategy is not a MultipleCalculation or its static part is not
        ' a CalculationEU.
        Dim strat = CType(Calculation.PririraCalculationStrategy, MultipleCalculation)
        ' cal is the source of every scalar and arrangement assert up to the end of the girder
        ' list. The band checks further down come from model.Results instead.
        Dim cal = CType(strat.StaticCalculation, CalculationEU)

        ' The calculation reports lengths in mm and forces in N. That is why VEd is divided by
        ' 1000 and why h comes back as 200 for the 20 cm input.
        Assert.AreEqual(150, cal.VEd / 1000, 0.0001)
        ' A 35 % load increase gives the factor 1.35.
        Assert.AreEqual(1.35, cal.BetaFactor, 0.0001)
        Assert.AreEqual(200, cal.h, 0.0001)
        Assert.AreEqual(160, cal.d, 0.0001)
        Assert.AreEqual(240, cal.a, 0.0001)
        Assert.AreEqual(240, cal.b, 0.0001)
        Assert.AreEqual(0, cal.c, 0.0001)
        Assert.AreEqual(0, cal.e, 0.0001)
        Assert.AreEqual(20, cal.co, 0.0001)
        Assert.AreEqual(20, cal.cu, 0.0001)
        Assert.AreEqual("C25/30", cal.Concrete)
        Assert.AreEqual(1, cal.roh, 0.0001)
        ' 4 × 240 mm column sides = 960.
        Assert.AreEqual(960, cal.u0, 0.0001)
        ' u1 = 3 × 240 + π × 2d = 720 + π × 320 ≈ 1725.31 mm, which is three column sides plus a
        ' half circle of radius 2d.
        Assert.AreEqual(1725.30964914873, cal.u1, 0.0001)
        ' 1 + √(200 / 160) ≈ 2.12, capped at 2.
        Assert.AreEqual(2, cal.kappa, 0.0001)
        ' CRdc is the leading factor of vRdc1_m2, and the outer check uses CRdc_a = 0.1. The two
        ' resistances differ by exactly that ratio: 0.7018 / 0.5848 = 1.2.
        Assert.AreEqual(0.12, cal.CRdc, 0.0001)
        ' 0.12 × 2 × (100 × 0.01 × 25)^(1/3) ≈ 0.7018 N/mm². This only works if Rho = 1 above is
        ' read as a percentage and C25/30 supplies 25.
        Assert.AreEqual(0.701764257171088, cal.vRdc1_m2, 0.0001)
        ' vmin × d = 0.49497 × 160 ≈ 79.196, where vmin = 0.035 × 2^1.5 × √25 ≈ 0.49497.
        Assert.AreEqual(79.1959594928933, cal.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(150, cal.VEd / 1000, 0.0001)
        ' 2.1 × vRdc1_m2 × d × u1 = 2.1 × 0.7018 × 160 × 1725.31 ≈ 406 815 N.
        Assert.AreEqual(406.81557649319, cal.VRdmax / 1000, 0.0001)
        ' 0.495 N/mm² lies below both vRdc1_m2 (0.702) and vRdc_a_m2 (0.585).
        Assert.AreEqual(0.494974746830583, cal.vmin_m2, 0.0001)
        ' 720 + π × 400, where 400 = ls_req 160 + 1.5 × d.
        Assert.AreEqual(1976.63706143592, cal.ua_req, 0.0001)
        ' ls_req equals d here. cal.ls_prov and the arrangement's ls_prov further down both match
        ' it at 160 mm.
        Assert.AreEqual(160, cal.ls_req, 0.0001)
        Assert.AreEqual(160, cal.ls_prov, 0.0001)
        Assert.AreEqual(0.1, cal.CRdc_a, 0.0001)
        ' This is the vRdc1_m2 formula with CRdc_a = 0.1: 0.1 × 2 × 25^(1/3) ≈ 0.5848.
        Assert.AreEqual(0.584803547642573, cal.vRdc_a_m2, 0.0001)
        ' This is the same 79.196 as min_vRdc_m_crit, since both are vmin × d with the same vmin
        ' and d = 160.
        Assert.AreEqual(79.1959594928933, cal.min_vRdc_m_a, 0.0001)
        ' vRdc_a_m2 × d × ua_req = 0.5848 × 160 × 1976.64 ≈ 184 951 N.
        Assert.AreEqual(184.951098548722, cal.VRdc_a / 1000, 0.0001)
        ' This matches vmin_m2, so the outer check uses the same vmin as the critical perimeter.
        Assert.AreEqual(0.494974746830583, cal.vmin_a_m2, 0.0001)
        ' MinRhoMoments is the geometric mean of the X and Y values that follow: √(0.38 × 0.19) =
        ' √0.0722 ≈ 0.26870.
        Assert.AreEqual(0.268700576850888, cal.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.38, cal.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.19, cal.MinRhoMomentsY, 0.0001)
        ' Each of As_Req, AsReq and AsReqUaDelta1cm holds one entry, and all three hold the same
        ' 465.75 mm².
        Assert.AreEqual(1, cal.As_Req.Count)
        ' 1.35 × 150 000 N / (500 / 1.15) = 465.75 mm², built from BetaFactor, VEd and fyk in the
        ' inputs.
        Assert.AreEqual(465.75, cal.As_Req(0), 0.0001)
        Assert.AreEqual(1, cal.AsReq.Count)
        Assert.AreEqual(465.75, cal.AsReq(0), 0.0001)

        Assert.AreEqual(1, cal.AsReqUaDelta1cm.Count)

        Assert.AreEqual(465.75, cal.AsReqUaDelta1cm(0), 0.0001)
        ' Seven matches the per-girder blocks below. They are indexed 0 to 6 and ordered by
        ' ascending base-point X, from −336 to 336.
        Assert.AreEqual(7, cal.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(1, cal.Arrangement.AsProv.Count)
        ' 1089.14 mm² provided against 465.75 mm² required is about 2.34 times the requirement, in
        ' line with IsSufficientReinforcement asserted True below.
        Assert.AreEqual(1089.14135167798, cal.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(True, cal.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, cal.Arrangement.IsSuccess)
        Assert.AreEqual(True, cal.Arrangement.IsSufficientReinforcement)
        Assert.AreEqual(160, DirectCast(cal.Arrangement.ls_prov, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' Both zone limits scale with d: 1.1 × 160 = 176 and 1.6 × 160 = 256. The girder x
        ' positions ±176, ±256 and ±336 continue in steps of 80 from these.
        Assert.AreEqual(176, DirectCast(cal.Arrangement.MaxDistanceZoneC, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(256, DirectCast(cal.Arrangement.MaxDistanceZoneD, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeInnenlage, cal.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeInnenlage, cal.OuterPerimeterType)

        ' The seven girders are mirrored about x = 0, with lengths 400, 600, 600 on each side, and
        ' all point in −y. Only girder 3, at x = 0 and y = −120 (half the 240 column width), is in
        ' front of the column and includes diagonals.
        Assert.AreEqual(-336, DirectCast(cal.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        ' Every girder except the front one starts at y = −20. Only girder 3 starts 100 mm further
        ' out, at y = −120.
        Assert.AreEqual(-20, DirectCast(cal.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(cal.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(cal.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Direction.Y, 0.0001)
        ' Each arranged girder is 160 mm high, equal to d, and not one of the 110 or 120 mm
        ' heights entered in BondProof.
        Assert.AreEqual(160, DirectCast(cal.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' Running 400 mm from y = −20 toward −y, this girder ends at y = −420.
        Assert.AreEqual(400, DirectCast(cal.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Length, 0.0001)
        ' Names end in the length in cm, so 400 mm gives "- 40" and 600 mm gives "- 60". Both
        ' lengths lie within the 40 to 80 cm girder limits set above.
        Assert.AreEqual("FDB 16 / 4 - 40", cal.Arrangement.LatticeGirders(0).Name)

        ' −256 is −1.6 × d, the zone D limit, and lies 80 mm inside the outermost girder at −336.
        Assert.AreEqual(-256, DirectCast(cal.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(cal.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(cal.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(cal.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160, DirectCast(cal.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(cal.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", cal.Arrangement.LatticeGirders(1).Name)

        ' −176 is −1.1 × d, the zone C limit. This is the girder nearest to the center line on the
        ' negative side.
        Assert.AreEqual(-176, DirectCast(cal.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(cal.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(cal.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(cal.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160, DirectCast(cal.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(cal.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", cal.Arrangement.LatticeGirders(2).Name)

        ' X = 0 puts the front girder on the center line, midway between the girders at ±176.
        Assert.AreEqual(0, DirectCast(cal.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, DirectCast(cal.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(cal.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(cal.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160, DirectCast(cal.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(True, cal.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        ' Like the two outermost girders, the front girder is 400 mm long. It starts at y = −120
        ' and runs toward −y, so it ends at y = −520.
        Assert.AreEqual(400, DirectCast(cal.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", cal.Arrangement.LatticeGirders(3).Name)

        ' Mirror of girder 2: same length, height and name, with X = +176 instead of −176.
        Assert.AreEqual(176, DirectCast(cal.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(cal.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(cal.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(cal.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160, DirectCast(cal.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(cal.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", cal.Arrangement.LatticeGirders(4).Name)

        ' Mirror of girder 1 at X = +256, which is +1.6 × d.
        Assert.AreEqual(256, DirectCast(cal.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(cal.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(cal.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(cal.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160, DirectCast(cal.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600, DirectCast(cal.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", cal.Arrangement.LatticeGirders(5).Name)

        ' 336 = 256 + 80, the outermost position on the positive side and the mirror of girder 0.
        Assert.AreEqual(336, DirectCast(cal.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).BasePoint.X, 0.0001)
        Assert.AreEqual(-20, DirectCast(cal.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, DirectCast(cal.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Direction.X, 0.0001)
        Assert.AreEqual(-1, DirectCast(cal.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Direction.Y, 0.0001)
        Assert.AreEqual(160, DirectCast(cal.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Height, 0.0001)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, cal.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(400, DirectCast(cal.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", cal.Arrangement.LatticeGirders(6).Name)

        ' DirectCast fails unless the results implement IETAMultipleResults. The list is indexed
        ' from the innermost band outward, with lu growing 240, 360, 421.14.
        Dim boundProofList = DirectCast(model.Results, IETAMultipleResults).BoundProofList


        'ETA D - Tabelle
        'Bemessungsmaßgebender Grenzumfang
        Dim boundsProof0 = boundProofList(0)
        ' lu = 240 is 1.5 × d and b = 120 is 0.75 × d. The next band's lu of 360 is 240 + 120, one
        ' band width further out.
        Assert.AreEqual(240, DirectCast(boundsProof0.lu, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(120, DirectCast(boundsProof0.b, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' Each band perimeter is 720 + π × r. At r = lu, u = 720 + π × 240 = 1473.98. uStart and
        ' uEnd use lu ∓ b/2, so radii 180 and 300 give 1285.49 and 1662.48.
        Assert.AreEqual(1473.98223686155, DirectCast(boundsProof0.u, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(1285.48667764616, DirectCast(boundsProof0.uStart, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(1662.47779607694, DirectCast(boundsProof0.uEnd, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' Au is the band area b × u: 120 × 1473.98 ≈ 176 878 mm², expressed here in m².
        Assert.AreEqual(0.176877868423386, DirectCast(boundsProof0.Au, MeasurementBase(Of Surface, MeasurementUnit(Of Surface))).Value(Surface.m2), 0.0001)
        ' Within each band veda > ved > vede, so the stress falls from the inner to the outer edge
        ' of the band. Here the values are 1.085, 0.944 and 0.834 N/mm².
        Assert.AreEqual(1.08526161907272, DirectCast(boundsProof0.veda, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.94384370118317, DirectCast(boundsProof0.ved, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.83417547366278, DirectCast(boundsProof0.vede, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c is 0.408 N/mm² in all three bands.
        Assert.AreEqual(0.408, DirectCast(boundsProof0.vRd_c, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(3.03345515722324, DirectCast(boundsProof0.vRd_sy_HDB, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_MT and vRd_sy_ZT_1m keep the same values, 0.2656 and 0.2015, in every band.
        Assert.AreEqual(0.265646599304348, DirectCast(boundsProof0.vRd_sy_MT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, DirectCast(boundsProof0.vRd_sy_ZT_1m, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' Both req values are expected to be zero in all three bands.
        Assert.AreEqual(0, DirectCast(boundsProof0.req_vRd_sy_ZT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, DirectCast(boundsProof0.req_Distance_ZT, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)


        Dim boundsProof1 = boundProofList(1)
        ' Band 1 begins where band 0 ends: its uStart equals band 0's uEnd, and its veda equals
        ' band 0's vede. The same 720 + π × r rule gives u at r = 360 and the ends at 300 and 420.
        Assert.AreEqual(360, DirectCast(boundsProof1.lu, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(120, DirectCast(boundsProof1.b, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' 720 + π × 360 = 720 + 1130.97 = 1850.97 mm.
        Assert.AreEqual(1850.97335529233, DirectCast(boundsProof1.u, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(1662.47779607694, DirectCast(boundsProof1.uStart, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' 720 + π × 420 ≈ 2039.47 mm, which reappears as band 2's uStart.
        Assert.AreEqual(2039.46891450771, DirectCast(boundsProof1.uEnd, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' 120 × 1850.97 ≈ 222 117 mm².
        Assert.AreEqual(0.222116802635079, DirectCast(boundsProof1.Au, MeasurementBase(Of Surface, MeasurementUnit(Of Surface))).Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.83417547366278, DirectCast(boundsProof1.veda, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' The falling order continues from band 0: 0.834 at the inner edge, 0.747 at the middle
        ' and 0.675 at the outer edge.
        Assert.AreEqual(0.74655716051433, DirectCast(boundsProof1.ved, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.674874948121015, DirectCast(boundsProof1.vede, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, DirectCast(boundsProof1.vRd_c, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' 1.413 is less than half of band 0's 3.033, and it drops to zero in the last band.
        Assert.AreEqual(1.41317517680681, DirectCast(boundsProof1.vRd_sy_HDB, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348, DirectCast(boundsProof1.vRd_sy_MT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, DirectCast(boundsProof1.vRd_sy_ZT_1m, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, DirectCast(boundsProof1.req_vRd_sy_ZT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, DirectCast(boundsProof1.req_Distance_ZT, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)


        Dim boundsProof2 = boundProofList(2)
        ' The last band runs from radius 420 to 422.28 mm, so lu is the midpoint 421.14. b is 2.28
        ' carried with a floating-point residue that the 0.0001 tolerance absorbs.
        Assert.AreEqual(421.14, DirectCast(boundsProof2.lu, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(2.27999999999997, DirectCast(boundsProof2.b, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' 720 + π × 421.14 = 720 + 1323.05 = 2043.05 mm.
        Assert.AreEqual(2043.05033013281, DirectCast(boundsProof2.u, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        Assert.AreEqual(2039.46891450771, DirectCast(boundsProof2.uStart, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' At radius 422.28 the perimeter is 720 + π × 422.28 ≈ 2046.63 mm.
        Assert.AreEqual(2046.6317457579, DirectCast(boundsProof2.uEnd, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)
        ' 2.28 × 2043.05 ≈ 4658 mm².
        Assert.AreEqual(0.00465815475270269, DirectCast(boundsProof2.Au, MeasurementBase(Of Surface, MeasurementUnit(Of Surface))).Value(Surface.m2), 0.0001)
        ' This equals band 1's vede, continuing the chain from band to band.
        Assert.AreEqual(0.674874948121015, DirectCast(boundsProof2.veda, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' With a band only 2.28 mm wide, veda, ved and vede barely differ: 0.6749, 0.6736 and
        ' 0.6724 N/mm².
        Assert.AreEqual(0.673638518720331, DirectCast(boundsProof2.ved, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.6724063230824, DirectCast(boundsProof2.vede, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, DirectCast(boundsProof2.vRd_c, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' In this last band the girder resistance is expected to be zero, unlike 3.03 and 1.41 in
        ' the two inner bands.
        Assert.AreEqual(0, DirectCast(boundsProof2.vRd_sy_HDB, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' As in the inner bands, the MT and ZT resistances are unchanged here, although the girder
        ' resistance has dropped to zero.
        Assert.AreEqual(0.265646599304348, DirectCast(boundsProof2.vRd_sy_MT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, DirectCast(boundsProof2.vRd_sy_ZT_1m, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        ' The required ZT resistance and distance stay zero even in this last band.
        Assert.AreEqual(0, DirectCast(boundsProof2.req_vRd_sy_ZT, MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))).Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, DirectCast(boundsProof2.req_Distance_ZT, MeasurementBase(Of Linear, MeasurementUnit(Of Linear))).Value(Linear.mm), 0.0001)


    End Sub

#End Region

End Class
