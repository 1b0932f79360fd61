Imports SellaVia.Common
Imports Pririra.Contracts
Imports ProFi.Contracts
Imports SellaVia.Math
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Pririra.Calculation.ETA
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports ProFi.Project
Partial Public Class UnitTest_DS4

   ''' <summary>
   ''' MSTest runs this method as a single test. It fills a new HDBPosition, hands it to
   ''' ViewController.Model and runs Calculation.Start once. It then checks, in order, the scalar
   ''' results of the static calculation, the 44 lattice girders of the arrangement and nine
   ''' bond-proof rows against fixed numbers. A failing Assert throws and ends the method, so
   ''' nothing after it is checked in that run. When several outputs move at once, the first
   ''' mismatch reported is only the earliest one in this order.
   ''' </summary>
   <TestMethod()>
   Public Sub ETADTest_DS4_1()
      ' The inputs below fix every expected value in this test. Changing any one of them
      ' invalidates the numbers in the assertions.
      Dim HDBPosition = New HDBPosition()

      ' The design code is a plain string. The later cast of the static calculation to
      ' Calculation.ETA.CalculationEU throws InvalidCastException unless the calculation run for
      ' these settings is of that type.
      HDBPosition.Common.DesignCode = "ETAD"
      ' This goes together with the four IsEdge flags set to False and c = e = 0 further down.
      ' With these inputs, both InnerPerimeterType and OuterPerimeterType are asserted as
      ' Rectangular.
      HDBPosition.Common.UnitCase = ProFi.Contracts.Enums.FormOfSupport.Intermediate_rectangular
      ' Product selects Pririra, and the next block of inputs goes to HDBPosition.Pririra. The
      ' result is later read back through Calculation.PririraCalculationStrategy.
      HDBPosition.Common.Product = ProFi.Contracts.EProduct.Pririra
      ' With Vertical set here, every asserted girder has Direction.X = 0 and Direction.Y = ±1, so
      ' all 44 run parallel to the Y axis.
      HDBPosition.Pririra.DirectionOfFDB = ProFi.Contracts.ELatticeGirderDirection.Vertical
      HDBPosition.Pririra.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression
      ' With both joint flags on, no asserted girder crosses Y = 0. Every BasePoint.Y below is at
      ' least 20 mm away from it: ±20 and ±620 outside the column, ±291 and ±891 in front of it.
      HDBPosition.Pririra.JointParallelToFDB = True
      HDBPosition.Pririra.JointPerpendicularToFDB = True
      ' 5 cm is 50 mm. No assertion reads it back, and the input option for it is set to Default
      ' further down.
      HDBPosition.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
      HDBPosition.Pririra.VerificationOfShear = True
      ' 3.9 cm is 39 mm. The neighbouring 4.1 cm (41 mm) is the distance that reappears in the
      ' front-of-column girder positions.
      HDBPosition.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
      HDBPosition.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 4.1
      ' Both limits are entered in cm, but the layout reports lengths in mm. A change here would
      ' need new Length values (now 600 and 800) and new name suffixes ("- 60", "- 80") throughout
      ' the girder assertions.
      HDBPosition.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 60
      HDBPosition.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
      HDBPosition.Pririra.ArrangeFdbIIConstructively = False
      HDBPosition.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
      ' With staggering off, the outer girder lines start at the same distance from Y = 0 on both
      ' sides. Each pair sits at ±20, and where a second girder follows, it starts at ±620 on both
      ' sides.
      HDBPosition.Pririra.ElementStaggering = False
      HDBPosition.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Right
      HDBPosition.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
      ' 4 cm is 40 mm. The girders outside the column start at the edges of this gap. Those in
      ' front of the column start instead at ±291, measured from the column face.
      HDBPosition.Pririra.JointWidth.Value(Linear.cm) = 4
      HDBPosition.Pririra.SurfaceRoughness = ESurfaceRoughness.rough
      HDBPosition.Pririra.UpperLoopOfDiagonalsInputOption = UpperLoopOfDiagonalsInputOption.Default
      ' MN/m² and N/mm² are the same unit, so both yield strengths are 500 N/mm². The bond-proof
      ' stresses at the end are read back in that same unit.
      HDBPosition.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
      HDBPosition.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
      ' The two bar diameters are entered directly in mm, unlike the geometry around them, which
      ' is entered in cm.
      HDBPosition.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
      HDBPosition.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
      ' Geometry is entered in cm. The calculation reports it in mm (see the assertions on h, d, a
      ' and b).
      HDBPosition.Geometry.Slab.h.Value(Linear.cm) = 30
      ' 21.3 cm is the d that many derived values scale with. The 213 mm give u0 = 12d = 2556, the
      ' 1.5d = 319.5 start of ls_req and of the first bond-proof ring, and the 0.75d = 159.75
      ' spacing of outer girder lines and ring widths.
      HDBPosition.Geometry.Slab.dm.Value(Linear.cm) = 21.3
      ' In the layout, a runs along X and b along Y. The column faces therefore lie at X = ±500
      ' (a/2) and Y = ±250 (b/2), and the girders with |X| < 500 are the ones flagged
      ' IsFrontOfColumn.
      HDBPosition.Geometry.Column.a.Value(Linear.cm) = 100
      HDBPosition.Geometry.Column.b.Value(Linear.cm) = 50
      HDBPosition.Geometry.Column.c.Value(Linear.cm) = 0
      HDBPosition.Geometry.Column.e.Value(Linear.cm) = 0
      ' All four edge flags are False. The asserted layout has girder lines on both sides of the
      ' column in X and girders running both ways in Y.
      HDBPosition.Geometry.Column.IsEdgeLeft = False
      HDBPosition.Geometry.Column.IsEdgeRight = False
      HDBPosition.Geometry.Column.IsEdgeUp = False
      HDBPosition.Geometry.Column.IsEdgeDown = False
      HDBPosition.Geometry.Column.IsAutoInfluence = True
      HDBPosition.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
      ' LX and LY are set through a unit-indexed property, not through .Value as the other lengths
      ' are. 600 cm is 6 m in each direction, and no assertion reads these spans back.
      HDBPosition.Geometry.Slab.LX(Linear.cm) = 600
      HDBPosition.Geometry.Slab.LY(Linear.cm) = 600
      HDBPosition.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
      ' ua_req is proportional to this load through its formula below. Doubling the load to 2296
      ' kN would give ua_req = 2.2 × 1,148,000 / (0.660811 × 213) = 17,943.52 and ls_req =
      ' (17,943.52 − 2556) / 2π − 319.5 = 2129.5, which moves the expected layout with it. VRdmax
      ' has no VEd term.
      HDBPosition.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1148
      ' A 35 % increase gives BetaFactor 1.35.
      HDBPosition.Loads.StaticLoad.LoadIncreasePercent = 35
      ' Ratio input is selected here, and the ratio itself is entered on the Rho line just below.
      ' roh then comes back unchanged as 1.26.
      HDBPosition.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
      ' CType throws InvalidCastException unless RhoProvider is a rhoSimple at this point. Rho is
      ' in percent, so 1.26 enters the capacity as 0.0126.
      CType(HDBPosition.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
      HDBPosition.Geometry.Slab.Co.Value(Linear.cm) = 5.5
      HDBPosition.Geometry.Slab.Cu.Value(Linear.cm) = 2.5
      ' The strength 30 of C30/37 enters vRdc1 and vmin.
      HDBPosition.Geometry.Slab.Concrete = "C30/37"
      ' AnchorChoice and ElementsArrangement are "auto" and no special arrangement is requested.
      ' The 44 girders asserted below are therefore placed by the calculation, and none of their
      ' positions is entered here.
      HDBPosition.Arrangement.AnchorChoice = "auto"
      HDBPosition.Arrangement.Combinations.IsSpecialArrangement = False
      HDBPosition.Arrangement.Combinations.ElementsArrangement = "auto"
      HDBPosition.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert
      ' Everything inside this With block sets members of BondProof. Inside a nested With block, a
      ' leading dot refers to the girder property object instead. AssemblingGirderDistance, which
      ' follows the first nested End With, belongs to BondProof again.
      With HDBPosition.Pririra.BondProof
         ' 0.010125 MN/m² is 0.010125 N/mm², or 10.125 kN/m².
         .DeductibleLoad.Value(Distributedload.MN_m2) = 0.0101250
         With .AssemblingLatticeGirderProperties
            ' The assembling girder is 160 mm high and the additional one 170 mm. Yet every girder
            ' in the asserted arrangement reports Height 220, and 22 in its name. The 220 matches
            ' h − co − cu = 300 − 55 − 25.
            .BottomChord.Value(Linear.mm) = 5
            .Diagonal.Value(Linear.mm) = 5
            .TopChord.Value(Linear.mm) = 8
            .Height.Value(Linear.mm) = 160
            .Type = ELatticeGirderType.E
         End With
         ' 625 mm is entered directly in mm, and no assertion reads it back.
         .AssemblingGirderDistance.Value(Linear.mm) = 625
         With .AdditionalLatticeGirderProperties
            ' The additional girder differs from the assembling one in its diagonal (7 mm against
            ' 5), top chord (5 against 8), height (170 against 160) and type (EQ against E).
            .BottomChord.Value(Linear.mm) = 5
            .Diagonal.Value(Linear.mm) = 7
            .TopChord.Value(Linear.mm) = 5
            .Height.Value(Linear.mm) = 170
            .Type = ELatticeGirderType.EQ
         End With
      End With
      ' GetCalcOption(Of IPerimeterOption) fetches the option by its interface type, and
      ' InnerOptions is written on that object before Start runs. The perimeter-type assertions
      ' further down are expected with this value 0.
      HDBPosition.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0

      ' The model is assigned before Start is called. The assertions then read from Calculation
      ' and from HDBPosition.Results.
      ViewController.Model = HDBPosition
      ' Start runs the whole calculation on the model assigned just above. The assertions read its
      ' results right after it returns, so they rely on those results being complete by then.
      Calculation.Start()

      ' TryCast returns Nothing if the strategy is not a MultipleCalculation. The next line would
      ' then fail with NullReferenceException instead of an assertion message.
      Dim multiCalc = TryCast(Calculation.PririraCalculationStrategy, MultipleCalculation)

      ' CType throws InvalidCastException unless the static calculation is a CalculationEU.
      Dim calc = CType(multiCalc.StaticCalculation, Calculation.ETA.CalculationEU)

      ' calc.VEd, VRdmax and VRdc_a are held in N, so 1148 kN arrives as 1,148,000 and is divided
      ' by 1000 for the comparison. The delta 0.0001 is absolute, in the unit of each value.
      Assert.AreEqual(1148, calc.VEd / 1000, 0.0001)
      ' BetaFactor = 1 + LoadIncreasePercent / 100 = 1 + 35 / 100.
      Assert.AreEqual(1.35, calc.BetaFactor, 0.0001)
      ' Lengths entered in cm come back in mm: 30 cm becomes 300, 21.3 cm becomes 213, and cover
      ' 5.5 and 2.5 cm become 55 and 25.
      Assert.AreEqual(300, calc.h, 0.0001)
      Assert.AreEqual(213, calc.d, 0.0001)
      Assert.AreEqual(1000, calc.a, 0.0001)
      Assert.AreEqual(500, calc.b, 0.0001)
      Assert.AreEqual(0, calc.c, 0.0001)
      Assert.AreEqual(0, calc.e, 0.0001)
      Assert.AreEqual(55, calc.co, 0.0001)
      Assert.AreEqual(25, calc.cu, 0.0001)
      ' Assert.AreEqual on two strings compares them exactly and case-sensitively. The concrete
      ' name must come back character for character as it was entered.
      Assert.AreEqual("C30/37", calc.Concrete)
      ' roh comes back in percent, as 1.26, not as the fraction 0.0126.
      Assert.AreEqual(1.26, calc.roh, 0.0001)
      ' 2556 is 12 × d (12 × 213). It is not the full column perimeter 2 × (1000 + 500) = 3000.
      Assert.AreEqual(2556, calc.u0, 0.0001)
      ' u1 = u0 + 2π·2d = 2556 + 4π × 213 = 5232.637.
      Assert.AreEqual(5232.6369408585, calc.u1, 0.0001)
      ' κ = 1 + √(200 / d) = 1 + √(200 / 213) = 1.96900, which is still below 2.
      Assert.AreEqual(1.96900316622302, calc.kappa, 0.0001)
      ' CRdc is 0.12 and CRdc_a further down is 0.1. Their ratio, 1.2, is also the ratio of
      ' vRdc1_m2 to vRdc_a_m2 (0.792973 / 0.660811 = 1.2), because the two stresses share κ and
      ' the cube-root term.
      Assert.AreEqual(0.12, calc.CRdc, 0.0001)
      ' 0.12 × 1.96900 × (100 × 0.0126 × 30)^(1/3) = 0.23628 × 3.3561 = 0.79297. Here ρ = 1.26 %
      ' enters as 0.0126 and 30 is the strength of C30/37.
      Assert.AreEqual(0.792972744831702, calc.vRdc1_m2, 0.0001)
      ' 0.529661 × 213 = 112.818. The min value is vmin times d.
      Assert.AreEqual(112.81787023501, calc.min_vRdc_m_crit, 0.0001)
      ' This repeats the check made at the start of the block.
      Assert.AreEqual(1148, calc.VEd / 1000, 0.0001)
      ' 1855.999 kN = 2.1 × vRdc1 × u1 × d = 2.1 × 0.792973 × 5232.637 × 213 N. It exceeds β·VEd =
      ' 1.35 × 1148 = 1549.8 kN.
      Assert.AreEqual(1855.99910107536, calc.VRdmax / 1000, 0.0001)
      ' 0.035 × κ^1.5 × √30 = 0.035 × 2.7630 × 5.4772 = 0.52966.
      Assert.AreEqual(0.529661362605679, calc.vmin_m2, 0.0001)
      ' ua_req = 1.1 × VEd / (vRdc_a × d) = 1,262,800 / (0.660811 × 213) = 8971.76 mm.
      Assert.AreEqual(8971.76238010884, calc.ua_req, 0.0001)
      ' ls_req = (ua_req − u0) / 2π − 1.5d = (8971.76 − 2556) / 2π − 319.5 = 701.60 mm.
      Assert.AreEqual(701.600753545761, calc.ls_req, 0.0001)
      ' ls_prov is asserted equal to ls_req, 701.60 mm. The same figure is read again later
      ' through calc.Arrangement.ls_prov in mm, so those two expectations must stay in step.
      Assert.AreEqual(701.600753545761, calc.ls_prov, 0.0001)
      Assert.AreEqual(0.1, calc.CRdc_a, 0.0001)
      ' This uses the same formula as vRdc1 with 0.1 in place of 0.12: 0.1 × 1.96900 × 3.3561 =
      ' 0.66081.
      Assert.AreEqual(0.660810620693085, calc.vRdc_a_m2, 0.0001)
      ' min_vRdc_m_a equals min_vRdc_m_crit, 112.818, because both come to vmin × d with the same
      ' vmin, 0.529661, and the same d, 213.
      Assert.AreEqual(112.81787023501, calc.min_vRdc_m_a, 0.0001)
      ' vRdc_a × ua_req × d = 0.660811 × 8971.76 × 213 = 1,262,800 N, exactly 1.1 × 1148 kN.
      Assert.AreEqual(1262.79984389677, calc.VRdc_a / 1000, 0.0001)
      ' vmin_a_m2 repeats vmin_m2, 0.529661. The κ and the concrete strength behind it are the
      ' same for both checks.
      Assert.AreEqual(0.529661362605679, calc.vmin_a_m2, 0.0001)
      ' All three minimum ratios are 0.81, the same in X and Y, and all are below the 1.26 entered
      ' as Rho.
      Assert.AreEqual(0.81, calc.MinRhoMoments, 0.0001)
      Assert.AreEqual(0.81, calc.MinRhoMomentsX, 0.0001)
      Assert.AreEqual(0.81, calc.MinRhoMomentsY, 0.0001)
      ' Count is compared as an integer, with no delta. An extra or missing entry fails here,
      ' before any indexed read below can throw ArgumentOutOfRangeException.
      Assert.AreEqual(4, calc.As_Req.Count)
      ' Element 0 is exactly twice elements 1 and 2 (3564.54 = 2 × 1782.27).
      Assert.AreEqual(3564.54, calc.As_Req(0), 0.0001)
      Assert.AreEqual(1782.27, calc.As_Req(1), 0.0001)
      Assert.AreEqual(1782.27, calc.As_Req(2), 0.0001)
      ' As_Req(3), 1589.548, is the smallest of the four. It is also the only one not given to two
      ' decimals.
      Assert.AreEqual(1589.54780138969, calc.As_Req(3), 0.0001)
      ' AsReq must hold the same four values as As_Req.
      Assert.AreEqual(4, calc.AsReq.Count)
      Assert.AreEqual(3564.54, calc.AsReq(0), 0.0001)
      Assert.AreEqual(1782.27, calc.AsReq(1), 0.0001)
      Assert.AreEqual(1782.27, calc.AsReq(2), 0.0001)
      Assert.AreEqual(1589.54780138969, calc.AsReq(3), 0.0001)
      ' The count is checked first so that indices 0 and 1 below exist. A longer list still fails
      ' here.
      Assert.AreEqual(2, calc.AsReqUaDelta1cm.Count)
      ' The first entry equals As_Req(3). The second is the larger value 1701.11.
      Assert.AreEqual(1589.54780138969, calc.AsReqUaDelta1cm(0), 0.0001)
      ' 1701.114 − 1589.548 = 111.566, so the second entry is about 7 % above the first.
      Assert.AreEqual(1701.11399857279, calc.AsReqUaDelta1cm(1), 0.0001)
      ' 44 = 16 + 12 + 16, listed in this order. Sixteen girders lie in the lines left of the
      ' column (X ≤ −574), twelve in front of it (|X| < 500) and sixteen to its right (X ≥ 574).
      Assert.AreEqual(44, calc.Arrangement.LatticeGirders.Count)
      Assert.AreEqual(4, calc.Arrangement.AsProv.Count)
      ' Each AsProv(i) is at least As_Req(i), for example 2904.57 ≥ 1589.55, which matches
      ' IsSufficientReinforcement = True.
      Assert.AreEqual(4137.58760154105, calc.Arrangement.AsProv(0), 0.0001)
      ' AsProv(1) and AsProv(2) differ by 252.57 (3885.02 − 3632.44), even though As_Req(1) and
      ' As_Req(2) are equal.
      Assert.AreEqual(3632.44458241096, calc.Arrangement.AsProv(1), 0.0001)
      Assert.AreEqual(3885.01609197601, calc.Arrangement.AsProv(2), 0.0001)
      ' The margins over As_Req are 1.16 for entry 0, 2.04 for entry 1, 2.18 for entry 2 and 1.83
      ' for this entry. Entry 0 is therefore the closest to its requirement.
      Assert.AreEqual(2904.57235999803, calc.Arrangement.AsProv(3), 0.0001)
      ' IsAllowableDistanceMaintained matches the spacings asserted below. The front-of-column
      ' lines are 229.6 apart, equal to MaxDistanceZoneC, and no step between outer lines exceeds
      ' 159.75.
      Assert.AreEqual(True, calc.Arrangement.IsAllowableDistanceMaintained)
      Assert.AreEqual(True, calc.Arrangement.IsSuccess)
      Assert.AreEqual(True, calc.Arrangement.IsSufficientReinforcement)
      ' The provided length equals ls_req, 701.60 mm.
      Assert.AreEqual(701.600753545761, calc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
      ' The step from X = 344.4 to the first outer line at 574 is also 229.6. The front group and
      ' the first outer lines are therefore spaced exactly at this limit.
      Assert.AreEqual(229.6, calc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
      ' Zone D allows twice the zone C spacing: 459.2 = 2 × 229.6.
      Assert.AreEqual(459.2, calc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
      ' With InnerOptions set to 0, both perimeters are expected to be OuterU0.
      Assert.AreEqual(PerimeterType.Rectangular, calc.InnerPerimeterType)
      ' Enum members are compared by value, so any other PerimeterType fails here even if every
      ' number above stays the same.
      Assert.AreEqual(PerimeterType.Rectangular, calc.OuterPerimeterType)
      ' The 44 girders are listed by X from −1239.75 to 1239.75, mirrored about X = 0. Direction.Y
      ' has the sign of BasePoint.Y, so every girder runs away from the X axis. Y = ±20 is half
      ' the 40 mm joint width.
      Assert.AreEqual(-1239.75, calc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
      ' Girders are listed by ascending X. Within one X, those with negative Y come first, inner
      ' before outer, then those with positive Y in the same order, as the ±20/±620 and ±291/±891
      ' groups below show.
      Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
      ' Direction is a unit vector for each girder, with X at 0 and Y at ±1. A girder therefore
      ' ends at BasePoint.Y + Direction.Y × Length; for this one, −20 − 600 = −620.
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
      ' Height is 220 for every girder. The name "FDB 22 / 5 - 60" carries Height and Length in
      ' cm, 22 and 60.
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(0).Height, 0.0001)
      ' IsFrontOfColumn is False here because |X| = 1239.75 lies beyond the column half-width 500.
      ' Only girders 16 to 27 have it True.
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
      ' IsIncludingDiagonals is True for exactly the same girders as IsFrontOfColumn, 16 to 27,
      ' and False for every outer girder.
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(0).Length, 0.0001)
      ' The name is compared as an exact string, spaces and slash included. Its format is checked
      ' as well as the height and length it carries.
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(0).Name)
      ' Same X as girder 0, on the opposite side. BasePoint.Y and Direction.Y both change sign,
      ' and every other property stays the same.
      Assert.AreEqual(-1239.75, calc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
      Assert.AreEqual(20, calc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(1).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(1).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(1).Name)
      ' 1239.75 − 1159.75 = 80 is the only step of 80 between girder lines. Every other step
      ' between outer lines is 159.75 or 106.5.
      Assert.AreEqual(-1159.75, calc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
      Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(2).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
      ' Only lengths 600 and 800 occur, matching the minimum of 60 cm and maximum of 80 cm set in
      ' the input.
      Assert.AreEqual(800, calc.Arrangement.LatticeGirders(2).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(2).Name)
      Assert.AreEqual(-1159.75, calc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
      Assert.AreEqual(20, calc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(3).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
      Assert.AreEqual(800, calc.Arrangement.LatticeGirders(3).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(3).Name)
      ' This 600 mm girder ends at Y = −620. The 800 mm girders of the previous line reach Y =
      ' −820.
      Assert.AreEqual(-1000, calc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
      Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(4).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(4).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(4).Name)
      Assert.AreEqual(-1000, calc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
      Assert.AreEqual(20, calc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(5).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(5).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(5).Name)
      ' X steps of 159.75 (0.75 × 213) separate 840.25, 1000 and 1159.75. Y = ±620 is 20 + 600, so
      ' two 600 mm girders lie end to end on each side.
      Assert.AreEqual(-840.25, calc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
      Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(6).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(6).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(6).Name)
      Assert.AreEqual(-840.25, calc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
      ' Only the outer lines at ±840.25 and ±574 carry a second girder per side. Each of the other
      ' outer lines has one girder per side, ending at Y = ±620 (600 mm) or ±820 (800 mm).
      Assert.AreEqual(-620, calc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(7).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(7).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(7).Name)
      Assert.AreEqual(-840.25, calc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
      Assert.AreEqual(20, calc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(8).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(8).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(8).Name)
      Assert.AreEqual(-840.25, calc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
      Assert.AreEqual(620, calc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(9).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(9).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(9).Name)
      ' 680.5 − 574 = 106.5 = 0.5 × 213, half the usual 159.75 step. This line carries 800 mm
      ' girders.
      Assert.AreEqual(-680.5, calc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
      Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(10).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
      Assert.AreEqual(800, calc.Arrangement.LatticeGirders(10).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(10).Name)
      Assert.AreEqual(-680.5, calc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
      Assert.AreEqual(20, calc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(11).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
      Assert.AreEqual(800, calc.Arrangement.LatticeGirders(11).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(11).Name)
      ' X = ±574 is the first girder column outside the column edge at ±500.
      Assert.AreEqual(-574, calc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
      Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(12).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(12).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(12).Name)
      Assert.AreEqual(-574, calc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
      Assert.AreEqual(-620, calc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(13).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(13).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(13).Name)
      Assert.AreEqual(-574, calc.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
      Assert.AreEqual(20, calc.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(14).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(14).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(14).Name)
      Assert.AreEqual(-574, calc.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
      Assert.AreEqual(620, calc.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(15).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(15).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(15).Name)
      ' Girders 16 to 27 stand in front of the column at X = ±114.8 and ±344.4, which is 229.6
      ' apart, the zone C spacing. Y = ±291 is half of b (250) plus DistanceToFaceOfColumn (41
      ' mm).
      Assert.AreEqual(-344.4, calc.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
      Assert.AreEqual(-291, calc.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(16).Height, 0.0001)
      ' IsFrontOfColumn turns True here because |X| = 344.4 lies inside the column half-width 500.
      ' It stays True through girder 27, at X = +344.4.
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(16).IsFrontOfColumn)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(16).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(16).Name)
      Assert.AreEqual(-344.4, calc.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
      Assert.AreEqual(291, calc.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(17).Height, 0.0001)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(17).IsFrontOfColumn)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(17).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(17).Name)
      ' −114.8 is half of 229.6, so the two inner lines sit on either side of X = 0, 229.6 apart.
      Assert.AreEqual(-114.8, calc.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
      Assert.AreEqual(-291, calc.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(18).Height, 0.0001)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(18).IsFrontOfColumn)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(18).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(18).Name)
      Assert.AreEqual(-114.8, calc.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
      ' −891 = −291 − 600, so a second 600 mm girder starts where the first ends.
      Assert.AreEqual(-891, calc.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(19).Height, 0.0001)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(19).IsFrontOfColumn)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(19).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(19).Name)
      Assert.AreEqual(-114.8, calc.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
      Assert.AreEqual(291, calc.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(20).Height, 0.0001)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(20).IsFrontOfColumn)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(20).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(20).Name)
      Assert.AreEqual(-114.8, calc.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
      Assert.AreEqual(891, calc.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(21).Height, 0.0001)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(21).IsFrontOfColumn)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(21).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(21).Name)
      ' At X = +114.8 there is one girder per side (Y = −291 and 291), while at −114.8 a second
      ' one starts at ±891. The front group holds 2 girders at −344.4, 4 at −114.8, 2 at +114.8
      ' and 4 at +344.4, which adds up to 12.
      Assert.AreEqual(114.8, calc.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
      Assert.AreEqual(-291, calc.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(22).Height, 0.0001)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(22).IsFrontOfColumn)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(22).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(22).Name)
      Assert.AreEqual(114.8, calc.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
      Assert.AreEqual(291, calc.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(23).Height, 0.0001)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(23).IsFrontOfColumn)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(23).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(23).Name)
      Assert.AreEqual(344.4, calc.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
      Assert.AreEqual(-291, calc.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(24).Height, 0.0001)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(24).IsFrontOfColumn)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(24).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(24).Name)
      ' The second girder on this line starts at −891, the same pattern as at X = −114.8, so both
      ' lines with four girders reach 600 mm further than the others.
      Assert.AreEqual(344.4, calc.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
      Assert.AreEqual(-891, calc.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(25).Height, 0.0001)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(25).IsFrontOfColumn)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(25).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(25).Name)
      Assert.AreEqual(344.4, calc.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
      Assert.AreEqual(291, calc.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(26).Height, 0.0001)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(26).IsFrontOfColumn)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(26).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(26).Name)
      Assert.AreEqual(344.4, calc.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
      Assert.AreEqual(891, calc.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(27).Height, 0.0001)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(27).IsFrontOfColumn)
      Assert.AreEqual(True, calc.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(27).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(27).Name)
      ' Girders 28 to 43 repeat the left-hand lines with X negated, taken from the column outward.
      ' Each line at +X has the same Y values, lengths and names as the line at −X.
      Assert.AreEqual(574, calc.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
      Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(28).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(28).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(28).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(28).Name)
      Assert.AreEqual(574, calc.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
      Assert.AreEqual(-620, calc.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(29).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(29).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(29).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(29).Name)
      Assert.AreEqual(574, calc.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
      Assert.AreEqual(20, calc.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(30).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(30).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(30).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(30).Name)
      Assert.AreEqual(574, calc.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
      Assert.AreEqual(620, calc.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(31).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(31).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(31).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(31).Name)
      ' As on the left at −680.5, these girders are 800 mm long. This line and ±1159.75 are the
      ' only ones with 800 mm girders.
      Assert.AreEqual(680.5, calc.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
      Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(32).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(32).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
      Assert.AreEqual(800, calc.Arrangement.LatticeGirders(32).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(32).Name)
      Assert.AreEqual(680.5, calc.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
      Assert.AreEqual(20, calc.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(33).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(33).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
      Assert.AreEqual(800, calc.Arrangement.LatticeGirders(33).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(33).Name)
      ' Like girders 6 to 9 on the left, this line holds four girders, starting at ±20 and ±620.
      Assert.AreEqual(840.25, calc.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
      Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(34).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(34).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(34).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(34).Name)
      Assert.AreEqual(840.25, calc.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
      Assert.AreEqual(-620, calc.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(35).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(35).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(35).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(35).Name)
      Assert.AreEqual(840.25, calc.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
      Assert.AreEqual(20, calc.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(36).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(36).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(36).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(36).Name)
      Assert.AreEqual(840.25, calc.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
      Assert.AreEqual(620, calc.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(37).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(37).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(37).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(37).Name)
      ' 1000 = 840.25 + 159.75. This line has a single 600 mm girder per side.
      Assert.AreEqual(1000, calc.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
      Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(38).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(38).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(38).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(38).Name)
      Assert.AreEqual(1000, calc.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
      Assert.AreEqual(20, calc.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(39).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(39).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(39).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(39).Name)
      ' A single 800 mm girder per side, ending at Y = ±820.
      Assert.AreEqual(1159.75, calc.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
      Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(40).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(40).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
      Assert.AreEqual(800, calc.Arrangement.LatticeGirders(40).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(40).Name)
      Assert.AreEqual(1159.75, calc.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
      Assert.AreEqual(20, calc.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(41).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(41).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
      Assert.AreEqual(800, calc.Arrangement.LatticeGirders(41).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 80", calc.Arrangement.LatticeGirders(41).Name)
      ' This is the outermost line, 80 beyond the previous one, and its girders are 600 mm long.
      Assert.AreEqual(1239.75, calc.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
      Assert.AreEqual(-20, calc.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
      Assert.AreEqual(-1, calc.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(42).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(42).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(42).Length, 0.0001)
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(42).Name)
      Assert.AreEqual(1239.75, calc.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
      Assert.AreEqual(20, calc.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
      Assert.AreEqual(0, calc.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
      Assert.AreEqual(1, calc.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
      Assert.AreEqual(220, calc.Arrangement.LatticeGirders(43).Height, 0.0001)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(43).IsFrontOfColumn)
      Assert.AreEqual(False, calc.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
      Assert.AreEqual(600, calc.Arrangement.LatticeGirders(43).Length, 0.0001)
      ' This is the last girder, index 43. With the count fixed at 44 earlier, every entry of the
      ' list has now been checked.
      Assert.AreEqual("FDB 22 / 5 - 60", calc.Arrangement.LatticeGirders(43).Name)


      ' CType throws InvalidCastException unless Results implements IETAMultipleResults.
      ' BoundProofList is used under that name, and rows 0 to 8 are checked below.
      Dim tabQuer As IList(Of IBondProofValues) = CType(HDBPosition.Results, IETAMultipleResults).BoundProofList

      ' Each bond-proof row is a ring around the column. lu starts at 319.5 (1.5 × 213) and steps
      ' by b = 159.75 (0.75 × 213). u = u0 + 2π·lu, so 2556 + 2π·319.5 = 4563.48. uStart and uEnd
      ' are u ∓ π·b (±501.87), and Au = b·u, so 159.75 × 4563.48 mm² = 0.729 m².
      Dim tab As IBondProofValues = tabQuer.Item(0)
      ' lu, b, u, uStart and uEnd are lengths in mm, Au is read in m², and the stresses in N/mm².
      ' Each Value call names the unit in which its expected number holds.
      Assert.AreEqual(319.5, tab.lu.Value(Linear.mm), 0.0001)
      ' b is 159.75 in rows 0 to 7; only row 8 differs.
      Assert.AreEqual(159.75, tab.b.Value(Linear.mm), 0.0001)
      Assert.AreEqual(4563.47770564388, tab.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(4061.60827923291, tab.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(5065.34713205485, tab.uEnd.Value(Linear.mm), 0.0001)
      ' 159.75 mm × 4563.48 mm = 729,016 mm², which is 0.729 m².
      Assert.AreEqual(0.729015563476609, tab.Au.Value(Surface.m2), 0.0001)
      ' In every row, veda > ved > vede. ved falls from 2.0627 here to 0.5923 in the last row.
      Assert.AreEqual(2.32286349922452, tab.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(2.06271735808274, tab.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(1.85362965913048, tab.vede.Value(Distributedload.N_mm2), 0.0001)
      ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m carry the same value in every row. Only the acting
      ' stresses and vRd_sy_HDB change from ring to ring.
      Assert.AreEqual(0.453333333333333, tab.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      ' Across the rows, vRd_sy_HDB takes 2.623, 2.501, 1.708, 1.907, 0.187 and 0.162, and then 0.
      ' It dips in row 2 and rises again in row 3.
      Assert.AreEqual(2.62343485910005, tab.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      ' vRd_sy_MT, 0.138963, is subtracted in every row's ZT demand, whether or not the HDB term
      ' is 0.
      Assert.AreEqual(0.138962741821863, tab.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.20441016900819, tab.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      ' The expected values follow req_vRd_sy_ZT = ved − vRd_c − vRd_sy_HDB − vRd_sy_MT when that
      ' is positive, and 0 otherwise. Here 2.0627 − 0.4533 − 2.6234 − 0.1390 is negative, so 0.
      Assert.AreEqual(0, tab.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      ' req_Distance_ZT is 0 in exactly the rows where req_vRd_sy_ZT is 0, and 600 mm in rows 4 to
      ' 7, where it is positive.
      Assert.AreEqual(0, tab.req_Distance_ZT.Value(Linear.mm), 0.0001)

      ' uStart of each row equals uEnd of the row before, so the rings tile the zone without gaps.
      ' veda equals the previous row's vede for every row except row 3.
      tab = tabQuer.Item(1)
      ' lu = 319.5 + 159.75 = 479.25, and u = 2556 + 2π × 479.25 = 5567.22.
      Assert.AreEqual(479.25, tab.lu.Value(Linear.mm), 0.0001)
      Assert.AreEqual(159.75, tab.b.Value(Linear.mm), 0.0001)
      Assert.AreEqual(5567.21655846582, tab.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(5065.34713205485, tab.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(6069.08598487679, tab.uEnd.Value(Linear.mm), 0.0001)
      ' 159.75 × 5567.22 mm² = 889,363 mm², or 0.889 m².
      Assert.AreEqual(0.889362845214914, tab.Au.Value(Surface.m2), 0.0001)
      ' veda repeats row 0's vede, 1.85363.
      Assert.AreEqual(1.85362965913048, tab.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(1.68179206341094, tab.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(1.53796363020104, tab.vede.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.453333333333333, tab.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      ' 2.501 is a little below row 0's 2.623.
      Assert.AreEqual(2.50120431971338, tab.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.138962741821863, tab.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.20441016900819, tab.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      ' 1.6818 − 0.4533 − 2.5012 − 0.1390 = −1.4117. This is negative, so the demand is 0.
      Assert.AreEqual(0, tab.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, tab.req_Distance_ZT.Value(Linear.mm), 0.0001)

      tab = tabQuer.Item(2)
      ' lu 639 is 3 × 213. With the 1.5d start and 0.75d steps, row k sits at (1.5 + 0.75k) × 213
      ' for k = 0 to 7.
      Assert.AreEqual(639, tab.lu.Value(Linear.mm), 0.0001)
      Assert.AreEqual(159.75, tab.b.Value(Linear.mm), 0.0001)
      Assert.AreEqual(6570.95541128776, tab.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(6069.08598487679, tab.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(7072.82483769872, tab.uEnd.Value(Linear.mm), 0.0001)
      Assert.AreEqual(1.04971012695322, tab.Au.Value(Surface.m2), 0.0001)
      Assert.AreEqual(1.53796363020104, tab.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(1.41572659764891, tab.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(1.31048475528186, tab.vede.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.453333333333333, tab.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      ' vRd_sy_HDB drops to 1.708 in this ring, below the 1.907 of row 3 that follows.
      Assert.AreEqual(1.70824919054981, tab.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.138962741821863, tab.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.20441016900819, tab.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      ' 1.4157 − 0.4533 − 1.7082 − 0.1390 = −0.8848, so the demand stays 0.
      Assert.AreEqual(0, tab.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, tab.req_Distance_ZT.Value(Linear.mm), 0.0001)

      tab = tabQuer.Item(3)
      ' This ring spans lu ± b/2, from 718.875 to 878.625 mm. It is the first to lie wholly beyond
      ' ls_prov = 701.60, while row 2, spanning 559.125 to 718.875, contains that length. veda
      ' here is 1.11429, not row 2's vede of 1.31048.
      Assert.AreEqual(798.75, tab.lu.Value(Linear.mm), 0.0001)
      Assert.AreEqual(159.75, tab.b.Value(Linear.mm), 0.0001)
      Assert.AreEqual(7574.69426410969, tab.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(7072.82483769872, tab.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(8076.56369052066, tab.uEnd.Value(Linear.mm), 0.0001)
      Assert.AreEqual(1.21005740869152, tab.Au.Value(Surface.m2), 0.0001)
      Assert.AreEqual(1.11428802874775, tab.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(1.03638069891059, tab.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.967893384212274, tab.vede.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.453333333333333, tab.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      ' vRd_sy_HDB rises again, to 1.907.
      Assert.AreEqual(1.90670147905206, tab.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.138962741821863, tab.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.20441016900819, tab.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      ' 1.0364 − 0.4533 − 1.9067 − 0.1390 = −1.4626, so the demand is 0.
      Assert.AreEqual(0, tab.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, tab.req_Distance_ZT.Value(Linear.mm), 0.0001)

      tab = tabQuer.Item(4)
      ' lu 958.5 = 4.5 × 213.
      Assert.AreEqual(958.5, tab.lu.Value(Linear.mm), 0.0001)
      Assert.AreEqual(159.75, tab.b.Value(Linear.mm), 0.0001)
      Assert.AreEqual(8578.43311693163, tab.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(8076.56369052066, tab.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(9080.3025433426, tab.uEnd.Value(Linear.mm), 0.0001)
      Assert.AreEqual(1.37040469042983, tab.Au.Value(Surface.m2), 0.0001)
      ' veda equals row 3's vede, 0.967893, and each later row again starts from the previous
      ' vede.
      Assert.AreEqual(0.967893384212274, tab.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.907172769578792, tab.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.852931055637371, tab.vede.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.453333333333333, tab.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      ' 0.187 is about a tenth of row 3's 1.907. This is the first row with a positive ZT demand.
      Assert.AreEqual(0.187045585050432, tab.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.138962741821863, tab.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.20441016900819, tab.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      ' 0.907173 − 0.453333 − 0.187046 − 0.138963 = 0.127831. This stays below vRd_sy_ZT_1m
      ' (0.204410), as it does in every row.
      Assert.AreEqual(0.127831109373164, tab.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(600, tab.req_Distance_ZT.Value(Linear.mm), 0.0001)

      tab = tabQuer.Item(5)
      ' lu 1118.25 = 5.25 × 213.
      Assert.AreEqual(1118.25, tab.lu.Value(Linear.mm), 0.0001)
      Assert.AreEqual(159.75, tab.b.Value(Linear.mm), 0.0001)
      Assert.AreEqual(9582.17196975357, tab.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(9080.3025433426, tab.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(10084.0413961645, tab.uEnd.Value(Linear.mm), 0.0001)
      Assert.AreEqual(1.53075197216813, tab.Au.Value(Surface.m2), 0.0001)
      Assert.AreEqual(0.852931055637371, tab.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.804150238687692, tab.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.76001497382985, tab.vede.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.453333333333333, tab.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      ' 0.162 is the last nonzero HDB term.
      Assert.AreEqual(0.162155715916624, tab.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.138962741821863, tab.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.20441016900819, tab.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      ' 0.804150 − 0.453333 − 0.162156 − 0.138963 = 0.049698.
      Assert.AreEqual(0.0496984476158716, tab.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      ' req_Distance_ZT is 600 for demands from 0.0497 to 0.1278 alike, so it does not scale with
      ' the demand in rows 4 to 7.
      Assert.AreEqual(600, tab.req_Distance_ZT.Value(Linear.mm), 0.0001)

      tab = tabQuer.Item(6)
      ' lu 1278 = 6 × 213.
      Assert.AreEqual(1278, tab.lu.Value(Linear.mm), 0.0001)
      Assert.AreEqual(159.75, tab.b.Value(Linear.mm), 0.0001)
      Assert.AreEqual(10585.9108225755, tab.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(10084.0413961645, tab.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(11087.7802489865, tab.uEnd.Value(Linear.mm), 0.0001)
      Assert.AreEqual(1.69109925390644, tab.Au.Value(Surface.m2), 0.0001)
      Assert.AreEqual(0.76001497382985, tab.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.719864535519457, tab.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.683157824663059, tab.vede.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.453333333333333, tab.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      ' From this row on the HDB contribution is 0, so only vRd_c and vRd_sy_MT count against ved:
      ' 0.719865 − 0.453333 − 0.138963 = 0.127569.
      Assert.AreEqual(0, tab.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.138962741821863, tab.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.20441016900819, tab.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.12756846036426, tab.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(600, tab.req_Distance_ZT.Value(Linear.mm), 0.0001)

      tab = tabQuer.Item(7)
      ' lu 1437.75 = 6.75 × 213. This is the last ring of full width.
      Assert.AreEqual(1437.75, tab.lu.Value(Linear.mm), 0.0001)
      Assert.AreEqual(159.75, tab.b.Value(Linear.mm), 0.0001)
      Assert.AreEqual(11589.6496753974, tab.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(11087.7802489865, tab.uStart.Value(Linear.mm), 0.0001)
      Assert.AreEqual(12091.5191018084, tab.uEnd.Value(Linear.mm), 0.0001)
      Assert.AreEqual(1.85144653564474, tab.Au.Value(Surface.m2), 0.0001)
      Assert.AreEqual(0.683157824663059, tab.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.649447467551237, tab.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.618360365074825, tab.vede.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.453333333333333, tab.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, tab.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.138962741821863, tab.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.20441016900819, tab.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      ' 0.649447 − 0.453333 − 0.138963 = 0.057151, with the HDB term at 0.
      Assert.AreEqual(0.0571513923960405, tab.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(600, tab.req_Distance_ZT.Value(Linear.mm), 0.0001)

      tab = tabQuer.Item(8)
      ' The last ring is narrower: b = 144.17 instead of 159.75. lu grows by the mean of the two
      ' widths, (159.75 + 144.17) / 2 = 151.96, and uEnd − uStart = 2π × 144.17 = 905.85.
      Assert.AreEqual(1589.71, tab.lu.Value(Linear.mm), 0.0001)
      Assert.AreEqual(144.17, tab.b.Value(Linear.mm), 0.0001)
      ' u = 2556 + 2π × 1589.71 = 12544.44.
      Assert.AreEqual(12544.4425146765, tab.u.Value(Linear.mm), 0.0001)
      Assert.AreEqual(12091.5191018084, tab.uStart.Value(Linear.mm), 0.0001)
      ' uEnd = 2556 + 2π × (1589.71 + 72.085) = 2556 + 2π × 1661.795, so the last ring ends at lu
      ' = 1661.795 mm.
      Assert.AreEqual(12997.3659275445, tab.uEnd.Value(Linear.mm), 0.0001)
      ' Au = 144.17 × 12544.44 mm² = 1.8085 m². This is smaller than row 7's 1.8514 because b
      ' shrank by more than u grew.
      Assert.AreEqual(1.80853227734091, tab.Au.Value(Surface.m2), 0.0001)
      ' veda equals row 7's vede, 0.618360.
      Assert.AreEqual(0.618360365074825, tab.veda.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.592295578779825, tab.ved.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.56791469412077, tab.vede.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.453333333333333, tab.vRd_c.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0, tab.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.138962741821863, tab.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
      Assert.AreEqual(0.20441016900819, tab.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
      ' vRd_c + vRd_sy_MT = 0.453333 + 0.138963 = 0.592296, which matches ved, so no ZT demand is
      ' left.
      Assert.AreEqual(0, tab.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
      ' This is the last assertion. The list's count is never asserted, so rows beyond the nine
      ' checked would go unnoticed.
      Assert.AreEqual(0, tab.req_Distance_ZT.Value(Linear.mm), 0.0001)
   End Sub

End Class
