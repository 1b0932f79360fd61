Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Profi.Project.UnitTests
Imports ProFi.Contracts
Imports ProFi.Project
Imports ProFi.Project.StaticLoad
Imports SellaVia.Common
Imports SellaVia.Data.Flags
Imports SellaVia.Data.Localize
Imports System
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports SellaVia.Measurement.Linear
Imports SellaVia.Measurement.Surface
Imports SellaVia.Measurement.Distributedload
Imports SellaVia.TestWriter.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports Pririra.Calculation.ETA
Imports Pririra.Calculation.ETA.Extensions
Imports Pririra.Contracts

Partial Public Class UnitTest_220530_Beispiele_Druckfugen

#Region "Beispiel für einspringende Ecke. Prüfung einer Stützenecke ist nicht vorhanden, auch in den anderen Beispielen nicht. "

    ''' <summary>
    ''' Re-entrant corner example: a 240 × 240 mm column flagged as edge left and up, 150 kN load,
    ''' C25/30 and a 200 mm slab. Every expected value is asserted to 0.0001, so any change in the
    ''' punching, arrangement or bond-proof logic that moves a number fails here.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_einspringende_Ecke()
        ' The position object carries every input of the example. It is filled completely inside
        ' the With block and then assigned as Model to ViewController before Calculation.Start
        ' runs. After the run, its Results property supplies the bond-proof strip list checked at
        ' the end, so the same instance is read for input and for results.
        Dim PJ = New HDBPosition
        With PJ
            ' Beispiel einspringende Ecke Seite 40 ff
            .Geometry.Column.IsAutoInfluence = True
            ' The casts after Calculation.Start expect this design code and product to yield a
            ' MultipleCalculation strategy with a CalculationEU as its static part, so a change
            ' here shows up first at those casts.
            .Common.DesignCode = "ETAD"
            .Common.UnitCase = 8
            .Common.Product = EProduct.Pririra

            ' Vertical matches the girder directions asserted below. Every girder has Direction.X
            ' = 0 and Direction.Y of −1 or +1, so all girders run along Y and differ only in their
            ' X position and their side.
            .Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical

            .Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
            .Pririra.JointParallelToFDB = False
            ' Only the joint perpendicular to the girders is enabled. The asserted layout places
            ' girders on both sides of it: at X = 176, 256, 496 and 696 one girder runs in −Y from
            ' Y = −120 and another in +Y from Y = −80. X = 0 has only a −Y girder, and X = 376 and
            ' 616 have only +Y girders.
            .Pririra.JointPerpendicularToFDB = True
            ' MaxLatticeGirderLength is assigned 80 cm here and again further down with the same
            ' value. The later assignment is the one in effect, so a changed maximum must be
            ' entered in both places.
            .Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
            .Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
            .Pririra.VerificationOfShear = True

            .Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
            .Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0

            .Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
            ' Together with the 40 cm minimum this bounds the girder lengths, and the asserts
            ' expect only these two lengths, 800 and 400 mm.
            .Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
            ' The arrangement options are all given explicitly. The eleven girders asserted below,
            ' with their positions and two lengths, were produced with exactly these values, so
            ' changing any of them is expected to break the layout asserts.
            .Pririra.ArrangeFdbIIConstructively = False
            .Pririra.ArrangementStrategy = EArrangementStrategy.Standard
            .Pririra.ElementStaggering = False
            .Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
            .Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom
            .Pririra.JointWidth.Value(Linear.cm) = 4
            .Pririra.SurfaceRoughness = ESurfaceRoughness.rough
            ' With Manual input, the UpperLoopOfDiagonals of 4 cm entered above appears as the
            ' middle number in every girder name asserted below.
            .Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
            ' MN/m² equals N/mm², so both yield strengths are 500 N/mm².
            .Pririra.YieldStrengthFyk.Value(MN_m2) = 500
            .Pririra.YieldStrengthFykFDBII.Value(MN_m2) = 500

            ' Entnehmen allgemeine Daten aus einzelner Zeile in Excel-Tabelle "EU" zu sehen im DeckblattTestdaten_V_1.._-_Kopie.xlsx
            .Pririra.DiameterTransverseReinforcement.Value(mm) = 8

            ' The slab depth reads back as h = 200 mm. Divided by d = 160 it gives the 1.25 under
            ' the square root in kappa.
            .Geometry.Slab.h.Value(Linear.cm) = 20
            ' dm is entered with the unqualified cm unit and reads back as d = 160 mm, so here it
            ' has the same scale as Linear.cm. The same 160 is the Height asserted for every
            ' girder (the 16 in their names) and the base of u1, the zone limits and
            ' min_vRdc_m_crit.
            .Geometry.Slab.dm.Value(cm) = 16

            .Pririra.DiameterLongitudinalReinforcement.Value(mm) = 12

            ' a and b are both 240 mm, so a + b = 480 mm is the straight part of every perimeter
            ' asserted below.
            .Geometry.Column.a.Value(Linear.cm) = 24
            .Geometry.Column.b.Value(Linear.cm) = 24
            .Geometry.Column.c.Value(Linear.cm) = 0
            .Geometry.Column.e.Value(Linear.cm) = 0
            ' Left and up are flagged as edges and right and down are not, so two adjacent edges
            ' form a corner. Every perimeter asserted below follows a + b + π/2 × r: the two
            ' column sides plus a quarter circle of radius r measured from the column face.
            .Geometry.Column.IsEdgeLeft = True
            .Geometry.Column.IsEdgeRight = False
            .Geometry.Column.IsEdgeUp = True
            .Geometry.Column.IsEdgeDown = False
            ' IsAutoInfluence was already set True at the start of the block, so this repeat
            ' leaves the value unchanged.
            .Geometry.Column.IsAutoInfluence = True
            .Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
            ' LX and LY are set through a unit-indexed property instead of the .Value(unit) form
            ' used elsewhere. 600 cm gives a slab of 6 m by 6 m.
            .Geometry.Slab.LX(Linear.cm) = 600
            .Geometry.Slab.LY(Linear.cm) = 600
            .Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
            ' VEd is entered in kN and reads back in N. That is why the asserts divide VEd, VRdmax
            ' and VRdc_a by 1000, and a tolerance of 0.0001 on the kN value allows 0.1 N.
            .Loads.StaticLoad.VEd.Value(Pointload.kN) = 150
            ' A 20 % increase gives the BetaFactor of 1.2 asserted below, while VEd itself reads
            ' back as 150 kN.
            .Loads.StaticLoad.LoadIncreasePercent() = 20

            ' The ratio option is chosen before the RhoProvider cast below, which relies on the
            ' provider being a rhoSimple by then.
            .Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
            ' CType throws InvalidCastException unless RhoProvider is a rhoSimple at this point.
            ' Rho is read as a percentage: 1 gives the 1 % that produces vRdc1 below.
            CType(.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1
            .Geometry.Slab.Co.Value(Linear.cm) = 2
            .Geometry.Slab.Cu.Value(Linear.cm) = 2

            ' The asserted vRdc1, vRdc_a and vmin values follow from fck = 25 N/mm² of this class.
            ' The string itself is compared back unchanged.
            .Geometry.Slab.Concrete = "C25/30"

            ' Anchor choice and element arrangement are left to automatic selection and no special
            ' arrangement is requested, so the eleven girders asserted below come from the
            ' calculation and not from input.
            .Arrangement.AnchorChoice = "auto"

            .Arrangement.Combinations.IsSpecialArrangement = False
            .Arrangement.Combinations.ElementsArrangement = "auto"

            .Arrangement.Art = HDBArt.Undefiniert

            ' Hinzufügen vom Daten, die in Excel-Tabelle nicht vorhanden sind.
            Dim bondProof = .Pririra.BondProof

            ' 6.75 kN/m² equals 0.00675 N/mm².
            bondProof.DeductibleLoad.Value(kN_m2) = 6.75
            ' The assembling girder and the additional girder are set on the bond proof only.
            ' Their heights of 110 and 120 mm differ from the 160 mm Height of the girders the
            ' arrangement returns.
            With bondProof.AssemblingLatticeGirderProperties
                .BottomChord.Value(mm) = 6
                .Diagonal.Value(mm) = 6
                .TopChord.Value(mm) = 10
                .Height.Value(mm) = 110
                .Type = ELatticeGirderType.E
            End With
            bondProof.AssemblingGirderDistance.Value(mm) = 500

            With bondProof.AdditionalLatticeGirderProperties
                .BottomChord.Value(mm) = 5
                .Diagonal.Value(mm) = 7
                .TopChord.Value(mm) = 5
                .Height.Value(mm) = 120
                .Type = ELatticeGirderType.EQ
            End With

            ' With this option the test expects both InnerPerimeterType and OuterPerimeterType to
            ' come out UserDefined.
            .Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2

        End With
        'setzen Masterdata
        CType(ViewController, SellaVia.Common.IController).Model = PJ
        'Calculate
        Calculation.Start()
        ' Both casts throw InvalidCastException if the strategy or its static calculation has
        ' another type, so a changed strategy fails here rather than at a later assert.
        Dim resulMult = CType(Calculation.PririraCalculationStrategy, MultipleCalculation)
        Dim staticCalculation = CType(resulMult.StaticCalculation, CalculationEU)
        ' Results are in N and mm: VEd comes back as 150000 N, and the cm inputs read back times
        ' ten (h 200, d 160, a and b 240, co and cu 20).
        Assert.AreEqual(150, staticCalculation.VEd / 1000, 0.0001)
        Assert.AreEqual(1.2, staticCalculation.BetaFactor, 0.0001)
        Assert.AreEqual(200, staticCalculation.h, 0.0001)
        Assert.AreEqual(160, staticCalculation.d, 0.0001)
        Assert.AreEqual(240, staticCalculation.a, 0.0001)
        Assert.AreEqual(240, staticCalculation.b, 0.0001)
        Assert.AreEqual(0, staticCalculation.c, 0.0001)
        Assert.AreEqual(0, staticCalculation.e, 0.0001)
        Assert.AreEqual(20, staticCalculation.co, 0.0001)
        Assert.AreEqual(20, staticCalculation.cu, 0.0001)
        ' This is a string comparison without tolerance, so the class must come back exactly as
        ' entered, including case.
        Assert.AreEqual("C25/30", staticCalculation.Concrete)
        Assert.AreEqual(1, staticCalculation.roh, 0.0001)
        ' u0 = 4 × 240 = 960 mm, the full column perimeter, even though two edges are flagged.
        Assert.AreEqual(960, staticCalculation.u0, 0.0001)
        ' u1 = a + b + π/2 × 2d = 240 + 240 + π/2 × 320 = 480 + 502.65 = 982.65 mm, the corner
        ' form with radius 2d.
        Assert.AreEqual(982.654824574367, staticCalculation.u1, 0.0001)
        ' 1 + sqrt(200 / 160) ≈ 2.12 would exceed 2, so the asserted kappa is the capped value.
        Assert.AreEqual(2, staticCalculation.kappa, 0.0001)
        Assert.AreEqual(0.12, staticCalculation.CRdc, 0.0001)
        ' vRdc1 = CRdc × kappa × (100 × 0.01 × 25)^(1/3) = 0.12 × 2 × 2.924 ≈ 0.7018 N/mm². With
        ' CRdc_a = 0.1 the same product gives vRdc_a ≈ 0.5848.
        Assert.AreEqual(0.701764257171088, staticCalculation.vRdc1_m2, 0.0001)
        ' min_vRdc_m_crit = vmin × d = 0.49497 × 160 ≈ 79.196.
        Assert.AreEqual(79.1959594928933, staticCalculation.min_vRdc_m_crit, 0.0001)
        ' Repeats the first VEd check with the same expected value.
        Assert.AreEqual(150, staticCalculation.VEd / 1000, 0.0001)
        ' VRdmax = 2.1 × vRdc1 × u1 × d = 2.1 × 0.7018 × 982.65 × 160 ≈ 231703 N.
        Assert.AreEqual(231.702923095733, staticCalculation.VRdmax / 1000, 0.0001)
        ' vmin = 0.035 × kappa^1.5 × sqrt(fck) = 0.035 × 2.828 × 5 ≈ 0.4950, the same for the
        ' critical and the outer perimeter.
        Assert.AreEqual(0.494974746830583, staticCalculation.vmin_m2, 0.0001)
        ' The asserted values satisfy ua_req = a + b + π/2 × (ls_req + 1.5d): 480 + π/2 × (577.05
        ' + 240) = 480 + 1283.41 = 1763.41 mm.
        Assert.AreEqual(1763.41257624621, staticCalculation.ua_req, 0.0001)
        Assert.AreEqual(577.046165466309, staticCalculation.ls_req, 0.0001)
        ' The provided length equals the required one exactly, here and in the arrangement below.
        Assert.AreEqual(577.046165466309, staticCalculation.ls_prov, 0.0001)


        ' The outer perimeter uses CRdc_a = 0.1 instead of the critical perimeter's 0.12.
        ' min_vRdc_m_a and vmin_a still equal their critical counterparts, because neither depends
        ' on CRdc.
        Assert.AreEqual(0.1, staticCalculation.CRdc_a, 0.0001)
        Assert.AreEqual(0.584803547642573, staticCalculation.vRdc_a_m2, 0.0001)
        Assert.AreEqual(79.1959594928933, staticCalculation.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a × ua_req × d = 0.5848 × 1763.41 × 160 ≈ 165000 N.
        Assert.AreEqual(165.000039348014, staticCalculation.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, staticCalculation.vmin_a_m2, 0.0001)


        'kein neues Calcloop (CheckArrangement.......) weil dasselbe wie im Unittest_220328


        Assert.AreEqual(0.19, staticCalculation.MinRhoMoments, 0.0001)
        ' A single minimum ratio of 0.19 is expected overall and for each of the X and Y
        ' directions.
        Assert.AreEqual(0.19, staticCalculation.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.19, staticCalculation.MinRhoMomentsY, 0.0001)

        ' As_Req(0) = 414 is twice each of entries 1 to 3 (207). AsReq must hold the same five
        ' values.
        Assert.AreEqual(5, staticCalculation.As_Req.Count)
        Assert.AreEqual(414, staticCalculation.As_Req(0), 0.0001)
        Assert.AreEqual(207, staticCalculation.As_Req(1), 0.0001)
        Assert.AreEqual(207, staticCalculation.As_Req(2), 0.0001)
        Assert.AreEqual(207, staticCalculation.As_Req(3), 0.0001)
        Assert.AreEqual(63.9046354293823, staticCalculation.As_Req(4), 0.0001)

        Assert.AreEqual(5, staticCalculation.AsReq.Count)
        Assert.AreEqual(414, staticCalculation.AsReq(0), 0.0001)
        Assert.AreEqual(207, staticCalculation.AsReq(1), 0.0001)
        Assert.AreEqual(207, staticCalculation.AsReq(2), 0.0001)
        Assert.AreEqual(207, staticCalculation.AsReq(3), 0.0001)
        Assert.AreEqual(63.9046354293823, staticCalculation.AsReq(4), 0.0001)
        ' The nine entries start at As_Req(4) = 63.90 and rise by 17.25 each, ending at 63.90 + 8
        ' × 17.25 = 201.90.
        Assert.AreEqual(9, staticCalculation.AsReqUaDelta1cm.Count)
        Assert.AreEqual(63.9046354293823, staticCalculation.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(81.1546354293823, staticCalculation.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(98.4046354293823, staticCalculation.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(115.654635429382, staticCalculation.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(132.904635429382, staticCalculation.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(150.154635429382, staticCalculation.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(167.404635429382, staticCalculation.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(184.654635429382, staticCalculation.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(201.904635429382, staticCalculation.AsReqUaDelta1cm(8), 0.0001)
        ' Five of the eleven girders point in −Y (indices 0, 1, 3, 6 and 9) and six in +Y (2, 4,
        ' 5, 7, 8 and 10). The three 800 mm girders (0, 3 and 6) all point in −Y, and every other
        ' girder is 400 mm.
        Assert.AreEqual(11, staticCalculation.Arrangement.LatticeGirders.Count)
        ' Each AsProv entry exceeds the matching AsReq entry (964 > 414; 714, 624 and 527 > 207;
        ' 249.8 > 63.9), in line with IsSufficientReinforcement being True.
        Assert.AreEqual(5, staticCalculation.Arrangement.AsProv.Count)
        Assert.AreEqual(964.244750809943, staticCalculation.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(714.451549073876, staticCalculation.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(624.483004340166, staticCalculation.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(527.106647771826, staticCalculation.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(249.793201736066, staticCalculation.Arrangement.AsProv(4), 0.0001)
        ' All three arrangement flags must be True, so a layout that exceeds a spacing limit or
        ' provides too little reinforcement fails here before the per-girder asserts.
        Assert.AreEqual(True, staticCalculation.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, staticCalculation.Arrangement.IsSuccess)
        Assert.AreEqual(True, staticCalculation.Arrangement.IsSufficientReinforcement)
        ' The arrangement's ls_prov is a measured value read in mm and must match both ls_prov and
        ' ls_req of the static calculation.
        Assert.AreEqual(577.046165466309, staticCalculation.Arrangement.ls_prov.Value(mm), 0.0001)

        ' Both limits are multiples of d = 160: 1.1 × 160 = 176 mm for zone C and 1.6 × 160 = 256
        ' mm for zone D.
        Assert.AreEqual(176, staticCalculation.Arrangement.MaxDistanceZoneC.Value(mm), 0.0001)
        Assert.AreEqual(256, staticCalculation.Arrangement.MaxDistanceZoneD.Value(mm), 0.0001)
        ' These two asserts require the inner and the outer perimeter to be of type
        ' RundstuetzeRandlage, the type expected for this corner column.
        Assert.AreEqual(PerimeterType.RundstuetzeRandlage, staticCalculation.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.RundstuetzeRandlage, staticCalculation.OuterPerimeterType)
        ' Girders are checked in list order. X positions 0, 176, 256, 376, 496, 616 and 696 give
        ' spacings of 176, 80, 120, 120, 120 and 80 mm, none above the zone limits. Only girder 0
        ' is in front of the column and includes diagonals.
        Assert.AreEqual(0, staticCalculation.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Girders running in -Y start at Y = -120 = -240 / 2, and those running in +Y start at Y =
        ' -80. The 40 mm between them equals the 4 cm JointWidth.
        Assert.AreEqual(-120, staticCalculation.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' (0, −1) means girder 0 runs from Y = −120 toward negative Y, away from the joint.
        Assert.AreEqual(0, staticCalculation.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1, staticCalculation.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' The 160 mm Height is the 16 in the girder name.
        Assert.AreEqual(160, staticCalculation.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' Girder 0 is the only girder flagged as in front of the column and as including
        ' diagonals; every other girder asserts False for both.
        Assert.AreEqual(True, staticCalculation.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(True, staticCalculation.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' 800 mm matches MaxLatticeGirderLength of 80 cm; the 400 mm girders match
        ' MinLatticeGirderLength of 40 cm.
        Assert.AreEqual(800, staticCalculation.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The name reads height 16 cm, UpperLoopOfDiagonals 4 cm and length 80 cm; the 40 cm
        ' girders differ only in the last number.
        Assert.AreEqual("FDB 16 / 4 - 80", staticCalculation.Arrangement.LatticeGirders(0).Name)

        ' Girder 1 lies 176 mm from girder 0, exactly the zone C maximum.
        Assert.AreEqual(176, staticCalculation.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        ' Girder 1 shares BasePoint.Y and Direction with girder 0 but has the 400 mm length.
        Assert.AreEqual(-120, staticCalculation.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, staticCalculation.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(-1, staticCalculation.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160, staticCalculation.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, staticCalculation.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", staticCalculation.Arrangement.LatticeGirders(1).Name)

        ' Girders 1 and 2 share X = 176 and sit on opposite sides of the joint: girder 2 starts at
        ' Y = −80 and points +Y.
        Assert.AreEqual(176, staticCalculation.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-80, staticCalculation.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, staticCalculation.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(1, staticCalculation.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160, staticCalculation.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400, staticCalculation.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", staticCalculation.Arrangement.LatticeGirders(2).Name)

        ' Girder 3 lies 80 mm beyond X = 176 and is the second 800 mm girder. Like girder 0 it
        ' points in −Y.
        Assert.AreEqual(256, staticCalculation.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, staticCalculation.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, staticCalculation.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(-1, staticCalculation.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160, staticCalculation.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(800, staticCalculation.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 80", staticCalculation.Arrangement.LatticeGirders(3).Name)

        ' Girder 4 pairs with girder 3 at X = 256 on the +Y side.
        Assert.AreEqual(256, staticCalculation.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-80, staticCalculation.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, staticCalculation.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(1, staticCalculation.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(160, staticCalculation.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(400, staticCalculation.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", staticCalculation.Arrangement.LatticeGirders(4).Name)

        ' Girder 5 at X = 376 has no −Y partner. The +Y girders sit at 176, 256, 376, 496, 616 and
        ' 696, spaced 80, 120, 120, 120 and 80 mm apart.
        Assert.AreEqual(376, staticCalculation.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-80, staticCalculation.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, staticCalculation.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(1, staticCalculation.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(160, staticCalculation.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400, staticCalculation.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", staticCalculation.Arrangement.LatticeGirders(5).Name)

        ' Girder 6 at X = 496 is the third and last 800 mm girder. The −Y girders sit at 0, 176,
        ' 256, 496 and 696.
        Assert.AreEqual(496, staticCalculation.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, staticCalculation.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, staticCalculation.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1, staticCalculation.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160, staticCalculation.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(800, staticCalculation.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 80", staticCalculation.Arrangement.LatticeGirders(6).Name)

        ' Girder 7 pairs with girder 6 at X = 496 on the +Y side.
        Assert.AreEqual(496, staticCalculation.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-80, staticCalculation.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, staticCalculation.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(1, staticCalculation.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(160, staticCalculation.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400, staticCalculation.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", staticCalculation.Arrangement.LatticeGirders(7).Name)

        ' Girder 8 at X = 616 is, like girder 5, a +Y girder without a −Y partner.
        Assert.AreEqual(616, staticCalculation.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-80, staticCalculation.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, staticCalculation.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(1, staticCalculation.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(160, staticCalculation.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400, staticCalculation.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", staticCalculation.Arrangement.LatticeGirders(8).Name)

        ' Girder 9 at X = 696 is, besides girder 1, the only 400 mm girder pointing in −Y.
        Assert.AreEqual(696, staticCalculation.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, staticCalculation.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, staticCalculation.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(-1, staticCalculation.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(160, staticCalculation.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400, staticCalculation.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", staticCalculation.Arrangement.LatticeGirders(9).Name)

        ' Girder 10, the last in the list, pairs with girder 9 at X = 696 and closes the +Y row.
        Assert.AreEqual(696, staticCalculation.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-80, staticCalculation.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, staticCalculation.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(1, staticCalculation.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(160, staticCalculation.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, staticCalculation.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(400, staticCalculation.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", staticCalculation.Arrangement.LatticeGirders(10).Name)

        ' Six strips are expected, ordered outward from the column.
        Dim resultList = CType(PJ.Results, IETAMultipleResults).BoundProofList

        ' In every strip u is the mean of uStart and uEnd, and uEnd − uStart = π/2 × b. Here
        ' (762.74 + 951.24) / 2 = 856.99 and π/2 × 120 ≈ 188.50. Au = u × b = 856.99 × 120 ≈
        ' 102839 mm² = 0.1028 m².
        With resultList(0)
            ' lu grows by 120 mm per strip, equal to b, up to 720 in strip 4.
            Assert.AreEqual(240, .lu.Value(mm), 0.0001)
            ' b is 120 mm in strips 0 to 4; only the last strip is narrower.
            Assert.AreEqual(120, .b.Value(mm), 0.0001)
            ' u = a + b + π/2 × lu = 480 + π/2 × 240 = 480 + 376.99 = 856.99 mm, the corner form
            ' with radius lu.
            Assert.AreEqual(856.991118430775, .u.Value(mm), 0.0001)
            ' uStart and uEnd use the same form at radii lu − b/2 = 180 and lu + b/2 = 300, giving
            ' 480 + 282.74 = 762.74 and 480 + 471.24 = 951.24.
            Assert.AreEqual(762.743338823081, .uStart.Value(mm), 0.0001)
            Assert.AreEqual(951.238898038469, .uEnd.Value(mm), 0.0001)
            ' Au is compared in m², so its 0.0001 tolerance allows 100 mm², much looser than the
            ' tolerance on the mm values.
            Assert.AreEqual(0.102838934211693, .Au.Value(m2), 0.0001)
            ' In every strip veda > ved > vede, in the same order as uStart < u < uEnd.
            Assert.AreEqual(1.95408931941249, .veda.Value(N_mm2), 0.0001)
            Assert.AreEqual(1.73599851615121, .ved.Value(N_mm2), 0.0001)
            Assert.AreEqual(1.56078974993489, .vede.Value(N_mm2), 0.0001)
            ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are the same in all six strips; only vRd_sy_HDB
            ' varies.
            Assert.AreEqual(0.408, .vRd_c.Value(N_mm2), 0.0001)
            ' vRd_sy_HDB over the six strips is 3.017, 2.866, 1.966, 2.411, 0.661 and 0.179, so it
            ' does not fall steadily from strip to strip.
            Assert.AreEqual(3.0165350229921, .vRd_sy_HDB.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
            ' Both req_ values stay 0 in every strip of this example.
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(N_mm2), 0.0001)
            Assert.AreEqual(0, .req_Distance_ZT.Value(mm), 0.0001)
        End With
        ' Each strip's uStart is the previous strip's uEnd. In strips 1, 2, 3 and 5, veda equals
        ' the previous strip's vede.
        With resultList(1)
            Assert.AreEqual(360, .lu.Value(mm), 0.0001)
            Assert.AreEqual(120, .b.Value(mm), 0.0001)
            ' u = 480 + π/2 × 360 = 480 + 565.49 = 1045.49 mm.
            Assert.AreEqual(1045.48667764616, .u.Value(mm), 0.0001)
            Assert.AreEqual(951.238898038469, .uStart.Value(mm), 0.0001)
            Assert.AreEqual(1139.73445725386, .uEnd.Value(mm), 0.0001)
            ' Au = 1045.49 × 120 ≈ 125458 mm² = 0.12546 m².
            Assert.AreEqual(0.12545840131754, .Au.Value(m2), 0.0001)
            Assert.AreEqual(1.56078974993489, .veda.Value(N_mm2), 0.0001)
            Assert.AreEqual(1.41686592384315, .ved.Value(N_mm2), 0.0001)
            Assert.AreEqual(1.29646592442591, .vede.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(N_mm2), 0.0001)
            Assert.AreEqual(2.86552641203738, .vRd_sy_HDB.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(N_mm2), 0.0001)
            Assert.AreEqual(0, .req_Distance_ZT.Value(mm), 0.0001)
        End With
        With resultList(2)
            Assert.AreEqual(480, .lu.Value(mm), 0.0001)
            Assert.AreEqual(120, .b.Value(mm), 0.0001)
            ' u = 480 + π/2 × 480 = 480 + 753.98 = 1233.98 mm.
            Assert.AreEqual(1233.98223686155, .u.Value(mm), 0.0001)
            Assert.AreEqual(1139.73445725386, .uStart.Value(mm), 0.0001)
            Assert.AreEqual(1328.23001646924, .uEnd.Value(mm), 0.0001)
            Assert.AreEqual(0.148077868423386, .Au.Value(m2), 0.0001)
            Assert.AreEqual(1.29646592442591, .veda.Value(N_mm2), 0.0001)
            Assert.AreEqual(1.19419971842569, .ved.Value(N_mm2), 0.0001)
            Assert.AreEqual(1.10620712407224, .vede.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(N_mm2), 0.0001)
            Assert.AreEqual(1.96574106285364, .vRd_sy_HDB.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(N_mm2), 0.0001)
            Assert.AreEqual(0, .req_Distance_ZT.Value(mm), 0.0001)
        End With
        With resultList(3)
            Assert.AreEqual(600, .lu.Value(mm), 0.0001)
            Assert.AreEqual(120, .b.Value(mm), 0.0001)
            ' u = 480 + π/2 × 600 = 480 + 942.48 = 1422.48 mm.
            Assert.AreEqual(1422.47779607694, .u.Value(mm), 0.0001)
            Assert.AreEqual(1328.23001646924, .uStart.Value(mm), 0.0001)
            Assert.AreEqual(1516.72557568463, .uEnd.Value(mm), 0.0001)
            Assert.AreEqual(0.170697335529233, .Au.Value(m2), 0.0001)
            Assert.AreEqual(1.10620712407224, .veda.Value(N_mm2), 0.0001)
            Assert.AreEqual(1.0296510013939, .ved.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.962399398350268, .vede.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(N_mm2), 0.0001)
            Assert.AreEqual(2.41068168308393, .vRd_sy_HDB.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(N_mm2), 0.0001)
            Assert.AreEqual(0, .req_Distance_ZT.Value(mm), 0.0001)
        End With
        With resultList(4)
            Assert.AreEqual(720, .lu.Value(mm), 0.0001)
            Assert.AreEqual(120, .b.Value(mm), 0.0001)
            ' u = 480 + π/2 × 720 = 480 + 1130.97 = 1610.97 mm.
            Assert.AreEqual(1610.97335529233, .u.Value(mm), 0.0001)
            Assert.AreEqual(1516.72557568463, .uStart.Value(mm), 0.0001)
            Assert.AreEqual(1705.22113490002, .uEnd.Value(mm), 0.0001)
            Assert.AreEqual(0.193316802635079, .Au.Value(m2), 0.0001)
            ' Strip 4 is the exception to the veda rule: its veda of 0.8020 is below strip 3's
            ' vede of 0.9624.
            Assert.AreEqual(0.801999498625224, .veda.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.752349392153361, .ved.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.708032173315984, .vede.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(N_mm2), 0.0001)
            ' In strips 0 to 3 vRd_sy_HDB is above that strip's ved. From strip 4 on it is below:
            ' 0.661 against 0.752 here, and 0.179 against 0.674 in strip 5.
            Assert.AreEqual(0.660882044540685, .vRd_sy_HDB.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(N_mm2), 0.0001)
            Assert.AreEqual(0, .req_Distance_ZT.Value(mm), 0.0001)
        End With
        ' The last strip is narrower, with b = 102.88 and lu = 831.44, but the same relations
        ' hold: uEnd − uStart = π/2 × 102.88 ≈ 161.60 and Au = 1786.02 × 102.88 ≈ 0.18375 m².
        With resultList(5)
            Assert.AreEqual(831.44, .lu.Value(mm), 0.0001)
            Assert.AreEqual(102.88, .b.Value(mm), 0.0001)
            ' u = 480 + π/2 × 831.44 = 480 + 1306.02 = 1786.02 mm. uStart lies at radius 831.44 −
            ' 51.44 = 780 (480 + 1225.22 = 1705.22) and uEnd at 882.88.
            Assert.AreEqual(1786.02289795035, .u.Value(mm), 0.0001)
            Assert.AreEqual(1705.22113490002, .uStart.Value(mm), 0.0001)
            Assert.AreEqual(1866.82466100068, .uEnd.Value(mm), 0.0001)
            Assert.AreEqual(0.183746035741132, .Au.Value(m2), 0.0001)
            Assert.AreEqual(0.708032173315984, .veda.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.673643264272388, .ved.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.642126899084181, .vede.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(N_mm2), 0.0001)
            ' This is the lowest vRd_sy_HDB of all six strips.
            Assert.AreEqual(0.178823325763533, .vRd_sy_HDB.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(N_mm2), 0.0001)
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(N_mm2), 0.0001)
            Assert.AreEqual(0, .req_Distance_ZT.Value(mm), 0.0001)
        End With

    End Sub

#End Region


End Class
