Imports System.Collections.Generic
Imports System.Linq
Imports Pririra.Calculation
Imports Pririra.Calculation.ETA
Imports Pririra.Common
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports ProFi.Common
Imports ProFi.Project
Imports ProFi.Contracts
Imports System.Math
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Partial Public Class ETA_I_2015_02_11
    ''' <summary>
    ''' Edge column of 400 × 200 mm with only the top edge free, under a 29 cm slab with d = 26 cm,
    ''' C25/30, and VEd = 500 kN raised by 40 %. One full run pins resistances, required and
    ''' provided steel, the 20-girder layout and seven bond proof strips, and every expected value
    ''' follows from these inputs.
    ''' </summary>
    <TestMethod, TestCategory("FDB II")>
    Public Sub ETADTest_2()
        ' The model object that receives every input set below and, once the run is done, carries
        ' the Results that the bond proof section reads at the end of the test.
        Dim baseItem_2 As New HDBPosition
        ' Every expected number in this test belongs to this design code, unit case and product
        ' together. If any of the three changes, the whole block of values must be worked out
        ' again.
        baseItem_2.Common.DesignCode = "ETAD"
        baseItem_2.Common.UnitCase = 2
        baseItem_2.Common.Product = EProduct.Pririra
        ' All 20 girders expected below have Direction.X = 0, so the layout assertions depend on
        ' this direction setting staying as it is.
        baseItem_2.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        baseItem_2.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        baseItem_2.Pririra.JointParallelToFDB = False
        baseItem_2.Pririra.JointPerpendicularToFDB = False
        ' Lengths are written through a unit indexer, so 4.0 here means centimetres. The
        ' calculation reports lengths in millimetres, which is why the assertions read values such
        ' as 290 and 260.
        baseItem_2.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4.0#
        baseItem_2.Pririra.VerificationOfShear = True
        baseItem_2.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9#
        baseItem_2.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0
        ' These bounds fit the layout, which uses only 400, 600 and 800 mm pieces.
        baseItem_2.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0#
        ' Runs longer than 80 cm come out split into pieces. Items 8 and 9 give 600 + 400 = 1000
        ' mm, and items 5 and 6 give 800 + 400 = 1200 mm, which fits this upper bound.
        baseItem_2.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0#
        baseItem_2.Pririra.ArrangeFdbIIConstructively = False
        baseItem_2.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        ' In line with no staggering, every first piece beside the column starts at Y = 60 and
        ' every front piece starts at Y = −100, on both sides of X = 0.
        baseItem_2.Pririra.ElementStaggering = False
        baseItem_2.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        baseItem_2.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
        baseItem_2.Pririra.JointWidth.Value(Linear.cm) = 4.0
        baseItem_2.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
        baseItem_2.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual
        ' Both yield strengths are 500 N/mm². The steel and girder resistances asserted in the
        ' bond proof strips are the values expected for these inputs.
        baseItem_2.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500.0#
        baseItem_2.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500.0#
        baseItem_2.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8.0#
        baseItem_2.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12.0#
        baseItem_2.Geometry.Slab.h.Value(Linear.cm) = 29.0
        baseItem_2.Geometry.Slab.dm.Value(Linear.cm) = 26.0
        ' Converted, these are 400 and 200 mm. The sum a + 2b = 800 is the straight part of every
        ' perimeter in this test. For example, each bond proof strip has u = 800 + π · lu.
        baseItem_2.Geometry.Column.a.Value(Linear.cm) = 40.0
        baseItem_2.Geometry.Column.b.Value(Linear.cm) = 20.0
        baseItem_2.Geometry.Column.c.Value(Linear.cm) = 0.0
        baseItem_2.Geometry.Column.e.Value(Linear.cm) = 0.0
        baseItem_2.Geometry.Column.IsEdgeLeft = False
        baseItem_2.Geometry.Column.IsEdgeRight = False
        ' Only the top edge is set, and the expected u1 fits an edge shape of a + 2b plus a half
        ' round: 400 + 2·200 + π·2·260 ≈ 2433.63 mm.
        baseItem_2.Geometry.Column.IsEdgeUp = True
        baseItem_2.Geometry.Column.IsEdgeDown = False
        baseItem_2.Geometry.Column.IsAutoInfluence = False
        baseItem_2.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0
        ' Slab spans of 800 cm, that is 8000 mm, lie far outside the outermost expected girder at
        ' X = ±1086 mm.
        baseItem_2.Geometry.Slab.LX(Linear.cm) = 800.0
        baseItem_2.Geometry.Slab.LY(Linear.cm) = 800.0
        baseItem_2.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
        baseItem_2.Loads.StaticLoad.VEd.Value(Pointload.kN) = 500.0
        baseItem_2.Loads.StaticLoad.LoadIncreasePercent = 40 '  Faktor 1,3 --> 30% + 10% FDB II 
        baseItem_2.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The DirectCast throws InvalidCastException unless the provider in place after choosing
        ' Simple is a rhoSimple, so the option line has to come first.
        Dim rhoProvider = DirectCast(baseItem_2.Geometry.Slab.RhoProvider, rhoSimple)
        ' Rho is a percentage; the shear resistance uses 0.523 · 25 = 13.075 as 100·ρ·fck.
        rhoProvider.Rho = 0.523
        ' Covers of 2 cm top and bottom come back as 20 mm. With h = 290 mm they leave 290 − 20 −
        ' 20 = 250 mm, the height every girder is expected to have.
        baseItem_2.Geometry.Slab.Co.Value(Linear.cm) = 2
        baseItem_2.Geometry.Slab.Cu.Value(Linear.cm) = 2
        ' The 25 in the class name is the fck that appears in the resistances asserted below.
        baseItem_2.Geometry.Slab.Concrete = "C25/30"
        ' Anchors and element arrangement are left on auto and Art is left undefined, so the
        ' 20-girder layout asserted below is chosen by the run itself.
        baseItem_2.Arrangement.AnchorChoice = "auto"
        baseItem_2.Arrangement.Combinations.IsSpecialArrangement = False
        baseItem_2.Arrangement.Combinations.ElementsArrangement = "auto"
        baseItem_2.Arrangement.Art = HDBArt.Undefiniert

        ' The bond proof inputs hang off baseItem_2.Pririra; this local variable only shortens the
        ' writes that follow.
        Dim OutData_2 = baseItem_2.Pririra.BondProof
        OutData_2.DeductibleLoad.Value(Distributedload.kN_m2) = 0.0
        ' The assembling and additional girders get identical properties: chords of 5 and 8 mm,
        ' diagonal 5 mm, height 90 mm and type E. The girder distance between them is 625 mm.
        With OutData_2.AssemblingLatticeGirderProperties
            .BottomChord.Value(Linear.mm) = 5.0
            .Diagonal.Value(Linear.mm) = 5.0
            .TopChord.Value(Linear.mm) = 8.0
            .Height.Value(Linear.mm) = 90.0
            .Type = ELatticeGirderType.E
        End With
        OutData_2.AssemblingGirderDistance.Value(Linear.mm) = 625.0
        With OutData_2.AdditionalLatticeGirderProperties
            .BottomChord.Value(Linear.mm) = 5.0
            .Diagonal.Value(Linear.mm) = 5.0
            .TopChord.Value(Linear.mm) = 8.0
            .Height.Value(Linear.mm) = 90.0
            .Type = ELatticeGirderType.E
        End With
        ' With InnerOptions left undef, the test expects Perimeter_2 for both inner and outer
        ' perimeter types.
        baseItem_2.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor

        ' Every input, including the bond proof settings and the perimeter option, has to be in
        ' place before Start; the assertions read only what that run produced.
        ViewController.Model = baseItem_2
        Calculation.Start()
        ' Both DirectCasts throw InvalidCastException if the strategy is not a MultipleCalculation
        ' or its static part is not a CalculationEU.
        Dim cal2 As Pririra.Calculation.ETA.CalculationEU = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)

        ' cal2.VEd is in N, so 500 kN reads 500000. Dividing before comparing makes the 0.0001
        ' tolerance 0.1 N.
        Assert.AreEqual(500.0R, cal2.VEd / 1000, 0.0001)                                          ' in kN
        ' 1 + 40 / 100 from LoadIncreasePercent.
        Assert.AreEqual(1.4R, cal2.BetaFactor, 0.0001)
        ' Inputs given in cm come back in mm: h 29 cm gives 290, and dm 26 cm gives d 260.
        Assert.AreEqual(290.0R, cal2.h, 0.0001)                                              ' in mm
        ' d is checked on its own because much of what follows is derived from 260. The perimeter
        ' u1 uses 2·d, kappa uses 200/d, and the strip width b is 195 = 0.75·d.
        Assert.AreEqual(260.0R, cal2.d, 0.0001)                                              ' in mm
        Assert.AreEqual(400.0R, cal2.a, 0.0001)                                              ' in mm
        Assert.AreEqual(200.0R, cal2.b, 0.0001)                                              ' in mm
        ' c and e were entered as 0 and are expected to come back unchanged in mm.
        Assert.AreEqual(0.0R, cal2.c, 0.0001)                                               ' in mm
        Assert.AreEqual(0.0R, cal2.e, 0.0001)                                               ' in mm
        Assert.AreEqual(20.0R, cal2.co, 0.0001)                                             ' in mm
        Assert.AreEqual(20.0R, cal2.cu, 0.0001)                                             ' in mm
        Assert.AreEqual("C25/30", cal2.Concrete)
        ' The value comes back as entered: still a percentage and not divided by 100.
        Assert.AreEqual(0.523R, cal2.roh, 0.0001)
        ' 2 · (400 + 200) = 1200, the full column perimeter even with the edge set.
        Assert.AreEqual(1200.0R, cal2.u0, 0.0001)
        ' The tolerance is absolute. Rounding π to five decimals would already miss by about 520 ·
        ' 2.65e-6 ≈ 0.0014 mm, so the π term has to be carried at full precision.
        Assert.AreEqual(2433.62817986669R, cal2.u1, 0.0001)
        ' 1 + √(200 / 260) ≈ 1.87706.
        Assert.AreEqual(1.87705801930703R, cal2.kappa, 0.0001)
        Assert.AreEqual(0.12R, cal2.CRdc, 0.0001)
        ' 0.12 · 1.87706 · 13.075^(1/3) ≈ 0.53065 N/mm².
        Assert.AreEqual(0.530647564504404R, cal2.vRdc1_m2, 0.0001)
        ' This is vmin_m2 · d = 0.450044 · 260 ≈ 117.011; the outer check expects the same floor.
        Assert.AreEqual(117.011337011238R, cal2.min_vRdc_m_crit, 0.0001)
        ' This repeats the VEd check above. At the inner perimeter, vRdc1_m2 · d = 0.530648 · 260
        ' ≈ 137.97 N/mm, which is above the 117.011 floor, unlike the outer check further down.
        Assert.AreEqual(500.0R, cal2.VEd / 1000, 0.0001)                                          ' in kN
        ' Matches 2.1 · vRdc1_m2 · u1 · d = 2.1 · 0.530648 · 2433.628 · 260 N, which stays above
        ' β·VEd = 1.4 · 500 = 700 kN by about 5 kN.
        Assert.AreEqual(705.103781139328R, cal2.VRdmax / 1000, 0.0001)                                     ' in kN
        ' 0.035 · 1.87706^1.5 · √25 ≈ 0.45004 N/mm².
        Assert.AreEqual(0.450043603889378R, cal2.vmin_m2, 0.0001)
        ' Consistent with ua = 400 + 2·200 + π·(ls_req + 1.5·d) = 800 + π·(851.536 + 390) ≈
        ' 4700.40 mm.
        Assert.AreEqual(4700.39972441796R, cal2.ua_req, 0.0001)                                        ' in mm
        ' This feeds ua_req above: a change of 1 mm here moves ua_req by π ≈ 3.14 mm.
        Assert.AreEqual(851.535513401031R, cal2.ls_req, 0.0001)                                        ' in mm
        ' The provided length is expected to equal the required one exactly.
        Assert.AreEqual(851.535513401031R, cal2.ls_prov, 0.0001)
        ' The ratio to CRdc is 0.1 / 0.12 = 5/6. vRdc_a_m2 keeps that ratio: 0.530648 · 5/6 ≈
        ' 0.442206.
        Assert.AreEqual(0.1R, cal2.CRdc_a, 0.0001)
        ' 0.1 · 1.87706 · 13.075^(1/3) ≈ 0.44221 N/mm².
        Assert.AreEqual(0.44220630375367R, cal2.vRdc_a_m2, 0.0001)
        ' vRdc_a_m2 · d = 0.442206 · 260 ≈ 114.97 N/mm falls below this floor of 117.011. The
        ' floor therefore governs the outer resistance: 117.011 · 4700.40 ≈ 550.0 kN, which is
        ' what VRdc_a is expected to be.
        Assert.AreEqual(117.011337011238R, cal2.min_vRdc_m_a, 0.0001)
        ' 549.99995 kN lies within the 0.0001 tolerance of 550 = 1.1 · 500 kN, so almost any drift
        ' in ua_req fails here.
        Assert.AreEqual(549.999953698932R, cal2.VRdc_a / 1000, 0.0001)                                     ' in kN
        ' This is the same as vmin_m2, so min_vRdc_m_a = 0.450044 · 260 matches min_vRdc_m_crit.
        Assert.AreEqual(0.450043603889378R, cal2.vmin_a_m2, 0.0001)
        ' The geometric mean of the X and Y minima: √(0.48 · 0.24) ≈ 0.33941.
        Assert.AreEqual(0.339411254969543R, cal2.MinRhoMoments, 0.0001)
        ' The X minimum is twice the Y minimum.
        Assert.AreEqual(0.48R, cal2.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.24R, cal2.MinRhoMomentsY, 0.0001)
        ' Entries 1 and 2 are half of entry 0 (805 = 1610 / 2); entry 3 equals the first
        ' AsReqUaDelta1cm value.
        Assert.AreEqual(4, cal2.As_Req.Count)
        Assert.AreEqual(1610.0R, cal2.As_Req.Item(0), 0.0001)                                    ' in mm
        Assert.AreEqual(805.0R, cal2.As_Req.Item(1), 0.0001)                                     ' in mm
        Assert.AreEqual(805.0R, cal2.As_Req.Item(2), 0.0001)                                     ' in mm
        Assert.AreEqual(697.813273270925R, cal2.As_Req.Item(3), 0.0001)                                    ' in mm
        ' AsReq is expected to match As_Req entry by entry.
        Assert.AreEqual(4, cal2.AsReq.Count)
        Assert.AreEqual(1610.0R, cal2.AsReq.Item(0), 0.0001)                                     ' in mm
        Assert.AreEqual(805.0R, cal2.AsReq.Item(1), 0.0001)                                      ' in mm
        Assert.AreEqual(805.0R, cal2.AsReq.Item(2), 0.0001)                                      ' in mm
        Assert.AreEqual(697.813273270925R, cal2.AsReq.Item(3), 0.0001)                                     ' in mm
        ' Each entry adds 41.282 to the one before: 697.813, 739.095, 780.377.
        Assert.AreEqual(3, cal2.AsReqUaDelta1cm.Count)
        Assert.AreEqual(697.813273270925R, cal2.AsReqUaDelta1cm.Item(0), 0.0001)                           ' in mm
        Assert.AreEqual(739.095324552976R, cal2.AsReqUaDelta1cm.Item(1), 0.0001)                           ' in mm
        Assert.AreEqual(780.377375835027R, cal2.AsReqUaDelta1cm.Item(2), 0.0001)                           ' in mm
        ' 20 girders in ten mirror pairs across X = 0; each pair shares Y, length and name with X
        ' negated.
        Assert.AreEqual(20, cal2.Arrangement.LatticeGirders.Count)
        ' Each provided value covers its As_Req entry (1982.5 ≥ 1610, 1602.9 ≥ 805, 1223.3 ≥
        ' 697.8), in line with IsSufficientReinforcement. Consecutive entries differ by 379.613.
        Assert.AreEqual(4, cal2.Arrangement.AsProv.Count)
        ' The margins over As_Req are 372.50, 797.88, 797.88 and 525.46. The smallest margin
        ' belongs to entry 0.
        Assert.AreEqual(1982.49593013395R, cal2.Arrangement.AsProv.Item(0), 0.0001)
        Assert.AreEqual(1602.88249981493R, cal2.Arrangement.AsProv.Item(1), 0.0001)
        Assert.AreEqual(1602.88249981493R, cal2.Arrangement.AsProv.Item(2), 0.0001)
        Assert.AreEqual(1223.2690694959R, cal2.Arrangement.AsProv.Item(3), 0.0001)
        Assert.AreEqual(True, cal2.Arrangement.IsAllowableDistanceMaintained)
        ' The layout passes this test only when IsSuccess and both flags around it are True.
        Assert.AreEqual(True, cal2.Arrangement.IsSuccess)
        Assert.AreEqual(True, cal2.Arrangement.IsSufficientReinforcement)
        ' The arrangement's ls_prov is a quantity read back through Value(Linear.mm). It is
        ' expected to match both cal2.ls_prov and ls_req.
        Assert.AreEqual(851.535513401031R, cal2.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' 194 equals the gap between the two front lines at X = ±97, and also the gap from ±97 out
        ' to ±291.
        Assert.AreEqual(194.0R, cal2.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' 390 = 1.5 · d.
        Assert.AreEqual(390.0R, cal2.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        ' The inner and outer perimeters are expected to share one type.
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, cal2.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, cal2.OuterPerimeterType)
        ' Items are ordered by X ascending, and by Y descending where X repeats, so the indices
        ' below depend on that order.
        Assert.AreEqual(-1086.0R, cal2.Arrangement.LatticeGirders.Item(0).BasePoint.X, 0.0001)
        ' Y = 60 is the start of every first piece on a line that is not in front of the column.
        Assert.AreEqual(60.0R, cal2.Arrangement.LatticeGirders.Item(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(0).Direction.X, 0.0001)
        ' ParallelToY gives every girder the direction (0, −1).
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(0).Direction.Y, 0.0001)
        ' Every girder has height 250 mm, which the name carries as 25.
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(0).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(0).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(0).IsIncludingDiagonals)
        ' With direction (0, −1), this 400 mm piece runs from Y = 60 down to 60 − 400 = −340.
        Assert.AreEqual(400.0R, cal2.Arrangement.LatticeGirders.Item(0).Length, 0.0001)
        ' The name ends in the length in cm, so 400 mm gives "- 40"; a length change must change
        ' the name too.
        Assert.AreEqual("FDB 25 / 4 - 40", cal2.Arrangement.LatticeGirders.Item(0).Name)
        ' This is 80 mm right of item 0. From here the X lines step 195, 195, 195, 130 and 194 mm
        ' to the front girders at −97.
        Assert.AreEqual(-1006.0R, cal2.Arrangement.LatticeGirders.Item(1).BasePoint.X, 0.0001)
        Assert.AreEqual(60.0R, cal2.Arrangement.LatticeGirders.Item(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(1).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(1).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(1).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(1).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0R, cal2.Arrangement.LatticeGirders.Item(1).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 40", cal2.Arrangement.LatticeGirders.Item(1).Name)
        ' Items 2 and 3 sit end to end: 60 − 600 = −540 is where item 3 starts. The same holds for
        ' items 5/6 and 8/9 and their mirrors.
        Assert.AreEqual(-811.0R, cal2.Arrangement.LatticeGirders.Item(2).BasePoint.X, 0.0001)
        Assert.AreEqual(60.0R, cal2.Arrangement.LatticeGirders.Item(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(2).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(2).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(2).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(2).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0R, cal2.Arrangement.LatticeGirders.Item(2).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 60", cal2.Arrangement.LatticeGirders.Item(2).Name)
        ' It starts where item 2 ends and, at 400 mm long, ends at −540 − 400 = −940.
        Assert.AreEqual(-811.0R, cal2.Arrangement.LatticeGirders.Item(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-540.0R, cal2.Arrangement.LatticeGirders.Item(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(3).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(3).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(3).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(3).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(3).IsIncludingDiagonals)
        Assert.AreEqual(400.0R, cal2.Arrangement.LatticeGirders.Item(3).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 40", cal2.Arrangement.LatticeGirders.Item(3).Name)
        ' The X is −811 + 195, and the line holds a single 400 mm piece from Y = 60 to −340.
        Assert.AreEqual(-616.0R, cal2.Arrangement.LatticeGirders.Item(4).BasePoint.X, 0.0001)
        Assert.AreEqual(60.0R, cal2.Arrangement.LatticeGirders.Item(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(4).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(4).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(4).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(4).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(4).IsIncludingDiagonals)
        Assert.AreEqual(400.0R, cal2.Arrangement.LatticeGirders.Item(4).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 40", cal2.Arrangement.LatticeGirders.Item(4).Name)
        ' The line at X = −421 carries 800 + 400 mm. Item 5 runs to 60 − 800 = −740, where item 6
        ' begins.
        Assert.AreEqual(-421.0R, cal2.Arrangement.LatticeGirders.Item(5).BasePoint.X, 0.0001)
        Assert.AreEqual(60.0R, cal2.Arrangement.LatticeGirders.Item(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(5).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(5).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(5).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(5).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(5).IsIncludingDiagonals)
        Assert.AreEqual(800.0R, cal2.Arrangement.LatticeGirders.Item(5).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 80", cal2.Arrangement.LatticeGirders.Item(5).Name)
        ' It ends at −740 − 400 = −1140, the lowest end of any girder in the layout.
        Assert.AreEqual(-421.0R, cal2.Arrangement.LatticeGirders.Item(6).BasePoint.X, 0.0001)
        Assert.AreEqual(-740.0R, cal2.Arrangement.LatticeGirders.Item(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(6).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(6).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(6).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(6).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(6).IsIncludingDiagonals)
        Assert.AreEqual(400.0R, cal2.Arrangement.LatticeGirders.Item(6).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 40", cal2.Arrangement.LatticeGirders.Item(6).Name)
        ' This is 130 mm from X = −421, the only 130 mm step in the layout. The line holds one 800
        ' mm piece ending at −740.
        Assert.AreEqual(-291.0R, cal2.Arrangement.LatticeGirders.Item(7).BasePoint.X, 0.0001)
        Assert.AreEqual(60.0R, cal2.Arrangement.LatticeGirders.Item(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(7).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(7).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(7).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(7).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(7).IsIncludingDiagonals)
        Assert.AreEqual(800.0R, cal2.Arrangement.LatticeGirders.Item(7).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 80", cal2.Arrangement.LatticeGirders.Item(7).Name)
        ' Only the four girders at X = ±97 start at Y = −100 = −b/2, with DistanceToFaceOfColumn
        ' 0. Only these are in front of the column and include diagonals.
        Assert.AreEqual(-97.0R, cal2.Arrangement.LatticeGirders.Item(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-100.0R, cal2.Arrangement.LatticeGirders.Item(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(8).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(8).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(8).Height, 0.0001)
        Assert.AreEqual(True, cal2.Arrangement.LatticeGirders.Item(8).IsFrontOfColumn)
        Assert.AreEqual(True, cal2.Arrangement.LatticeGirders.Item(8).IsIncludingDiagonals)
        Assert.AreEqual(600.0R, cal2.Arrangement.LatticeGirders.Item(8).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 60", cal2.Arrangement.LatticeGirders.Item(8).Name)
        ' It starts at −100 − 600 = −700 and ends at −1100.
        Assert.AreEqual(-97.0R, cal2.Arrangement.LatticeGirders.Item(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-700.0R, cal2.Arrangement.LatticeGirders.Item(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(9).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(9).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(9).Height, 0.0001)
        Assert.AreEqual(True, cal2.Arrangement.LatticeGirders.Item(9).IsFrontOfColumn)
        Assert.AreEqual(True, cal2.Arrangement.LatticeGirders.Item(9).IsIncludingDiagonals)
        Assert.AreEqual(400.0R, cal2.Arrangement.LatticeGirders.Item(9).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 40", cal2.Arrangement.LatticeGirders.Item(9).Name)
        ' This is the mirror of item 8, and from here on every item mirrors one of items 0 to 9.
        Assert.AreEqual(97.0R, cal2.Arrangement.LatticeGirders.Item(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-100.0R, cal2.Arrangement.LatticeGirders.Item(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(10).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(10).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(10).Height, 0.0001)
        Assert.AreEqual(True, cal2.Arrangement.LatticeGirders.Item(10).IsFrontOfColumn)
        Assert.AreEqual(True, cal2.Arrangement.LatticeGirders.Item(10).IsIncludingDiagonals)
        Assert.AreEqual(600.0R, cal2.Arrangement.LatticeGirders.Item(10).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 60", cal2.Arrangement.LatticeGirders.Item(10).Name)
        Assert.AreEqual(97.0R, cal2.Arrangement.LatticeGirders.Item(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-700.0R, cal2.Arrangement.LatticeGirders.Item(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(11).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(11).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(11).Height, 0.0001)
        Assert.AreEqual(True, cal2.Arrangement.LatticeGirders.Item(11).IsFrontOfColumn)
        Assert.AreEqual(True, cal2.Arrangement.LatticeGirders.Item(11).IsIncludingDiagonals)
        Assert.AreEqual(400.0R, cal2.Arrangement.LatticeGirders.Item(11).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 40", cal2.Arrangement.LatticeGirders.Item(11).Name)
        ' Because ties in X sort by Y descending, the mirror of item k is not always item 19 − k.
        ' Item 12 mirrors item 7, but item 16 (811, 60) mirrors item 2, and item 17 mirrors item
        ' 3.
        Assert.AreEqual(291.0R, cal2.Arrangement.LatticeGirders.Item(12).BasePoint.X, 0.0001)
        Assert.AreEqual(60.0R, cal2.Arrangement.LatticeGirders.Item(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(12).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(12).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(12).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(12).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(12).IsIncludingDiagonals)
        Assert.AreEqual(800.0R, cal2.Arrangement.LatticeGirders.Item(12).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 80", cal2.Arrangement.LatticeGirders.Item(12).Name)
        Assert.AreEqual(421.0R, cal2.Arrangement.LatticeGirders.Item(13).BasePoint.X, 0.0001)
        Assert.AreEqual(60.0R, cal2.Arrangement.LatticeGirders.Item(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(13).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(13).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(13).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(13).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(13).IsIncludingDiagonals)
        Assert.AreEqual(800.0R, cal2.Arrangement.LatticeGirders.Item(13).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 80", cal2.Arrangement.LatticeGirders.Item(13).Name)
        ' This is the mirror of item 6, so it likewise ends at −1140.
        Assert.AreEqual(421.0R, cal2.Arrangement.LatticeGirders.Item(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-740.0R, cal2.Arrangement.LatticeGirders.Item(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(14).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(14).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(14).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(14).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(14).IsIncludingDiagonals)
        Assert.AreEqual(400.0R, cal2.Arrangement.LatticeGirders.Item(14).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 40", cal2.Arrangement.LatticeGirders.Item(14).Name)
        Assert.AreEqual(616.0R, cal2.Arrangement.LatticeGirders.Item(15).BasePoint.X, 0.0001)
        Assert.AreEqual(60.0R, cal2.Arrangement.LatticeGirders.Item(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(15).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(15).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(15).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(15).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(15).IsIncludingDiagonals)
        Assert.AreEqual(400.0R, cal2.Arrangement.LatticeGirders.Item(15).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 40", cal2.Arrangement.LatticeGirders.Item(15).Name)
        Assert.AreEqual(811.0R, cal2.Arrangement.LatticeGirders.Item(16).BasePoint.X, 0.0001)
        Assert.AreEqual(60.0R, cal2.Arrangement.LatticeGirders.Item(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(16).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(16).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(16).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(16).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(16).IsIncludingDiagonals)
        Assert.AreEqual(600.0R, cal2.Arrangement.LatticeGirders.Item(16).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 60", cal2.Arrangement.LatticeGirders.Item(16).Name)
        Assert.AreEqual(811.0R, cal2.Arrangement.LatticeGirders.Item(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-540.0R, cal2.Arrangement.LatticeGirders.Item(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(17).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(17).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(17).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(17).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(17).IsIncludingDiagonals)
        Assert.AreEqual(400.0R, cal2.Arrangement.LatticeGirders.Item(17).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 40", cal2.Arrangement.LatticeGirders.Item(17).Name)
        Assert.AreEqual(1006.0R, cal2.Arrangement.LatticeGirders.Item(18).BasePoint.X, 0.0001)
        Assert.AreEqual(60.0R, cal2.Arrangement.LatticeGirders.Item(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(18).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(18).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(18).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(18).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(18).IsIncludingDiagonals)
        Assert.AreEqual(400.0R, cal2.Arrangement.LatticeGirders.Item(18).Length, 0.0001)
        Assert.AreEqual("FDB 25 / 4 - 40", cal2.Arrangement.LatticeGirders.Item(18).Name)
        Assert.AreEqual(1086.0R, cal2.Arrangement.LatticeGirders.Item(19).BasePoint.X, 0.0001)
        Assert.AreEqual(60.0R, cal2.Arrangement.LatticeGirders.Item(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(0.0R, cal2.Arrangement.LatticeGirders.Item(19).Direction.X, 0.0001)
        Assert.AreEqual(-1.0R, cal2.Arrangement.LatticeGirders.Item(19).Direction.Y, 0.0001)
        Assert.AreEqual(250.0R, cal2.Arrangement.LatticeGirders.Item(19).Height, 0.0001)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(19).IsFrontOfColumn)
        Assert.AreEqual(False, cal2.Arrangement.LatticeGirders.Item(19).IsIncludingDiagonals)
        Assert.AreEqual(400.0R, cal2.Arrangement.LatticeGirders.Item(19).Length, 0.0001)
        ' Across all 20 girders the expected lengths add up to 10400 mm, 5200 mm on each side of X
        ' = 0.
        Assert.AreEqual("FDB 25 / 4 - 40", cal2.Arrangement.LatticeGirders.Item(19).Name)
        '==========================================================================================
        ' Multiple-all-results
        '==========================================================================================
        Dim ResultList_2 As IList(Of IBondProofValues) = DirectCast(baseItem_2.Results, IETAMultipleResults).BoundProofList
        ' Indices 0 to 6 are read. The list's count is not asserted, so entries beyond index 6
        ' would not be checked.
        Dim ProofValues_2 = ResultList_2(0)
        ' lu steps by b: 390, 585, …, 1365. The last strip's lu = 1365 + 195/2 + 49.46/2 =
        ' 1487.23.
        Assert.AreEqual(390.0R, ProofValues_2.lu.Value(Linear.mm), 0.0001)
        ' 195 = 0.75 · d, and the first lu of 390 is 1.5 · d.
        Assert.AreEqual(195.0R, ProofValues_2.b.Value(Linear.mm), 0.0001)
        ' u = 800 + π · lu, so 800 + π · 390 ≈ 2025.22. uStart and uEnd use lu ∓ b/2, so each
        ' strip's uEnd is the next strip's uStart and uEnd − uStart = π · 195 ≈ 612.61.
        Assert.AreEqual(2025.22113490002R, ProofValues_2.u.Value(Linear.mm), 0.0001)
        ' Using lu − b/2 = 292.5 gives 800 + π · 292.5 ≈ 1718.92.
        Assert.AreEqual(1718.91585117501R, ProofValues_2.uStart.Value(Linear.mm), 0.0001)
        ' Using lu + b/2 = 487.5 gives 800 + π · 487.5 ≈ 2331.53, which is strip 1's uStart.
        Assert.AreEqual(2331.52641862502R, ProofValues_2.uEnd.Value(Linear.mm), 0.0001)
        ' Au = u · b: 2025.221 · 195 mm² ≈ 0.39492 m².
        Assert.AreEqual(0.394918121305504R, ProofValues_2.Au.Value(Surface.m2), 0.0001)
        ' veda, ved and vede belong to uStart, u and uEnd, and v·u stays constant within a strip,
        ' so the stresses fall outward. That product is 3181.82 N/mm for strips 0–2 and 2991.45
        ' N/mm for strips 3–6.
        Assert.AreEqual(1.85106105086131R, ProofValues_2.veda.Value(Distributedload.N_mm2), 0.0001)
        ' ved · u = 1.571097 · 2025.221 ≈ 3181.8 N/mm.
        Assert.AreEqual(1.57109667037682R, ProofValues_2.ved.Value(Distributedload.N_mm2), 0.0001)
        ' Because uEnd equals the next strip's uStart, this value reappears as veda of strip 1.
        Assert.AreEqual(1.3646931711349R, ProofValues_2.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are the same in every strip.
        Assert.AreEqual(0.408R, ProofValues_2.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' The girder share differs per strip: 2.263, 1.737, 1.738 and 0.644, then zero from strip
        ' 4 on.
        Assert.AreEqual(2.26273545216223R, ProofValues_2.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936R, ProofValues_2.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597R, ProofValues_2.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' req_vRd_sy_ZT matches ved − vRd_c − vRd_sy_MT − vRd_sy_HDB where that is positive, and 0
        ' otherwise; here 1.571 − 0.408 − 0.139 − 2.263 is below zero.
        Assert.AreEqual(0.0R, ProofValues_2.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' No distance is expected while req_vRd_sy_ZT is zero.
        Assert.AreEqual(0.0R, ProofValues_2.req_Distance_ZT.Value(Linear.mm), 0.0001)
        ProofValues_2 = ResultList_2(1)
        ' This is 390 + 195; each strip's lu steps by b.
        Assert.AreEqual(585.0R, ProofValues_2.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(195.0R, ProofValues_2.b.Value(Linear.mm), 0.0001)
        ' 800 + π · 585 ≈ 2637.83.
        Assert.AreEqual(2637.83170235003R, ProofValues_2.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2331.52641862502R, ProofValues_2.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2944.13698607503R, ProofValues_2.uEnd.Value(Linear.mm), 0.0001)
        ' 2637.832 · 195 ≈ 514377 mm², which is 0.51438 m².
        Assert.AreEqual(0.514377181958255R, ProofValues_2.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.3646931711349R, ProofValues_2.veda.Value(Distributedload.N_mm2), 0.0001)
        ' 1.206225 · 2637.832 ≈ 3181.8, the same product as in strip 0.
        Assert.AreEqual(1.20622486225468R, ProofValues_2.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.08073034538383R, ProofValues_2.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408R, ProofValues_2.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 1.206 − 0.408 − 0.139 − 1.737 is below zero, so no ZT demand arises here.
        Assert.AreEqual(1.73723731363299R, ProofValues_2.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936R, ProofValues_2.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597R, ProofValues_2.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0R, ProofValues_2.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0R, ProofValues_2.req_Distance_ZT.Value(Linear.mm), 0.0001)
        ProofValues_2 = ResultList_2(2)
        ' This is 780 = 3 · d.
        Assert.AreEqual(780.0R, ProofValues_2.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(195.0R, ProofValues_2.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3250.44226980004R, ProofValues_2.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2944.13698607503R, ProofValues_2.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3556.74755352504R, ProofValues_2.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.633836242611008R, ProofValues_2.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.08073034538383R, ProofValues_2.veda.Value(Distributedload.N_mm2), 0.0001)
        ' 0.978888 · 3250.442 ≈ 3181.8 N/mm.
        Assert.AreEqual(0.978887769021636R, ProofValues_2.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.894586454038529R, ProofValues_2.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408R, ProofValues_2.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' This is slightly above strip 1's 1.73724, although ved is lower here.
        Assert.AreEqual(1.73798179762369R, ProofValues_2.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936R, ProofValues_2.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597R, ProofValues_2.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.979 − 0.408 − 0.139 − 1.738 is below zero.
        Assert.AreEqual(0.0R, ProofValues_2.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0R, ProofValues_2.req_Distance_ZT.Value(Linear.mm), 0.0001)
        ProofValues_2 = ResultList_2(3)
        ' This is the first strip whose v·u product is 2991.45 rather than 3181.82.
        Assert.AreEqual(975.0R, ProofValues_2.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(195.0R, ProofValues_2.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3863.05283725005R, ProofValues_2.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3556.74755352504R, ProofValues_2.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4169.35812097505R, ProofValues_2.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.753295303263759R, ProofValues_2.Au.Value(Surface.m2), 0.0001)
        ' Here the boundary values differ. At u = 3556.748, strip 2's vede of 0.894586 gives
        ' 3181.8, while this veda of 0.841064 gives 2991.5. This is the only boundary where veda
        ' does not equal the previous vede.
        Assert.AreEqual(0.841064187557591R, ProofValues_2.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.774375375508062R, ProofValues_2.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.717485259038723R, ProofValues_2.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408R, ProofValues_2.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' 0.774 − 0.408 − 0.139 − 0.644 ≈ −0.416, still below zero.
        Assert.AreEqual(0.644316281849183R, ProofValues_2.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936R, ProofValues_2.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597R, ProofValues_2.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0R, ProofValues_2.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0R, ProofValues_2.req_Distance_ZT.Value(Linear.mm), 0.0001)
        ProofValues_2 = ResultList_2(4)
        ' This is 1170 = 4.5 · d.
        Assert.AreEqual(1170.0R, ProofValues_2.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(195.0R, ProofValues_2.b.Value(Linear.mm), 0.0001)
        ' 800 + π · 1170 ≈ 4475.66.
        Assert.AreEqual(4475.66340470006R, ProofValues_2.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4169.35812097505R, ProofValues_2.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4781.96868842506R, ProofValues_2.uEnd.Value(Linear.mm), 0.0001)
        ' 4475.663 · 195 ≈ 872754 mm².
        Assert.AreEqual(0.872754363916511R, ProofValues_2.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.717485259038723R, ProofValues_2.veda.Value(Distributedload.N_mm2), 0.0001)
        ' This is the first strip where ved exceeds vRd_c + vRd_sy_MT = 0.546658 with no girder
        ' share left, which gives a positive ZT demand.
        Assert.AreEqual(0.668382029871048R, ProofValues_2.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.625569338982482R, ProofValues_2.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408R, ProofValues_2.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' From strip 4 on, no girder resistance is expected.
        Assert.AreEqual(0.0R, ProofValues_2.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936R, ProofValues_2.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597R, ProofValues_2.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.668382 − 0.408 − 0.138658 ≈ 0.121724.
        Assert.AreEqual(0.121724105587113R, ProofValues_2.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' A distance of 580 mm is expected only where req_vRd_sy_ZT is above zero.
        Assert.AreEqual(580.0R, ProofValues_2.req_Distance_ZT.Value(Linear.mm), 0.0001)
        ProofValues_2 = ResultList_2(5)
        ' This is 1365 = 7 · 195, the last full-width strip.
        Assert.AreEqual(1365.0R, ProofValues_2.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(195.0R, ProofValues_2.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5088.27397215007R, ProofValues_2.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4781.96868842506R, ProofValues_2.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5394.57925587507R, ProofValues_2.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.992213424569264R, ProofValues_2.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.625569338982482R, ProofValues_2.veda.Value(Distributedload.N_mm2), 0.0001)
        ' 0.587911 · 5088.274 ≈ 2991.4 N/mm.
        Assert.AreEqual(0.587911147832502R, ProofValues_2.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.554529435858244R, ProofValues_2.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408R, ProofValues_2.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0R, ProofValues_2.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936R, ProofValues_2.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597R, ProofValues_2.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.587911 − 0.408 − 0.138658 ≈ 0.041253, smaller than in strip 4 because ved falls
        ' outward.
        Assert.AreEqual(0.0412532235485665R, ProofValues_2.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' The same 580 mm is expected as in strip 4, even though the demand here is about a third
        ' of strip 4's.
        Assert.AreEqual(580.0R, ProofValues_2.req_Distance_ZT.Value(Linear.mm), 0.0001)
        ProofValues_2 = ResultList_2(6)
        ' The last strip is narrower, b = 49.46, so Au and the u span shrink: π · 49.46 ≈ 155.38.
        Assert.AreEqual(1487.23R, ProofValues_2.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(49.46R, ProofValues_2.b.Value(Linear.mm), 0.0001)
        ' 800 + π · 1487.23 ≈ 5472.27.
        Assert.AreEqual(5472.27084219835R, ProofValues_2.u.Value(Linear.mm), 0.0001)
        ' This equals strip 5's uEnd, so the strips still meet without a gap.
        Assert.AreEqual(5394.57925587507R, ProofValues_2.uStart.Value(Linear.mm), 0.0001)
        ' 800 + π · (1487.23 + 24.73) = 800 + π · 1511.96 ≈ 5549.96.
        Assert.AreEqual(5549.96242852162R, ProofValues_2.uEnd.Value(Linear.mm), 0.0001)
        ' 5472.271 · 49.46 ≈ 270659 mm², which is 0.27066 m².
        Assert.AreEqual(0.270658515855131R, ProofValues_2.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.554529435858244R, ProofValues_2.veda.Value(Distributedload.N_mm2), 0.0001)
        ' 0.546657 · 5472.271 ≈ 2991.5, the same product as in strips 3 to 5.
        Assert.AreEqual(0.546656603394881R, ProofValues_2.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.539004187862555R, ProofValues_2.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408R, ProofValues_2.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0R, ProofValues_2.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936R, ProofValues_2.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597R, ProofValues_2.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 0.546657 − 0.408 − 0.138658 ≈ −0.0000013, inside the tolerance of zero.
        Assert.AreEqual(0.0R, ProofValues_2.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' With a zero demand in the last strip, no distance is expected either.
        Assert.AreEqual(0.0R, ProofValues_2.req_Distance_ZT.Value(Linear.mm), 0.0001)

    End Sub

End Class
