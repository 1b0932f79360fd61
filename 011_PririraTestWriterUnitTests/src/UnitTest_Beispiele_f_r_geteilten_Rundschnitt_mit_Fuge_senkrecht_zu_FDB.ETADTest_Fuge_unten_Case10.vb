Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports SellaVia.Measurement
Imports SellaVia.Common
Imports ProFi.Project
Imports Pririra.Calculation.ETA
Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB

        ''' <summary>
        ''' Regression case 10 covers an inner, hinged 45 × 120 cm column under a 30 cm C30/37 slab,
        ''' with a 4 cm joint perpendicular to the girders. Every expected value is a stored result
        ''' compared with an absolute tolerance of 0.0001, so almost any change to the design or
        ''' layout logic fails this test.
        ''' </summary>
        <TestMethod>
        Public Sub ETADTest_Fuge_unten_Case10()

            ' The test builds one HDBPosition and fills it through the nested With blocks below.
            ' The same object is read again after the run, where its Results property supplies the
            ' bond section list, so it carries both the input and part of what the calculation
            ' produces.
            Dim _HDBProject = New ProFi.Project.HDBPosition
            With _HDBProject
                ' DesignCode and Product are plain values on Common. The casts after
                ' Calculation.Start expect a MultipleCalculation holding a CalculationEU, and
                ' results of type IETAMultipleResults, so this combination of settings has to lead
                ' the run to those types or the casts throw.
                .Common.DesignCode = "ETAD"
                ' UnitCase 10 is the same number as the Case10 in the test name, and nothing else
                ' in this method reads it back.
                .Common.UnitCase = 10
                .Common.Product = EProduct.Pririra
                ' With vertical girders, the sign of Direction.Y splits every line into two
                ' chains: girders pointing to −1 run away from the column towards −Y, and those
                ' pointing to +1 run towards +Y.
                .Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
                .Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
                ' With the joint perpendicular and not parallel to the girders, the joint appears
                ' as a band across Y rather than across X. Each line beside the column is cut at
                ' that band, with a downward chain below −600 and an upward chain starting at
                ' −560.
                .Pririra.JointParallelToFDB = False
                .Pririra.JointPerpendicularToFDB = True
                ' 5 cm is an entered value, and UpperLoopOfDiagonalsInputOption is set to Manual
                ' further down in this same With block.
                .Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
                ' The shear resistances vRd_c, vRd_sy_HDB, vRd_sy_MT and vRd_sy_ZT_1m, checked in
                ' each bond section at the end of the test, are read with this flag set to True.
                .Pririra.VerificationOfShear = True
                ' 3.9 cm is handed over in centimetres, like the other lengths in this block,
                ' while every length the test reads back is compared in millimetres.
                .Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
                .Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
                ' Every girder in the result is 400, 600 or 800 mm long, inside these 40 and 80 cm
                ' limits.
                .Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
                .Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
                .Pririra.ArrangeFdbIIConstructively = False
                ' The fixed girder indices asserted below depend on what this strategy and the
                ' other arrangement options produce, so changing any of them reorders or resizes
                ' the LatticeGirders list.
                .Pririra.ArrangementStrategy = EArrangementStrategy.Standard
                ' With no staggering, neighbouring lines such as X = −725 and −565.25 both start
                ' girders at −560 and at 240.
                .Pririra.ElementStaggering = False
                ' Each line on the left has a twin on the right, with the same starts, directions
                ' and lengths in the same order. For example, indices 0 to 2 at X = −1006.66 match
                ' indices 45 to 47 at X = +1006.66 one for one.
                .Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
                ' In the result, the gap lies at the −Y face of the column. Downward chains start
                ' at Y = −600 and upward chains at −560, and only the lines in front of the column
                ' start an upward chain at +600.
                .Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom
                ' The joint appears in the layout as the 40 mm gap between Y = −600 and Y = −560.
                .Pririra.JointWidth.Value(Linear.cm) = 4
                .Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.Rough
                ' SurfaceRoughness and this option are written with the Pririra.Contracts
                ' namespace because that namespace is not among the Imports at the top of the
                ' file.
                .Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
                ' Both yield strengths go in through Distributedload.MN_m2, and 1 MN/m² equals 1
                ' N/mm², so 500 here is 500 N/mm². That is the value the As_Req(0) check below
                ' divides by.
                .Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
                .Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
                ' The bar diameters are given in mm, unlike the slab and column sizes in cm. Each
                ' Value property is indexed by the unit it is set in.
                .Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
                .Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12
                .Geometry.Slab.h.Value(Linear.cm) = 30
                ' d = 213 mm drives kappa, vmin, both zone distances, the line spacings and the
                ' bond section widths.
                .Geometry.Slab.dm.Value(Linear.cm) = 21.3
                .Geometry.Column.a.Value(Linear.cm) = 45 '4 - Stützenmaß in Lastrichtung
                ' With b = 1200 mm along Y, the column faces sit at Y = ±600. The lines in front
                ' of the column run 1000 mm past each face, from −600 to −1600 and from +600 to
                ' +1600, each as a 600 mm girder followed by a 400 mm one.
                .Geometry.Column.b.Value(Linear.cm) = 120   '4 - Stützenmaß rechtwinklig zur Lastrichtung
                .Geometry.Column.c.Value(Linear.cm) = 0   '4 - Randabstand
                .Geometry.Column.e.Value(Linear.cm) = 0
                ' c and e are 0 and no edge flag is set. The asserts that follow match a column
                ' with a full ring around it: u1 equals u0 plus 2π × 2d, with no side cut off.
                .Geometry.Column.IsEdgeLeft = False
                .Geometry.Column.IsEdgeRight = False
                .Geometry.Column.IsEdgeUp = False
                .Geometry.Column.IsEdgeDown = False
                .Geometry.Column.IsAutoInfluence = True
                .Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0   '- Gelenkstütze
                ' LX and LY are set through an indexer that takes the unit directly, not through a
                ' .Value property as the column sizes and covers are.
                .Geometry.Slab.LX(Linear.cm) = 600
                .Geometry.Slab.LY(Linear.cm) = 600
                .Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
                ' 1175 kN is the load before the 10 % increase. The calculation keeps it as VEd
                ' and applies the increase only through BetaFactor 1.1.
                .Loads.StaticLoad.VEd.Value(Pointload.kN) = 1175		'- StaticLoad.V = VEd in eta_d
                .Loads.StaticLoad.LoadIncreasePercent = 10   ' -Lastzuschlag in % für statische Berechnung
                .Geometry.Slab.ReinforcementInputOptionIndex = 0
                ' DirectCast throws InvalidCastException unless RhoProvider is a rhoSimple after
                ' the index is set to 0. Rho is a percentage and enters the resistance as 1.26 ×
                ' 30, as shown at vRdc1_m2.
                DirectCast(.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
                ' The two covers set the girder height: 300 − 55 − 25 = 220 mm.
                .Geometry.Slab.Co.Value(Linear.cm) = 5.5   '- cO
                .Geometry.Slab.Cu.Value(Linear.cm) = 2.5   '- cU
                ' The class string is compared exactly, without tolerance, in the Concrete assert.
                ' Its fck of 30 N/mm² is the 30 used in the worked kappa, vRdc1_m2 and vmin_m2
                ' formulas below.
                .Geometry.Slab.Concrete = "C30/37"   ' -Betonklasse
                .Arrangement.AnchorChoice = "auto"   ' -Anker manuell, automatisch
                .Arrangement.Combinations.IsSpecialArrangement = False
                .Arrangement.Combinations.ElementsArrangement = "auto"
                .Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

                ' These BondProof settings describe girders with heights of 110 and 120 mm.
                ' Neither height appears in the arrangement, where all 48 girders are 220 mm high.
                With .Pririra.BondProof
                    ' DeductibleLoad is a load per area: 10.125 kN/m² equals 0.010125 N/mm².
                    .DeductibleLoad.Value(Distributedload.kN_m2) = 10.125
                    With .AssemblingLatticeGirderProperties
                        .BottomChord.Value(Linear.mm) = 6
                        .Diagonal.Value(Linear.mm) = 6
                        .TopChord.Value(Linear.mm) = 10
                        .Height.Value(Linear.mm) = 110
                        .Type = ELatticeGirderType.E
                    End With
                    ' AssemblingGirderDistance sits between the two property groups but belongs to
                    ' BondProof itself, not to either girder group.
                    .AssemblingGirderDistance.Value(Linear.mm) = 500
                    With .AdditionalLatticeGirderProperties
                        .BottomChord.Value(Linear.mm) = 5
                        .Diagonal.Value(Linear.mm) = 7
                        .TopChord.Value(Linear.mm) = 5
                        .Height.Value(Linear.mm) = 120
                        .Type = ELatticeGirderType.EQ
                    End With
                End With

                ' GetCalcOption(Of IPerimeterOption) fetches the option from
                ' StaticLoad.CalcOptions by its interface type. InnerOptions is set to 0 before
                ' the model is handed over, and with it both perimeters come back Rectangular
                ' further down.
                .Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0

            End With

            ' Calculation.Start takes no arguments, so the configuration reaches it only through
            ' ViewController.Model, and the model has to be assigned first.
            ViewController.Model = _HDBProject
            ' Start is called as a statement. Everything checked afterwards is read either from
            ' Calculation.PririraCalculationStrategy or from _HDBProject.Results.
            Calculation.Start()
            ' Each DirectCast throws InvalidCastException if the strategy is not a
            ' MultipleCalculation or its StaticCalculation is not a CalculationEU.
            Dim _HDBCalc = DirectCast(DirectCast(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)
            ' VEd is held in N, and dividing by 1000 compares it in kN. The delta of 0.0001 is
            ' absolute, so here it allows 0.1 N.
            Assert.AreEqual(1175, _HDBCalc.VEd / 1000, 0.0001)
            ' BetaFactor 1.1 equals 1 + LoadIncreasePercent / 100 with 10 %. VEd stays at 1175 kN,
            ' so the increase is carried only by this factor.
            Assert.AreEqual(1.1, _HDBCalc.BetaFactor, 0.0001)
            ' Lengths entered in cm come back in mm: h 30 cm gives 300, dm 21.3 cm gives d 213, a
            ' 45 cm gives 450 and b 120 cm gives 1200.
            Assert.AreEqual(300, _HDBCalc.h, 0.0001)
            Assert.AreEqual(213, _HDBCalc.d, 0.0001)
            Assert.AreEqual(450, _HDBCalc.a, 0.0001)
            Assert.AreEqual(1200, _HDBCalc.b, 0.0001)
            Assert.AreEqual(0, _HDBCalc.c, 0.0001)
            Assert.AreEqual(0, _HDBCalc.e, 0.0001)
            Assert.AreEqual(55, _HDBCalc.co, 0.0001)
            Assert.AreEqual(25, _HDBCalc.cu, 0.0001)
            Assert.AreEqual("C30/37", _HDBCalc.Concrete)
            ' roh returns the entered 1.26 unchanged and still in percent, the form the vRdc1_m2
            ' formula below uses.
            Assert.AreEqual(1.26, _HDBCalc.roh, 0.0001)
            ' u0 = 2169.717 mm is smaller than the full column outline, 2 × (450 + 1200) = 3300
            ' mm, so the inner perimeter used here is not simply the rectangle around the column.
            Assert.AreEqual(2169.71669411541, _HDBCalc.u0, 0.0001)
            ' u1 lies 2d outside u0. Worked: 2169.717 + 2π × 426 = 2169.717 + 2676.637 = 4846.354.
            ' The bond section perimeters at the end grow from the same u0 base by 2π times their
            ' distance from the face.
            Assert.AreEqual(4846.35363497391, _HDBCalc.u1, 0.0001)
            ' kappa = 1 + sqrt(200 / d), with d in mm. Worked: 1 + sqrt(200 / 213) = 1 + 0.969003
            ' = 1.969003. The value stays below 2.
            Assert.AreEqual(1.96900316622302, _HDBCalc.kappa, 0.0001)
            ' 0.12 is 0.18 / 1.5, the Eurocode 2 coefficient with gamma_c = 1.5.
            Assert.AreEqual(0.12, _HDBCalc.CRdc, 0.0001)
            ' vRdc1_m2 follows CRdc × kappa × (rho × fck)^(1/3), with rho in percent. Worked: 0.12
            ' × 1.969003 × (1.26 × 30)^(1/3) = 0.236280 × 3.3561 ≈ 0.79297 N/mm². Entering rho as
            ' 0.0126 instead of 1.26 would break this.
            Assert.AreEqual(0.792972744831702, _HDBCalc.vRdc1_m2, 0.0001)
            ' min_vRdc_m_crit is vmin_m2 × d: 0.529661 × 213 ≈ 112.818. min_vRdc_m_a further down
            ' holds the same product.
            Assert.AreEqual(112.81787023501, _HDBCalc.min_vRdc_m_crit, 0.0001)
            ' This repeats the first VEd assert after the resistance checks. The value is still
            ' 1175 kN, so reading the other results leaves it unchanged.
            Assert.AreEqual(1175, _HDBCalc.VEd / 1000, 0.0001)
            ' VRdmax here equals 2.1 × vRdc1_m2 × u1 × d. Worked: 2.1 × 0.792973 × 4846.354 × 213
            ' ≈ 1,718,986 N, which is 1718.986 kN after the division by 1000.
            Assert.AreEqual(1718.98568382791, _HDBCalc.VRdmax / 1000, 0.0001)
            ' vmin_m2 = 0.035 × kappa^1.5 × sqrt(fck). Worked: 0.035 × 2.7630 × 5.4772 ≈ 0.52966
            ' N/mm².
            Assert.AreEqual(0.529661362605679, _HDBCalc.vmin_m2, 0.0001)
            ' ua_req is the perimeter at which the outer resistance just carries the increased
            ' load. vRdc_a_m2 × ua_req × d = 0.660811 × 9182.774 × 213 ≈ 1,292,500 N, and
            ' BetaFactor × VEd = 1.1 × 1175 kN = 1292.5 kN. Any change to beta, d, rho or the
            ' concrete class moves this value and everything derived from it.
            Assert.AreEqual(9182.77383819788, _HDBCalc.ua_req, 0.0001)
            ' ls_prov equals ls_req here, and the arrangement reports the same 796.663 mm in its
            ' own ls_prov.
            Assert.AreEqual(796.663167715073, _HDBCalc.ls_req, 0.0001)
            ' ls_req is tied to ua_req. (ua_req − u0) / 2π = 7013.057 / 6.2832 = 1116.163 mm from
            ' the column face, and 1116.163 − 1.5 × 213 = 796.663. A change to ua_req or d moves
            ' ls_req and ls_prov together.
            Assert.AreEqual(796.663167715073, _HDBCalc.ls_prov, 0.0001)
            ' CRdc_a 0.1 against CRdc 0.12 scales the resistance by 0.1 / 0.12 = 0.8333. Worked:
            ' 0.792973 × 0.8333 = 0.660811, which is the vRdc_a_m2 checked next.
            Assert.AreEqual(0.1, _HDBCalc.CRdc_a, 0.0001)
            ' The same formula with CRdc_a = 0.1 gives 0.1 × 1.969003 × 3.3561 ≈ 0.66081 N/mm².
            Assert.AreEqual(0.660810620693085, _HDBCalc.vRdc_a_m2, 0.0001)
            Assert.AreEqual(112.81787023501, _HDBCalc.min_vRdc_m_a, 0.0001)
            ' 1292.5 kN is 1.1 × 1175 kN, the increased load that ua_req is sized for.
            Assert.AreEqual(1292.50026837912, _HDBCalc.VRdc_a / 1000, 0.0001)
            ' vmin_a_m2 equals vmin_m2, 0.529661, the value the formula gives with kappa 1.969 and
            ' fck 30. min_vRdc_m_a matches min_vRdc_m_crit in the same way.
            Assert.AreEqual(0.529661362605679, _HDBCalc.vmin_a_m2, 0.0001)
            ' The minimum of 0.83 lies below the entered Rho of 1.26 in both directions.
            Assert.AreEqual(0.83, _HDBCalc.MinRhoMoments, 0.0001)
            Assert.AreEqual(0.83, _HDBCalc.MinRhoMomentsX, 0.0001)
            Assert.AreEqual(0.83, _HDBCalc.MinRhoMomentsY, 0.0001)
            ' As_Req holds five entries, and entries 1 to 3 are half of entry 0: 1486.375 =
            ' 2972.75 / 2.
            Assert.AreEqual(5, _HDBCalc.As_Req.Count)
            ' As_Req(0) equals the increased load divided by 500 / 1.15. Worked: 1,292,500 N /
            ' 434.783 N/mm² = 2972.75 mm². Changing the load, the 10 % increase or the yield
            ' strength moves every As_Req and AsReq entry tied to it.
            Assert.AreEqual(2972.75, _HDBCalc.As_Req(0), 0.0001)
            Assert.AreEqual(1486.375, _HDBCalc.As_Req(1), 0.0001)
            Assert.AreEqual(1486.375, _HDBCalc.As_Req(2), 0.0001)
            Assert.AreEqual(1486.375, _HDBCalc.As_Req(3), 0.0001)
            Assert.AreEqual(723.770815571149, _HDBCalc.As_Req(4), 0.0001)
            ' AsReq is expected to hold the same five values as As_Req, so the two must stay in
            ' step.
            Assert.AreEqual(5, _HDBCalc.AsReq.Count)
            Assert.AreEqual(2972.75, _HDBCalc.AsReq(0), 0.0001)
            Assert.AreEqual(1486.375, _HDBCalc.AsReq(1), 0.0001)
            Assert.AreEqual(1486.375, _HDBCalc.AsReq(2), 0.0001)
            Assert.AreEqual(1486.375, _HDBCalc.AsReq(3), 0.0001)
            Assert.AreEqual(723.770815571149, _HDBCalc.AsReq(4), 0.0001)
            ' AsReqUaDelta1cm starts at As_Req(4) = 723.7708 and rises by a constant 93.0438 per
            ' entry. Worked: 723.7708 + 8 × 93.0438 = 1468.1214, the last entry.
            Assert.AreEqual(9, _HDBCalc.AsReqUaDelta1cm.Count)
            Assert.AreEqual(723.770815571149, _HDBCalc.AsReqUaDelta1cm(0), 0.0001)
            Assert.AreEqual(816.814634037503, _HDBCalc.AsReqUaDelta1cm(1), 0.0001)
            Assert.AreEqual(909.858452503857, _HDBCalc.AsReqUaDelta1cm(2), 0.0001)
            Assert.AreEqual(1002.90227097021, _HDBCalc.AsReqUaDelta1cm(3), 0.0001)
            Assert.AreEqual(1095.94608943656, _HDBCalc.AsReqUaDelta1cm(4), 0.0001)
            Assert.AreEqual(1188.98990790292, _HDBCalc.AsReqUaDelta1cm(5), 0.0001)
            Assert.AreEqual(1282.03372636927, _HDBCalc.AsReqUaDelta1cm(6), 0.0001)
            Assert.AreEqual(1375.07754483562, _HDBCalc.AsReqUaDelta1cm(7), 0.0001)
            Assert.AreEqual(1468.12136330198, _HDBCalc.AsReqUaDelta1cm(8), 0.0001)
            ' There are 48 girders, 24 on each side of X = 0 at mirrored positions: ±99.67, ±299,
            ' ±405.5, ±565.25, ±725, ±884.75 and ±1006.66. This matches JointHorizontalAlignment
            ' Symmetrical. Direction.X is 0 for every girder, so all of them run along Y.
            Assert.AreEqual(48, _HDBCalc.Arrangement.LatticeGirders.Count)
            ' Each AsProv entry exceeds the matching As_Req entry: 4063 > 2973, 2800 > 1486, 3432
            ' > 1486, 3179 > 1486 and 1389 > 724. This agrees with IsSufficientReinforcement being
            ' True below.
            Assert.AreEqual(5, _HDBCalc.Arrangement.AsProv.Count)
            ' Each provided area exceeds the required one, with margins from 4063.34 / 2972.75 =
            ' 1.37 for entry 0 up to 3431.92 / 1486.38 = 2.31 for entry 2.
            Assert.AreEqual(4063.34453378011, _HDBCalc.Arrangement.AsProv(0), 0.0001)
            Assert.AreEqual(2800.48698595488, _HDBCalc.Arrangement.AsProv(1), 0.0001)
            Assert.AreEqual(3431.91575986749, _HDBCalc.Arrangement.AsProv(2), 0.0001)
            Assert.AreEqual(3179.34425030245, _HDBCalc.Arrangement.AsProv(3), 0.0001)
            Assert.AreEqual(1389.14330260775, _HDBCalc.Arrangement.AsProv(4), 0.0001)
            ' Every gap between neighbouring lines is at most 199.333 mm. The outermost gap is
            ' 1006.663 − 884.75 = 121.913, then come three gaps of 159.75, one of 106.5 and two of
            ' 199.333 further in. All of them lie below the zone D limit of 319.5.
            Assert.AreEqual(True, _HDBCalc.Arrangement.IsAllowableDistanceMaintained)
            Assert.AreEqual(True, _HDBCalc.Arrangement.IsSuccess)
            Assert.AreEqual(True, _HDBCalc.Arrangement.IsSufficientReinforcement)
            ' Arrangement.ls_prov is a measured quantity read out in mm. _HDBCalc.ls_prov above is
            ' a bare number, yet both hold 796.663.
            Assert.AreEqual(796.663167715073, _HDBCalc.Arrangement.ls_prov.Value(Linear.mm), 0.0001)
            ' 199.333 is the spacing between X = −99.67 and 99.67, and also between 99.67 and 299.
            Assert.AreEqual(199.3333333334, _HDBCalc.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
            ' 319.5 = 1.5 × d = 1.5 × 213.
            Assert.AreEqual(319.5, _HDBCalc.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)
            Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, _HDBCalc.InnerPerimeterType)
            Assert.AreEqual(EnumDictionary.PerimeterType.Rectangular, _HDBCalc.OuterPerimeterType)
            ' The list is ordered by ascending X. Within one X, girders pointing to −Y come first
            ' and those pointing to +Y follow, each chain listed from its start point outward.
            ' Every assert below uses a fixed index, so a change in this order fails the test even
            ' if the layout itself is unchanged.
            Assert.AreEqual(-1006.6631677151, _HDBCalc.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
            ' Y = −600 is −b/2 for the 1200 mm column side. With DistanceToFaceOfColumn = 0, the
            ' downward chains start right there.
            Assert.AreEqual(-600, _HDBCalc.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
            Assert.AreEqual(-1, _HDBCalc.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
            ' Every girder height is 220 mm, which equals h − co − cu = 300 − 55 − 25. Changing
            ' slab depth or either cover changes all 48 heights and names.
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(0).Height, 0.0001)
            ' IsFrontOfColumn and IsIncludingDiagonals are False for every index except 20 to 27.
            ' Those eight are the girders on the two lines at ±99.67.
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(0).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
            ' Line X = −1006.66 holds three girders. One runs 400 mm down from −600 to −1000, then
            ' one runs 800 mm up from −560 to 240, and a final 400 mm reaches 640.
            Assert.AreEqual(400, _HDBCalc.Arrangement.LatticeGirders(0).Length, 0.0001)
            ' The name carries height and length in cm: 220 mm gives 22 and 400 mm gives 40. The
            ' 600 and 800 mm girders read 60 and 80. Names are compared as exact strings.
            Assert.AreEqual("FDB 22 / 5 - 40", _HDBCalc.Arrangement.LatticeGirders(0).Name)
            Assert.AreEqual(-1006.6631677151, _HDBCalc.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
            ' Every line beside the column starts its upward chain at Y = −560. This leaves a 40
            ' mm gap to the downward girder at −600, and the gap equals JointWidth = 4 cm.
            Assert.AreEqual(-560, _HDBCalc.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(1).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(1).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(1).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(1).Name)
            Assert.AreEqual(-1006.6631677151, _HDBCalc.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
            ' Girders on one line are laid end to end: −560 + 800 = 240, where the next girder
            ' starts.
            Assert.AreEqual(240, _HDBCalc.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(2).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(2).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
            Assert.AreEqual(400, _HDBCalc.Arrangement.LatticeGirders(2).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", _HDBCalc.Arrangement.LatticeGirders(2).Name)
            ' Line spacings are 884.75 − 725 = 725 − 565.25 = 565.25 − 405.5 = 159.75 = 0.75 × d.
            ' The step 405.5 − 299 = 106.5 equals 0.5 × d.
            Assert.AreEqual(-884.75, _HDBCalc.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
            ' X = −884.75 has no downward girder, so its list starts with the upward 800 from −560
            ' and ends with a 600 at 240, reaching 840. Line −565.25 has the same two girders.
            Assert.AreEqual(-560, _HDBCalc.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(3).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(3).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(3).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(3).Name)
            Assert.AreEqual(-884.75, _HDBCalc.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
            Assert.AreEqual(240, _HDBCalc.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(4).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(4).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(4).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(4).Name)
            ' X = −725 holds four girders. An 800 runs down from −600 to −1400, then 800 + 800 +
            ' 400 run upward from −560 to 1440.
            Assert.AreEqual(-725, _HDBCalc.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
            Assert.AreEqual(-600, _HDBCalc.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
            Assert.AreEqual(-1, _HDBCalc.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(5).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(5).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(5).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(5).Name)
            Assert.AreEqual(-725, _HDBCalc.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
            Assert.AreEqual(-560, _HDBCalc.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(6).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(6).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(6).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(6).Name)
            Assert.AreEqual(-725, _HDBCalc.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
            Assert.AreEqual(240, _HDBCalc.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(7).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(7).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(7).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(7).Name)
            ' 1040 = 240 + 800, the start of the third upward girder on this line. Its 400 mm
            ' length ends the chain at 1440.
            Assert.AreEqual(-725, _HDBCalc.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
            Assert.AreEqual(1040, _HDBCalc.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(8).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(8).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
            Assert.AreEqual(400, _HDBCalc.Arrangement.LatticeGirders(8).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", _HDBCalc.Arrangement.LatticeGirders(8).Name)
            Assert.AreEqual(-565.25, _HDBCalc.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
            Assert.AreEqual(-560, _HDBCalc.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(9).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(9).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(9).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(9).Name)
            Assert.AreEqual(-565.25, _HDBCalc.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
            Assert.AreEqual(240, _HDBCalc.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(10).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(10).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(10).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(10).Name)
            ' X = −405.5 holds five girders, the most of any line. A 600 and then a 400 run down
            ' from −600 to −1600, and 800, 800 and 600 run up from −560 to 1640.
            Assert.AreEqual(-405.5, _HDBCalc.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
            Assert.AreEqual(-600, _HDBCalc.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
            Assert.AreEqual(-1, _HDBCalc.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(11).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(11).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(11).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(11).Name)
            ' A downward chain is also listed from the column outward. The second girder starts at
            ' −1200 = −600 − 600, where the first one ends, and runs 400 further to −1600.
            Assert.AreEqual(-405.5, _HDBCalc.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
            Assert.AreEqual(-1200, _HDBCalc.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
            Assert.AreEqual(-1, _HDBCalc.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(12).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(12).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
            Assert.AreEqual(400, _HDBCalc.Arrangement.LatticeGirders(12).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", _HDBCalc.Arrangement.LatticeGirders(12).Name)
            Assert.AreEqual(-405.5, _HDBCalc.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
            Assert.AreEqual(-560, _HDBCalc.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(13).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(13).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(13).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(13).Name)
            Assert.AreEqual(-405.5, _HDBCalc.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
            Assert.AreEqual(240, _HDBCalc.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(14).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(14).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(14).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(14).Name)
            Assert.AreEqual(-405.5, _HDBCalc.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
            Assert.AreEqual(1040, _HDBCalc.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(15).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(15).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(15).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(15).Name)
            ' The lines at X = ±299 lie outside a/2 = 225. They run from Y = −560 up to 1240 in
            ' 600 mm pieces, passing beside the column without a break.
            Assert.AreEqual(-299, _HDBCalc.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
            ' Here the downward part is a single 600 mm girder from −600 to −1200.
            Assert.AreEqual(-600, _HDBCalc.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
            Assert.AreEqual(-1, _HDBCalc.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(16).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(16).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(16).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(16).Name)
            Assert.AreEqual(-299, _HDBCalc.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
            Assert.AreEqual(-560, _HDBCalc.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(17).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(17).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(17).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(17).Name)
            Assert.AreEqual(-299, _HDBCalc.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
            ' 40 = −560 + 600 and 640 = 40 + 600. This line uses three 600 mm girders upward,
            ' ending at 1240, instead of the 800 mm pieces used on the lines further out.
            Assert.AreEqual(40, _HDBCalc.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(18).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(18).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(18).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(18).Name)
            Assert.AreEqual(-299, _HDBCalc.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
            Assert.AreEqual(640, _HDBCalc.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(19).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(19).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(19).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(19).Name)
            ' Only the lines at X = ±99.67 lie in front of the column. They alone have
            ' IsFrontOfColumn and IsIncludingDiagonals True, and they start at the column faces Y
            ' = ±600 rather than at the joint.
            Assert.AreEqual(-99.6666666667, _HDBCalc.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
            Assert.AreEqual(-600, _HDBCalc.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
            Assert.AreEqual(-1, _HDBCalc.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(20).Height, 0.0001)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(20).IsFrontOfColumn)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(20).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(20).Name)
            ' Below the column, the front line runs 600 and then 400, from −600 to −1600.
            Assert.AreEqual(-99.6666666667, _HDBCalc.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
            Assert.AreEqual(-1200, _HDBCalc.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
            Assert.AreEqual(-1, _HDBCalc.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(21).Height, 0.0001)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(21).IsFrontOfColumn)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
            Assert.AreEqual(400, _HDBCalc.Arrangement.LatticeGirders(21).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", _HDBCalc.Arrangement.LatticeGirders(21).Name)
            ' Above the column, the chain starts at the +600 face rather than at −560, since the
            ' column covers Y from −600 to 600 here. Then 600 + 600 = 1200 and 1200 + 400 = 1600
            ' mirror the chain below.
            Assert.AreEqual(-99.6666666667, _HDBCalc.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(22).Height, 0.0001)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(22).IsFrontOfColumn)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(22).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(22).Name)
            Assert.AreEqual(-99.6666666667, _HDBCalc.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
            Assert.AreEqual(1200, _HDBCalc.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(23).Height, 0.0001)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(23).IsFrontOfColumn)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
            Assert.AreEqual(400, _HDBCalc.Arrangement.LatticeGirders(23).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", _HDBCalc.Arrangement.LatticeGirders(23).Name)
            ' Index 24 starts the right half. Indices 24 to 27 repeat 20 to 23 in Y, Direction,
            ' Length and flags, with X negated.
            Assert.AreEqual(99.6666666667, _HDBCalc.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
            Assert.AreEqual(-600, _HDBCalc.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
            Assert.AreEqual(-1, _HDBCalc.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(24).Height, 0.0001)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(24).IsFrontOfColumn)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(24).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(24).Name)
            Assert.AreEqual(99.6666666667, _HDBCalc.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
            Assert.AreEqual(-1200, _HDBCalc.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
            Assert.AreEqual(-1, _HDBCalc.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(25).Height, 0.0001)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(25).IsFrontOfColumn)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
            Assert.AreEqual(400, _HDBCalc.Arrangement.LatticeGirders(25).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", _HDBCalc.Arrangement.LatticeGirders(25).Name)
            Assert.AreEqual(99.6666666667, _HDBCalc.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(26).Height, 0.0001)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(26).IsFrontOfColumn)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(26).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(26).Name)
            Assert.AreEqual(99.6666666667, _HDBCalc.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
            Assert.AreEqual(1200, _HDBCalc.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(27).Height, 0.0001)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(27).IsFrontOfColumn)
            Assert.AreEqual(True, _HDBCalc.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
            Assert.AreEqual(400, _HDBCalc.Arrangement.LatticeGirders(27).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", _HDBCalc.Arrangement.LatticeGirders(27).Name)
            ' Indices 28 to 31 repeat 16 to 19 with X = +299.
            Assert.AreEqual(299, _HDBCalc.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
            Assert.AreEqual(-600, _HDBCalc.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
            Assert.AreEqual(-1, _HDBCalc.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(28).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(28).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(28).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(28).Name)
            Assert.AreEqual(299, _HDBCalc.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
            Assert.AreEqual(-560, _HDBCalc.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(29).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(29).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(29).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(29).Name)
            Assert.AreEqual(299, _HDBCalc.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
            Assert.AreEqual(40, _HDBCalc.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(30).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(30).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(30).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(30).Name)
            Assert.AreEqual(299, _HDBCalc.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
            Assert.AreEqual(640, _HDBCalc.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(31).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(31).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(31).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(31).Name)
            ' Indices 32 to 36 repeat 11 to 15 with X = +405.5, again five girders reaching −1600
            ' and 1640.
            Assert.AreEqual(405.5, _HDBCalc.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
            Assert.AreEqual(-600, _HDBCalc.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
            Assert.AreEqual(-1, _HDBCalc.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(32).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(32).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(32).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(32).Name)
            Assert.AreEqual(405.5, _HDBCalc.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
            Assert.AreEqual(-1200, _HDBCalc.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
            Assert.AreEqual(-1, _HDBCalc.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(33).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(33).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
            Assert.AreEqual(400, _HDBCalc.Arrangement.LatticeGirders(33).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", _HDBCalc.Arrangement.LatticeGirders(33).Name)
            Assert.AreEqual(405.5, _HDBCalc.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
            Assert.AreEqual(-560, _HDBCalc.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(34).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(34).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(34).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(34).Name)
            Assert.AreEqual(405.5, _HDBCalc.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
            Assert.AreEqual(240, _HDBCalc.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(35).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(35).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(35).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(35).Name)
            Assert.AreEqual(405.5, _HDBCalc.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
            Assert.AreEqual(1040, _HDBCalc.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(36).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(36).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(36).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(36).Name)
            ' Indices 37 and 38 repeat 9 and 10, two upward girders and nothing below the joint.
            Assert.AreEqual(565.25, _HDBCalc.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
            Assert.AreEqual(-560, _HDBCalc.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(37).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(37).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(37).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(37).Name)
            Assert.AreEqual(565.25, _HDBCalc.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
            Assert.AreEqual(240, _HDBCalc.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(38).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(38).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(38).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(38).Name)
            ' Indices 39 to 42 repeat 5 to 8 with X = +725.
            Assert.AreEqual(725, _HDBCalc.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
            Assert.AreEqual(-600, _HDBCalc.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
            Assert.AreEqual(-1, _HDBCalc.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(39).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(39).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(39).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(39).Name)
            Assert.AreEqual(725, _HDBCalc.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
            Assert.AreEqual(-560, _HDBCalc.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(40).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(40).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(40).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(40).Name)
            Assert.AreEqual(725, _HDBCalc.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
            Assert.AreEqual(240, _HDBCalc.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(41).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(41).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(41).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(41).Name)
            Assert.AreEqual(725, _HDBCalc.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
            Assert.AreEqual(1040, _HDBCalc.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(42).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(42).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
            Assert.AreEqual(400, _HDBCalc.Arrangement.LatticeGirders(42).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", _HDBCalc.Arrangement.LatticeGirders(42).Name)
            ' Indices 43 and 44 repeat 3 and 4 with X = +884.75.
            Assert.AreEqual(884.75, _HDBCalc.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
            Assert.AreEqual(-560, _HDBCalc.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(43).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(43).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(43).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(43).Name)
            Assert.AreEqual(884.75, _HDBCalc.Arrangement.LatticeGirders(44).BasePoint.X, 0.0001)
            Assert.AreEqual(240, _HDBCalc.Arrangement.LatticeGirders(44).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(44).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(44).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(44).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(44).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(44).IsIncludingDiagonals)
            Assert.AreEqual(600, _HDBCalc.Arrangement.LatticeGirders(44).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 60", _HDBCalc.Arrangement.LatticeGirders(44).Name)
            ' Indices 45 to 47 repeat 0 to 2 on the outermost right line, X = +1006.66.
            Assert.AreEqual(1006.6631677151, _HDBCalc.Arrangement.LatticeGirders(45).BasePoint.X, 0.0001)
            Assert.AreEqual(-600, _HDBCalc.Arrangement.LatticeGirders(45).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(45).Direction.X, 0.0001)
            Assert.AreEqual(-1, _HDBCalc.Arrangement.LatticeGirders(45).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(45).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(45).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(45).IsIncludingDiagonals)
            Assert.AreEqual(400, _HDBCalc.Arrangement.LatticeGirders(45).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", _HDBCalc.Arrangement.LatticeGirders(45).Name)
            Assert.AreEqual(1006.6631677151, _HDBCalc.Arrangement.LatticeGirders(46).BasePoint.X, 0.0001)
            Assert.AreEqual(-560, _HDBCalc.Arrangement.LatticeGirders(46).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(46).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(46).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(46).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(46).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(46).IsIncludingDiagonals)
            Assert.AreEqual(800, _HDBCalc.Arrangement.LatticeGirders(46).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 80", _HDBCalc.Arrangement.LatticeGirders(46).Name)
            ' Index 47 is the last entry checked. Any added or dropped girder changes the count of
            ' 48 asserted earlier and fails there first.
            Assert.AreEqual(1006.6631677151, _HDBCalc.Arrangement.LatticeGirders(47).BasePoint.X, 0.0001)
            Assert.AreEqual(240, _HDBCalc.Arrangement.LatticeGirders(47).BasePoint.Y, 0.0001)
            Assert.AreEqual(0, _HDBCalc.Arrangement.LatticeGirders(47).Direction.X, 0.0001)
            Assert.AreEqual(1, _HDBCalc.Arrangement.LatticeGirders(47).Direction.Y, 0.0001)
            Assert.AreEqual(220, _HDBCalc.Arrangement.LatticeGirders(47).Height, 0.0001)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(47).IsFrontOfColumn)
            Assert.AreEqual(False, _HDBCalc.Arrangement.LatticeGirders(47).IsIncludingDiagonals)
            Assert.AreEqual(400, _HDBCalc.Arrangement.LatticeGirders(47).Length, 0.0001)
            Assert.AreEqual("FDB 22 / 5 - 40", _HDBCalc.Arrangement.LatticeGirders(47).Name)
            ' DirectCast throws InvalidCastException if Results is not an IETAMultipleResults. The
            ' list holds six bond sections, indexed outward.
            Dim BPL As IList(Of IBondProofValues) = DirectCast(_HDBProject.Results, Pririra.Contracts.IETAMultipleResults).BoundProofList
            ' BPL is read from _HDBProject.Results rather than from _HDBCalc, so it comes through
            ' the project object the test built. Section 0 spans 239.625 to 399.375 mm from the
            ' column face, that is 1.125 × d to 1.875 × d.
            With BPL(0)
                ' Sections 0 to 4 each have b = 159.75 = 0.75 × d. lu starts at 319.5 = 1.5 × d
                ' and grows by 159.75 per section.
                Assert.AreEqual(319.5, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
                ' u is the mean of uStart and uEnd: (3675.325 + 4679.064) / 2 = 4177.194. The
                ' width of each section gives uEnd − uStart = 2π × b = 2π × 159.75 ≈ 1003.739.
                ' Each uStart equals the previous section's uEnd.
                Assert.AreEqual(4177.19439975928, .u.Value(Linear.mm), 0.0001)
                ' uStart is u0 plus a ring at the section's inner distance. Worked: 2169.717 + 2π
                ' × 239.625 = 2169.717 + 1505.608 = 3675.325. Every uStart and uEnd below follows
                ' the same rule at its own distance.
                Assert.AreEqual(3675.32497334832, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(4679.06382617025, .uEnd.Value(Linear.mm), 0.0001)
                ' Au = u × b. Worked: 4177.194 × 159.75 ≈ 667,307 mm², which is 0.667307 m².
                Assert.AreEqual(0.667306805361546, .Au.Value(Surface.m2), 0.0001)
                ' veda, ved and vede fall within every section, here from 2.140 to 1.878 to 1.672.
                ' They keep falling outward, down to 0.700 at the end of the last section.
                Assert.AreEqual(2.14008336050985, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.87829933054646, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.67214026233355, .vede.Value(Distributedload.N_mm2), 0.0001)
                ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m are identical in all six sections. Only
                ' vRd_sy_HDB changes from section to section.
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                ' vRd_sy_HDB falls from section to section: 2.356, 2.311, 2.028, 1.530, 0.638 and
                ' 0 for sections 0 to 5.
                Assert.AreEqual(2.3558296418398, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                ' req_vRd_sy_ZT and req_Distance_ZT are 0 in all six sections. In each section,
                ' vRd_c + vRd_sy_MT + vRd_sy_HDB is at least ved. Here that is 0.453 + 0.266 +
                ' 2.356 = 3.075 against 1.878.
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            With BPL(1)
                ' lu is each section's centre distance from the column face. Section 1 runs from
                ' 399.375 to 559.125, so its centre is 479.25.
                Assert.AreEqual(479.25, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
                ' u = (4679.064 + 5682.803) / 2 = 5180.933, the mean of this section's two
                ' perimeters.
                Assert.AreEqual(5180.93325258122, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(4679.06382617025, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(5682.80267899219, .uEnd.Value(Linear.mm), 0.0001)
                ' Au = u × b. Worked: 5180.933 × 159.75 ≈ 827,654 mm², which is 0.827654 m².
                Assert.AreEqual(0.82765408709985, .Au.Value(Surface.m2), 0.0001)
                ' veda here equals vede of section 0, 1.672140. The same hand-over links sections
                ' 1 to 2, 2 to 3 and 4 to 5.
                Assert.AreEqual(1.67214026233355, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.50544122981232, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.36774764573204, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.31077798304918, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            With BPL(2)
                ' 639 = 3 × d, the centre of the third section, which runs from 559.125 to
                ' 718.875.
                Assert.AreEqual(639, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(6184.67210540316, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(5682.80267899219, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(6686.54153181413, .uEnd.Value(Linear.mm), 0.0001)
                ' Worked: 6184.672 × 159.75 ≈ 988,001 mm², which is 0.988001 m².
                Assert.AreEqual(0.988001368838155, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(1.36774764573204, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.25199836884361, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.15325220040732, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.02770252251004, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            With BPL(3)
                ' 798.75 = 3.75 × d, the centre of the span from 718.875 to 878.625.
                Assert.AreEqual(798.75, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(7188.4109582251, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(6686.54153181413, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(7690.28038463607, .uEnd.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1.14834865057646, .Au.Value(Surface.m2), 0.0001)
                ' Section 3 ends at vede 0.993454. Section 4 begins at veda 0.844721, which is
                ' lower than that, whereas sections 1, 2, 3 and 5 each start at the vede of the
                ' section before.
                Assert.AreEqual(1.15325220040732, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.06794784975587, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.993453668739573, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.52962967045999, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            With BPL(4)
                ' 958.5 = 4.5 × d, the centre of the span from 878.625 to 1038.375.
                Assert.AreEqual(958.5, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
                ' u = (7690.280 + 8694.019) / 2 = 8192.150.
                Assert.AreEqual(8192.14981104704, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(7690.28038463607, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(8694.01923745801, .uEnd.Value(Linear.mm), 0.0001)
                Assert.AreEqual(1.30869593231476, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(0.844720646867764, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.788881645108032, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.739245817329558, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                ' 0.638 is the last nonzero vRd_sy_HDB. This section ends 1038.375 mm from the
                ' face, and the next one has none.
                Assert.AreEqual(0.638428339974138, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            With BPL(5)
                ' 1073.74 is the centre of the narrower last section: 1038.375 + 70.73 / 2 =
                ' 1073.74. Its outer edge, 1109.105, lies 7.058 mm inside 1116.163, the distance
                ' of ua_req from the face.
                Assert.AreEqual(1073.74, .lu.Value(Linear.mm), 0.0001)
                ' The last section is narrower, with b = 70.73. Its perimeter grows by only 2π ×
                ' 70.73 ≈ 444.41, and Au drops to 0.6306 m².
                Assert.AreEqual(70.73, .b.Value(Linear.mm), 0.0001)
                ' u = (8694.019 + 9138.429) / 2 = 8916.224. uEnd is 2169.717 + 2π × 1109.105 =
                ' 9138.429, the same u0 rule at the outer edge.
                Assert.AreEqual(8916.22408584642, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(8694.01923745801, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(9138.42893423482, .uEnd.Value(Linear.mm), 0.0001)
                ' Worked: 8916.224 × 70.73 ≈ 630,645 mm², which is 0.630645 m², smaller than
                ' section 4 despite the larger perimeter.
                Assert.AreEqual(0.630644529591917, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(0.739245817329558, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.71897817677461, .ved.Value(Distributedload.N_mm2), 0.0001)
                ' 0.699650 is the lowest vede in the list, reached at the outer edge of the last
                ' section.
                Assert.AreEqual(0.699650751036417, .vede.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                ' vRd_sy_HDB is 0 in this last section. vRd_c + vRd_sy_MT = 0.453333 + 0.265647 =
                ' 0.718980, which differs from ved = 0.718978 by about 0.000002. That difference
                ' is far below the 0.0001 tolerance, so this case sits at that edge.
                Assert.AreEqual(0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.265646599304348, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.201547485837833, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
        End Sub

End Class
