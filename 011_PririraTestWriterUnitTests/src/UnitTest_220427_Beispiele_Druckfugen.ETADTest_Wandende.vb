' Runs one end-to-end Pririra punching-shear calculation under the "ETAD" design code and pins its
' results. The single test method fills an HDBPosition with geometry, materials, loads,
' reinforcement and lattice-girder data, hands it to the controller and starts the calculation. It
' then reads the CalculationEU held by the multiple-calculation strategy, and the bond-proof list
' stored in the position's results. The assertions cover resistances, perimeters, required and
' provided reinforcement, the seven placed girders and three bond-proof strips, so a calculation
' change that moves any value past the 0.0001 tolerance fails here.
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports System.Windows.Forms

Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project
Imports ProFi.Contracts.EnumDictionary
Imports Measurement = SellaVia.Measurement

Partial Public Class UnitTest_220427_Beispiele_Druckfugen

    ''' <summary>
    ''' Follows the Arrange/Act/Assert layout. Inputs are given in cm, kN and MN/m², but most
    ''' assertions read back mm and N, so each expected value reflects that unit conversion.
    ''' </summary>
    <TestMethod>
    Public Sub ETADTest_Wandende()
        ' Arrangement
        Dim hdbPosition = New HDBPosition
        With hdbPosition.Common
            .DesignCode = "ETAD"
            ' The design code and unit case are passed through unchanged; the calculation chosen
            ' from them must produce a MultipleCalculation, or the cast in the Assert section
            ' fails.
            .UnitCase = 9
            .Product = EProduct.Pririra
        End With
        With hdbPosition.Pririra
            .DirectionOfFDB = ELatticeGirderDirection.Vertical
            .DirectionOfLoad = EDirectionOfLoad.Compression
            .JointParallelToFDB = False
            .JointPerpendicularToFDB = True
            .UpperLoopOfDiagonals.Value(SellaVia.Measurement.Linear.cm) = 4
            .VerificationOfShear = True
            ' Girder placement rules use these clearances and the min/max lengths. The asserted
            ' girder lengths of 400 and 600 mm stay inside the 40–80 cm range.
            .DistanceBesideColumn.Value(Measurement.Linear.cm) = 3.9
            .DistanceToFaceOfColumn.Value(Measurement.Linear.cm) = 0
            .MinLatticeGirderLength.Value(Measurement.Linear.cm) = 40
            .MaxLatticeGirderLength.Value(Measurement.Linear.cm) = 80
            .ArrangeFdbIIConstructively = False
            .ArrangementStrategy = EArrangementStrategy.Standard
            .ElementStaggering = False
            .JointHorizontalAlignment = EJointHorizontalAlignment.Left
            .JointVerticalAlignment = EJointVerticalAlignment.Top
            .JointWidth.Value(Measurement.Linear.cm) = 4
            .SurfaceRoughness = ESurfaceRoughness.Rough
            .UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Default
            .YieldStrengthFyk.Value(Measurement.Distributedload.MN_m2) = 500
            .YieldStrengthFykFDBII.Value(Measurement.Distributedload.MN_m2) = 500
            .DiameterTransverseReinforcement.Value(Measurement.Linear.mm) = 8
            .DiameterLongitudinalReinforcement.Value(Measurement.Linear.mm) = 12
        End With
        With hdbPosition.Geometry
            .Slab.h.Value(SellaVia.Measurement.Linear.cm) = 20
            .Slab.dm.Value(Measurement.Linear.cm) = 16
            .Column.a.Value(Measurement.Linear.cm) = 24
            .Column.b.Value(Measurement.Linear.cm) = 24
            .Column.c.Value(Measurement.Linear.cm) = 0
            .Column.e.Value(Measurement.Linear.cm) = 0
            .Column.IsEdgeLeft = False
            .Column.IsEdgeRight = False
            ' Only the upper edge is set. The perimeters asserted below fit a shape open on one
            ' side: each is 240 + 2·240 plus a half-circle arc rather than a closed ring.
            .Column.IsEdgeUp = True
            .Column.IsEdgeDown = False
            .Column.IsAutoInfluence = True
            .Column.PenetrationDepth.Value(Measurement.Linear.cm) = 0
            ' Slab spans of 600 cm in both directions.
            .Slab.LX(Measurement.Linear.cm) = 600
            .Slab.LY(Measurement.Linear.cm) = 600
            .Slab.SlabType = SlabTyp.Composite
        End With
        With hdbPosition.Loads.StaticLoad
            .VEd.Value(Measurement.Pointload.kN) = 150
            ' Raises VEd by 35 %, which gives the asserted BetaFactor of 1.35, so the design load
            ' in later checks is 150 · 1.35 = 202.5 kN.
            .LoadIncreasePercent = 35
        End With
        With hdbPosition.Geometry.Slab
            .ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
            ' The cast assumes the provider is a rhoSimple and throws InvalidCastException
            ' otherwise. Rho = 1 comes back as roh = 1 and enters vRdc as 100·ρ·fck = 1·25.
            CType(.RhoProvider, rhoSimple).Rho = 1
            .Co.Value(Measurement.Linear.cm) = 2
            .Cu.Value(Measurement.Linear.cm) = 2
            .Concrete = "C25/30"
        End With
        With hdbPosition.Arrangement
            .AnchorChoice = "auto"
            .Combinations.IsSpecialArrangement = False
            .Combinations.ElementsArrangement = "auto"
            .Art = HDBArt.Undefiniert
        End With
        With hdbPosition.Pririra.BondProof
            ' The deductible area load and both girder property sets feed only the bond proof,
            ' whose per-strip results are checked at the end of the method.
            .DeductibleLoad.Value(Measurement.Distributedload.kN_m2) = 6.75
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Measurement.Linear.mm) = 6
                .Diagonal.Value(Measurement.Linear.mm) = 6
                .TopChord.Value(Measurement.Linear.mm) = 10
                .Height.Value(Measurement.Linear.mm) = 110
                .Type = ELatticeGirderType.E
            End With
            .AssemblingGirderDistance.Value(Measurement.Linear.mm) = 500
            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Measurement.Linear.mm) = 5
                .Diagonal.Value(Measurement.Linear.mm) = 7
                .TopChord.Value(Measurement.Linear.mm) = 5
                .Height.Value(Measurement.Linear.mm) = 120
                .Type = ELatticeGirderType.EQ
            End With
        End With
        ' The perimeter option is set on the model before the model is handed to the controller,
        ' so the run below sees it.
        hdbPosition.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2

        ' Act
        CType(ViewController, IController).Model = hdbPosition
        Calculation.Start()

        ' Assert
        Dim calculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)
        ' VEd is held in N, so it is divided by 1000 to compare in kN. The same check is repeated
        ' further down.
        Assert.AreEqual(150, calculationEU.VEd / 1000, 0.0001)
        Assert.AreEqual(1.35, calculationEU.BetaFactor, 0.0001)
        ' The cm inputs come back in mm: h 20 → 200, dm 16 → d 160, a and b 24 → 240, Co/Cu 2 →
        ' 20.
        Assert.AreEqual(200, calculationEU.h, 0.0001)
        Assert.AreEqual(160, calculationEU.d, 0.0001)
        Assert.AreEqual(240, calculationEU.a, 0.0001)
        Assert.AreEqual(240, calculationEU.b, 0.0001)
        Assert.AreEqual(0, calculationEU.c, 0.0001)
        Assert.AreEqual(0, calculationEU.e, 0.0001)
        Assert.AreEqual(20, calculationEU.co, 0.0001)
        Assert.AreEqual(20, calculationEU.cu, 0.0001)
        Assert.AreEqual("C25/30", calculationEU.Concrete)
        Assert.AreEqual(1, calculationEU.roh, 0.0001)
        ' 2·(240 + 240) = 960, the full column outline.
        Assert.AreEqual(960, calculationEU.u0, 0.0001)
        ' Matches 240 + 2·240 + π·2·160 = 720 + 1005.31 = 1725.31. The arc at distance 2d replaces
        ' the missing upper side.
        Assert.AreEqual(1725.30964914873, calculationEU.u1, 0.0001)
        ' 1 + √(200/160) = 2.118, capped at the asserted 2.
        Assert.AreEqual(2, calculationEU.kappa, 0.0001)
        Assert.AreEqual(0.12, calculationEU.CRdc, 0.0001)
        ' 0.12 · 2 · (1·25)^(1/3) = 0.24 · 2.924 = 0.70176.
        Assert.AreEqual(0.701764257171088, calculationEU.vRdc1_m2, 0.0001)
        ' Equals vmin_m2 · d = 0.494975 · 160 = 79.196.
        Assert.AreEqual(79.1959594928933, calculationEU.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(150, calculationEU.VEd / 1000, 0.0001)
        ' Numerically 2.1 · vRdc1_m2 · u1 · d = 2.1 · 0.70176 · 1725.31 · 160 ≈ 406 816 N.
        Assert.AreEqual(406.81557649319, calculationEU.VRdmax / 1000, 0.0001)
        ' 0.035 · 2^1.5 · √25 = 0.035 · 2.8284 · 5 = 0.49497.
        Assert.AreEqual(0.494974746830583, calculationEU.vmin_m2, 0.0001)
        ' Matches 720 + π·400, where the radius 400 = ls_req 160 + 240 (1.5·d).
        Assert.AreEqual(1976.63706143592, calculationEU.ua_req, 0.0001)
        Assert.AreEqual(160, calculationEU.ls_req, 0.0001)
        Assert.AreEqual(160, calculationEU.ls_prov, 0.0001)
        Assert.AreEqual(0.1, calculationEU.CRdc_a, 0.0001)
        ' Same form as vRdc1_m2 with CRdc_a 0.1: 0.1 · 2 · 2.924 = 0.5848.
        Assert.AreEqual(0.584803547642573, calculationEU.vRdc_a_m2, 0.0001)
        Assert.AreEqual(79.1959594928933, calculationEU.min_vRdc_m_a, 0.0001)
        ' vRdc_a_m2 · ua_req · d = 0.5848 · 1976.64 · 160 ≈ 184 951 N.
        Assert.AreEqual(184.951098548722, calculationEU.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583, calculationEU.vmin_a_m2, 0.0001)
        Assert.AreEqual(0.268700576850888, calculationEU.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.38, calculationEU.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.19, calculationEU.MinRhoMomentsY, 0.0001)
        Assert.AreEqual(1, calculationEU.As_Req.Count)
        ' 202 500 N · 1.15 / 500 = 465.75 mm². The three required-area lists hold the same single
        ' value.
        Assert.AreEqual(465.75, calculationEU.As_Req(0), 0.0001)
        Assert.AreEqual(1, calculationEU.AsReq.Count)
        Assert.AreEqual(465.75, calculationEU.AsReq(0), 0.0001)
        Assert.AreEqual(1, calculationEU.AsReqUaDelta1cm.Count)
        Assert.AreEqual(465.75, calculationEU.AsReqUaDelta1cm(0), 0.0001)
        ' Seven girders are placed and their combined provided area of 1214.04 mm² exceeds the
        ' required 465.75, matching IsSufficientReinforcement.
        Assert.AreEqual(7, calculationEU.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(1, calculationEU.Arrangement.AsProv.Count)
        Assert.AreEqual(1214.03795254601, calculationEU.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(True, calculationEU.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, calculationEU.Arrangement.IsSuccess)
        Assert.AreEqual(True, calculationEU.Arrangement.IsSufficientReinforcement)
        Assert.AreEqual(160, calculationEU.Arrangement.ls_prov.Value(Measurement.Linear.mm), 0.0001)
        ' Numerically 1.1·d = 176 and 1.6·d = 256.
        Assert.AreEqual(176, calculationEU.Arrangement.MaxDistanceZoneC.Value(Measurement.Linear.mm), 0.0001)
        Assert.AreEqual(256, calculationEU.Arrangement.MaxDistanceZoneD.Value(Measurement.Linear.mm), 0.0001)
        ' Both perimeter types are the same enum value.
        Assert.AreEqual(PerimeterType.RundstuetzeInnenlage, calculationEU.InnerPerimeterType)
        Assert.AreEqual(PerimeterType.RundstuetzeInnenlage, calculationEU.OuterPerimeterType)
        ' The six girders at Y = 80 sit at X = ±176, ±256 and ±336, 80 mm apart, and all point in
        ' −Y. The outer pair is 400 long, the rest 600. In each Name the numbers track Height and
        ' Length in cm (160 → 16, 400 → 40).
        Assert.AreEqual(-336, calculationEU.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(80, calculationEU.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calculationEU.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(-1, calculationEU.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculationEU.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, calculationEU.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, calculationEU.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400, calculationEU.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calculationEU.Arrangement.LatticeGirders(0).Name)
        Assert.AreEqual(-256, calculationEU.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(80, calculationEU.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calculationEU.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(-1, calculationEU.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculationEU.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, calculationEU.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, calculationEU.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600, calculationEU.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calculationEU.Arrangement.LatticeGirders(1).Name)
        Assert.AreEqual(-176, calculationEU.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(80, calculationEU.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calculationEU.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(-1, calculationEU.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculationEU.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, calculationEU.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, calculationEU.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600, calculationEU.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calculationEU.Arrangement.LatticeGirders(2).Name)
        ' Girder 3 is the only one in front of the column and the only one including diagonals. It
        ' sits on the axis at Y = −120, half of the 240 column width.
        Assert.AreEqual(0, calculationEU.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, calculationEU.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calculationEU.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(-1, calculationEU.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculationEU.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(True, calculationEU.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(True, calculationEU.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400, calculationEU.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calculationEU.Arrangement.LatticeGirders(3).Name)
        Assert.AreEqual(176, calculationEU.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(80, calculationEU.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calculationEU.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1, calculationEU.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculationEU.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, calculationEU.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, calculationEU.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, calculationEU.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calculationEU.Arrangement.LatticeGirders(4).Name)
        Assert.AreEqual(256, calculationEU.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(80, calculationEU.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calculationEU.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1, calculationEU.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculationEU.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, calculationEU.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, calculationEU.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600, calculationEU.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", calculationEU.Arrangement.LatticeGirders(5).Name)
        Assert.AreEqual(336, calculationEU.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(80, calculationEU.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, calculationEU.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1, calculationEU.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160, calculationEU.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, calculationEU.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, calculationEU.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(400, calculationEU.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", calculationEU.Arrangement.LatticeGirders(6).Name)


        ' Bond-proof values are read from the position's results, not from calculationEU. The list
        ' is expected to hold at least three strips.
        Dim bondProofList As IList(Of IBondProofValues) = CType(hdbPosition.Results, IETAMultipleResults).BoundProofList
        Dim item As Integer = 0
        ' Strip 0 has mid distance lu 240 and width b 120, so uStart = 720 + π·180 = 1285.49 and
        ' uEnd = 720 + π·300 = 1662.48. u = 720 + π·240 is their mean, and Au = u·b = 1473.98 ·
        ' 120 mm² = 0.17688 m².
        With bondProofList(item)
            Assert.AreEqual(240, .lu.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(120, .b.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(1473.98223686155, .u.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(1285.48667764616, .uStart.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(1662.47779607694, .uEnd.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(0.176877868423386, .Au.Value(Measurement.Surface.m2), 0.0001)
            Assert.AreEqual(1.08526161907272, .veda.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.94384370118317, .ved.Value(Measurement.Distributedload.N_mm2), 0.0001)
            ' ved lies between the start value veda and the end value vede. vede here becomes the
            ' next strip's veda.
            Assert.AreEqual(0.83417547366278, .vede.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(Measurement.Distributedload.N_mm2), 0.0001)
            ' The girder share vRd_sy_HDB falls from strip to strip (3.44, 0.59, 0). vRd_c,
            ' vRd_sy_MT and vRd_sy_ZT_1m stay the same in every strip.
            Assert.AreEqual(3.43558052471675, .vRd_sy_HDB.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Measurement.Distributedload.N_mm2), 0.0001)
            ' The required ZT values are zero in all three strips.
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .req_Distance_ZT.Value(Measurement.Linear.mm), 0.0001)
        End With
        item = 1
        ' Strip 1 starts where strip 0 ends: uStart equals strip 0's uEnd and veda equals strip
        ' 0's vede. Radius 300 to 420 with lu 360 gives Au = 1850.97 · 120 mm².
        With bondProofList(item)
            Assert.AreEqual(360, .lu.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(120, .b.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(1850.97335529233, .u.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(1662.47779607694, .uStart.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(2039.46891450771, .uEnd.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(0.222116802635079, .Au.Value(Measurement.Surface.m2), 0.0001)
            Assert.AreEqual(0.83417547366278, .veda.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.74655716051433, .ved.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.674874948121015, .vede.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.591726097571782, .vRd_sy_HDB.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .req_Distance_ZT.Value(Measurement.Linear.mm), 0.0001)
        End With
        item = 2
        ' Strip 2 spans radius 420 to 422.28 only (b 2.28). Its ved of 0.673639 is essentially
        ' vRd_c + vRd_sy_MT = 0.408 + 0.265647, and its girder share is zero.
        With bondProofList(item)
            Assert.AreEqual(421.14, .lu.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(2.27999999999997, .b.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(2043.05033013281, .u.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(2039.46891450771, .uStart.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(2046.6317457579, .uEnd.Value(Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(0.00465815475270269, .Au.Value(Measurement.Surface.m2), 0.0001)
            Assert.AreEqual(0.674874948121015, .veda.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.673638518720331, .ved.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.6724063230824, .vede.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, .vRd_c.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .vRd_sy_HDB.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, .req_Distance_ZT.Value(Measurement.Linear.mm), 0.0001)
        End With
    End Sub


End Class
