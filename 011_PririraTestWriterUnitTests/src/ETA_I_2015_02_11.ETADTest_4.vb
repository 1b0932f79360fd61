' Builds one punching-shear input model in code, runs the calculation on it, and checks
' intermediate results and the final lattice-girder layout against fixed expected numbers. The
' model is filled first, then assigned to ViewController.Model, and only then is Calculation.Start
' called. The static result is read afterwards by casting the calculation strategy, so that order
' must be kept. Inputs are entered in centimetres and kilonewtons, while the result object reports
' millimetres and newtons, so most expected values are ten or a thousand times their inputs. Every
' floating-point assert uses a tolerance of 0.0001, so the expected figures are pinned to that
' precision.
Imports Pririra.Contracts
Imports Pririra.Calculation.ETA
Imports SellaVia.Measurement
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts

Partial Public Class ETA_I_2015_02_11

    ''' <summary>
    ''' Compression case at a column flagged as an edge on its left and upper sides, with a 420 kN
    ''' load raised by 50 percent. It asserts perimeters, resistances, reinforcement areas and
    ''' sixteen placed girders.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_4()

        ' GENERAL TEST DATA
        ' -------------------------
        Dim hdb As New ProFi.Project.HDBPosition

        ' The design code string, unit case and product together decide which calculation runs;
        ' the cast after Calculation.Start throws InvalidCastException unless that run yields a
        ' CalculationEU as its static calculation.
        hdb.Common.DesignCode = "ETAD"
        hdb.Common.UnitCase = 4
        hdb.Common.Product = EProduct.Pririra

        hdb.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        hdb.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        hdb.Pririra.JointParallelToFDB = False
        hdb.Pririra.JointPerpendicularToFDB = False
        ' The 4 cm upper loop matches the middle number in every expected girder name, "FDB 19 / 4
        ' - ...".
        hdb.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        hdb.Pririra.VerificationOfShear = True
        hdb.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        hdb.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' Girder lengths are bounded by 40 and 80 cm here, and every expected girder length is
        ' 400, 600 or 800 mm, inside that range.
        hdb.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        hdb.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        hdb.Pririra.ArrangeFdbIIConstructively = False
        hdb.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        hdb.Pririra.ElementStaggering = False
        hdb.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        hdb.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        hdb.Pririra.JointWidth.Value(Linear.cm) = 4
        hdb.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        hdb.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        hdb.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        hdb.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        hdb.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        hdb.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        ' The 23 cm slab with 2 cm cover on both faces matches the expected girder height of 190
        ' mm, since 230 − 20 − 20 = 190; dm becomes d = 200 mm, which enters every resistance
        ' below.
        hdb.Geometry.Slab.h.Value(Linear.cm) = 23
        hdb.Geometry.Slab.dm.Value(Linear.cm) = 20

        hdb.Geometry.Column.a.Value(Linear.cm) = 80
        hdb.Geometry.Column.b.Value(Linear.cm) = 40
        hdb.Geometry.Column.c.Value(Linear.cm) = 0
        hdb.Geometry.Column.e.Value(Linear.cm) = 0
        ' Left and up are edges while right and down are not; the expected u1 = 800 + 400 + π·200
        ' holds only two column sides plus a quarter circle of radius 400 mm, not a full ring.
        hdb.Geometry.Column.IsEdgeLeft = True
        hdb.Geometry.Column.IsEdgeRight = False
        hdb.Geometry.Column.IsEdgeUp = True
        hdb.Geometry.Column.IsEdgeDown = False
        hdb.Geometry.Column.IsAutoInfluence = False
        hdb.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        hdb.Geometry.Slab.LX(Linear.cm) = 600
        hdb.Geometry.Slab.LY(Linear.cm) = 600

        hdb.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab

        ' Entered in kN, but the result stores newtons, which is why the asserts divide sta.VEd by
        ' 1000.
        hdb.Loads.StaticLoad.VEd.Value(Pointload.kN) = 420
        hdb.Loads.StaticLoad.LoadIncreasePercent = 50

        hdb.Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Ratio
        ' Rho is given as a percentage and comes back unchanged as roh 1.82. CType throws
        ' InvalidCastException if RhoProvider is any type other than rhoSimple.
        CType(hdb.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1.82
        hdb.Geometry.Slab.Co.Value(Linear.cm) = 2
        hdb.Geometry.Slab.Cu.Value(Linear.cm) = 2
        ' The 35 in "C35/45" is the fck that fits the expected vRdc and vmin values worked through
        ' below.
        hdb.Geometry.Slab.Concrete = "C35/45"

        hdb.Arrangement.AnchorChoice = "auto"
        hdb.Arrangement.Combinations.IsSpecialArrangement = False
        hdb.Arrangement.Combinations.ElementsArrangement = "auto"
        hdb.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Undefiniert
        ' With InputLoadIncreaseFactor selected, BetaFactor comes out as exactly 1 + 50/100 = 1.5
        ' from LoadIncreasePercent.
        hdb.Loads.StaticLoad.CalcOptions.GetCalcOption(Of ProFi.Project.IPerimeterOption).InnerOptions = ProFi.Project.ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor
        ' Start takes no arguments, so the model must be assigned before it runs.
        ViewController.Model = hdb
        Calculation.Start()

        ' Both casts must hold: the strategy must be a MultipleCalculation and its
        ' StaticCalculation a CalculationEU, or the test throws before the first assert.
        Dim sta As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' TEST
        ' ----------
        ' maximum shear force 
        ' maximum shear force
        Assert.AreEqual(420.0, sta.VEd / 1000.0, 0.0001)
        ' 1 + 50/100 = 1.5; β·VEd = 1.5 · 420 = 630 kN is the design load compared with VRdmax
        ' below.
        Assert.AreEqual(1.5, sta.BetaFactor, 0.0001)
        ' geometry
        Assert.AreEqual(230.0, sta.h, 0.0001)
        Assert.AreEqual(200.0, sta.d, 0.0001)
        Assert.AreEqual(800.0, sta.a, 0.0001)
        Assert.AreEqual(400.0, sta.b, 0.0001)
        Assert.AreEqual(0.0, sta.c, 0.0001)
        Assert.AreEqual(0.0, sta.e, 0.0001)
        Assert.AreEqual(20.0, sta.co, 0.0001)
        Assert.AreEqual(20.0, sta.cu, 0.0001)
        ' material parameters
        Assert.AreEqual("C35/45", sta.Concrete)
        Assert.AreEqual(1.82, sta.roh, 0.0001)
        ' critical perimeter
        Assert.AreEqual(2400.0, sta.u0, 0.0001)
        ' u0 is 2·(800 + 400) = 2400 mm; u1 is 800 + 400 + π·200 = 1200 + 628.3185 = 1828.3185 mm.
        Assert.AreEqual(1828.31853071796, sta.u1, 0.0001)
        ' verification of the punching shear resistance vRdc around column
        ' k - factor
        Assert.AreEqual(2.0, sta.kappa, 0.0001)
        ' Effective concrete stregth for punching shear
        Assert.AreEqual(0.12, sta.CRdc, 0.0001)
        ' calculation of punching shear resistance
        Assert.AreEqual(0.958497650127345, sta.vRdc1_m2, 0.0001)
        ' The expected values fit kappa = 1 + √(200/200) = 2 and vRdc1 = 0.12 · 2 · (1.82 ·
        ' 35)^(1/3) = 0.24 · 3.99374 = 0.958498. min_vRdc_m_crit is vmin · d = 0.585662 · 200 =
        ' 117.1324.
        Assert.AreEqual(117.132403714771, sta.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(420.0, sta.VEd / 1000.0, 0.0001)
        ' VRdmax is 2.1 · vRdc1 · u1 · d = 2.1 · 0.958498 · 1828.3185 · 200 ≈ 736,024 N. The
        ' design load of 630 kN stays below it.
        Assert.AreEqual(736.024386458526, sta.VRdmax / 1000.0, 0.0001)
        ' 0.035 · 2^1.5 · √35 = 0.035 · 2.828427 · 5.916080 = 0.585662. The same value reappears
        ' at perimeter a, because k, d and fck do not change.
        Assert.AreEqual(0.585662018573853, sta.vmin_m2, 0.0001)
        ' calculation of the required perimeter
        Assert.AreEqual(2892.02709810656, sta.ua_req, 0.0001)
        ' ls_req and ua_req are tied: 800 + 400 + (π/2)·(777.1775 + 1.5·200) = 1200 + 1692.03 =
        ' 2892.03 mm, a quarter arc placed 1.5·d beyond the girder zone.
        Assert.AreEqual(777.177476882935, sta.ls_req, 0.0001)
        ' The provided length equals the required one exactly, and the arrangement's ls_prov
        ' asserted later carries the same figure.
        Assert.AreEqual(777.177476882935, sta.ls_prov, 0.0001)
        ' verification of the punching shear resistance vRdc at perimeter a
        Assert.AreEqual(0.1, sta.CRdc_a, 0.0001)
        ' 0.1 · 2 · 3.99374 = 0.798748. It is lower than vRdc1 only because CRdc_a is 0.1 instead
        ' of 0.12.
        Assert.AreEqual(0.798748041772787, sta.vRdc_a_m2, 0.0001)
        Assert.AreEqual(117.132403714771, sta.min_vRdc_m_a, 0.0001)
        ' 0.798748 · 2892.027 · 200 ≈ 462,000 N, which is 1.1 times the 420 kN VEd.
        Assert.AreEqual(462.000088584058, sta.VRdc_a / 1000.0, 0.0001)
        Assert.AreEqual(0.585662018573853, sta.vmin_a_m2, 0.0001)
        ' minimum reinforcement
        Assert.AreEqual(1.35, sta.MinRhoMoments, 0.0001)
        Assert.AreEqual(1.35, sta.MinRhoMomentsX, 0.0001)
        ' Expected equal in both directions, so X and Y give the same minimum ratio.
        Assert.AreEqual(1.35, sta.MinRhoMomentsY, 0.0001)
        ' Five required areas. The first is twice each of the next three (2 · 724.5 = 1449), and
        ' the last, 493.517, is the smallest.
        Assert.AreEqual(5, sta.As_Req.Count)
        Assert.AreEqual(1449.0, sta.As_Req(0), 0.0001)
        Assert.AreEqual(724.5, sta.As_Req(1), 0.0001)
        Assert.AreEqual(724.5, sta.As_Req(2), 0.0001)
        Assert.AreEqual(724.5, sta.As_Req(3), 0.0001)
        Assert.AreEqual(493.517213344574, sta.As_Req(4), 0.0001)
        ' AsReq is expected to hold exactly the same five values as As_Req, in the same order.
        Assert.AreEqual(5, sta.AsReq.Count)
        Assert.AreEqual(1449.0, sta.AsReq(0), 0.0001)
        Assert.AreEqual(724.5, sta.AsReq(1), 0.0001)
        Assert.AreEqual(724.5, sta.AsReq(2), 0.0001)
        Assert.AreEqual(724.5, sta.AsReq(3), 0.0001)
        Assert.AreEqual(493.517213344574, sta.AsReq(4), 0.0001)
        Assert.AreEqual(5, sta.AsReqUaDelta1cm.Count)
        ' Starts at As_Req(4) = 493.517, and each following entry is 48.3 mm² larger than the one
        ' before it.
        Assert.AreEqual(493.517213344574, sta.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(541.817213344574, sta.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(590.117213344574, sta.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(638.417213344574, sta.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(686.717213344574, sta.AsReqUaDelta1cm(4), 0.0001)
        ' resulting arrangement
        Assert.AreEqual(16, sta.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(5, sta.Arrangement.AsProv.Count)
        ' Each provided area meets its required one: 2173.6 ≥ 1449, 1165.6 ≥ 724.5, 724.54 ≥
        ' 724.5, 1070.97 ≥ 724.5 and 661.54 ≥ 493.52. The third margin is only 0.04 mm², so a
        ' small layout change there would flip IsSufficientReinforcement.
        Assert.AreEqual(2173.62364959496, sta.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(1165.64927801768, sta.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(724.541216531652, sta.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(1070.97276980085, sta.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(661.542818308072, sta.Arrangement.AsProv(4), 0.0001)
        ' Girder rows sit at Y = 135, 0, −135, −270, −370, −520, −670, −820 and −962.18 mm.
        ' Neighbouring rows are at most 150 mm apart, well under MaxDistanceZoneD.
        Assert.AreEqual(True, sta.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, sta.Arrangement.IsSuccess)
        Assert.AreEqual(True, sta.Arrangement.IsSufficientReinforcement)
        ' Arrangement.ls_prov is a unit-carrying quantity rather than a plain double, so it is
        ' read in millimetres.
        Assert.AreEqual(777.177476882935, sta.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' 135 mm is also the Y offset of the two outer front-of-column rows (135 and −135).
        ' 299.9999 lies within tolerance of 1.5 · d = 300.
        Assert.AreEqual(135.0, sta.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(299.9999, sta.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.RectangularDk, sta.InnerPerimeterType)
        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.RectangularDk, sta.OuterPerimeterType)

        'FDB 40
        Assert.AreEqual(400.0, sta.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(135.0, sta.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(True, sta.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(True, sta.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400.0, sta.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' The name ends in the length in centimetres (400 mm gives 40). The 19 matches the 190 mm
        ' height in centimetres.
        Assert.AreEqual("FDB 19 / 4 - 40", sta.Arrangement.LatticeGirders(0).Name)

        ' This girder runs from X = 400 to 1000 on the Y = 0 axis, and the next one continues from
        ' 1000 to 1400.
        Assert.AreEqual(400.0, sta.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(True, sta.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(True, sta.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600.0, sta.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 60", sta.Arrangement.LatticeGirders(1).Name)

        Assert.AreEqual(1000.0, sta.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(True, sta.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(True, sta.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(400.0, sta.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", sta.Arrangement.LatticeGirders(2).Name)

        ' The expected 399.9999 keeps a rounding residue. With the 0.0001 tolerance, the computed
        ' X must lie between 399.9998 and 400.0000.
        Assert.AreEqual(399.9999, sta.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-135.0, sta.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(True, sta.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(True, sta.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.0, sta.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", sta.Arrangement.LatticeGirders(3).Name)

        'FDB60
        Assert.AreEqual(-360.0, sta.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-270.0, sta.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, sta.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 60", sta.Arrangement.LatticeGirders(4).Name)

        Assert.AreEqual(240.0, sta.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-270.0, sta.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600.0, sta.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 60", sta.Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(840.0, sta.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-270.0, sta.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, sta.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 60", sta.Arrangement.LatticeGirders(6).Name)

        'FDB 80
        Assert.AreEqual(-360.0, sta.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-370.0, sta.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(800.0, sta.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 80", sta.Arrangement.LatticeGirders(7).Name)

        Assert.AreEqual(440.0, sta.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-370.0, sta.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400.0, sta.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", sta.Arrangement.LatticeGirders(8).Name)

        'FDB 60
        Assert.AreEqual(-360.0, sta.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-520.0, sta.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600.0, sta.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 60", sta.Arrangement.LatticeGirders(9).Name)

        Assert.AreEqual(240.0, sta.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-520.0, sta.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(600.0, sta.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 60", sta.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(840.0, sta.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-520.0, sta.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600.0, sta.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 60", sta.Arrangement.LatticeGirders(11).Name)

        'FDB 40
        Assert.AreEqual(-160.0, sta.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-670.0, sta.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400.0, sta.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", sta.Arrangement.LatticeGirders(12).Name)

        ' Row Y ≈ −820 holds two 800 mm girders, −360 to 440 and 440 to 1240. The .0001 residues
        ' in the expected coordinates must be kept.
        Assert.AreEqual(-360.0001, sta.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-819.9999, sta.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(800.0, sta.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 80", sta.Arrangement.LatticeGirders(13).Name)

        Assert.AreEqual(439.9999, sta.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-819.9999, sta.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(800.0, sta.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 80", sta.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(-160.0001, sta.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        ' The last row's offset, 962.1774, equals ls_prov 777.1775 plus 185 mm. It is the only row
        ' not on a round value, and 142.18 mm from the previous row.
        Assert.AreEqual(-962.1774, sta.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, sta.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0.0, sta.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(190.0, sta.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, sta.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400.0, sta.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 19 / 4 - 40", sta.Arrangement.LatticeGirders(15).Name)

    End Sub

End Class
