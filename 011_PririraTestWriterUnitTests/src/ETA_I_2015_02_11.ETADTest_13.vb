Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Pririra.Contracts
Imports SellaVia.Common
Imports SellaVia.Measurement

Partial Public Class ETA_I_2015_02_11

#Region "PririraEUTest"

#Region "EtaDMultiple"



    ''' <summary>
    ''' Example 13 D = 150
    ''' </summary>
    <TestMethod()> _
    <TestCategory("FDB II")> _
  Public Sub ETADTest_13()

        ' Example 13 uses d = 150 mm. The slab is 18 cm thick on a 51 × 40 cm column with only the
        ' upper edge flag set, and it carries 450 kN raised by 40 %. Every value asserted below
        ' depends on all of these inputs together.
        Dim HDBPosition As New ProFi.Project.HDBPosition()

        ' Every setting below goes through this With block onto the one position object, so the
        ' dotted names resolve against HDBPosition until the nested With blocks further down
        ' switch the target to BondProof and its girder property groups.
        With HDBPosition
            .Common.DesignCode = "ETAD"
            ' UnitCase is 2 here and 1 in ETADTest_12, so the two tests in this partial class
            ' exercise different values of the same field; the expected numbers below hold only
            ' for this value together with all the other inputs.
            .Common.UnitCase = 2
            .Common.Product = ProFi.Contracts.EProduct.Pririra

            ' FDB
            .Pririra.DirectionOfFDB = ProFi.Contracts.ELatticeGirderDirection.Vertical
            ' Both directions differ from ETADTest_12, which uses a Horizontal girder direction
            ' and Tension; every girder asserted below has Direction (0, −1).
            .Pririra.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression
            .Pririra.JointParallelToFDB = False
            .Pririra.JointPerpendicularToFDB = False
            ' The upper loop is 4 cm here against 6 cm in ETADTest_12, and like the other lengths
            ' in this block it goes in through the cm indexer.
            .Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4

            .Pririra.VerificationOfShear = True
            ' Lattice girder lengths are limited to the range between MinLatticeGirderLength and
            ' MaxLatticeGirderLength, so every girder asserted below is 400, 600 or 800 mm long.
            .Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
            .Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
            .Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
            .Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
            ' This flag and the strategy, staggering and joint settings that follow are set here
            ' but not in ETADTest_12, so this test pins values that the other test leaves at
            ' whatever a new position starts with; the 30 girders checked below are laid out under
            ' these settings.
            .Pririra.ArrangeFdbIIConstructively = False
            .Pririra.ArrangementStrategy = ProFi.Contracts.EArrangementStrategy.Standard
            .Pririra.ElementStaggering = False
            .Pririra.JointHorizontalAlignment = ProFi.Contracts.EJointHorizontalAlignment.Center

            .Pririra.JointVerticalAlignment = ProFi.Contracts.EJointVerticalAlignment.Top
            ' JointWidth is entered in cm like the lengths above, while the bar diameters a few
            ' lines down use the mm indexer, so each number must match the unit named on its own
            ' line.
            .Pririra.JointWidth.Value(Linear.cm) = 4
            .Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.rough
            .Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Default
            ' Both yield strengths are 500 through the MN/m² indexer; one is written 500.0 and the
            ' other 500, which makes no difference to the value assigned.
            .Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500.0
            .Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
            ' The two bar diameters use the mm indexer, so 8 and 12 are millimetres, unlike the cm
            ' inputs above; entering them through the cm indexer would scale them by ten.
            .Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
            .Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
            ' Slab
            .Geometry.Slab.h.Value(Linear.cm) = 18.0
            ' dm = 15 cm is what the results report as d = 150, and several checked values follow
            ' from it: kappa uses 200/150, u1 contains 2π × 150 and MaxDistanceZoneD is 1.5 × 150.
            .Geometry.Slab.dm.Value(Linear.cm) = 15.0
            ' Column
            .Geometry.Column.a.Value(Linear.cm) = 51
            ' a = 51 cm and b = 40 cm come back as a = 510 and b = 400 in the assertions, with the
            ' two sides kept in their input order.
            .Geometry.Column.b.Value(Linear.cm) = 40
            .Geometry.Column.c.Value(Linear.cm) = 0
            .Geometry.Column.e.Value(Linear.cm) = 0
            .Geometry.Column.IsEdgeLeft = False
            .Geometry.Column.IsEdgeRight = False
            .Geometry.Column.IsEdgeUp = True
            .Geometry.Column.IsEdgeDown = False
            .Geometry.Column.IsAutoInfluence = False
            .Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0.0

            ' 8 * 100 is an Integer product, 800, taken as 800 cm, so both slab spans are 8 m here
            ' against 600 cm in ETADTest_12.
            .Geometry.Slab.LX(Linear.cm) = 8 * 100
            .Geometry.Slab.LY(Linear.cm) = 8 * 100
            ' Slab
            .Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite
            ' Loads
            .Loads.StaticLoad.VEd.Value(Pointload.kN) = 450.00
            ' A 40 % increase gives the BetaFactor of 1.400 asserted below (1 + 40/100).
            .Loads.StaticLoad.LoadIncreasePercent = 40

            ' Beton
            .Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Ratio
            ' CType throws InvalidCastException if RhoProvider is not a rhoSimple. The line above
            ' picks the RhoSimple input option first, so these two lines keep this order.
            CType(.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1.2
            ' Slab
            .Geometry.Slab.Co.Value(Linear.cm) = 2
            ' Both covers are 2 cm and come back as co = 20 and cu = 20, in mm like the other
            ' lengths.
            .Geometry.Slab.Cu.Value(Linear.cm) = 2
            .Geometry.Slab.Concrete = "C45/55"

            ' The anchor choice here and ElementsArrangement two lines down are the same string
            ' "auto" as in ETADTest_12.
            .Arrangement.AnchorChoice = "auto"
            .Arrangement.Combinations.IsSpecialArrangement = False
            .Arrangement.Combinations.ElementsArrangement = "auto"
            ' Art is set through a named member of EnumDictionary.HDBArt here, while ETADTest_12
            ' assigns the plain number 0 to the same property.
            .Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Undefiniert
            ' Inside this With a leading dot refers to BondProof; the two inner With blocks each
            ' narrow it to one girder property group, and the distance line between them falls
            ' back to BondProof because the first inner block has already ended.
            With .Pririra.BondProof

                ' DeductibleLoad is the one input in this test given per area, through the kN/m²
                ' indexer.
                .DeductibleLoad.Value(Distributedload.kN_m2) = 6.075         ' WLM
                ' All four dimensions in this group and in the additional group below are entered
                ' in mm, and Type picks a member of ELatticeGirderType.
                With .AssemblingLatticeGirderProperties
                    .BottomChord.Value(Linear.mm) = 5
                    .Diagonal.Value(Linear.mm) = 5
                    .TopChord.Value(Linear.mm) = 8
                    .Height.Value(Linear.mm) = 90
                    ' The assembling group uses type E and the additional group type EQ, with
                    ' different diagonal, top chord and height values, so the two groups cannot be
                    ' swapped without changing the inputs.
                    .Type = ProFi.Contracts.ELatticeGirderType.E
                End With

                ' This distance is a BondProof property rather than part of either girder group;
                ' it sits between the two inner With blocks, where a leading dot means BondProof
                ' again.
                .AssemblingGirderDistance.Value(Linear.mm) = 625

                ' This group takes the same four dimensions and a type as the assembling group
                ' above, entered in mm, with diagonal 7, top chord 5 and height 80 in place of 5,
                ' 8 and 90.
                With .AdditionalLatticeGirderProperties
                    .BottomChord.Value(Linear.mm) = 5
                    .Diagonal.Value(Linear.mm) = 7
                    .TopChord.Value(Linear.mm) = 5
                    .Height.Value(Linear.mm) = 80
                    .Type = ProFi.Contracts.ELatticeGirderType.EQ
                End With
            End With

            ' This restricts the run to a single inner perimeter. The InnerPerimeterType asserted
            ' below is read under this option.
            .Loads.StaticLoad.CalcOptions.GetCalcOption(Of ProFi.Project.IPerimeterOption)().InnerOptions = ProFi.Project.ETACalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor

        End With

        ' The model is set through IController before Calculation.Start, so the run is expected to
        ' pick up this position.
        CType(ViewController, IController).Model = HDBPosition

        ' Start runs only after the model is set through IController; every assertion afterwards
        ' reads state left on the strategy object or on HDBPosition.Results, so the test relies on
        ' Start having finished its work when it returns.
        Calculation.Start()

        ' DirectCast needs the strategy to be a MultipleCalculation, and the CType needs
        ' StaticCalculation to be a CalculationEU. Each one throws InvalidCastException for any
        ' other type, so changing DesignCode or Product breaks this line before any assertion
        ' runs.
        Dim geweConstant = CType(DirectCast(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)

        ' VEd is divided by 10 ^ 3 to compare it in kN with the 450 kN input. The division is done
        ' in Double. The tolerance 0.0001 is absolute, in whatever unit each assertion reads.
        Assert.AreEqual(450.000, geweConstant.VEd / 10 ^ 3, 0.0001)
        ' BetaFactor carries the 40 % increase, while VEd above reads back the unraised 450 kN.
        Assert.AreEqual(1.400, geweConstant.BetaFactor, 0.0001)
        ' h reads back in mm, so 18 cm becomes 180.
        Assert.AreEqual(180.00, geweConstant.h, 0.0001)
        ' d reads back as the dm input, 150, which is not h minus a cover (180 − 20 = 160), so the
        ' two are set and checked separately.
        Assert.AreEqual(150.00, geweConstant.d, 0.0001)

        ' a and b keep their input order after the change to mm, 51 cm → 510 and 40 cm → 400.
        Assert.AreEqual(510.00, geweConstant.a, 0.0001)
        Assert.AreEqual(400.00, geweConstant.b, 0.0001)
        Assert.AreEqual(0.0, geweConstant.c, 0.0001)
        Assert.AreEqual(0.0, geweConstant.e, 0.0001)
        Assert.AreEqual(20.0, geweConstant.co, 0.0001)
        Assert.AreEqual(20.0, geweConstant.cu, 0.0001)
        ' The concrete grade is compared as an exact string, so spelling and spacing must match.
        Assert.AreEqual("C45/55", geweConstant.Concrete)
        ' roh is the 1.2 written through rhoSimple, compared without any unit conversion.
        Assert.AreEqual(1.200, geweConstant.roh, 0.0001)

        'Vergleich eines Rundschnitts innerhalb und außerhalb der Druckfläche
        Assert.AreEqual(1800.00, geweConstant.u0, 0.0001)
        ' The reference value splits as 1300 + 2π × 150, so it follows d through the rounded term.
        Assert.AreEqual(2242.47779607694, geweConstant.u1, 0.0001)


        ' The formula value 1 + √(200/150) would be 2.1547; the asserted 2.00 is lower, so kappa
        ' is limited to 2 at this d, while at d = 300 in ETADTest_12 the formula value 1.8165
        ' stands.
        Assert.AreEqual(2.00, geweConstant.kappa, 0.0001)
        ' CRdc is 0.12 here and 0.104 in ETADTest_12, while CRdc_a further down is 0.1 in both
        ' tests.
        Assert.AreEqual(0.12, geweConstant.CRdc, 0.0001)
        ' vRdc1_m2 and vRdc_a_m2 stand in the same ratio as CRdc and CRdc_a: 0.907143 / 0.755953 =
        ' 1.2 = 0.12 / 0.1, so the two values differ only by that factor in this run.
        Assert.AreEqual(0.907143155924309, geweConstant.vRdc1_m2, 0.0001)
        ' Dividing this by d gives vmin_m2: 99.61175 / 150 = 0.664078, the value asserted a few
        ' lines below; ETADTest_12 shows the same relation with 162.5815 / 300.
        Assert.AreEqual(99.6117462953039, geweConstant.min_vRdc_m_crit, 0.0001)
        ' This repeats the VEd check made at the start of the assertions, with the same kN
        ' conversion.
        Assert.AreEqual(450.000, geweConstant.VEd / 10 ^ 3, 0.0001)
        ' VRdmax is read in kN through the same division by 10 ^ 3 as VEd, so its stored value is
        ' 640 788.24.
        Assert.AreEqual(640.788241282378, geweConstant.VRdmax / 10 ^ 3, 0.0001)

        ' vmin_m2 and vmin_a_m2 are expected to be equal. The same holds for min_vRdc_m_crit and
        ' min_vRdc_m_a.
        Assert.AreEqual(0.66407830863536, geweConstant.vmin_m2, 0.0001)
        ' ua_req ties to VRdc_a through the values beside it: 4365.353 × 0.755953 × 150 ≈ 494
        ' 999.9, which the VRdc_a assertion below reads as 494.9999 after dividing by 10 ^ 3.
        Assert.AreEqual(4365.35313431923, geweConstant.ua_req, 0.0001)
        ' ls_req, ls_prov and Arrangement.ls_prov further down all expect 750.731885, so a change
        ' in this length shows up in three assertions.
        Assert.AreEqual(750.731885433197, geweConstant.ls_req, 0.0001)
        ' The provided length is expected to equal the required length.
        Assert.AreEqual(750.731885433197, geweConstant.ls_prov, 0.0001)

        ' CRdc_a stays at 0.1 as in ETADTest_12, so of the two coefficients only CRdc differs
        ' between the runs.
        Assert.AreEqual(0.1, geweConstant.CRdc_a, 0.0001)
        Assert.AreEqual(0.755952629936924, geweConstant.vRdc_a_m2, 0.0001)
        Assert.AreEqual(99.6117462953039, geweConstant.min_vRdc_m_a, 0.0001)
        ' VRdc_a is read in kN; 494.999913 differs from 1.1 × 450 = 495 by less than the 0.0001
        ' tolerance.
        Assert.AreEqual(494.999912714425, geweConstant.VRdc_a / 10 ^ 3, 0.0001)
        Assert.AreEqual(0.66407830863536, geweConstant.vmin_a_m2, 0.0001)

        ' This is the geometric mean of the two directions: √(1.28 × 0.64) = √0.8192 = 0.90510.
        ' The X value is twice the Y value.
        Assert.AreEqual(0.905096679918781, geweConstant.MinRhoMoments, 0.0001)
        ' MinRhoMomentsX and MinRhoMomentsY are 1.28 and 0.64 here, while ETADTest_12 has 0.48 for
        ' X, Y and the combined value.
        Assert.AreEqual(1.2800, geweConstant.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.6400, geweConstant.MinRhoMomentsY, 0.0001)

        ' Count is asserted first, so a list of the wrong length fails with a clear message
        ' instead of an index error. Index 0 holds twice the value of indexes 1 to 5 (1449 = 2 ×
        ' 724.5).
        Assert.AreEqual(7, geweConstant.As_Req.Count)
        ' Indexes 0 to 5 are round numbers in this run, while index 6, the smallest requirement,
        ' carries a long fraction.
        Assert.AreEqual(1449, geweConstant.As_Req(0), 0.0001)
        Assert.AreEqual(724.5, geweConstant.As_Req(1), 0.0001)
        Assert.AreEqual(724.5, geweConstant.As_Req(2), 0.0001)
        Assert.AreEqual(724.5, geweConstant.As_Req(3), 0.0001)
        Assert.AreEqual(724.5, geweConstant.As_Req(4), 0.0001)
        Assert.AreEqual(724.5, geweConstant.As_Req(5), 0.0001)
        Assert.AreEqual(125.463342189789, geweConstant.As_Req(6), 0.0001)


        ' AsReq is expected to match As_Req element by element.
        Assert.AreEqual(7, geweConstant.AsReq.Count)
        ' Checking AsReq against the same seven numbers as As_Req means a change that reaches only
        ' one of the two lists fails here.
        Assert.AreEqual(1449, geweConstant.AsReq(0), 0.0001)
        Assert.AreEqual(724.5, geweConstant.AsReq(1), 0.0001)
        Assert.AreEqual(724.5, geweConstant.AsReq(2), 0.0001)
        Assert.AreEqual(724.5, geweConstant.AsReq(3), 0.0001)
        Assert.AreEqual(724.5, geweConstant.AsReq(4), 0.0001)
        Assert.AreEqual(724.5, geweConstant.AsReq(5), 0.0001)
        Assert.AreEqual(125.463342189789, geweConstant.AsReq(6), 0.0001)


        ' The first entry equals As_Req(6). Each further entry adds 64.4, so entry k is 125.463 +
        ' 64.4 × k, and entry 9 is 705.063.
        Assert.AreEqual(10, geweConstant.AsReqUaDelta1cm.Count)
        Assert.AreEqual(125.463342189789, geweConstant.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(189.863342189789, geweConstant.AsReqUaDelta1cm(1), 0.0001)
        Assert.AreEqual(254.263342189789, geweConstant.AsReqUaDelta1cm(2), 0.0001)
        Assert.AreEqual(318.663342189789, geweConstant.AsReqUaDelta1cm(3), 0.0001)
        Assert.AreEqual(383.063342189789, geweConstant.AsReqUaDelta1cm(4), 0.0001)
        Assert.AreEqual(447.463342189789, geweConstant.AsReqUaDelta1cm(5), 0.0001)
        Assert.AreEqual(511.863342189789, geweConstant.AsReqUaDelta1cm(6), 0.0001)
        Assert.AreEqual(576.263342189789, geweConstant.AsReqUaDelta1cm(7), 0.0001)
        Assert.AreEqual(640.663342189789, geweConstant.AsReqUaDelta1cm(8), 0.0001)
        Assert.AreEqual(705.063342189789, geweConstant.AsReqUaDelta1cm(9), 0.0001)

        ' The 30 girders are checked by index, so their order is part of what is tested. X rises
        ' through the list, and where two girders share an X, the one with the higher base Y comes
        ' first. The X values mirror around 0, for example −1024.5 at index 0 and +1024.5 at index
        ' 29.
        Assert.AreEqual(30, geweConstant.Arrangement.LatticeGirders.Count)
        ' Every AsProv entry is at least the As_Req entry at the same index, for example 2557.39 ≥
        ' 1449 and 247.95 ≥ 125.46. This matches IsSufficientReinforcement being True.
        Assert.AreEqual(7, geweConstant.Arrangement.AsProv.Count)
        ' Index 0 has the largest provided area, 2557.39 against 1449 required; among indexes 1 to
        ' 5, index 2 has the smallest margin, 1193.68 against 724.5.
        Assert.AreEqual(2557.39034603397, geweConstant.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(1611.65406416179, geweConstant.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(1193.683060974, geweConstant.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(1633.61291926111, geweConstant.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(1487.68067461088, geweConstant.Arrangement.AsProv(4), 0.0001)
        Assert.AreEqual(1385.6661401593, geweConstant.Arrangement.AsProv(5), 0.0001)

        ' Index 6 is the smallest on both sides, with 247.95 provided against 125.46 required,
        ' just under twice the requirement.
        Assert.AreEqual(247.946779101814, geweConstant.Arrangement.AsProv(6), 0.0001)
        ' The three flags go through AreEqual with True, so a False fails with both values shown
        ' in the message.
        Assert.AreEqual(True, geweConstant.Arrangement.IsAllowableDistanceMaintained)
        Assert.AreEqual(True, geweConstant.Arrangement.IsSuccess)
        Assert.AreEqual(True, geweConstant.Arrangement.IsSufficientReinforcement)

        ' The same 750.73 read in mm shows that the geweConstant.ls_prov asserted above is in mm.
        Assert.AreEqual(750.731885433197, geweConstant.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
        ' The front-of-column girders sit at X = 0, ±102.333 and ±204.667, so their spacing equals
        ' this value. The first girder away from the column is at 307 = 3 × 102.333.
        Assert.AreEqual(102.333333333333, geweConstant.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        ' 225 mm is 1.5 × d (150 mm).
        Assert.AreEqual(225, geweConstant.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        ' Both perimeter types are RectangularFk for this input set, compared as enum values.
        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.RectangularFk, geweConstant.InnerPerimeterType)
        Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.RectangularFk, geweConstant.OuterPerimeterType)

        ' BasePoint, Direction, Height and Length are read through ISimpleLatticeGirder, while
        ' IsFrontOfColumn and Name are read from the list item itself. CType throws if an item
        ' does not implement the interface.
        Dim bottomLeftFDB = CType(geweConstant.Arrangement.LatticeGirders(0), ISimpleLatticeGirder)


        ' Index 0 is the leftmost girder, with base X −1024.5, base Y 160 and a single 400 mm
        ' length, so it runs from Y = 160 to −240.
        Assert.AreEqual(-1024.5, bottomLeftFDB.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, bottomLeftFDB.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, bottomLeftFDB.Direction.X, 0.0001)
        ' All girders point in −Y, so each one runs from its base point down to base Y − Length.
        Assert.AreEqual(-1.0, bottomLeftFDB.Direction.Y, 0.0001)
        ' Height is 140 for every one of the 30 girders checked below, whether or not it is in
        ' front of the column.
        Assert.AreEqual(140.0, bottomLeftFDB.Height, 0.0001)
        ' IsFrontOfColumn and IsIncludingDiagonals are False together for indexes 0 to 10 and 19
        ' to 29, and True together for indexes 11 to 18, the eight girders whose base Y is −200 or
        ' −800.
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' Lengths of 400, 600 and 800 mm match the name suffixes 40, 60 and 80. They stay within
        ' the 40 to 80 cm range set for MinLatticeGirderLength and MaxLatticeGirderLength.
        Assert.AreEqual(400.0, bottomLeftFDB.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(0).Name)

        ' SimpleGirder is reused for each later index; every CType reads a fresh list item, so
        ' nothing from the previous girder carries over.
        Dim SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(1), ISimpleLatticeGirder)
        ' −944.5 lies 80 mm right of index 0, the only 80 mm step on this side; each step from
        ' −944.5 to −382 is 112.5.
        Assert.AreEqual(-944.5, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1.0, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(1).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(2), ISimpleLatticeGirder)
        ' Index 2 and index 3 share X = −832. The 800 mm girder from Y = 160 ends at 160 − 800 =
        ' −640, which is where index 3 starts.
        Assert.AreEqual(-832, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1.0, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(800.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", geweConstant.Arrangement.LatticeGirders(2).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(3), ISimpleLatticeGirder)
        ' Index 3 continues the line at X = −832 and runs 400 mm from −640 to −1040, so this
        ' position is covered by 800 + 400 mm.
        Assert.AreEqual(-832.000, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(-640.000, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400.000, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(3).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(4), ISimpleLatticeGirder)
        ' X steps 112.5 from −832 to −719.5, and this position has one 400 mm girder from 160 to
        ' −240, like indexes 0, 1 and 7.
        Assert.AreEqual(-719.5, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1.0, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(400.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(4).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(5), ISimpleLatticeGirder)
        ' X = −607 is the next 112.5 step; the girder here runs 800 mm from 160, and index 6
        ' continues below it.
        Assert.AreEqual(-607.000, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1.0, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(800.000, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", geweConstant.Arrangement.LatticeGirders(5).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(6), ISimpleLatticeGirder)
        ' The second girder at X = −607 starts where the first ends (160 − 800 = −640) and runs
        ' 600 mm down to −1240.
        Assert.AreEqual(-607.000, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(-640.000, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.000, SimpleGirder.Length, 0.0001)

        Assert.AreEqual("FDB 14 / 4 - 60", geweConstant.Arrangement.LatticeGirders(6).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(7), ISimpleLatticeGirder)
        ' −494.5 is another 112.5 step from −607 and holds one 400 mm girder.
        Assert.AreEqual(-494.500, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1.0, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(400.000, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(7).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(8), ISimpleLatticeGirder)
        ' −382 follows a further 112.5 step; index 8 and index 9 form the same 800 + 600 pair as
        ' at −607.
        Assert.AreEqual(-382.000, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1.0, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(800.000, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", geweConstant.Arrangement.LatticeGirders(8).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(9), ISimpleLatticeGirder)
        ' Index 9 runs 600 mm from −640 to −1240, the deepest end on the left side, shared with
        ' index 6.
        Assert.AreEqual(-382.000, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(-640.000, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600.000, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", geweConstant.Arrangement.LatticeGirders(9).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(10), ISimpleLatticeGirder)
        ' The step from −382 to −307 is 75, shorter than the 112.5 steps before it; index 10 is a
        ' single 800 mm girder ending at −640.
        Assert.AreEqual(-307.000, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1.0, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(800.000, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", geweConstant.Arrangement.LatticeGirders(10).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(11), ISimpleLatticeGirder)
        ' −204.667 is 2 × 102.333, two front-of-column spacing steps left of X = 0.
        Assert.AreEqual(-204.666666666667, SimpleGirder.BasePoint.X, 0.0001)
        ' Base Y = −200 is half of b (400 mm). Every girder flagged IsFrontOfColumn starts there
        ' or directly below another girder that does.
        Assert.AreEqual(-200.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(600, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", geweConstant.Arrangement.LatticeGirders(11).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(12), ISimpleLatticeGirder)
        Assert.AreEqual(-204.666666666667, SimpleGirder.BasePoint.X, 0.0001)
        ' The 600 mm girder at index 11 ends at −200 − 600 = −800, so index 12 continues from
        ' there.
        Assert.AreEqual(-800.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(12).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(13), ISimpleLatticeGirder)
        ' This X is one MaxDistanceZoneC step (102.333) from 0 and from −204.667.
        Assert.AreEqual(-102.333333333333, SimpleGirder.BasePoint.X, 0.0001)
        ' Index 13 has only a 400 mm girder, from −200 to −600, while its neighbours at 0 and
        ' −204.667 reach −1000 with 600 + 400 mm.
        Assert.AreEqual(-200.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(400.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(13).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(14), ISimpleLatticeGirder)
        ' The centre girder sits at X = 0, with 600 mm from −200 to −800, and index 15 continues
        ' from −800.
        Assert.AreEqual(0.0, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(-200.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", geweConstant.Arrangement.LatticeGirders(14).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(15), ISimpleLatticeGirder)
        ' Index 15 ends at −1000, the same depth as indexes 12 and 18.
        Assert.AreEqual(0.0, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(-800.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(400.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(15).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(16), ISimpleLatticeGirder)
        ' Indexes 16 to 18 mirror index 13 and indexes 11 and 12 at +102.333 and +204.667, with
        ' the same lengths and base Y values.
        Assert.AreEqual(102.333333333333, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(-200.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(400.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(16).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(17), ISimpleLatticeGirder)
        ' +204.667 mirrors index 11, with a 600 mm girder from −200 to −800.
        Assert.AreEqual(204.666666666667, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(-200.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", geweConstant.Arrangement.LatticeGirders(17).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(18), ISimpleLatticeGirder)
        Assert.AreEqual(204.666666666667, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(-800.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(True, geweConstant.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(400.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(18).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(19), ISimpleLatticeGirder)
        ' Index 19 starts the right-hand group at +307, mirroring index 10 with one 800 mm girder
        ' from base Y 160.
        Assert.AreEqual(307.0, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(800.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", geweConstant.Arrangement.LatticeGirders(19).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(20), ISimpleLatticeGirder)
        ' +382 pairs an 800 mm and a 600 mm girder like −382, the two pieces ending at −640 and
        ' −1240.
        Assert.AreEqual(382.0, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(800.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", geweConstant.Arrangement.LatticeGirders(20).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(21), ISimpleLatticeGirder)
        ' Index 21 runs 600 mm from −640 to −1240, mirroring index 9.
        Assert.AreEqual(382.0, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(-640.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(600.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", geweConstant.Arrangement.LatticeGirders(21).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(22), ISimpleLatticeGirder)
        ' From here the X values and lengths mirror the left side: +494.5, +607, +719.5, +832,
        ' +944.5 and +1024.5 match indexes 7 down to 0.
        Assert.AreEqual(494.5, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1.0, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(400.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(22).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(23), ISimpleLatticeGirder)
        Assert.AreEqual(607.0, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1.0, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(800.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", geweConstant.Arrangement.LatticeGirders(23).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(24), ISimpleLatticeGirder)
        ' Index 24 mirrors index 6, running 600 mm from −640 to −1240.
        Assert.AreEqual(607.000, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(-640.000, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600.000, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 60", geweConstant.Arrangement.LatticeGirders(24).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(25), ISimpleLatticeGirder)
        Assert.AreEqual(719.5, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1.0, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(400.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(25).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(26), ISimpleLatticeGirder)
        Assert.AreEqual(832.0, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1.0, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(800.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 80", geweConstant.Arrangement.LatticeGirders(26).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(27), ISimpleLatticeGirder)
        ' Index 27 mirrors index 3, running 400 mm from −640 to −1040.
        Assert.AreEqual(832.0, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(-640.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(400.000, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(27).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(28), ISimpleLatticeGirder)
        ' +944.5 to +1024.5 repeats the 80 mm outer step seen between −1024.5 and −944.5.
        Assert.AreEqual(944.5, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1.0, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(400.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(28).Name)

        SimpleGirder = CType(geweConstant.Arrangement.LatticeGirders(29), ISimpleLatticeGirder)
        Assert.AreEqual(1024.5, SimpleGirder.BasePoint.X, 0.0001)
        Assert.AreEqual(160.0, SimpleGirder.BasePoint.Y, 0.0001)
        Assert.AreEqual(0, SimpleGirder.Direction.X, 0.0001)
        Assert.AreEqual(-1.0, SimpleGirder.Direction.Y, 0.0001)
        Assert.AreEqual(140.0, SimpleGirder.Height, 0.0001)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, geweConstant.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        ' Across all 30 girders there are fifteen of 400 mm, seven of 600 mm and eight of 800 mm,
        ' 16 600 mm of girder in total.
        Assert.AreEqual(400.0, SimpleGirder.Length, 0.0001)
        Assert.AreEqual("FDB 14 / 4 - 40", geweConstant.Arrangement.LatticeGirders(29).Name)

        ' CType throws InvalidCastException if Results is not an IETAMultipleResults.
        Dim multiResult = CType(HDBPosition.Results, IETAMultipleResults)

        ' The list is indexed up to 11 without a check on Count. A shorter list fails with an
        ' ArgumentOutOfRangeException rather than an assertion message.
        Dim List = multiResult.BoundProofList
        ' List(0) is the first row; rows 0 to 11 are then checked in order with the same fifteen
        ' fields each.
        Dim BoundResult = List(0)
        ' lu climbs by 112.5 mm per row, from 225 to 1350. 112.5 is also b in every row except the
        ' last.
        Assert.AreEqual(225.0, BoundResult.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(112.5, BoundResult.b.Value(Linear.mm), 0.0001)
        ' u is the mean of uStart and uEnd: (1830.144 + 2183.573) / 2 = 2006.858. The span uEnd −
        ' uStart equals π × b = π × 112.5 = 353.43. Each row's uEnd is repeated as the next row's
        ' uStart, so changing one row shifts every later row.
        Assert.AreEqual(2006.8583470577, BoundResult.u.Value(Linear.mm), 0.0001)
        ' uStart, u and uEnd all fit 1300 + π × distance: 1300 + π × (225 − 56.25) = 1830.144,
        ' 1300 + π × 225 = 2006.858 and 1300 + π × (225 + 56.25) = 2183.573, with the same 1300 as
        ' in u1.
        Assert.AreEqual(1830.14376029328, BoundResult.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2183.57293382213, BoundResult.uEnd.Value(Linear.mm), 0.0001)
        ' Au is u × b converted to m². 2006.858 × 112.5 = 225 771.6 mm², which is 0.22577 m². The
        ' last row gives 5889.93 × 109.54 → 0.64518 m².
        Assert.AreEqual(0.225771564043992, BoundResult.Au.Value(Surface.m2), 0.0001)
        ' In each row ved lies between veda and vede, here 3.11541 > 2.83811 > 2.60544.
        Assert.AreEqual(3.11540631341573, BoundResult.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.83810840197064, BoundResult.ved.Value(Distributedload.N_mm2), 0.0001)
        ' Each row's vede comes back as the next row's veda. The one break is List(5) → List(6),
        ' where 1.41592 is followed by 1.15371.
        Assert.AreEqual(2.60544202092495, BoundResult.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m have the same values in all twelve rows. Only the load
        ' terms, the perimeter terms and vRd_sy_HDB change from row to row.
        Assert.AreEqual(0.612, BoundResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB drops row by row, from 3.480 here to 1.080 at List(6), 0.130 at List(7) and 0
        ' from List(8) on.
        Assert.AreEqual(3.48029903397259, BoundResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, BoundResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundResult.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundResult = List(1)
        ' lu = 337.5 gives u = 1300 + π × 337.5 = 2360.288, the value in the assertion after next.
        Assert.AreEqual(337.5, BoundResult.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(112.5, BoundResult.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2360.28752058656, BoundResult.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2183.57293382213, BoundResult.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2537.00210735098, BoundResult.uEnd.Value(Linear.mm), 0.0001)
        ' 2360.2875 × 112.5 = 265 532 mm², read in m² as 0.265532.
        Assert.AreEqual(0.265532346065987, BoundResult.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.60544202092495, BoundResult.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.40738249017201, BoundResult.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.23669820131348, BoundResult.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.612, BoundResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.87925217763888, BoundResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, BoundResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 2.40738 − 0.612 − 2.87925 − 0.13866 = −1.2225, below zero, so the requirement reads 0.
        Assert.AreEqual(0, BoundResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundResult.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundResult = List(2)
        ' lu = 450 gives u = 1300 + π × 450 = 2713.717.
        Assert.AreEqual(450, BoundResult.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(112.5, BoundResult.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2713.71669411541, BoundResult.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2537.00210735098, BoundResult.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2890.43128087983, BoundResult.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.305293128087983, BoundResult.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.23669820131348, BoundResult.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.08804120711954, BoundResult.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.95737140710421, BoundResult.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.612, BoundResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.6000333416854, BoundResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, BoundResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 2.08804 − 0.612 − 2.60003 − 0.13866 = −1.2627, again below zero.
        Assert.AreEqual(0, BoundResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundResult.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundResult = List(3)
        ' lu = 562.5 gives u = 1300 + π × 562.5 = 3067.146.
        Assert.AreEqual(562.5, BoundResult.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(112.5, BoundResult.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3067.14586764426, BoundResult.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2890.43128087983, BoundResult.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3243.86045440868, BoundResult.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.345053910109979, BoundResult.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.95737140710421, BoundResult.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.84157978749035, BoundResult.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.73823480887755, BoundResult.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.612, BoundResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.33642178543949, BoundResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, BoundResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 1.84158 − 0.612 − 2.33642 − 0.13866 = −1.2455, so the requirement stays 0.
        Assert.AreEqual(0, BoundResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundResult.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundResult = List(4)
        Assert.AreEqual(675, BoundResult.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(112.5, BoundResult.b.Value(Linear.mm), 0.0001)
        ' u = 1300 + π × 675 = 3420.575.
        Assert.AreEqual(3420.57504117311, BoundResult.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3243.86045440868, BoundResult.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3597.28962793754, BoundResult.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.384814692131975, BoundResult.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.73823480887755, BoundResult.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.645407407005, BoundResult.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.56154757387809, BoundResult.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.612, BoundResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.99819291286515, BoundResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, BoundResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 1.64541 − 0.612 − 1.99819 − 0.13866 = −1.1035, below zero.
        Assert.AreEqual(0, BoundResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundResult.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundResult = List(5)
        ' lu = 787.5 gives u = 1300 + π × 787.5 = 3774.004.
        Assert.AreEqual(787.5, BoundResult.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(112.5, BoundResult.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3774.00421470196, BoundResult.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3597.28962793754, BoundResult.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3950.71880146639, BoundResult.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.424575474153971, BoundResult.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.56154757387809, BoundResult.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.4853956128073, BoundResult.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.41591721067619, BoundResult.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.612, BoundResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.73367506647468, BoundResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, BoundResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' 1.48540 − 0.612 − 1.73368 − 0.13866 = −0.9989, so this row's requirement is 0 as well.
        Assert.AreEqual(0, BoundResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundResult.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundResult = List(6)
        ' lu = 900 gives u = 1300 + π × 900 = 4127.433.
        Assert.AreEqual(900, BoundResult.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(112.5, BoundResult.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4127.43338823081, BoundResult.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3950.71880146639, BoundResult.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4304.14797499524, BoundResult.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.464336256175967, BoundResult.Au.Value(Surface.m2), 0.0001)
        ' This veda does not equal the previous row's vede (1.41592). The chain of vede → veda
        ' holds inside List(0) to List(5) and inside List(6) to List(11).
        Assert.AreEqual(1.15371031981023, BoundResult.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.10183756169699, BoundResult.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.05412033850838, BoundResult.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.612, BoundResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' Here vRd_sy_HDB is 1.0804, which covers ved − vRd_c − vRd_sy_MT = 1.10184 − 0.612 −
        ' 0.13866 = 0.35118. That is why req_vRd_sy_ZT is still 0 in this row.
        Assert.AreEqual(1.08040231904093, BoundResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, BoundResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundResult.req_Distance_ZT.Value(Linear.mm), 0.0001)


        BoundResult = List(7)
        ' lu = 1012.5 gives u = 1300 + π × 1012.5 = 4480.863.
        Assert.AreEqual(1012.5, BoundResult.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(112.5, BoundResult.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4480.86256175967, BoundResult.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4304.14797499524, BoundResult.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4657.57714852409, BoundResult.uEnd.Value(Linear.mm), 0.0001)
        ' Au = 4480.8626 × 112.5 = 504 097 mm², shown as 0.504097 m².
        Assert.AreEqual(0.504097038197962, BoundResult.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.05412033850838, BoundResult.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.01006699693422, BoundResult.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.969260499550457, BoundResult.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.612, BoundResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB falls from 1.0804 in List(6) to 0.1304 here, so the sum taken from ved, 0.612
        ' + 0.1304 + 0.1387 = 0.8810, drops below ved for the first time.
        Assert.AreEqual(0.130364095470804, BoundResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, BoundResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' Only rows where the girders and the mounting reinforcement fall short get a positive
        ' requirement, and then req_Distance_ZT is 360 mm. Here the requirement is ved − vRd_c −
        ' vRd_sy_HDB − vRd_sy_MT = 1.01007 − 0.612 − 0.13036 − 0.13866 = 0.129045. Rows that end
        ' negative are asserted as 0, for example List(0): 2.838 − 0.612 − 3.480 − 0.139 < 0.
        Assert.AreEqual(0.129044977179485, BoundResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(360, BoundResult.req_Distance_ZT.Value(Linear.mm), 0.0001)


        BoundResult = List(8)
        ' u = 1300 + π × 1125 = 4834.292.
        Assert.AreEqual(1125, BoundResult.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(112.5, BoundResult.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4834.29173528852, BoundResult.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4657.57714852409, BoundResult.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5011.00632205294, BoundResult.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.543857820219958, BoundResult.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.969260499550457, BoundResult.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.93134478712805, BoundResult.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.896014026564606, BoundResult.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.612, BoundResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, BoundResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) 'unendlich
        Assert.AreEqual(0.138657924283936, BoundResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' With vRd_sy_HDB at 0 the requirement is ved − 0.612 − 0.138658, so 0.931345 − 0.750658 =
        ' 0.180687. List(9) gives 0.112346 and List(10) gives 0.052400 by the same rule. All of
        ' them stay below vRd_sy_ZT_1m (0.2015).
        Assert.AreEqual(0.180686862844114, BoundResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' req_Distance_ZT is 360 in each of List(7) to List(10), whatever the size of the positive
        ' requirement.
        Assert.AreEqual(360, BoundResult.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundResult = List(9)
        ' u = 1300 + π × 1237.5 = 5187.721.
        Assert.AreEqual(1237.5, BoundResult.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(112.5, BoundResult.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5187.72090881737, BoundResult.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5011.00632205294, BoundResult.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5364.43549558179, BoundResult.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.583618602241953, BoundResult.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.896014026564606, BoundResult.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.863004056367481, BoundResult.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.832085522948088, BoundResult.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.612, BoundResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, BoundResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) 'unendlich
        Assert.AreEqual(0.138657924283936, BoundResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.112346132083545, BoundResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(360, BoundResult.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundResult = List(10)
        ' lu = 1350 is the last full-width row, with u = 1300 + π × 1350 = 5541.150.
        Assert.AreEqual(1350, BoundResult.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(112.5, BoundResult.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5541.15008234622, BoundResult.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5364.43549558179, BoundResult.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5717.86466911065, BoundResult.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.62337938426395, BoundResult.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.832085522948088, BoundResult.veda.Value(Distributedload.N_mm2), 0.0001)
        ' The requirement here, 0.803058 − 0.612 − 0.138658 = 0.052400, is the smallest positive
        ' one in the list.
        Assert.AreEqual(0.80305833027198, BoundResult.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.775747118733487, BoundResult.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.612, BoundResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0, BoundResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) 'unendlich
        Assert.AreEqual(0.138657924283936, BoundResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.0524004059880442, BoundResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(360, BoundResult.req_Distance_ZT.Value(Linear.mm), 0.0001)

        BoundResult = List(11)
        ' The last strip is narrower, with b = 109.54 instead of 112.5. Its lu is 1350 + 112.5/2 +
        ' 109.54/2 = 1461.02. Its perimeter span is π × 109.54 = 344.13.
        Assert.AreEqual(1461.02, BoundResult.lu.Value(Linear.mm), 0.0001)
        ' 109.54 is the only strip width other than 112.5 among the twelve rows.
        Assert.AreEqual(109.54, BoundResult.b.Value(Linear.mm), 0.0001)
        ' u = 1300 + π × 1461.02 = 5889.930, by the same rule as the full-width rows.
        Assert.AreEqual(5889.92969874776, BoundResult.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(5717.86466911065, BoundResult.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(6061.99472838487, BoundResult.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.64518289920083, BoundResult.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.775747118733487, BoundResult.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.75065623756362, BoundResult.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.726919769704356, BoundResult.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.612, BoundResult.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, BoundResult.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.138657924283936, BoundResult.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, BoundResult.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' This row sits right at the sign boundary. 0.750656 − 0.612 − 0 − 0.138658 ≈ −0.000002,
        ' which is asserted as 0. A tiny change in ved or vRd_sy_MT would make it positive, and
        ' req_Distance_ZT would then stop being 0.
        Assert.AreEqual(0, BoundResult.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' The last row ends with both requirement fields at 0, as in List(0) to List(6).
        Assert.AreEqual(0, BoundResult.req_Distance_ZT.Value(Linear.mm), 0.0001)

    End Sub

#End Region

#End Region

End Class
