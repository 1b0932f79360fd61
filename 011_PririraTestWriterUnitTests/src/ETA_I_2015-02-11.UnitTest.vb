' Runs one end-to-end regression case for the calculation pipeline, with fixed expected numbers.
' The test fills an HDBPosition with geometry, loads, reinforcement and lattice-girder settings
' and hands it to the shared ViewController.Model. It then calls Calculation.Start and reads the
' results back from two places: the static calculation behind
' Calculation.PririraCalculationStrategy, and the bond-proof list in model.Results. Both reads
' depend on Start having run against the model assigned just before it. Every numeric check uses
' an absolute tolerance of 0.0001.
Option Strict On
Option Explicit On
Option Infer Off

Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Project

Partial Public Class ETA_I_2015_02_11

#Region " FDB II"
    ''' <summary>
    ''' Fall 9:
    ''' ETA 11/0414 – Anhang I 
    ''' 
    ''' Die Nachweise für FDB I gelten ebenfalls. Für die Durchstanzkraft gilt der Abstand FDB II zum Anschnitt der Stütze.
    ''' 
    ''' Lasten
    ''' VEd= 265 kN
    ''' Erhöhung um 35 %
    ''' 
    ''' Lage der FDB II: parallel zur Auskragung
    ''' 
    ''' Querung mit Durchstanzbewehrung
    ''' Keine Querung 0% Unterbewehrung
    ''' 
    ''' algebraischer Vergleich der Ergebnisse vor Querung mit Excel
    ''' </summary>
    <TestMethod, TestCategory("FDB II")> Public Sub ETADTest_9()

        ' setup
        Dim model As New HDBPosition

        ' These three settings choose the design code and product branch the calculation runs. The
        ' case number 9 matches the case named in the summary.
        model.Common.DesignCode = "ETAD"
        model.Common.UnitCase = 9
        model.Common.Product = EProduct.Pririra

        ' The girder direction and load direction decide how the arrangement is laid out; the
        ' asserted Direction vectors below are all (±1, 0).
        model.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
        model.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression

        model.Pririra.JointParallelToFDB = False
        model.Pririra.JointPerpendicularToFDB = False
        ' Inputs here are given in centimetres, and the results below are read in millimetres. For
        ' example, 3.0 cm shows up as the "3" in each girder name such as "FDB 22 / 3 - 40".
        model.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 3.0
        model.Pririra.VerificationOfShear = True

        ' DistanceBesideColumn is entered as 3.9 cm. DistanceToFaceOfColumn is zero, so the
        ' girders start right at the column face.
        model.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        model.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0.0

        ' The produced girders are 400 mm and 600 mm long, so they fall inside this 40 to 80 cm
        ' window.
        model.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40.0
        model.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80.0

        model.Geometry.Slab.h.Value(Linear.cm) = 30
        model.Geometry.Slab.dm.Value(Linear.cm) = 25

        ' c and e are entered as 30 cm and 12 cm, but the result asserts st.c = 0 and st.e = 0.
        ' The calculation does not carry these two inputs through as given for this case.
        model.Geometry.Column.a.Value(Linear.cm) = 24.0
        model.Geometry.Column.b.Value(Linear.cm) = 24.0
        model.Geometry.Column.c.Value(Linear.cm) = 30.0
        model.Geometry.Column.e.Value(Linear.cm) = 12.0
        ' Only IsEdgeUp is set. The asserted perimeter type is still RundstuetzeInnenlage for both
        ' the inner and the outer perimeter.
        model.Geometry.Column.IsEdgeLeft = False
        model.Geometry.Column.IsEdgeRight = False
        model.Geometry.Column.IsEdgeUp = True
        model.Geometry.Column.IsEdgeDown = False
        model.Geometry.Column.IsAutoInfluence = True
        model.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0


        ' LX and LY are set through an indexer that takes a unit, not through .Value like the
        ' other lengths.
        model.Geometry.Slab.LX(Linear.cm) = 1200
        model.Geometry.Slab.LY(Linear.cm) = 1000

        model.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

        ' VEd is entered in kN, but the result stores it in N, which is why the asserts divide
        ' st.VEd by 1000. The 35 % increase becomes st.BetaFactor = 1.35.
        model.Loads.StaticLoad.VEd.Value(Pointload.kN) = 265
        model.Loads.StaticLoad.LoadIncreasePercent = 35.0


        ' Selecting the Ratio input option comes before the cast on the next line. DirectCast
        ' throws InvalidCastException if RhoProvider is not a rhoSimple at that point.
        model.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' The 0.65 ratio is passed through unchanged and asserted as st.roh = 0.65.
        DirectCast(model.Geometry.Slab.RhoProvider, rhoSimple).Rho = 0.65

        model.Geometry.Slab.Co.Value(Linear.cm) = 4.0
        model.Geometry.Slab.Cu.Value(Linear.cm) = 4.0

        model.Geometry.Slab.Concrete = "C25/30"

        model.Arrangement.AnchorChoice = "auto"
        model.Arrangement.Combinations.IsSpecialArrangement = False
        model.Arrangement.Combinations.ElementsArrangement = "auto"

        model.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

        ' The assembling and additional girders are given the same profile: 5/5/8 mm bars, 90 mm
        ' high, type E. Any difference in the bond-proof zones therefore comes only from the
        ' geometry.
        With model.Pririra.BondProof
            .DeductibleLoad.Value(Distributedload.kN_m2) = 0.0

            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5.0
                .Diagonal.Value(Linear.mm) = 5.0
                .TopChord.Value(Linear.mm) = 8.0
                .Height.Value(Linear.mm) = 90.0
                .Type = ELatticeGirderType.E
            End With

            ' The assembling girder spacing is 625 mm. Zone B reports a required spacing of 600 mm
            ' for its additional reinforcement, which is below this value.
            .AssemblingGirderDistance.Value(Linear.mm) = 625.0

            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5.0
                .Diagonal.Value(Linear.mm) = 5.0
                .TopChord.Value(Linear.mm) = 8.0
                .Height.Value(Linear.mm) = 90.0
                .Type = ELatticeGirderType.E
            End With

        End With

        ' This selects how the inner perimeter takes the load increase, namely from the input
        ' factor. It is consistent with BetaFactor being 1.35, which follows from
        ' LoadIncreasePercent.
        With DirectCast(model.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)(), IPerimeterOption)
            .InnerOptions = ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor
        End With

        ' The model must be assigned before Start, because Calculation reads it from the shared
        ' ViewController. Start must also finish before any result is read below.
        ViewController.Model = model
        Calculation.Start()

        ' Both casts throw if the strategy is not a MultipleCalculation or its StaticCalculation
        ' is not a CalculationEU. So this test is bound to the EU calculation path.
        Dim st As CalculationEU = CType(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        ' VEd is checked again further down. Both checks assert that the stored value stays in
        ' newtons and is not scaled by BetaFactor.
        Assert.AreEqual(265.0, st.VEd / 1000.0, 0.0001)
        Assert.AreEqual(1.35, st.BetaFactor, 0.0001)
        ' h and d come from the 30 cm and 25 cm slab inputs, converted to 300 mm and 250 mm.
        Assert.AreEqual(300.0, st.h, 0.0001)
        Assert.AreEqual(250.0, st.d, 0.0001)
        Assert.AreEqual(240.0, st.a, 0.0001)
        Assert.AreEqual(240.0, st.b, 0.0001)
        ' These zeros hold even though c = 30 cm and e = 12 cm were set above.
        Assert.AreEqual(0.0, st.c, 0.0001)
        Assert.AreEqual(0.0, st.e, 0.0001)
        Assert.AreEqual(40.0, st.co, 0.0001)
        Assert.AreEqual(40.0, st.cu, 0.0001)
        Assert.AreEqual("C25/30", st.Concrete)
        Assert.AreEqual(0.65, st.roh, 0.0001)
        ' u0 = 960 equals 4 × 240, using the two 240 values asserted just above.
        Assert.AreEqual(960.0, st.u0, 0.0001)
        Assert.AreEqual(2290.7963267949, st.u1, 0.0001)
        ' kappa = 1.894 equals 1 + √(200 / 250), with d = 250 mm. vmin below matches 0.035 ×
        ' kappa^1.5 × √25 ≈ 0.4563 for C25/30.
        Assert.AreEqual(1.89442719099992, st.kappa, 0.0001)
        Assert.AreEqual(0.12, st.CRdc, 0.0001)
        Assert.AreEqual(0.575807017024262, st.vRdc1_m2, 0.0001)
        Assert.AreEqual(114.076170921181, st.min_vRdc_m_crit, 0.0001)
        Assert.AreEqual(265.0, st.VEd / 1000.0, 0.0001)
        Assert.AreEqual(692.504714759501, st.VRdmax / 1000.0, 0.0001)
        ' The same vmin value is asserted again as vmin_a_m2, so both sections use one minimum.
        Assert.AreEqual(0.456304683684723, st.vmin_m2, 0.0001)
        Assert.AreEqual(2683.49540849362, st.ua_req, 0.0001)
        ' The required and provided values here are both 250, equal to d. The arrangement's own
        ' ls_prov, asserted further down, agrees.
        Assert.AreEqual(250.0, st.ls_req, 0.0001)
        Assert.AreEqual(250.0, st.ls_prov, 0.0001)
        Assert.AreEqual(0.1, st.CRdc_a, 0.0001)
        Assert.AreEqual(0.479839180853552, st.vRdc_a_m2, 0.0001)
        Assert.AreEqual(114.076170921181, st.min_vRdc_m_a, 0.0001)
        Assert.AreEqual(321.911559658962, st.VRdc_a / 1000.0, 0.0001)
        Assert.AreEqual(0.456304683684723, st.vmin_a_m2, 0.0001)
        ' MinRhoMoments is the geometric mean of the X and Y values: √(0.28 × 0.14) = √0.0392 ≈
        ' 0.198.
        Assert.AreEqual(0.197989898732233, st.MinRhoMoments, 0.0001)
        Assert.AreEqual(0.28, st.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.14, st.MinRhoMomentsY, 0.0001)

        ' All three required-reinforcement lists hold exactly one entry, and each entry is
        ' 822.825. The provided 1842.24 below exceeds it, which fits IsSufficientReinforcement
        ' being True.
        Assert.AreEqual(1, st.As_Req.Count)
        Assert.AreEqual(822.825, st.As_Req(0), 0.0001)

        Assert.AreEqual(1, st.AsReq.Count)
        Assert.AreEqual(822.825, st.AsReq(0), 0.0001)

        Assert.AreEqual(1, st.AsReqUaDelta1cm.Count)
        Assert.AreEqual(822.825, st.AsReqUaDelta1cm(0), 0.0001)

        ' The eight girders come as mirrored pairs. Each even index has X > 0 and Direction +1;
        ' the next odd index has the negated X and Direction −1, at the same Y.
        Assert.AreEqual(8, st.Arrangement.LatticeGirders.Count)
        Assert.AreEqual(1, st.Arrangement.AsProv.Count)
        Assert.AreEqual(1842.24363471627, st.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(True, st.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, st.Arrangement.IsSuccess)
        Assert.AreEqual(True, st.Arrangement.IsSufficientReinforcement)


        Assert.AreEqual(250.0, st.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' These two limits reappear as girder Y coordinates: −207 for positions 5 and 6, and −332
        ' for positions 3 and 4.
        Assert.AreEqual(207.0, st.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(332.0, st.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeInnenlage, st.InnerPerimeterType)
        Assert.AreEqual(EnumDictionary.PerimeterType.RundstuetzeInnenlage, st.OuterPerimeterType)

        ' Position 1
        Assert.AreEqual(20.0, st.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' Positions 1 to 6 step in Y from −412 to −332 to −207, all outside the column face
        ' (IsFrontOfColumn is False).
        Assert.AreEqual(-412.0, st.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, st.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, st.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' The height of 220 mm and the length in millimetres are printed in centimetres in the
        ' name. For example, 220 mm and 400 mm give "FDB 22 / 3 - 40".
        Assert.AreEqual(220.0, st.Arrangement.LatticeGirders(0).Height, 0.0001)
        Assert.AreEqual(False, st.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, st.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400.0, st.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' Outer positions 1 and 2 use 400 mm girders, while positions 3 to 6 use 600 mm girders.
        Assert.AreEqual("FDB 22 / 3 - 40", st.Arrangement.LatticeGirders(0).Name)

        ' Position 2
        Assert.AreEqual(-20.0, st.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-412.0, st.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, st.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, st.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, st.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, st.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, st.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, st.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 3 - 40", st.Arrangement.LatticeGirders(1).Name)

        ' Position 3
        Assert.AreEqual(20.0, st.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(-332.0, st.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, st.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, st.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, st.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, st.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, st.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(600.0, st.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 3 - 60", st.Arrangement.LatticeGirders(2).Name)

        ' Position 4
        Assert.AreEqual(-20.0, st.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-332.0, st.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, st.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, st.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, st.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, st.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, st.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(600.0, st.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 3 - 60", st.Arrangement.LatticeGirders(3).Name)

        ' Position 5
        Assert.AreEqual(20.0, st.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(-207.0, st.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, st.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, st.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, st.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, st.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, st.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600.0, st.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 3 - 60", st.Arrangement.LatticeGirders(4).Name)

        ' Position 6
        Assert.AreEqual(-20.0, st.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-207.0, st.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, st.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, st.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, st.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, st.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, st.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600.0, st.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 3 - 60", st.Arrangement.LatticeGirders(5).Name)

        ' Position 7
        Assert.AreEqual(120.0, st.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        ' Positions 7 and 8 sit on the Y = 0 axis at X = ±120. They are the only girders flagged
        ' IsFrontOfColumn and IsIncludingDiagonals.
        Assert.AreEqual(0.0, st.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, st.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, st.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, st.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(True, st.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(True, st.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(400.0, st.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 3 - 40", st.Arrangement.LatticeGirders(6).Name)

        ' Position 8
        Assert.AreEqual(-120.0, st.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(0.0, st.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, st.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, st.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, st.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(True, st.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(True, st.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.0, st.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 3 - 40", st.Arrangement.LatticeGirders(7).Name)

        ' setup data
        Dim values As IList(Of IBondProofValues) = DirectCast(model.Results, Pririra.Contracts.IETAMultipleResults).BoundProofList
        Dim valX As IBondProofValues

        ' Zone A
        valX = values.Item(0)

        ' Zones chain outward: each zone's uStart equals the previous zone's uEnd, and its veda
        ' equals the previous zone's vede.
        Assert.AreEqual(375.0, valX.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(187.5, valX.b.Value(Linear.mm), 0.0001)
        ' u is the mean of uStart and uEnd: (1603.573 + 2192.622) / 2 = 1898.097. Their
        ' difference, 589.049, equals π × 187.5, with 187.5 being the asserted b.
        Assert.AreEqual(1898.09724509617, valX.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1603.57293382213, valX.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2192.62155637022, valX.uEnd.Value(Linear.mm), 0.0001)
        ' Au is u × b: 1898.097 × 187.5 = 355,893 mm², which is 0.3559 m². Zone B gives 2487.146 ×
        ' 187.5 ≈ 0.4663 m².
        Assert.AreEqual(0.355893233455532, valX.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.991535817588428, valX.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.837681000859067, valX.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.725159339686586, valX.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, valX.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.93607318129413, valX.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, valX.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, valX.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, valX.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, valX.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Zone B
        valX = values.Item(1)

        Assert.AreEqual(562.5, valX.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(187.5, valX.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2487.14586764426, valX.u.Value(Linear.mm), 0.0001)
        ' Zone B's own vRd_sy_HDB is 0, unlike zone A's 1.936. Only zone A receives that
        ' contribution in this case.
        Assert.AreEqual(2192.62155637022, valX.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2781.6701789183, valX.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.466339850183299, valX.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.725159339686586, valX.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.639286991842579, valX.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.571599038610069, valX.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, valX.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, valX.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, valX.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, valX.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Zone B is the only zone with a nonzero req_vRd_sy_ZT and a required spacing of 600 mm.
        ' Zones A and C report 0 for both.
        Assert.AreEqual(0.0926290675586436, valX.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(600.0, valX.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Zone C
        valX = values.Item(2)

        Assert.AreEqual(696.65, valX.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(80.8, valX.b.Value(Linear.mm), 0.0001)
        ' Zone C is narrower. Its uEnd − uStart = 253.841 = π × 80.8, and Au = 2908.591 × 80.8 ≈
        ' 0.2350 m².
        Assert.AreEqual(2908.59052212333, valX.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2781.6701789183, valX.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3035.51086532836, valX.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.235014114187565, valX.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.571599038610069, valX.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.546656529307284, valX.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.523799805219279, valX.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, valX.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, valX.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, valX.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0866612026774597, valX.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c is 0.408 in every zone, and vRd_sy_MT and vRd_sy_ZT_1m are also identical across
        ' zones A, B and C.
        Assert.AreEqual(0.0, valX.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, valX.req_Distance_ZT.Value(Linear.mm), 0.0001)

    End Sub

#End Region

End Class
