' Builds one shear-verification position for a 40 × 20 cm column in a 24 cm composite slab, with
' edge flags set right and down, then runs the calculation and checks its results against fixed
' reference numbers. Inputs go into HDBPosition in cm, kN and MN/m² and are handed to
' ViewController.Model. Calculation.Start then produces a MultipleCalculation, whose static part
' is read back as CalculationEU. The asserts cover the control perimeters and resistances, the
' required and provided reinforcement, the four placed lattice girders, and the three bond-proof
' segments taken from the position's results. Each numeric check uses an absolute tolerance of
' 0.0001.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project

Partial Public Class ETA_I_2015_02_11


    <TestMethod> Public Sub ETADTest_17() 'Beispiel zum Download
        'Plattendicke=24cm
        'Vy  'Arrangement Wirtschaftlichkeitsvergleich
        Dim cHDBPosition As New HDBPosition
        cHDBPosition.Common.DesignCode = "ETAD"
        cHDBPosition.Common.UnitCase = 4
        cHDBPosition.Common.Product = EProduct.Pririra
        cHDBPosition.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        cHDBPosition.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        cHDBPosition.Pririra.JointParallelToFDB = False
        cHDBPosition.Pririra.JointPerpendicularToFDB = False
        cHDBPosition.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        cHDBPosition.Pririra.VerificationOfShear = True
        cHDBPosition.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        cHDBPosition.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' These limits show up in the arrangement: girders come out 400 or 800 mm long, and their
        ' names end in 40 or 80.
        cHDBPosition.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        cHDBPosition.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        cHDBPosition.Pririra.ArrangeFdbIIConstructively = False
        cHDBPosition.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        cHDBPosition.Pririra.ElementStaggering = False
        cHDBPosition.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        cHDBPosition.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
        cHDBPosition.Pririra.JointWidth.Value(Linear.cm) = 4
        cHDBPosition.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        cHDBPosition.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        cHDBPosition.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        cHDBPosition.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        cHDBPosition.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        cHDBPosition.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        ' A height of 24 cm with 3 cm cover top and bottom leaves 18 cm, which is the lattice
        ' girder height later asserted as 180 mm.
        cHDBPosition.Geometry.Slab.h.Value(Linear.cm) = 24
        cHDBPosition.Geometry.Slab.dm.Value(Linear.cm) = 20
        cHDBPosition.Geometry.Column.a.Value(Linear.cm) = 40
        cHDBPosition.Geometry.Column.b.Value(Linear.cm) = 20
        cHDBPosition.Geometry.Column.c.Value(Linear.cm) = 0
        cHDBPosition.Geometry.Column.e.Value(Linear.cm) = 0
        cHDBPosition.Geometry.Column.IsEdgeLeft = False
        ' With the right and lower edges flagged, the perimeters below run over only part of a
        ' circle; for example u1 = 400 + 200 + 200π = 1228.32 mm, i.e. a + b plus a quarter circle
        ' of radius 2d = 400 mm.
        cHDBPosition.Geometry.Column.IsEdgeRight = True
        cHDBPosition.Geometry.Column.IsEdgeUp = False
        cHDBPosition.Geometry.Column.IsEdgeDown = True
        cHDBPosition.Geometry.Column.IsAutoInfluence = False
        cHDBPosition.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        cHDBPosition.Geometry.Slab.LX(Linear.cm) = 600
        cHDBPosition.Geometry.Slab.LY(Linear.cm) = 600
        cHDBPosition.Geometry.Slab.SlabType = SlabTyp.Composite
        cHDBPosition.Loads.StaticLoad.VEd.Value(Pointload.kN) = 120
        ' 50 percent is checked afterwards as BetaFactor 1.5, together with the inner perimeter
        ' option that selects the input load increase factor.
        cHDBPosition.Loads.StaticLoad.LoadIncreasePercent = 50

        cHDBPosition.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio 'Delta1cm
        ' DirectCast throws InvalidCastException unless RhoProvider is a rhoSimple at this point.
        ' The 0.72 is a percentage and reappears unchanged as roh.
        DirectCast(cHDBPosition.Geometry.Slab.RhoProvider, rhoSimple).Rho = 0.72

        cHDBPosition.Geometry.Slab.Co.Value(Linear.cm) = 3
        cHDBPosition.Geometry.Slab.Cu.Value(Linear.cm) = 3
        cHDBPosition.Geometry.Slab.Concrete = "C35/45"
        cHDBPosition.Arrangement.AnchorChoice = "auto"
        cHDBPosition.Arrangement.Combinations.IsSpecialArrangement = False
        cHDBPosition.Arrangement.Combinations.ElementsArrangement = "auto"
        cHDBPosition.Arrangement.Art = HDBArt.Undefiniert

        Dim cBondProof = cHDBPosition.Pririra.BondProof
        cBondProof.DeductibleLoad.Value(Distributedload.kN_m2) = 0.0
        With cBondProof.AssemblingLatticeGirderProperties
            .BottomChord.Value(Linear.mm) = 5.0
            .Diagonal.Value(Linear.mm) = 5.0
            .TopChord.Value(Linear.mm) = 8.0
            .Height.Value(Linear.mm) = 90.0
            .Type = ELatticeGirderType.E
        End With
        cBondProof.AssemblingGirderDistance.Value(Linear.mm) = 625.0
        With cBondProof.AdditionalLatticeGirderProperties
            .BottomChord.Value(Linear.mm) = 5.0
            .Diagonal.Value(Linear.mm) = 5.0
            .TopChord.Value(Linear.mm) = 8.0
            .Height.Value(Linear.mm) = 90.0
            .Type = ELatticeGirderType.E
        End With
        ' The BetaFactor assert of 1.5 depends on this choice of InputLoadIncreaseFactor for the
        ' inner perimeter.
        cHDBPosition.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor

        ' The model must be assigned before Start, since the calculation is read from the position
        ' set here.
        ViewController.Model = cHDBPosition
        Calculation.Start()

        ' Both casts throw if the strategy or its static calculation is of another type, so the
        ' test fails there rather than in an assert.
        Dim cStaticCalc = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' The calculation reports lengths in mm and forces in N, which is why 24 cm is expected as
        ' 240 and VEd is divided by 1000 to compare with 120 kN.
        Assert.AreEqual(120.0, cStaticCalc.VEd / 1000.0, 0.0001)
        Assert.AreEqual(1.5, cStaticCalc.BetaFactor, 0.0001)
        Assert.AreEqual(240.0, cStaticCalc.h, 0.0001)
        Assert.AreEqual(200.0, cStaticCalc.d, 0.0001)
        Assert.AreEqual(400.0, cStaticCalc.a, 0.0001)
        Assert.AreEqual(200.0, cStaticCalc.b, 0.0001)
        Assert.AreEqual(0.0, cStaticCalc.c, 0.0001)
        Assert.AreEqual(0.0, cStaticCalc.e, 0.0001)
        Assert.AreEqual(30.0, cStaticCalc.co, 0.0001)
        Assert.AreEqual(30.0, cStaticCalc.cu, 0.0001)
        Assert.AreEqual("C35/45", cStaticCalc.Concrete)
        Assert.AreEqual(0.72, cStaticCalc.roh, 0.0001)
        ' 1200 equals 2 · (400 + 200), the full rectangle around the column.
        Assert.AreEqual(1200.0, cStaticCalc.u0, 0.0001)
        Assert.AreEqual(1228.31853071796, cStaticCalc.u1, 0.0001)
        ' With d = 200 mm, 1 + √(200/200) gives 2.0.
        Assert.AreEqual(2.0, cStaticCalc.kappa, 0.0001)
        Assert.AreEqual(0.12, cStaticCalc.CRdc, 0.0001)
        ' 0.12 · 2 · (0.72 · 35)^(1/3) = 0.24 · 2.932 ≈ 0.7036 N/mm², using fck 35 from C35/45.
        Assert.AreEqual(0.703630660261554, cStaticCalc.vRdc1_m2, 0.0001)
        ' vmin = 0.035 · 2^1.5 · √35 ≈ 0.5857 N/mm², and multiplying by d = 200 gives 117.13 N/mm,
        ' the minimum per metre.
        Assert.AreEqual(117.132403714771, cStaticCalc.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(120.0, cStaticCalc.VEd / 1000.0, 0.0001)
        Assert.AreEqual(362.998683087843, cStaticCalc.VRdmax / 1000.0, 0.0001)
        Assert.AreEqual(0.585662018573853, cStaticCalc.vmin_m2, 0.0001)
        ' 1385.40 = 600 + 250π, the column sides plus a quarter circle of radius 500 mm.
        Assert.AreEqual(1385.39816339745, cStaticCalc.ua_req, 0.0001)
        Assert.AreEqual(200.0, cStaticCalc.ls_req, 0.0001)
        Assert.AreEqual(200.0, cStaticCalc.ls_prov, 0.0001)

        Assert.AreEqual(0.1, cStaticCalc.CRdc_a, 0.0001)

        Assert.AreEqual(0.586358883551295, cStaticCalc.vRdc_a_m2, 0.0001)
        Assert.AreEqual(117.132403714771, cStaticCalc.min_vRdc_m_a, 0.0001)
        ' 0.58636 · 1385.40 · 200 ≈ 162468 N, the outer perimeter resistance, asserted in kN.
        Assert.AreEqual(162.468104072748, cStaticCalc.VRdc_a / 1000.0, 0.0001)
        Assert.AreEqual(0.585662018573853, cStaticCalc.vmin_a_m2, 0.0001)
        Assert.AreEqual(0.39, cStaticCalc.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.39, cStaticCalc.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.39, cStaticCalc.MinRhoMomentsY, 0.0001)
        Assert.AreEqual(1, cStaticCalc.As_Req.Count)
        Assert.AreEqual(414, cStaticCalc.As_Req(0), 0.0001)
        Assert.AreEqual(1, cStaticCalc.AsReq.Count)
        Assert.AreEqual(414, cStaticCalc.AsReq(0), 0.0001)
        Assert.AreEqual(1, cStaticCalc.AsReqUaDelta1cm.Count)
        Assert.AreEqual(414, cStaticCalc.AsReqUaDelta1cm(0), 0.0001)

        ' The girders are listed in order of increasing Y; only the first sits in front of the
        ' column and carries diagonals.
        Assert.AreEqual(4, cStaticCalc.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(1, cStaticCalc.Arrangement.AsProv.Count)
        Assert.AreEqual(1096.87075057289, cStaticCalc.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(True, cStaticCalc.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, cStaticCalc.Arrangement.IsSuccess)
        Assert.AreEqual(True, cStaticCalc.Arrangement.IsSufficientReinforcement)
        Assert.AreEqual(200.0, cStaticCalc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' These zone limits match the Y base points of girders 1 and 2, at 170 and 270 mm.
        Assert.AreEqual(170, cStaticCalc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(270, cStaticCalc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.RectangularDk, cStaticCalc.InnerPerimeterType)
        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.RectangularDk, cStaticCalc.OuterPerimeterType)

        ' Every girder points along −X, in line with the horizontal FDB direction set above.
        Assert.AreEqual(-200.0, cStaticCalc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, cStaticCalc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, cStaticCalc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, cStaticCalc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(180.0, cStaticCalc.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(True, cStaticCalc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(True, cStaticCalc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400.0, cStaticCalc.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The 18 in the name matches the 180 mm height, and the trailing 40 is the length in cm.
        Assert.AreEqual("FDB 18 / 4 - 40", cStaticCalc.Arrangement.LatticeGirders(0).Name)

        Assert.AreEqual(150.0, cStaticCalc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(170.0, cStaticCalc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, cStaticCalc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, cStaticCalc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(180.0, cStaticCalc.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, cStaticCalc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, cStaticCalc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(800.0, cStaticCalc.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 18 / 4 - 80", cStaticCalc.Arrangement.LatticeGirders(1).Name)

        Assert.AreEqual(150.0, cStaticCalc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(270.0, cStaticCalc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, cStaticCalc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, cStaticCalc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(180.0, cStaticCalc.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, cStaticCalc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, cStaticCalc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(800.0, cStaticCalc.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 18 / 4 - 80", cStaticCalc.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(150.0, cStaticCalc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        ' 349.9999 and 350 both lie within the 0.0001 tolerance.
        Assert.AreEqual(349.9999, cStaticCalc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, cStaticCalc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, cStaticCalc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(180.0, cStaticCalc.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, cStaticCalc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, cStaticCalc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.0, cStaticCalc.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 18 / 4 - 40", cStaticCalc.Arrangement.LatticeGirders(3).Name)

        ' Results must implement IETAMultipleResults, and the list must hold at least three
        ' entries for the indexes used below.
        Dim cList = DirectCast(cHDBPosition.Results, IETAMultipleResults).BoundProofList
        Dim cBondProofValues = cList(0)
        'Ua
        Assert.AreEqual(300.0, cBondProofValues.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(150.0, cBondProofValues.b.Value(Linear.mm), 0.0001)
        ' u = 600 + (π/2) · lu = 600 + 150π = 1071.24 mm. uStart and uEnd use radii lu ∓ b/2, i.e.
        ' 225 and 375 mm, which gives 953.43 and 1189.05.
        Assert.AreEqual(1071.23889803847, cBondProofValues.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(953.429173528852, cBondProofValues.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1189.04862254809, cBondProofValues.uEnd.Value(Linear.mm), 0.0001)
        ' Au = b · u = 150 · 1071.24 mm² ≈ 0.16069 m².
        Assert.AreEqual(0.16068583470577, cBondProofValues.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.04884560674683, cBondProofValues.veda.Value(Distributedload.N_mm2), 0.0001)
        ' In every segment, stress times perimeter is 1000 N/mm: veda = 1000 / 953.43 = 1.0488,
        ' ved = 1000 / 1071.24 = 0.9335 and vede = 1000 / 1189.05 = 0.8410. The stresses therefore
        ' fall as the section moves outward.
        Assert.AreEqual(0.933498589185929, cBondProofValues.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.841008501281502, cBondProofValues.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m take the same values in all three segments, while
        ' vRd_sy_HDB changes from segment to segment.
        Assert.AreEqual(0.498666666666667, cBondProofValues.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.07865404565001, cBondProofValues.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, cBondProofValues.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, cBondProofValues.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, cBondProofValues.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, cBondProofValues.req_Distance_ZT.Value(Linear.mm), 0.0001)

        cBondProofValues = cList(1)
        ' lu = 450 = 300 + b, so this segment starts where the first ends: uStart equals the
        ' previous uEnd, and veda equals the previous vede, 0.8410.
        Assert.AreEqual(450.0, cBondProofValues.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(150.0, cBondProofValues.b.Value(Linear.mm), 0.0001)
        ' 600 + 225π = 1306.86 mm, and Au = 150 · 1306.86 mm² ≈ 0.19603 m².
        Assert.AreEqual(1306.8583470577, cBondProofValues.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1189.04862254809, cBondProofValues.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1424.66807156732, cBondProofValues.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.196028752058656, cBondProofValues.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.841008501281502, cBondProofValues.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.765193872963682, cBondProofValues.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.701917885265632, cBondProofValues.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.498666666666667, cBondProofValues.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The HDB share falls from 2.079 in the first segment to 0.171 here.
        Assert.AreEqual(0.170526162520093, cBondProofValues.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, cBondProofValues.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, cBondProofValues.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, cBondProofValues.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, cBondProofValues.req_Distance_ZT.Value(Linear.mm), 0.0001)


        cBondProofValues = cList(2)
        ' Because lu is 616.93 rather than 600, uStart uses radius 541.93 and gives 1451.26. This
        ' no longer meets the previous segment's uEnd of 1424.67.
        Assert.AreEqual(616.93, cBondProofValues.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(150.0, cBondProofValues.b.Value(Linear.mm), 0.0001)
        ' 600 + 308.465π = 1569.07 mm, and ved = 1000 / 1569.07 = 0.6373 N/mm².
        Assert.AreEqual(1569.07137788958, cBondProofValues.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1451.26165337996, cBondProofValues.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1686.88110239919, cBondProofValues.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.235360706683436, cBondProofValues.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.689055621135597, cBondProofValues.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.637319636373085, cBondProofValues.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.592810008113633, cBondProofValues.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.498666666666667, cBondProofValues.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' In this outermost segment the HDB share is zero. The required ZT values stay zero in all
        ' three segments.
        Assert.AreEqual(0.0, cBondProofValues.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, cBondProofValues.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, cBondProofValues.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, cBondProofValues.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, cBondProofValues.req_Distance_ZT.Value(Linear.mm), 0.0001)

    End Sub

End Class
