Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports Pririra.Contracts
Imports Pririra.Calculation.ETA
Imports SellaVia.TestWriter.Contracts

Partial Public Class UnitTest_220530_Beispiele_Druckfugen

    ''' <summary>
    ''' Edge column at a wall end with no joint, 150 kN, C25/30 and d = 16 cm. Expected values are
    ''' fixed numbers, so any calculation change that moves a result by more than 0.0001 fails here.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_Wandende___ohne_Fuge()

        ' HDBPos is filled in completely inside the With block below and only then handed to
        ' ViewController. Every value read back after Calculation.Start comes from this object's
        ' Results or from the strategy the calculation produces.
        Dim HDBPos = New HDBPosition

        With HDBPos
            ' The casts after Calculation.Start expect an ETA MultipleCalculation whose
            ' StaticCalculation is a CalculationEU. A different design code or product here may
            ' make the test throw InvalidCastException rather than fail an assertion.
            .Common.DesignCode = "ETAD"
            .Common.UnitCase = 9
            .Common.Product = EProduct.PRIRIRA

            'Pririra
            .Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
            .Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
            .Pririra.JointParallelToFDB = False
            ' Both joint flags are off, and the expected layout below has no joint gap: one row at
            ' Y = 120 plus the column girder, 7 girders in all. ETADTest_Wandende___mit_Fuge_unten
            ' sets JointPerpendicularToFDB and expects 11 girders in pairs on either side of the
            ' joint.
            .Pririra.JointPerpendicularToFDB = False
            .Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
            .Pririra.VerificationOfShear = True
            .Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
            ' A zero distance to the column face matches the front-of-column girder expected at X
            ' = 0, index 3.
            .Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
            ' The expected girders are 400 and 600 mm long. Changing these limits can change both
            ' the Length and the "- 40" or "- 60" Name suffix asserted below.
            .Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
            .Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
            .Pririra.ArrangeFdbIIConstructively = False
            .Pririra.ArrangementStrategy = ProFi.Contracts.EArrangementStrategy.Standard
            .Pririra.ElementStaggering = False
            .Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
            .Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
            ' A width is set here, but with both joint flags False no two expected base points lie
            ' 40 mm apart.
            .Pririra.JointWidth.Value(Linear.cm) = 4
            .Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.Rough
            .Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
            ' MN/m² is numerically N/mm², so this is the 500 that gives fyd in the As_Req check
            ' below.
            .Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
            .Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
            .Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
            .Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

            'Geometry
            .Geometry.Slab.h.Value(Linear.cm) = 20
            ' dm = 16 cm becomes d = 160 mm. It sets kappa, the radii of the u1 and ua_req
            ' perimeters, ls_req and ls_prov, the zone limits 176 and 256, and the girder Height
            ' of 160 mm.
            .Geometry.Slab.dm.Value(Linear.cm) = 16
            ' The 24 cm sides give the 240 mm column faces counted in u0, u1 and ua_req, and the
            ' ±120 mm girder base points in Y.
            .Geometry.Column.a.Value(Linear.cm) = 24
            .Geometry.Column.b.Value(Linear.cm) = 24
            .Geometry.Column.c.Value(Linear.cm) = 0
            .Geometry.Column.e.Value(Linear.cm) = 0
            .Geometry.Column.IsEdgeLeft = False
            .Geometry.Column.IsEdgeRight = False
            .Geometry.Column.IsEdgeUp = True    'Das Ende Wand, hier kommt Zug ein?
            .Geometry.Column.IsEdgeDown = False
            .Geometry.Column.IsAutoInfluence = True
            .Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
            .Geometry.Slab.LX(Linear.cm) = 600
            .Geometry.Slab.LY(Linear.cm) = 600
            .Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

            'Loads
            .Loads.StaticLoad.VEd.Value(Pointload.kN) = 150
            .Loads.StaticLoad.LoadIncreasePercent = 35

            'Material
            .Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
            ' CType throws InvalidCastException unless RhoProvider is a rhoSimple. Rho is in
            ' percent, so 1 becomes 0.01 in vRdc1 below.
            CType(.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1
            ' 2 cm each, read back below as co = cu = 20 mm.
            .Geometry.Slab.Co.Value(Linear.cm) = 2
            .Geometry.Slab.Cu.Value(Linear.cm) = 2
            ' The string is asserted back unchanged as Result.Concrete.
            .Geometry.Slab.Concrete = "C25/30"
            .Arrangement.AnchorChoice = "auto"
            .Arrangement.Combinations.IsSpecialArrangement = False
            .Arrangement.Combinations.ElementsArrangement = "auto"

            .Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Undefiniert

            ' These bond-proof inputs go with the strip values read at the end from
            ' HDBPos.Results, not from the CalculationEU result.
            With .Pririra.BondProof
                With .DeductibleLoad
                    ' 6.75 kN/m² is 0.00675 N/mm².
                    .Value(Distributedload.kN_m2) = 6.75
                End With
                With .AssemblingLatticeGirderProperties
                    .BottomChord.Value(Linear.mm) = 6
                    .Diagonal.Value(Linear.mm) = 6
                    .TopChord.Value(Linear.mm) = 10
                    .Height.Value(Linear.mm) = 110
                    .Type = ProFi.Contracts.ELatticeGirderType.E
                End With
                With .AssemblingGirderDistance
                    ' Like the girder properties, this distance is entered in mm rather than cm.
                    .Value(Linear.mm) = 500
                End With
                With .AdditionalLatticeGirderProperties
                    .BottomChord.Value(Linear.mm) = 5
                    .Diagonal.Value(Linear.mm) = 7
                    .TopChord.Value(Linear.mm) = 5
                    .Height.Value(Linear.mm) = 120
                    .Type = ProFi.Contracts.ELatticeGirderType.EQ
                End With
            End With

            ' The option is fetched by its interface type and changed in place. It is set inside
            ' the With block, so it is already in the model when the model is handed over.
            .Loads.StaticLoad.CalcOptions.GetCalcOption(Of ProFi.Project.IPerimeterOption)().InnerOptions = 2
        End With

        ' All inputs must be complete before this assignment and the Start call. Results are then
        ' read from two places: the calculation strategy for the punching values, and
        ' HDBPos.Results for the bond proofs.
        ViewController.Model = HDBPos

        Calculation.Start()
        ' Both CType casts throw InvalidCastException if the strategy or its StaticCalculation is
        ' of another type.
        Dim Result As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' Result holds lengths in mm and forces in N, so VEd is divided by 1000 to compare in kN.
        ' Every check uses an absolute tolerance of 0.0001.
        Assert.AreEqual(150.0R, Result.VEd / 1000, 0.0001)
        ' From LoadIncreasePercent: 1 + 35 / 100 = 1.35.
        Assert.AreEqual(1.35R, Result.BetaFactor, 0.0001)
        ' Each cm input comes back multiplied by 10: h = 20 cm is 200 mm here, and likewise d, a,
        ' b, co and cu.
        Assert.AreEqual(200.0R, Result.h, 0.0001)
        Assert.AreEqual(160.0R, Result.d, 0.0001)
        Assert.AreEqual(240.0R, Result.a, 0.0001)
        Assert.AreEqual(240.0R, Result.b, 0.0001)
        Assert.AreEqual(0.0R, Result.c, 0.0001)
        Assert.AreEqual(0.0R, Result.e, 0.0001)
        Assert.AreEqual(20.0R, Result.co, 0.0001)
        Assert.AreEqual(20.0R, Result.cu, 0.0001)
        Assert.AreEqual("C25/30", Result.Concrete)
        ' roh is read back in percent as entered (1.0), not as the 0.01 used in the stress
        ' formula.
        Assert.AreEqual(1.0R, Result.roh, 0.0001)
        ' All four column sides: 4 · 240 = 960 mm.
        Assert.AreEqual(960.0R, Result.u0, 0.0001)
        ' Only IsEdgeUp is set, so u1 counts three sides plus a half circle of radius 2d: 3 · 240
        ' + π · 320 = 1725.31 mm.
        Assert.AreEqual(1725.30964914873R, Result.u1, 0.0001)
        ' 1 + √(200 / 160) = 2.118, capped at 2.0.
        Assert.AreEqual(2.0R, Result.kappa, 0.0001)
        ' 0.18 / 1.5 = 0.12.
        Assert.AreEqual(0.12R, Result.CRdc, 0.0001)
        ' 0.12 · 2.0 · (100 · 0.01 · 25)^(1/3) = 0.7018 N/mm², with fck = 25 from C25/30.
        Assert.AreEqual(0.701764257171088R, Result.vRdc1_m2, 0.0001)
        ' vmin · d = 0.49497 · 160 = 79.196 N/mm.
        Assert.AreEqual(79.1959594928933R, Result.min_vRdc_m_crit, 0.0001)

        ' This repeats the first VEd check with the same value.
        Assert.AreEqual(150.0R, Result.VEd / 1000, 0.0001)
        ' Equals 2.1 · vRdc1 · u1 · d = 2.1 · 0.70176 · 1725.31 · 160 ≈ 406816 N.
        Assert.AreEqual(406.81557649319R, Result.VRdmax / 1000, 0.0001)
        ' 0.035 · 2.0^1.5 · √25 = 0.49497 N/mm².
        Assert.AreEqual(0.494974746830583R, Result.vmin_m2, 0.0001)
        ' Three sides plus a half circle of radius 2.5d = 400 mm: 720 + π · 400 = 1976.64 mm.
        Assert.AreEqual(1976.63706143592R, Result.ua_req, 0.0001)
        ' Both lengths equal d = 160 mm. The arrangement reports the same 160 mm as its own
        ' ls_prov further down.
        Assert.AreEqual(160.0R, Result.ls_req, 0.0001)
        Assert.AreEqual(160.0R, Result.ls_prov, 0.0001)
        ' In the formula noted for vRdc_a, 0.1 takes the place of CRdc = 0.12. vRdc_a is therefore
        ' vRdc1 scaled by 0.1 / 0.12: 0.70176 · 0.8333 = 0.5848.
        Assert.AreEqual(0.1R, Result.CRdc_a, 0.0001)
        ' Same form as vRdc1 but with CRdc_a: 0.1 · 2.0 · 25^(1/3) = 0.5848 N/mm².
        Assert.AreEqual(0.584803547642573R, Result.vRdc_a_m2, 0.0001)
        ' vmin_a_m2 equals vmin_m2, so this is the same 79.196 N/mm as min_vRdc_m_crit.
        Assert.AreEqual(79.1959594928933R, Result.min_vRdc_m_a, 0.0001)
        ' vRdc_a · ua_req · d = 0.5848 · 1976.64 · 160 ≈ 184951 N.
        Assert.AreEqual(184.951098548722R, Result.VRdc_a / 1000, 0.0001)
        Assert.AreEqual(0.494974746830583R, Result.vmin_a_m2, 0.0001)

        ' Geometric mean of the X and Y values: √(0.38 · 0.19) = 0.2687.
        Assert.AreEqual(0.268700576850888R, Result.MinRhoMoments, 0.0001)
        ' X is exactly twice Y: 0.38 = 2 · 0.19.
        Assert.AreEqual(0.38R, Result.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.19R, Result.MinRhoMomentsY, 0.0001)

        ' Each of the three required-area lists holds one entry of 465.75 mm². The Count check
        ' comes first, so a missing entry fails as an assertion before the index is read.
        Assert.AreEqual(1, Result.As_Req.Count)
        ' β · VEd / fyd = 1.35 · 150000 / (500 / 1.15) = 465.75 mm².
        Assert.AreEqual(465.75R, Result.As_Req(0), 0.0001)

        Assert.AreEqual(1, Result.AsReq.Count)
        Assert.AreEqual(465.75R, Result.AsReq(0), 0.0001)

        Assert.AreEqual(1, Result.AsReqUaDelta1cm.Count)
        Assert.AreEqual(465.75R, Result.AsReqUaDelta1cm(0), 0.0001)

        ' Indexes 0 to 6 are read below. With fewer girders this assertion fails here instead of
        ' an out-of-range exception later.
        Assert.AreEqual(7, Result.Arrangement.LatticeGirders.Count)

        Assert.AreEqual(1, Result.Arrangement.AsProv.Count)
        ' Provided 1463.83 mm² is about 3.14 times the required 465.75 mm², and
        ' IsSufficientReinforcement is expected True.
        Assert.AreEqual(1463.83115428207R, Result.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(True, Result.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, Result.Arrangement.IsSuccess)
        Assert.AreEqual(True, Result.Arrangement.IsSufficientReinforcement)
        Assert.AreEqual(160.0R, Result.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' 1.1 · d = 176 mm; ZoneD below is 1.6 · d = 256 mm.
        Assert.AreEqual(176.0R, Result.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' The gap from the column girder at X = 0 to the nearest row girders at X = ±176 equals
        ' the ZoneC limit of 176 mm exactly.
        Assert.AreEqual(256.0R, Result.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' Inner and outer perimeter types are expected to be the same value.
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeInnenlage, Result.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeInnenlage, Result.OuterPerimeterType)
        ' Girders at Y = 120 (a / 2) stand 80 mm = 0.5d apart in X at ±176, ±256 and ±336. Index 3
        ' is the only one at Y = -120 and the only one in front of the column.
        Assert.AreEqual(-336.0R, Result.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(120.0R, Result.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, Result.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        ' All seven girders expect Direction (0, -1), whether they start in the row at Y = 120 or
        ' in front of the column at Y = -120.
        Assert.AreEqual(-1.0R, Result.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' Girder height equals d = 160 mm.
        Assert.AreEqual(160.0R, Result.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' A length of 400 mm matches the name suffix 40 in cm, and 600 mm girders carry 60. Both
        ' lie inside the 40 to 80 cm limits set above.
        Assert.AreEqual(400.0R, Result.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", Result.Arrangement.LatticeGirders(0).Name)
        Assert.AreEqual(-256.0R, Result.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(120.0R, Result.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, Result.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, Result.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(160.0R, Result.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        ' Indexes 1, 2, 4 and 5 are the 600 mm girders. The outer ones at X = ±336 and the column
        ' girder are 400 mm.
        Assert.AreEqual(600.0R, Result.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", Result.Arrangement.LatticeGirders(1).Name)
        Assert.AreEqual(-176.0R, Result.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(120.0R, Result.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, Result.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, Result.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(160.0R, Result.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0R, Result.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", Result.Arrangement.LatticeGirders(2).Name)
        ' The column girder sits at X = 0, Y = -a / 2, on the other side of the column axis from
        ' the row.
        Assert.AreEqual(0.0R, Result.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-120.0R, Result.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, Result.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, Result.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(160.0R, Result.Arrangement.LatticeGirders(3).Height, 0.0001)
        ' This is also the only girder expecting True for IsIncludingDiagonals.
        Assert.AreEqual(True, Result.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(True, Result.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.0R, Result.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", Result.Arrangement.LatticeGirders(3).Name)
        ' Indexes 4 to 6 mirror indexes 2 to 0 in X, with the same Y, Length and Name, so the row
        ' is symmetric about X = 0.
        Assert.AreEqual(176.0R, Result.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(120.0R, Result.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, Result.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, Result.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(160.0R, Result.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0R, Result.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", Result.Arrangement.LatticeGirders(4).Name)
        Assert.AreEqual(256.0R, Result.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(120.0R, Result.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, Result.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, Result.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(160.0R, Result.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600.0R, Result.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 60", Result.Arrangement.LatticeGirders(5).Name)
        Assert.AreEqual(336.0R, Result.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(120.0R, Result.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, Result.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, Result.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(160.0R, Result.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, Result.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(400.0R, Result.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 16 / 4 - 40", Result.Arrangement.LatticeGirders(6).Name)

        ' Bond proofs are consecutive strips: each uEnd is the next uStart and each vede is the
        ' next veda.
        Dim BondProofs As IList(Of IBondProofValues) = CType(HDBPos.Results, IETAMultipleResults).BoundProofList
        ' RResult is reassigned for each strip. The count of BondProofs is not asserted, so fewer
        ' than three entries throws at an index rather than failing an assertion.
        Dim RResult As IBondProofValues
        RResult = BondProofs(0)


        ' lu is the strip's middle distance from the column and b its width. 180 to 300 mm gives
        ' lu = 240 and b = 120.
        Assert.AreEqual(240.0R, RResult.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(120.0R, RResult.b.Value(Linear.mm), 0.0001)
        ' u is the mean of uStart and uEnd, each 720 + π · r. So r = 180 gives 1285.49 and r = 300
        ' gives 1662.48.
        Assert.AreEqual(1473.98223686155R, RResult.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1285.48667764616R, RResult.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1662.47779607694R, RResult.uEnd.Value(Linear.mm), 0.0001)
        ' Au = b · u = 120 · 1473.98 = 176878 mm² = 0.17688 m².
        Assert.AreEqual(0.176877868423386R, RResult.Au.Value(Surface.m2), 0.0001)
        ' Within each strip the stresses fall outward, veda > ved > vede. ved is not the mean of
        ' the two ends: (1.0853 + 0.8342) / 2 = 0.9597, not 0.9438.
        Assert.AreEqual(1.08526161907272R, RResult.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.94384370118317R, RResult.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.83417547366278R, RResult.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c stays 0.408 in all three strips while lu, b and u change.
        Assert.AreEqual(0.408R, RResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB changes from strip to strip (3.291, 0.148, 0). It is the only bond value that
        ' differs from ETADTest_Wandende___mit_Fuge_unten (3.064, 0.592, 0), so it is the one
        ' these assertions tie to the girder layout.
        Assert.AreEqual(3.29134163651198R, RResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        ' Like vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are the same in every strip.
        Assert.AreEqual(0.265646599304348R, RResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833R, RResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Both required values are 0 in all three strips.
        Assert.AreEqual(0.0R, RResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0R, RResult.req_Distance_ZT.Value(Linear.mm), 0.0001)

        RResult = BondProofs(1)

        ' Second strip from 300 to 420 mm, giving lu = 360 and Au = 120 · 1850.97 mm².
        Assert.AreEqual(360.0R, RResult.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(120.0R, RResult.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1850.97335529233R, RResult.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1662.47779607694R, RResult.uStart.Value(Linear.mm), 0.0001)
        ' uEnd = 720 + π · 420 = 2039.47 mm.
        Assert.AreEqual(2039.46891450771R, RResult.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.222116802635079R, RResult.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.83417547366278R, RResult.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.74655716051433R, RResult.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.674874948121015R, RResult.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408R, RResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' In this strip vRd_sy_HDB (0.148) falls below vRd_c (0.408), yet both required values
        ' still expect 0.
        Assert.AreEqual(0.147931524392946R, RResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348R, RResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833R, RResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0R, RResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0R, RResult.req_Distance_ZT.Value(Linear.mm), 0.0001)

        RResult = BondProofs(2)

        ' The last strip runs only from 420 to 422.28 mm, so b = 2.28 and lu = 421.14. Its Au is
        ' tiny and its expected vRd_sy_HDB is 0.
        Assert.AreEqual(421.14R, RResult.lu.Value(Linear.mm), 0.0001)
        ' 422.28 − 420 in floating point gives 2.27999999999997. The 0.0001 tolerance absorbs the
        ' rounding, so 2.28 would pass too.
        Assert.AreEqual(2.27999999999997R, RResult.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2043.05033013281R, RResult.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2039.46891450771R, RResult.uStart.Value(Linear.mm), 0.0001)
        ' uEnd = 720 + π · 422.28 = 2046.63 mm, the outer end of the whole chain of strips.
        Assert.AreEqual(2046.6317457579R, RResult.uEnd.Value(Linear.mm), 0.0001)
        ' Here the 0.0001 tolerance is in m², which is 100 mm², over 2 percent of this strip's
        ' 4658 mm².
        Assert.AreEqual(0.00465815475270269R, RResult.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.674874948121015R, RResult.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.673638518720331R, RResult.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.6724063230824R, RResult.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408R, RResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB is 0 in this last strip in both this test and
        ' ETADTest_Wandende___mit_Fuge_unten.
        Assert.AreEqual(0.0R, RResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.265646599304348R, RResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833R, RResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0R, RResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0R, RResult.req_Distance_ZT.Value(Linear.mm), 0.0001)

    End Sub

End Class
