Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts

Partial Public Class UnitTest_220530_Beispiele_Druckfugen

#Region "Sonstige FDB"
#Region "ETAD Edge"
    ''' <summary>
    ''' Checks an interior column with the lattice girders next to a joint. It sets every input,
    ''' runs Calculation.Start once, then compares the design values, the 60 arranged girders
    ''' and ten bond-proof strips with fixed reference numbers. Every tolerance is an absolute
    ''' 0.0001, and most expected values are derived from one another. Changing a single input
    ''' such as dm, VEd, Rho or the concrete class therefore moves many asserts at once.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_Innenstütze_Träger_neben_Fuge_gelöscht_1()

        ' The model is created in this method and filled group by group below before it is
        ' assigned to the controller. ViewController and Calculation, by contrast, are reached as
        ' members of the test class, so every input that describes this case is set on this one
        ' object.
        Dim Model = New HDBPosition()

        With Model.Common
            ' The design code is a plain string rather than an enumeration value, so a misspelling
            ' is not caught when the code compiles. After Start, the asserts cast the strategy to
            ' MultipleCalculation and its StaticCalculation to CalculationEU. This string and the
            ' product below must keep leading to that calculation, or the asserts never run.
            .DesignCode = "ETAD"
            .UnitCase = 1
            .Product = EProduct.Pririra
        End With

        With Model.Pririra
            ' Each of the 60 arranged girders is expected with Direction.Y = 0 and Direction.X =
            ' +1 or −1, so the whole layout lies along X. A change of this direction setting would
            ' have to be matched in all 120 direction asserts further down.
            .DirectionOfFDB = ELatticeGirderDirection.Horizontal
            .DirectionOfLoad = EDirectionOfLoad.Compression
            ' The expected layout splits each girder row at X = 0 into a +X part and a −X part
            ' whose BasePoint.X values mirror each other, e.g. girders 0 and 1 at +20 and −20.
            ' This is the layout asserted for a joint parallel to the girders with no joint
            ' perpendicular to them.
            .JointParallelToFDB = True
            .JointPerpendicularToFDB = False

            .UpperLoopOfDiagonals.Value(Linear.cm) = 4

            .VerificationOfShear = True

            .DistanceBesideColumn.Value(Linear.cm) = 3.9
            ' With this distance at 0, the front-of-column girders asserted below start at X =
            ' ±120 exactly. That is half of a = 240 mm, with no offset from the column side.
            .DistanceToFaceOfColumn.Value(Linear.cm) = 0

            ' These limits bound the arranged girder lengths: every one asserted below is 400,
            ' 600 or 800 mm.
            .MinLatticeGirderLength.Value(Linear.cm) = 40
            ' No single arranged girder is longer than 800 mm. Rows that reach further consist of
            ' two girders laid end to end, e.g. 800 + 400 mm from X = 20 to 1220 at Y = −447.5, or
            ' 600 + 400 mm from X = 20 to 1020 at Y = −642.5.
            .MaxLatticeGirderLength.Value(Linear.cm) = 80

            .ArrangeFdbIIConstructively = False
            .ArrangementStrategy = EArrangementStrategy.Standard
            ' The expected +X and −X girders of a row share one BasePoint.Y, and so do a row's
            ' inner and outer girder. The 60 girders therefore fall on only 22 distinct Y values,
            ' with two or four girders at each.
            .ElementStaggering = False

            ' The asserted starts of the joint-side girders are symmetric about X = 0, at +20 and
            ' −20 mm. This is the arrangement expected with the joint centred. The front-of-column
            ' starts at ±120 are symmetric about X = 0 as well.
            .JointHorizontalAlignment = EJointHorizontalAlignment.Center
            .JointVerticalAlignment = EJointVerticalAlignment.Bottom

            ' The arranged joint-side girders leave 40 mm between X = −20 and X = +20, the
            ' same as this width.
            .JointWidth.Value(Linear.cm) = 4

            .SurfaceRoughness = ESurfaceRoughness.Rough
            .UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Manual

            ' fyk = 500 enters As_Req(0): 634700·1.15 / 500 = 1459.81 mm².
            .YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
            ' Both yield strengths are 500 N/mm² here, so no expected value can show which of the
            ' two a formula used. As_Req(0) = 634700·1.15 / 500 = 1459.81 mm² holds with either
            ' one.
            .YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500

            .DiameterTransverseReinforcement.Value(Linear.mm) = 8
            .DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
        End With

        With Model.Geometry
            ' h = 21 cm with covers of 3 cm leaves 150 mm, the height asserted for every
            ' arranged girder.
            .Slab.h.Value(Linear.cm) = 21
            ' dm = 13 cm becomes d = 130 mm. It enters u1, kappa, vRdc1_m2, vmin_m2, ua_req,
            ' ls_req and the bond-proof strip widths, so changing it moves nearly every
            ' expected value.
            .Slab.dm.Value(Linear.cm) = 13

            ' These sizes give u0 = 2·(240 + 480) = 1440 mm.
            .Column.a.Value(Linear.cm) = 24
            .Column.b.Value(Linear.cm) = 48
            .Column.c.Value(Linear.cm) = 0
            .Column.e.Value(Linear.cm) = 0

            ' With all four flags False, the perimeter types below are expected to be Innen.
            .Column.IsEdgeLeft = False
            .Column.IsEdgeRight = False
            .Column.IsEdgeUp = False
            .Column.IsEdgeDown = False

            .Column.IsAutoInfluence = True
            .Column.PenetrationDepth.Value(Linear.cm) = 0

            ' LX and LY are set through the indexed property with a unit argument, 600 cm each.
            ' The arranged girders asserted later stay within X = −1220 to 1220 mm and Y = −1015
            ' to 1015 mm.
            .Slab.LX(Linear.cm) = 600
            .Slab.LY(Linear.cm) = 600
            .Slab.SlabType = EnumDictionary.SlabTyp.Composite

        End With

        With Model.Loads
            ' With LoadIncreasePercent = 10 the load used in ua_req, VRdc_a and As_Req(0) is
            ' 1.1·577 = 634.7 kN.
            .StaticLoad.VEd.Value(Pointload.kN) = 577 ' [kN]
            .StaticLoad.LoadIncreasePercent = 10
        End With

        With Model.Geometry.Slab
            .ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
            ' The input option is set on the line before the cast. CType throws
            ' InvalidCastException if RhoProvider is not a rhoSimple. 1.41 enters the
            ' calculation as a percentage (1.41·25 = 35.25 in vRdc1_m2).
            CType(.RhoProvider, rhoSimple).Rho = 1.41
            .Co.Value(Linear.cm) = 3
            .Cu.Value(Linear.cm) = 3

            ' C25/30 gives fck = 25 in vRdc1_m2 (1.41·25) and in vmin_m2 (√25 = 5).
            .Concrete = "C25/30"
        End With

        With Model.Arrangement
            ' No girder is entered anywhere in this method. With AnchorChoice and
            ' ElementsArrangement both "auto" and no special arrangement, the 60 girders asserted
            ' below are whatever Start produces from the other inputs. The asserts pin down that
            ' output position by position.
            .AnchorChoice = "auto"
            .Combinations.IsSpecialArrangement = False
            .Combinations.ElementsArrangement = "auto"

            .Art = EnumDictionary.HDBArt.Undefiniert

        End With


        ' These inputs feed the bond proof, whose ten strips are asserted from Model.Results at
        ' the end. None of these numbers enters the derivations traced for the CalculationEU
        ' values or for the girder layout.
        With Model.Pririra.BondProof

            ' The load is given in kN/m². Since 1 kN/m² = 0.001 N/mm², the 7.0875 kN/m² here is
            ' 0.0070875 N/mm², the unit in which the strip stresses veda, ved and vede are
            ' asserted.
            .DeductibleLoad.Value(Distributedload.kN_m2) = 7.0875

            With .AssemblingLatticeGirderProperties
                ' Bar sizes of the assembling girders in mm: 6 mm lower chord, 10 mm upper chord
                ' and 6 mm diagonals. These girders are entered here. The 60 arranged girders are
                ' not entered; they come out with height 150 mm and names of the form "FDB 15 / 4
                ' - L".
                .BottomChord.Value(Linear.mm) = 6.0
                .Diagonal.Value(Linear.mm) = 6.0
                .TopChord.Value(Linear.mm) = 10.0
                ' The assembling girder height of 80 mm and the additional girder height of 90
                ' mm differ from the 150 mm asserted for the arranged girders.
                .Height.Value(Linear.mm) = 80.0
                .Type = ELatticeGirderType.E
            End With

            ' The assembling girders are 500 mm apart. The arranged rows asserted further down are
            ' much closer, 65 to 115 mm apart, so this distance is not the spacing of the arranged
            ' layout.
            .AssemblingGirderDistance.Value(Linear.mm) = 500

            With .AdditionalLatticeGirderProperties
                ' The additional girders are type EQ with 5 mm chords and 7 mm diagonals, a
                ' different set from the assembling girders above. Both groups are set inside
                ' BondProof and nowhere else in this method.
                .BottomChord.Value(Linear.mm) = 5.0
                .Diagonal.Value(Linear.mm) = 7.0
                .TopChord.Value(Linear.mm) = 5.0
                .Height.Value(Linear.mm) = 90.0
                .Type = ELatticeGirderType.EQ
            End With

        End With

        ' This is set after all other inputs and before the model is handed to the controller
        ' and the calculation starts.
        Model.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2

        ' The model is handed over only after every input above has been set, and Start runs
        ' after this. The results asserted below are therefore produced from exactly these
        ' inputs.
        CType(ViewController, IController).Model = Model

        ' The asserts follow Start directly with no wait. They therefore rely on Start having
        ' filled the strategy's static results, the arrangement and Model.Results by the time it
        ' returns. Start is called once, and every value compared below comes from that single
        ' run.
        Me.Calculation.Start()

        ' The strategy is cast to MultipleCalculation and its StaticCalculation to
        ' CalculationEU. If these inputs select another calculation type, CType throws
        ' InvalidCastException before any value is compared.
        With CType(CType(Me.Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

            ' VEd is held in N, so it is divided by 1000 to compare with the 577 kN input.
            Assert.AreEqual(577.0, .VEd / 1000, 0.0001) ' [kN]
            ' 1.1 follows from LoadIncreasePercent = 10: 1 + 10/100.
            Assert.AreEqual(1.1, .BetaFactor, 0.0001) ' [-]

            ' Lengths entered in cm are returned in mm: 21 cm gives 210 mm and 13 cm gives 130
            ' mm.
            Assert.AreEqual(210.0, .h, 0.0001) ' [mm]
            ' d equals the 13 cm entered as dm and not h − cu = 210 − 30 = 180 mm. The slab height
            ' and the effective depth therefore come from separate inputs in this case.
            Assert.AreEqual(130.0, .d, 0.0001) ' [mm]

            ' The column sides 24 and 48 cm become 240 and 480 mm. These feed u0 and the X =
            ' ±120 start of the front-of-column girders.
            Assert.AreEqual(240.0, .a, 0.0001) ' [mm]
            Assert.AreEqual(480.0, .b, 0.0001) ' [mm]
            Assert.AreEqual(0.0, .c, 0.0001) ' [mm]
            Assert.AreEqual(0.0, .e, 0.0001) ' [mm]

            ' Covers of 3 cm become 30 mm. Together with h they give the 150 mm girder height.
            Assert.AreEqual(30.0, .co, 0.0001) ' [mm]
            Assert.AreEqual(30.0, .cu, 0.0001) ' [mm]

            ' Assert.AreEqual on two strings compares them exactly, including case. The concrete
            ' class has to come back spelled as it was entered, "C25/30".
            Assert.AreEqual("C25/30", .Concrete)

            ' roh comes back as the 1.41 that was entered. It is not scaled to a fraction such as
            ' 0.0141.
            Assert.AreEqual(1.41, .roh, 0.0001) ' [-]

            ' u0 = 2·(a + b) = 2·(240 + 480) = 1440 mm. c and e are zero here, and this is the
            ' base of u1, ls_req and every bond-proof perimeter.
            Assert.AreEqual(1440.0, .u0, 0.0001) ' [mm]
            ' u1 = u0 + 2π·2d = 1440 + 4π·130 = 1440 + 1633.63 = 3073.63 mm. It depends only
            ' on the column size and d.
            Assert.AreEqual(3073.62817986669, .u1, 0.0001) ' [mm]

            ' 2.0 is below the unbounded 1 + √(200/130) ≈ 2.24. vRdc1_m2, vRdc_a_m2 and
            ' vmin_m2 below are computed with 2.0, so a different kappa breaks all three.
            Assert.AreEqual(2.0, .kappa, 0.0001) ' [-]
            ' CRdc is 0.12 and CRdc_a further down is 0.1. The outer value vRdc_a_m2 is therefore
            ' vRdc1_m2·0.1/0.12 = 0.786921·0.833333 = 0.655767 N/mm², the number asserted for it.
            Assert.AreEqual(0.12, .CRdc, 0.0001) ' [-]
            ' Rho is used as a percentage here: 0.12·2·(1.41·25)^(1/3) = 0.24·35.25^(1/3) =
            ' 0.24·3.2788 = 0.78692 N/mm². A change to CRdc, kappa, Rho or the concrete class
            ' shifts this value, VRdmax and the outer values derived from it.
            Assert.AreEqual(0.786920662340365, .vRdc1_m2, 0.0001) ' [N/mm²]
            ' This equals vmin_m2·d = 0.494975·130 = 64.347, a load per mm of perimeter.
            ' min_vRdc_m_a below has the same value for the same reason.
            Assert.AreEqual(64.3467170879758, .min_vRdc_m_crit, 0.0001)
            ' VEd is read a second time between the resistance values. It is still the unincreased
            ' 577 kN, while VRdmax on the next assert is set against 1.1 times this load.
            Assert.AreEqual(577.0, .VEd / 1000, 0.0001) ' [kN]

            ' This equals 2.1·vRdc1_m2·u1·d = 2.1·0.78692·3073.63·130 ≈ 660306 N. The
            ' increased load β·VEd = 634.7 kN stays below it.
            Assert.AreEqual(660.305515803218, .VRdmax / 1000, 0.0001) ' [kN]
            ' This equals 0.035·κ^1.5·√fck = 0.035·2.8284·5 = 0.49497 N/mm², with κ = 2 and
            ' fck = 25 from C25/30. The outer value vmin_a_m2 comes out the same.
            Assert.AreEqual(0.494974746830583, .vmin_m2, 0.0001) ' [N/mm²]
            ' ua_req is the outer perimeter at which the outer resistance carries the
            ' increased load: β·VEd / (vRdc_a·d) = 1.1·577000 / (0.655767·130) = 634700 /
            ' 85.25 ≈ 7445.19 mm. It moves with VEd, LoadIncreasePercent, Rho, the concrete
            ' class and d.
            Assert.AreEqual(7445.1858339036, .ua_req, 0.0001) ' [mm]
            ' This follows from ua_req and u0: (7445.19 − 1440) / (2π) = 955.75 mm, less 1.5·d
            ' = 195 mm, gives 760.75 mm. ls_prov on the next line is the same number, so the
            ' arrangement provides exactly the required length.
            Assert.AreEqual(760.754730701447, .ls_req, 0.0001) ' [mm]
            ' The provided length equals ls_req, 760.75 mm.
            Assert.AreEqual(760.754730701447, .ls_prov, 0.0001) ' [mm]

            Assert.AreEqual(0.1, .CRdc_a, 0.0001) ' [-]
            ' This uses the same form as vRdc1_m2 with CRdc_a = 0.1 instead of 0.12:
            ' 0.1·2·3.2788 = 0.65577 N/mm². It is the value that sizes ua_req.
            Assert.AreEqual(0.655767218616971, .vRdc_a_m2, 0.0001) ' [N/mm²]
            Assert.AreEqual(64.3467170879758, .min_vRdc_m_a, 0.0001)
            ' 634.7 kN is β·VEd = 1.1·577 kN. The outer resistance at ua_req equals the
            ' increased load, and the residual 0.0000046 is inside the tolerance.
            Assert.AreEqual(634.699995413497, .VRdc_a / 1000, 0.0001) ' [kN]
            Assert.AreEqual(0.494974746830583, .vmin_a_m2, 0.0001) ' [N/mm²]

            ' The general value and both directional values are all expected to be 1.1. A result
            ' that gives the X and Y directions different values for these inputs fails here.
            Assert.AreEqual(1.1, .MinRhoMoments, 0.0001)
            Assert.AreEqual(1.1, .MinRhoMomentsX, 0.0001)
            Assert.AreEqual(1.1, .MinRhoMomentsY, 0.0001)

            ' The list has 8 entries: one full entry, six half entries and a smaller last one.
            Assert.AreEqual(8, .As_Req.Count)

            ' Entry 0 equals β·VEd·1.15 / fyk = 634700·1.15 / 500 = 1459.81 mm², that is the
            ' increased load divided by 500/1.15 = 434.78 N/mm².
            Assert.AreEqual(1459.81, .As_Req(0), 0.0001)
            ' Entries 1 to 6 are each half of entry 0: 1459.81 / 2 = 729.905 mm².
            Assert.AreEqual(729.905, .As_Req(1), 0.0001)
            Assert.AreEqual(729.905, .As_Req(2), 0.0001)
            Assert.AreEqual(729.905, .As_Req(3), 0.0001)
            Assert.AreEqual(729.905, .As_Req(4), 0.0001)
            Assert.AreEqual(729.905, .As_Req(5), 0.0001)
            ' Entries 0 to 6 add up to 1459.81 + 6·729.905 = 5839.24 mm², exactly four times entry
            ' 0.
            Assert.AreEqual(729.905, .As_Req(6), 0.0001)
            ' The last entry is smaller than the others and equals AsReqUaDelta1cm(0). The two
            ' lists share this value, so a change to one shows up in the other.
            Assert.AreEqual(220.87846628348, .As_Req(7), 0.0001)

            ' AsReq is expected to match As_Req element for element. Both lists are asserted,
            ' so the two cannot drift apart unnoticed.
            Assert.AreEqual(8, .AsReq.Count)

            ' These literals repeat the ones in the As_Req block. An edit to one block alone
            ' leaves two different expectations for lists that must be equal, and the test then
            ' fails on whichever list does not match the calculation.
            Assert.AreEqual(1459.81, .AsReq(0), 0.0001)
            Assert.AreEqual(729.905, .AsReq(1), 0.0001)
            Assert.AreEqual(729.905, .AsReq(2), 0.0001)
            Assert.AreEqual(729.905, .AsReq(3), 0.0001)
            Assert.AreEqual(729.905, .AsReq(4), 0.0001)
            Assert.AreEqual(729.905, .AsReq(5), 0.0001)
            Assert.AreEqual(729.905, .AsReq(6), 0.0001)
            Assert.AreEqual(220.87846628348, .AsReq(7), 0.0001)

            ' There are seven entries. The first equals As_Req(7), and each following one adds
            ' the same 74.862052 mm², e.g. 220.878 + 74.862 = 295.741. A change to the step
            ' moves the six later values together.
            Assert.AreEqual(7, .AsReqUaDelta1cm.Count)

            Assert.AreEqual(220.87846628348, .AsReqUaDelta1cm(0), 0.0001)
            Assert.AreEqual(295.740517565532, .AsReqUaDelta1cm(1), 0.0001)
            Assert.AreEqual(370.602568847583, .AsReqUaDelta1cm(2), 0.0001)
            Assert.AreEqual(445.464620129634, .AsReqUaDelta1cm(3), 0.0001)
            Assert.AreEqual(520.326671411685, .AsReqUaDelta1cm(4), 0.0001)
            Assert.AreEqual(595.188722693737, .AsReqUaDelta1cm(5), 0.0001)
            ' The last entry is 220.878 + 6·74.862052 = 670.051 mm², the end of the same equal
            ' steps.
            Assert.AreEqual(670.050773975788, .AsReqUaDelta1cm(6), 0.0001)


            ' The girders are listed by ascending BasePoint.Y from −1015 to 1015. Within one Y
            ' the +X girders come first, inner before outer, followed by the −X girders in the
            ' same order. Every index below depends on this order, so a different sort breaks
            ' the asserts even for an identical layout.
            Assert.AreEqual(60, .Arrangement.LatticeGirders.Count)

            ' AsProv has the same 8 entries as As_Req, so each index pairs one provided value with
            ' one required value. Across the pairs, the provided amount is 2.25 to 4.06 times the
            ' required one, from 497.82/220.88 up to 2959.94/729.905.
            Assert.AreEqual(8, .Arrangement.AsProv.Count)

            ' Each provided entry is at least the required entry with the same index, e.g.
            ' 3457.76 ≥ 1459.81 and 497.82 ≥ 220.88. This agrees with
            ' IsSufficientReinforcement being True below.
            Assert.AreEqual(3457.76420021001, .Arrangement.AsProv(0), 0.0001)
            ' Entries 1, 3 and 5 are identical at 1991.284 mm², while entries 2, 4 and 6 all
            ' differ (2959.94, 2600.07, 2848.98). All six are set against the same required
            ' 729.905 mm².
            Assert.AreEqual(1991.28424897478, .Arrangement.AsProv(1), 0.0001)
            Assert.AreEqual(2959.94313796632, .Arrangement.AsProv(2), 0.0001)
            Assert.AreEqual(1991.28424897478, .Arrangement.AsProv(3), 0.0001)
            Assert.AreEqual(2600.06895903147, .Arrangement.AsProv(4), 0.0001)
            Assert.AreEqual(1991.28424897478, .Arrangement.AsProv(5), 0.0001)
            Assert.AreEqual(2848.97949015332, .Arrangement.AsProv(6), 0.0001)
            Assert.AreEqual(497.821062243695, .Arrangement.AsProv(7), 0.0001)


            ' All three flags must be True. The asserts stop at the first failure, so a layout
            ' that broke a distance limit reports that before any reinforcement or success result
            ' is reached.
            Assert.AreEqual(True, .Arrangement.IsAllowableDistanceMaintained)
            Assert.AreEqual(True, .Arrangement.IsSuccess)
            Assert.AreEqual(True, .Arrangement.IsSufficientReinforcement)

            ' The arranged girders give the same length as ls_req, 760.75 mm.
            Assert.AreEqual(760.754730701447, .Arrangement.ls_prov.Value(Linear.mm), 0.0001) ' [mm]
            ' The zone D limit is twice the zone C limit: 228 = 2·114. The front-of-column
            ' rows at Y = −57 and 57 are 114 mm apart.
            Assert.AreEqual(114.0, .Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001) ' [mm]
            Assert.AreEqual(228.0, .Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001) ' [mm]

            ' All four IsEdge flags are False, so both the inner and the outer perimeter are
            ' expected to be Innen.
            Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, .InnerPerimeterType) ' [-]
            Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, .OuterPerimeterType) ' [-]

            ' Each pair of joint-side girders starts at X = +20 and X = −20, with Direction.X
            ' pointing away from x = 0. The 40 mm between them matches JointWidth of 4 cm.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            ' The outermost rows lie at ±1015, 80 mm beyond the rows at ±935.
            Assert.AreEqual(-1015.0, CType(.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            ' Direction is a unit vector, so BasePoint, Direction and Length together give the end
            ' point. Girder 0 runs from X = 20 to 20 + 1·400 = 420 mm at Y = −1015.
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Direction.Y, 0.0001)
            ' A height of 150 mm in every girder matches h − co − cu = 210 − 30 − 30.
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(0).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(0).IsIncludingDiagonals)
            ' Every arranged length is 400, 600 or 800 mm, inside MinLatticeGirderLength of 40
            ' cm and MaxLatticeGirderLength of 80 cm.
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(0), ISimpleLatticeGirder).Length, 0.0001)

            ' The name carries height and length in cm: 150 mm gives "15", and 400 mm gives "-
            ' 40". The same pattern gives "- 60" and "- 80" for 600 and 800 mm.
            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(0).Name)

            ' Girder 1 mirrors girder 0 about X = 0: BasePoint.X and Direction.X change sign and
            ' every other value stays the same, so it runs from −20 to −420. Each −X girder in the
            ' list mirrors the +X girder in the same place of its row in this way, length
            ' included.
            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-1015.0, CType(.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(1).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(1).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(1), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(1).Name)

            ' Y = −935 is 80 mm above −1015. This row is again 400 mm per side, so the two
            ' outermost rows on this side both reach from ±20 to ±420.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-935.0, CType(.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(2).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(2).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(2), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(2).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-935.0, CType(.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(3).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(3).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(3), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(3).Name)

            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            ' From Y = −935 to −350 the rows are 97.5 mm apart, e.g. −935 → −837.5. This is
            ' the same as 0.75·d and the strip width b of the bond proof.
            Assert.AreEqual(-837.5, CType(.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(4).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(4).IsIncludingDiagonals)
            ' Row −837.5 has a single 800 mm girder per side, reaching X = ±820 with no second
            ' piece.
            Assert.AreEqual(800.0, CType(.Arrangement.LatticeGirders(4), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 80", .Arrangement.LatticeGirders(4).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-837.5, CType(.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(5).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(5).IsIncludingDiagonals)
            Assert.AreEqual(800.0, CType(.Arrangement.LatticeGirders(5), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 80", .Arrangement.LatticeGirders(5).Name)

            ' −837.5 + 97.5 = −740. This row is 400 mm per side again, and from here towards the
            ' column long and short rows alternate: 1000 mm at −642.5, 400 at −545, 1200 at
            ' −447.5, 600 at −350 and 1200 at −285.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-740.0, CType(.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(6).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(6).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(6), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(6).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-740.0, CType(.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(7).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(7).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(7), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(7).Name)

            ' The inner girder of row −642.5 is 600 mm. Together with the 400 mm outer girder 9,
            ' the row reaches from X = 20 to 1020 mm.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-642.5, CType(.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(8).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(8).IsIncludingDiagonals)
            Assert.AreEqual(600.0, CType(.Arrangement.LatticeGirders(8), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 60", .Arrangement.LatticeGirders(8).Name)

            ' X = 620 = 20 + 600 is the end of girder 8. The outer girder of a row starts
            ' where the inner one ends, with no gap.
            Assert.AreEqual(620.0, CType(.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-642.5, CType(.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(9).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(9).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(9), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(9).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-642.5, CType(.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(10).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(10).IsIncludingDiagonals)
            Assert.AreEqual(600.0, CType(.Arrangement.LatticeGirders(10), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 60", .Arrangement.LatticeGirders(10).Name)

            ' −620 = −20 − 600 is the end of girder 10. With Direction.X = −1, the outer −X girder
            ' runs on from there to −1020, the mirrored form of the no-gap rule on the +X side.
            Assert.AreEqual(-620.0, CType(.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-642.5, CType(.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(11).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(11).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(11), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(11).Name)

            ' −642.5 + 97.5 = −545. This is a short row, 400 mm per side, ending at ±420.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-545.0, CType(.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(12).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(12).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(12), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(12).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-545.0, CType(.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(13).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(13).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(13), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(13).Name)

            ' Row −447.5 uses the longest inner girder, 800 mm. With the outer 400 mm girder it
            ' reaches ±1220, the furthest X in the layout, which it shares with rows −285, 285 and
            ' 447.5.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-447.5, CType(.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(14).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(14).IsIncludingDiagonals)
            Assert.AreEqual(800.0, CType(.Arrangement.LatticeGirders(14), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 80", .Arrangement.LatticeGirders(14).Name)

            ' X = 820 = 20 + 800 is the end of girder 14, the same end-to-end rule as in the
            ' 600 mm rows.
            Assert.AreEqual(820.0, CType(.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-447.5, CType(.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(15).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(15).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(15), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(15).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-447.5, CType(.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(16).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(16).IsIncludingDiagonals)
            Assert.AreEqual(800.0, CType(.Arrangement.LatticeGirders(16), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 80", .Arrangement.LatticeGirders(16).Name)

            ' −820 = −20 − 800 is where girder 16 ends. Girder 17 continues from there to −1220.
            Assert.AreEqual(-820.0, CType(.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-447.5, CType(.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(17).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(17).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(17), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(17).Name)

            ' −447.5 + 97.5 = −350, the last of the 97.5 mm steps on this side. The row has a
            ' single 600 mm girder per side, ending at ±620.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-350.0, CType(.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(18).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(18).IsIncludingDiagonals)
            Assert.AreEqual(600.0, CType(.Arrangement.LatticeGirders(18), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 60", .Arrangement.LatticeGirders(18).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-350.0, CType(.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(19).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(19).IsIncludingDiagonals)
            Assert.AreEqual(600.0, CType(.Arrangement.LatticeGirders(19), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 60", .Arrangement.LatticeGirders(19).Name)

            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            ' The step from −350 to −285 is 65 mm, smaller than the 97.5 mm used further out.
            ' The same 65 mm step appears between 285 and 350.
            Assert.AreEqual(-285.0, CType(.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(20).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(20).IsIncludingDiagonals)
            Assert.AreEqual(800.0, CType(.Arrangement.LatticeGirders(20), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 80", .Arrangement.LatticeGirders(20).Name)

            ' Row −285 repeats the 800 + 400 split of row −447.5. Its outer girder starts at 820 =
            ' 20 + 800 and ends at 1220.
            Assert.AreEqual(820.0, CType(.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-285.0, CType(.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(21).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(21).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(21), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(21).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-285.0, CType(.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(22).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(22).IsIncludingDiagonals)
            Assert.AreEqual(800.0, CType(.Arrangement.LatticeGirders(22), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 80", .Arrangement.LatticeGirders(22).Name)

            Assert.AreEqual(-820.0, CType(.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-285.0, CType(.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(23).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(23).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(23), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(23).Name)

            ' Rows with IsFrontOfColumn start at X = ±120, half of a = 240 mm. For these rows
            ' IsIncludingDiagonals is also True. Their |Y| values (57 to 171) lie inside b/2 =
            ' 240 mm. Rows at |Y| ≥ 285 start at ±20 and are False for both flags.
            Assert.AreEqual(120.0, CType(.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            ' Y = −170 is 115 mm from −285. The following front rows, −57, 57 and 171, are 113,
            ' 114 and 114 mm apart, none of them above MaxDistanceZoneC = 114. A layout that
            ' spreads these rows further apart changes several BasePoint.Y asserts at once.
            Assert.AreEqual(-170.0, CType(.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(24).IsFrontOfColumn)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(24).IsIncludingDiagonals)
            Assert.AreEqual(600.0, CType(.Arrangement.LatticeGirders(24), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 60", .Arrangement.LatticeGirders(24).Name)

            ' X = 720 = 120 + 600 is the end of girder 24, so the outer girder in front of the
            ' column also starts at the end of the inner one.
            Assert.AreEqual(720.0, CType(.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-170.0, CType(.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(25).IsFrontOfColumn)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(25).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(25), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(25).Name)

            ' The −X front girders start at −120 = −a/2. With Direction.X = −1, girder 26 runs to
            ' −720 and girder 27 on from there to −1120.
            Assert.AreEqual(-120.0, CType(.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-170.0, CType(.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(26).IsFrontOfColumn)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(26).IsIncludingDiagonals)
            Assert.AreEqual(600.0, CType(.Arrangement.LatticeGirders(26), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 60", .Arrangement.LatticeGirders(26).Name)

            Assert.AreEqual(-720.0, CType(.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-170.0, CType(.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(27).IsFrontOfColumn)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(27).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(27), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(27).Name)

            ' Row −57 has only one 400 mm girder per side, from ±120 to ±520. Along the front of
            ' the column the row lengths alternate 1000, 400, 1000, 400 mm from Y = −170 to Y =
            ' 171.
            Assert.AreEqual(120.0, CType(.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-57.0, CType(.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(28).IsFrontOfColumn)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(28).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(28), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(28).Name)

            Assert.AreEqual(-120.0, CType(.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(-57.0, CType(.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(29).IsFrontOfColumn)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(29).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(29), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(29).Name)

            ' Y = 57 mirrors −57, but this row has the 600 + 400 split of row −170. The front rows
            ' are therefore not mirror images about Y = 0, and a layout mirrored in Y would fail
            ' here.
            Assert.AreEqual(120.0, CType(.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(57.0, CType(.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(30).IsFrontOfColumn)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(30).IsIncludingDiagonals)
            Assert.AreEqual(600.0, CType(.Arrangement.LatticeGirders(30), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 60", .Arrangement.LatticeGirders(30).Name)

            Assert.AreEqual(720.0, CType(.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(57.0, CType(.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(31).IsFrontOfColumn)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(31).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(31), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(31).Name)

            Assert.AreEqual(-120.0, CType(.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(57.0, CType(.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(32).IsFrontOfColumn)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(32).IsIncludingDiagonals)
            Assert.AreEqual(600.0, CType(.Arrangement.LatticeGirders(32), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 60", .Arrangement.LatticeGirders(32).Name)

            Assert.AreEqual(-720.0, CType(.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(57.0, CType(.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(33).IsFrontOfColumn)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(33).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(33), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(33).Name)

            ' 171 = 57 + 114, one MaxDistanceZoneC step. Like row −57, this row has a single 400
            ' mm girder per side, ending at ±520.
            Assert.AreEqual(120.0, CType(.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(171.0, CType(.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(34).IsFrontOfColumn)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(34).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(34), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(34).Name)

            Assert.AreEqual(-120.0, CType(.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(171.0, CType(.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(35).IsFrontOfColumn)
            Assert.AreEqual(True, .Arrangement.LatticeGirders(35).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(35), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(35).Name)

            ' From 285 outwards the rows mirror the negative side in both Y and length: 285 has
            ' 800 + 400 like −285, 350 has 600 like −350, and so on out to 1015, which has 400
            ' like −1015. Only the four front rows break the mirror.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(36), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(285.0, CType(.Arrangement.LatticeGirders(36), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(36), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(36), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(36), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(36).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(36).IsIncludingDiagonals)
            Assert.AreEqual(800.0, CType(.Arrangement.LatticeGirders(36), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 80", .Arrangement.LatticeGirders(36).Name)

            Assert.AreEqual(820.0, CType(.Arrangement.LatticeGirders(37), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(285.0, CType(.Arrangement.LatticeGirders(37), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(37), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(37), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(37), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(37).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(37).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(37), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(37).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(38), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(285.0, CType(.Arrangement.LatticeGirders(38), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(38), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(38), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(38), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(38).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(38).IsIncludingDiagonals)
            Assert.AreEqual(800.0, CType(.Arrangement.LatticeGirders(38), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 80", .Arrangement.LatticeGirders(38).Name)

            Assert.AreEqual(-820.0, CType(.Arrangement.LatticeGirders(39), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(285.0, CType(.Arrangement.LatticeGirders(39), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(39), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(39), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(39), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(39).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(39).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(39), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(39).Name)

            ' 285 + 65 = 350, the same short 65 mm step as between −350 and −285. The row has 600
            ' mm per side and ends at ±620.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(40), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(350.0, CType(.Arrangement.LatticeGirders(40), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(40), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(40), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(40), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(40).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(40).IsIncludingDiagonals)
            Assert.AreEqual(600.0, CType(.Arrangement.LatticeGirders(40), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 60", .Arrangement.LatticeGirders(40).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(41), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(350.0, CType(.Arrangement.LatticeGirders(41), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(41), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(41), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(41), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(41).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(41).IsIncludingDiagonals)
            Assert.AreEqual(600.0, CType(.Arrangement.LatticeGirders(41), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 60", .Arrangement.LatticeGirders(41).Name)

            ' 350 + 97.5 = 447.5. From here out to 935 the rows are 97.5 mm apart again, as on the
            ' negative side.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(42), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(447.5, CType(.Arrangement.LatticeGirders(42), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(42), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(42), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(42), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(42).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(42).IsIncludingDiagonals)
            Assert.AreEqual(800.0, CType(.Arrangement.LatticeGirders(42), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 80", .Arrangement.LatticeGirders(42).Name)

            Assert.AreEqual(820.0, CType(.Arrangement.LatticeGirders(43), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(447.5, CType(.Arrangement.LatticeGirders(43), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(43), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(43), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(43), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(43).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(43).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(43), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(43).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(44), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(447.5, CType(.Arrangement.LatticeGirders(44), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(44), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(44), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(44), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(44).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(44).IsIncludingDiagonals)
            Assert.AreEqual(800.0, CType(.Arrangement.LatticeGirders(44), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 80", .Arrangement.LatticeGirders(44).Name)

            ' −820 = −20 − 800 is where girder 44 ends. Girder 45 then reaches −1220.
            Assert.AreEqual(-820.0, CType(.Arrangement.LatticeGirders(45), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(447.5, CType(.Arrangement.LatticeGirders(45), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(45), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(45), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(45), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(45).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(45).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(45), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(45).Name)

            ' Row 545 has 400 mm per side, ending at ±420, the mirror of row −545.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(46), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(545.0, CType(.Arrangement.LatticeGirders(46), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(46), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(46), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(46), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(46).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(46).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(46), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(46).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(47), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(545.0, CType(.Arrangement.LatticeGirders(47), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(47), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(47), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(47), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(47).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(47).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(47), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(47).Name)

            ' Row 642.5 has 600 + 400 mm per side and reaches ±1020, the mirror of row −642.5. Its
            ' outer girders 49 and 51 start at ±620.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(48), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(642.5, CType(.Arrangement.LatticeGirders(48), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(48), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(48), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(48), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(48).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(48).IsIncludingDiagonals)
            Assert.AreEqual(600.0, CType(.Arrangement.LatticeGirders(48), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 60", .Arrangement.LatticeGirders(48).Name)

            Assert.AreEqual(620.0, CType(.Arrangement.LatticeGirders(49), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(642.5, CType(.Arrangement.LatticeGirders(49), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(49), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(49), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(49), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(49).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(49).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(49), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(49).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(50), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(642.5, CType(.Arrangement.LatticeGirders(50), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(50), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(50), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(50), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(50).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(50).IsIncludingDiagonals)
            Assert.AreEqual(600.0, CType(.Arrangement.LatticeGirders(50), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 60", .Arrangement.LatticeGirders(50).Name)

            Assert.AreEqual(-620.0, CType(.Arrangement.LatticeGirders(51), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(642.5, CType(.Arrangement.LatticeGirders(51), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(51), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(51), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(51), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(51).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(51).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(51), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(51).Name)

            ' Row 740 has 400 mm per side, ending at ±420, like row −740.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(52), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(740.0, CType(.Arrangement.LatticeGirders(52), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(52), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(52), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(52), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(52).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(52).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(52), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(52).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(53), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(740.0, CType(.Arrangement.LatticeGirders(53), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(53), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(53), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(53), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(53).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(53).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(53), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(53).Name)

            ' 837.5 mirrors −837.5: one 800 mm girder per side, ending at ±820.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(54), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(837.5, CType(.Arrangement.LatticeGirders(54), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(54), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(54), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(54), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(54).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(54).IsIncludingDiagonals)
            Assert.AreEqual(800.0, CType(.Arrangement.LatticeGirders(54), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 80", .Arrangement.LatticeGirders(54).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(55), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(837.5, CType(.Arrangement.LatticeGirders(55), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(55), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(55), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(55), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(55).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(55).IsIncludingDiagonals)
            Assert.AreEqual(800.0, CType(.Arrangement.LatticeGirders(55), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 80", .Arrangement.LatticeGirders(55).Name)

            ' 935 + 80 = 1015 for the next row, the same 80 mm step as at the other end of the
            ' list.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(56), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(935.0, CType(.Arrangement.LatticeGirders(56), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(56), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(56), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(56), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(56).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(56).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(56), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(56).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(57), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(935.0, CType(.Arrangement.LatticeGirders(57), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(57), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(57), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(57), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(57).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(57).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(57), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(57).Name)

            ' Girders 58 and 59 close the list at the largest Y, 1015 mm, as counterparts of
            ' girders 0 and 1. A girder added or missing anywhere before them shifts these
            ' indices, and it would already fail the count of 60 asserted before.
            Assert.AreEqual(20.0, CType(.Arrangement.LatticeGirders(58), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(1015.0, CType(.Arrangement.LatticeGirders(58), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(1.0, CType(.Arrangement.LatticeGirders(58), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(58), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(58), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(58).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(58).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(58), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(58).Name)

            Assert.AreEqual(-20.0, CType(.Arrangement.LatticeGirders(59), ISimpleLatticeGirder).BasePoint.X, 0.0001)
            Assert.AreEqual(1015.0, CType(.Arrangement.LatticeGirders(59), ISimpleLatticeGirder).BasePoint.Y, 0.0001)
            Assert.AreEqual(-1.0, CType(.Arrangement.LatticeGirders(59), ISimpleLatticeGirder).Direction.X, 0.0001)
            Assert.AreEqual(0.0, CType(.Arrangement.LatticeGirders(59), ISimpleLatticeGirder).Direction.Y, 0.0001)
            Assert.AreEqual(150.0, CType(.Arrangement.LatticeGirders(59), ISimpleLatticeGirder).Height, 0.0001)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(59).IsFrontOfColumn)
            Assert.AreEqual(False, .Arrangement.LatticeGirders(59).IsIncludingDiagonals)
            Assert.AreEqual(400.0, CType(.Arrangement.LatticeGirders(59), ISimpleLatticeGirder).Length, 0.0001)

            Assert.AreEqual("FDB 15 / 4 - 40", .Arrangement.LatticeGirders(59).Name)


            ' The bond-proof rows are read from Model.Results, not from the calculation object
            ' checked above. CType throws InvalidCastException if Results does not implement
            ' IETAMultipleResults and IBondProofResults.
            Dim _Results = CType(CType(Model.Results, IETAMultipleResults), IBondProofResults).BoundProofList

            ' Each of the ten With blocks checks one strip through the same fifteen properties, in
            ' the same order. A property added to the results has to be asserted in all ten blocks
            ' to be covered for every strip.
            With _Results(0)
                ' Each strip has width b and is centred at lu. Strip 0 runs from 146.25 to
                ' 243.75 mm, and its centre 195 mm equals 1.5·d. Then u = u0 + 2π·lu = 1440 +
                ' 2π·195 = 2665.22 mm.
                Assert.AreEqual(195.0, .lu.Value(Linear.mm), 0.0001) ' [mm]
                ' b = 97.5 mm = 0.75·d for every full strip, and lu grows by the same 97.5 mm
                ' from one row to the next.
                Assert.AreEqual(97.5, .b.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(2665.22113490002, .u.Value(Linear.mm), 0.0001) ' [mm]
                ' uStart and uEnd use the strip edges: 1440 + 2π·146.25 = 2358.92 mm and 1440
                ' + 2π·243.75 = 2971.53 mm.
                Assert.AreEqual(2358.91585117501, .uStart.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(2971.52641862502, .uEnd.Value(Linear.mm), 0.0001) ' [mm]
                ' Au is u·b converted to m²: 2665.22·97.5 = 259859 mm² = 0.259859 m².
                Assert.AreEqual(0.259859060652752, .Au.Value(Surface.m2), 0.0001) ' [m²]
                ' The products with the strip's perimeters are veda·uStart = 3.82691·2358.92 =
                ' 9027.4, ved·u = 3.38244·2665.22 = 9014.9 and vede·uEnd = 3.02910·2971.53 =
                ' 9001.0 N/mm. Each stress therefore falls slightly faster than 1/perimeter alone
                ' would give.
                Assert.AreEqual(3.82690719375702, .veda.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(3.3824407698125, .ved.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(3.0290968486839, .vede.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m have the same value in every row. Among
                ' the resistances, only vRd_sy_HDB differs from row to row.
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                ' vRd_sy_HDB is 4.316 N/mm² in this first strip and mostly falls outward, down to
                ' 0.207 N/mm² in strip 9.
                Assert.AreEqual(4.31598791446359, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                ' req_vRd_sy_ZT and req_Distance_ZT are expected to be zero in every row.
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001) ' [mm]
            End With

            ' lu = 195 + 97.5 = 292.5 mm, so u = 1440 + 2π·292.5 = 1440 + 1837.83 = 3277.83 mm.
            With _Results(1)
                Assert.AreEqual(292.5, .lu.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(97.5, .b.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(3277.83170235003, .u.Value(Linear.mm), 0.0001) ' [mm]
                ' uStart of each row equals uEnd of the previous row, so the strips adjoin
                ' without gap or overlap.
                Assert.AreEqual(2971.52641862502, .uStart.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(3584.13698607503, .uEnd.Value(Linear.mm), 0.0001) ' [mm]
                ' Au grows by 0.0597295 m² per full strip. Each full strip's perimeter is 2π·97.5
                ' = 612.61 mm longer than the one before, and 612.61·97.5 = 59729.5 mm². Here
                ' 0.259859 + 0.059730 = 0.319589 m².
                Assert.AreEqual(0.319588590979128, .Au.Value(Surface.m2), 0.0001) ' [m²]
                ' veda of each row equals vede of the previous row: 3.02910 here is row 0's
                ' vede. Within a row the values fall from veda through ved to vede as the
                ' perimeter grows from uStart to uEnd.
                Assert.AreEqual(3.0290968486839, .veda.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                ' ved·u = 2.74133·3277.83 = 8985.6 N/mm, 29.3 less than strip 0's 9014.9.
                Assert.AreEqual(2.74132991130866, .ved.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(2.50232705960911, .vede.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(4.20505414413178, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001) ' [mm]
            End With

            ' lu = 390 mm = 3·d, the centre of the third strip, and u = 1440 + 2π·390 = 3890.44
            ' mm.
            With _Results(2)
                Assert.AreEqual(390.0, .lu.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(97.5, .b.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(3890.44226980004, .u.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(3584.13698607503, .uStart.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(4196.74755352504, .uEnd.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(0.379318121305504, .Au.Value(Surface.m2), 0.0001) ' [m²]
                Assert.AreEqual(2.50232705960911, .veda.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(2.30057029943758, .ved.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(2.12790426203221, .vede.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(3.47649361951158, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001) ' [mm]
            End With

            ' lu = 487.5 mm. The perimeter width uEnd − uStart = 4809.36 − 4196.75 = 612.61 mm,
            ' the same in each full strip.
            With _Results(3)
                Assert.AreEqual(487.5, .lu.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(97.5, .b.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(4503.05283725005, .u.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(4196.74755352504, .uStart.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(4809.35812097505, .uEnd.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(0.43904765163188, .Au.Value(Surface.m2), 0.0001) ' [m²]
                Assert.AreEqual(2.12790426203221, .veda.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(1.97839254663599, .ved.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(1.84761109644502, .vede.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(3.06091451330846, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001) ' [mm]
            End With

            ' lu = 585 mm = 4.5·d, so u = 1440 + 2π·585 = 5115.66 mm.
            With _Results(4)
                Assert.AreEqual(585.0, .lu.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(97.5, .b.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(5115.66340470006, .u.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(4809.35812097505, .uStart.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(5421.96868842506, .uEnd.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(0.498777181958256, .Au.Value(Surface.m2), 0.0001) ' [m²]
                Assert.AreEqual(1.84761109644502, .veda.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                ' ved·u = 1.73220·5115.66 = 8861.3 N/mm. This continues the slow decline from
                ' 9014.9 in strip 0.
                Assert.AreEqual(1.73219543333942, .ved.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(1.62954136202963, .vede.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                ' 2.644 here is lower than the 2.804 in strip 5. This is the one place where
                ' vRd_sy_HDB rises from one strip to the next; everywhere else it falls.
                Assert.AreEqual(2.6438599763252, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001) ' [mm]
            End With

            ' lu = 682.5 mm, so u = 1440 + 2π·682.5 = 5728.27 mm.
            With _Results(5)
                Assert.AreEqual(682.5, .lu.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(97.5, .b.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(5728.27397215007, .u.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(5421.96868842506, .uStart.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(6034.57925587507, .uEnd.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(0.558506712284632, .Au.Value(Surface.m2), 0.0001) ' [m²]
                Assert.AreEqual(1.62954136202963, .veda.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(1.53760169883618, .ved.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(1.45474490673938, .vede.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(2.80431024039099, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001) ' [mm]
            End With

            ' lu = 780 mm = 6·d, so u = 1440 + 2π·780 = 6340.88 mm. Strip 6 is the last strip
            ' before the break: its uEnd, 6647.19 mm, is the uStart of strip 7, where veda drops.
            With _Results(6)
                Assert.AreEqual(780.0, .lu.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(97.5, .b.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(6340.88453960008, .u.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(6034.57925587507, .uStart.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(6647.18982332508, .uEnd.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(0.618236242611007, .Au.Value(Surface.m2), 0.0001) ' [m²]
                Assert.AreEqual(1.45474490673938, .veda.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(1.37965470341732, .ved.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                ' vede·uEnd = 1.31126·6647.19 = 8716.2 N/mm. At the same perimeter, strip 7's veda
                ' gives 0.78451·6647.19 = 5214.8 N/mm, a drop of about 40 percent.
                Assert.AreEqual(1.31125742590498, .vede.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(2.57412342294291, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001) ' [mm]
            End With

            ' lu = 877.5 mm and u = 1440 + 2π·877.5 = 6953.50 mm. The strip starts at 877.5 −
            ' 48.75 = 828.75 mm, where uStart = 1440 + 2π·828.75 = 6647.19 mm.
            With _Results(7)
                Assert.AreEqual(877.5, .lu.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(97.5, .b.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(6953.49510705009, .u.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(6647.18982332508, .uStart.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(7259.80039077509, .uEnd.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(0.677965772937383, .Au.Value(Surface.m2), 0.0001) ' [m²]
                ' Here the chain from the previous row does not hold: veda falls from row 6's
                ' vede of 1.31126 to 0.78451 N/mm².
                Assert.AreEqual(0.78451298985768, .veda.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.747066679580879, .ved.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.712655638376294, .vede.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                ' vRd_sy_HDB falls to 1.081 N/mm², less than half of strip 6's 2.574.
                Assert.AreEqual(1.08078088110282, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001) ' [mm]
            End With

            ' lu = 975 mm = 7.5·d and u = 1440 + 2π·975 = 7566.11 mm. The strip ends at 975 +
            ' 48.75 = 1023.75 mm, which is where strip 9 starts.
            With _Results(8)
                Assert.AreEqual(975.0, .lu.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(97.5, .b.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(7566.1056745001, .u.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(7259.80039077509, .uStart.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(7872.4109582251, .uEnd.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(0.73769530326376, .Au.Value(Surface.m2), 0.0001) ' [m²]
                ' veda again equals the previous strip's vede, 0.712656. The chain is broken only
                ' between strips 6 and 7, and strip 9 follows strip 8 the same way.
                Assert.AreEqual(0.712655638376294, .veda.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.680911227873932, .ved.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.651522182664186, .vede.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                ' This is the first strip where vRd_sy_HDB, 0.390, is below vRd_c, 0.408. Their
                ' sum, 0.798, is still 0.118 above this strip's ved of 0.681.
                Assert.AreEqual(0.390479533775849, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001) ' [mm]
            End With

            ' _Results(9) is the last index read, and the list's count is not asserted. A list
            ' with fewer than ten strips therefore stops the test with an exception at the first
            ' missing index rather than with a failed assert.
            With _Results(9)
                ' The last strip is narrower. It starts at 975 + 48.75 = 1023.75 mm and has b
                ' = 39.72 mm, so it ends at 1063.47 mm and its centre is 1023.75 + 19.86 =
                ' 1043.61 mm. The trailing digits of 39.7199999999998 come from floating-point
                ' subtraction.
                Assert.AreEqual(1043.61, .lu.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(39.7199999999998, .b.Value(Linear.mm), 0.0001) ' [mm]
                ' u = 1440 + 2π·1043.61 = 1440 + 6557.20 = 7997.20 mm, taken at the centre of this
                ' narrower strip.
                Assert.AreEqual(7997.19501842569, .u.Value(Linear.mm), 0.0001) ' [mm]
                Assert.AreEqual(7872.4109582251, .uStart.Value(Linear.mm), 0.0001) ' [mm]
                ' 1440 + 2π·1063.47 = 8121.98 mm, the outer edge of the last strip.
                Assert.AreEqual(8121.97907862627, .uEnd.Value(Linear.mm), 0.0001) ' [mm]
                ' Au = 7997.195·39.72 = 317649 mm² = 0.317649 m², using the narrower width of
                ' this strip.
                Assert.AreEqual(0.317648586131866, .Au.Value(Surface.m2), 0.0001) ' [m²]
                ' veda equals strip 8's vede, 0.651522, so the chain continues. The vede of this
                ' strip, 0.629133, is the lowest stress of all ten strips.
                Assert.AreEqual(0.651522182664186, .veda.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                ' ved·u = 0.640162·7997.20 = 5119.5 N/mm. This is against 5151.8 in strip 8
                ' (0.680911·7566.11) and 5194.7 in strip 7 (0.747067·6953.50), so the product
                ' keeps falling slowly after the drop.
                Assert.AreEqual(0.64016249857166, .ved.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.629133385705412, .vede.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                ' In this row vRd_c + vRd_sy_MT = 0.408 + 0.232164 = 0.640164 N/mm², within
                ' 0.000002 of ved.
                Assert.AreEqual(0.408, .vRd_c.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                ' 0.2069 is the lowest vRd_sy_HDB of the ten strips. It is also below vRd_sy_MT =
                ' 0.2322, and this is the only strip where that holds.
                Assert.AreEqual(0.206883195088133, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.232163533334322, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001) ' [N/mm²]
                Assert.AreEqual(0.0, .req_Distance_ZT.Value(Linear.mm), 0.0001) ' [mm]
            End With

        End With

    End Sub
#End Region

#End Region

End Class
