' Runs one complete ETAD calculation for a column with only its upper edge set, on a 20 cm
' composite slab with a 4 cm joint at the bottom, and checks the numeric results. The test fills
' one HDBPosition through nested With blocks, hands it to ViewController.Model, starts
' Calculation, and then reads the ETA static calculation back through the calculation strategy.
' Inputs are given in cm, kN and MN/m², but the calculation object reports millimetres and
' newtons, so many expected values are the inputs multiplied by 10 or 1000. After the shear checks
' it asserts each of the 11 placed lattice girders and then the first three bond-proof zones taken
' from the position's results.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project

Partial Public Class UnitTest_220530_Beispiele_Druckfugen

    <TestMethod>
    Public Sub ETADTest_Wandende___mit_Fuge_unten()
        ' Ppart is used twice: as the calculation input, and after the run as the object whose
        ' Results are read near the end. The same instance has to be used throughout.
        Dim Ppart As ProFi.Project.HDBPosition = New ProFi.Project.HDBPosition()

        With Ppart
            ' The DirectCast to Pririra.Calculation.ETA.MultipleCalculation further down expects
            ' these settings to produce that strategy type. If the run ends up with any other
            ' strategy, that cast throws InvalidCastException.
            .Common.DesignCode = "ETAD"
            .Common.UnitCase = 9
            .Common.Product = ProFi.Contracts.EProduct.Pririra
            ' Girders run vertically, and their asserted Direction is always (0, ±1). The joint is
            ' perpendicular to them, so each pair of girders starts on opposite sides of it.
            .Pririra.DirectionOfFDB = ProFi.Contracts.ELatticeGirderDirection.Vertical
            .Pririra.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Compression
            .Pririra.JointParallelToFDB = False
            .Pririra.JointPerpendicularToFDB = True
            ' Each Value(unit) indexer writes the quantity in the named unit. The calculation
            ' reads these lengths back in mm.
            .Pririra.UpperLoopOfDiagonals.Value(SellaVia.Measurement.Linear.cm) = 4.0
            .Pririra.VerificationOfShear = True
            .Pririra.DistanceBesideColumn.Value(SellaVia.Measurement.Linear.cm) = 3.9
            .Pririra.DistanceToFaceOfColumn.Value(SellaVia.Measurement.Linear.cm) = 0
            ' Every placed girder is later asserted with Length 400 mm, which is the 40 cm lower
            ' bound set here and not the 80 cm upper bound.
            .Pririra.MinLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 40.0
            .Pririra.MaxLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 80.0
            .Pririra.ArrangeFdbIIConstructively = False
            .Pririra.ArrangementStrategy = ProFi.Contracts.EArrangementStrategy.Standard
            .Pririra.ElementStaggering = False
            ' JointWidth is 4 cm = 40 mm. This is exactly the gap between the girder base points
            ' at Y = -120 and Y = -80 asserted below.
            .Pririra.JointHorizontalAlignment = ProFi.Contracts.EJointHorizontalAlignment.Right
            .Pririra.JointVerticalAlignment = ProFi.Contracts.EJointVerticalAlignment.Bottom
            .Pririra.JointWidth.Value(SellaVia.Measurement.Linear.cm) = 4.0
            .Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.rough
            .Pririra.UpperLoopOfDiagonalsInputOption = 0
            ' Both yield strengths are 500 MN/m², which equals 500 N/mm². With the 1.15 divisor
            ' this gives the 465.75 mm² required area asserted later.
            .Pririra.YieldStrengthFyk.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500
            .Pririra.YieldStrengthFykFDBII.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500
            .Pririra.DiameterTransverseReinforcement.Value(SellaVia.Measurement.Linear.mm) = 8
            .Pririra.DiameterLongitudinalReinforcement.Value(SellaVia.Measurement.Linear.mm) = 12
            ' Slab depth h = 20 cm and dm = 16 cm come back as h = 200 and d = 160 in mm. The
            ' column sides a = b = 24 cm come back as 240.
            .Geometry.Slab.h.Value(SellaVia.Measurement.Linear.cm) = 20
            .Geometry.Slab.dm.Value(SellaVia.Measurement.Linear.cm) = 16
            .Geometry.Column.a.Value(SellaVia.Measurement.Linear.cm) = 24
            .Geometry.Column.b.Value(SellaVia.Measurement.Linear.cm) = 24
            .Geometry.Column.c.Value(SellaVia.Measurement.Linear.cm) = 0
            .Geometry.Column.e.Value(SellaVia.Measurement.Linear.cm) = 0
            ' Only IsEdgeUp is True. The perimeters reflect this: u1 has one rounded part of π·2·d
            ' instead of a full circle around the column.
            .Geometry.Column.IsEdgeLeft = False
            .Geometry.Column.IsEdgeRight = False
            .Geometry.Column.IsEdgeUp = True
            .Geometry.Column.IsEdgeDown = False
            .Geometry.Column.IsAutoInfluence = True
            .Geometry.Column.PenetrationDepth.Value(SellaVia.Measurement.Linear.cm) = 0
            .Geometry.Slab.LX(SellaVia.Measurement.Linear.cm) = 600
            .Geometry.Slab.LY(SellaVia.Measurement.Linear.cm) = 600
            .Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite
            ' VEd of 150 kN is stored by the calculation in newtons. LoadIncreasePercent 35
            ' becomes BetaFactor 1 + 35/100 = 1.35.
            .Loads.StaticLoad.VEd.Value(SellaVia.Measurement.Pointload.kN) = 150.0
            .Loads.StaticLoad.LoadIncreasePercent = 35.0
            .Geometry.Slab.ReinforcementInputOptionIndex = 0
            ' The cast assumes the slab's current RhoProvider is an rhoSimple, and any other
            ' provider type raises InvalidCastException. Rho = 1.0 is read back as roh and enters
            ' the shear resistance as 1 %.
            DirectCast(.Geometry.Slab.RhoProvider, ProFi.Project.rhoSimple).Rho = 1.0
            ' Concrete covers co and cu of 2 cm are read back as 20 mm. The concrete class string
            ' is passed through unchanged, and its fck of 25 drives the resistance values.
            .Geometry.Slab.Co.Value(SellaVia.Measurement.Linear.cm) = 2.0
            .Geometry.Slab.Cu.Value(SellaVia.Measurement.Linear.cm) = 2.0
            .Geometry.Slab.Concrete = "C25/30"
            ' The anchor choice and the element arrangement are both left on "auto". The 11
            ' girders asserted below therefore come from the calculation's own placement.
            .Arrangement.AnchorChoice = "auto"
            .Arrangement.Combinations.IsSpecialArrangement = False
            .Arrangement.Combinations.ElementsArrangement = "auto"
            .Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Undefiniert
            With .Pririra.BondProof
                ' These bond-proof inputs feed only the zone values read from Ppart.Results at the
                ' end. The static shear assertions do not depend on them.
                .DeductibleLoad.Value(SellaVia.Measurement.Distributedload.kN_m2) = 6.75
                ' The assembling girder bar diameters and height are given in mm, with a spacing
                ' of 500 mm.
                With .AssemblingLatticeGirderProperties
                    .BottomChord.Value(SellaVia.Measurement.Linear.mm) = 6
                    .Diagonal.Value(SellaVia.Measurement.Linear.mm) = 6
                    .TopChord.Value(SellaVia.Measurement.Linear.mm) = 10
                    .Height.Value(SellaVia.Measurement.Linear.mm) = 110
                    .Type = ProFi.Contracts.ELatticeGirderType.E
                End With
                .AssemblingGirderDistance.Value(SellaVia.Measurement.Linear.mm) = 500

                ' The additional lattice girder has its own bar sizes, with a height of 120 mm.
                With .AdditionalLatticeGirderProperties
                    .BottomChord.Value(SellaVia.Measurement.Linear.mm) = 5
                    .Diagonal.Value(SellaVia.Measurement.Linear.mm) = 7
                    .TopChord.Value(SellaVia.Measurement.Linear.mm) = 5
                    .Height.Value(SellaVia.Measurement.Linear.mm) = 120
                    .Type = ProFi.Contracts.ELatticeGirderType.EQ
                End With
            End With

            ' The option object is looked up generically by the IPerimeterOption interface, and
            ' InnerOptions is set before the run. The perimeter types asserted below are checked
            ' against a run made with this setting.
            .Loads.StaticLoad.CalcOptions.GetCalcOption(Of ProFi.Project.IPerimeterOption).InnerOptions = 2

            ' Ppart is assigned to ViewController.Model before Calculation.Start. The later read
            ' of Ppart.Results expects the run to have filled in that same object.
            ViewController.Model = Ppart
            Calculation.Start()

            ' The strategy must be a MultipleCalculation for this cast to succeed.
            ' StaticCalculation holds the static-load results that all the following assertions
            ' read.
            Dim oETA As Pririra.Calculation.ETA.CalculationEU = DirectCast(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation

            ' VEd is held in N, so dividing by 1000 compares it against 150 kN. Each double
            ' assertion uses an absolute tolerance of 0.0001.
            Assert.AreEqual(150.0, oETA.VEd / 1000.0, 0.0001)
            Assert.AreEqual(1.35, oETA.BetaFactor, 0.0001)

            Assert.AreEqual(200.0, oETA.h, 0.0001)
            Assert.AreEqual(160.0, oETA.d, 0.0001)
            Assert.AreEqual(240.0, oETA.a, 0.0001)
            Assert.AreEqual(240.0, oETA.b, 0.0001)
            Assert.AreEqual(0.0, oETA.c, 0.0001)
            Assert.AreEqual(0.0, oETA.e, 0.0001)
            Assert.AreEqual(20.0, oETA.co, 0.0001)
            Assert.AreEqual(20.0, oETA.cu, 0.0001)
            Assert.AreEqual("C25/30", oETA.Concrete)

            Assert.AreEqual(1.0, oETA.roh, 0.0001)

            ' u0 = 960 equals 2·(a + b) = 2·(240 + 240). u1 = 1725.31 equals a + 2·b + π·2·d = 720
            ' + π·320.
            Assert.AreEqual(960.0, oETA.u0, 0.0001)
            Assert.AreEqual(1725.30964914873, oETA.u1, 0.0001)

            ' For d = 160, 1 + √(200/d) would be about 2.118. The expected 2.0 is therefore the
            ' upper limit rather than that value.
            Assert.AreEqual(2.0, oETA.kappa, 0.0001)
            Assert.AreEqual(0.12, oETA.CRdc, 0.0001)
            ' vRdc1_m2 = CRdc·kappa·(ρ·fck)^(1/3) = 0.12·2.0·(1.0·25)^(1/3) = 0.24·2.924 ≈ 0.7018
            ' N/mm².
            Assert.AreEqual(0.701764257171088, oETA.vRdc1_m2, 0.0001)
            ' This is vmin_m2 times d: 0.49497·160 ≈ 79.196.
            Assert.AreEqual(79.1959594928933, oETA.min_vRdc_m_crit, 0.0001)
            Assert.AreEqual(150.0, oETA.VEd / 1000.0, 0.0001)

            ' VRdmax equals 2.1·vRdc1_m2·u1·d = 2.1·0.70176·1725.31·160 ≈ 406816 N, which the
            ' assertion compares as 406.8 kN.
            Assert.AreEqual(406.81557649319, oETA.VRdmax / 1000.0, 0.0001)

            ' vmin_m2 = 0.035·kappa^1.5·√fck = 0.035·2.828·5 ≈ 0.4950.
            Assert.AreEqual(0.494974746830583, oETA.vmin_m2, 0.0001)
            ' Taking away the straight part a + 2·b = 720 leaves 1256.64 = π·400 for the rounded
            ' part of ua_req. For u1 the rounded part is π·320.
            Assert.AreEqual(1976.63706143592, oETA.ua_req, 0.0001)
            ' Both the required and the provided length equal d = 160.
            Assert.AreEqual(160.0, oETA.ls_req, 0.0001)
            Assert.AreEqual(160.0, oETA.ls_prov, 0.0001)

            Assert.AreEqual(0.1, oETA.CRdc_a, 0.0001)
            ' With CRdc_a = 0.1 this is 0.1·2.0·2.924 ≈ 0.5848. VRdc_a is then vRdc_a_m2·ua_req·d
            ' = 0.5848·1976.64·160 ≈ 184951 N.
            Assert.AreEqual(0.584803547642573, oETA.vRdc_a_m2, 0.0001)
            Assert.AreEqual(79.1959594928933, oETA.min_vRdc_m_a, 0.0001)
            Assert.AreEqual(184.951098548722, oETA.VRdc_a / 1000.0, 0.0001)

            Assert.AreEqual(0.494974746830583, oETA.vmin_a_m2, 0.0001)
            ' MinRhoMoments is the geometric mean of the two directional values: √(0.38·0.19) ≈
            ' 0.2687.
            Assert.AreEqual(0.268700576850888, oETA.MinRhoMoments, 0.0001)
            Assert.AreEqual(0.38, oETA.MinRhoMomentsX, 0.0001)
            Assert.AreEqual(0.19, oETA.MinRhoMomentsY, 0.0001)

            ' All three required-area lists hold exactly one entry with the same value. It equals
            ' VEd·β / (fyk/1.15) = 150000·1.35 / 434.78 ≈ 465.75 mm².
            Assert.AreEqual(1, oETA.As_Req.Count)
            Assert.AreEqual(465.75, oETA.As_Req(0), 0.0001)

            Assert.AreEqual(1, oETA.AsReq.Count)
            Assert.AreEqual(465.75, oETA.AsReq(0), 0.0001)

            Assert.AreEqual(1, oETA.AsReqUaDelta1cm.Count)
            Assert.AreEqual(465.75, oETA.AsReqUaDelta1cm(0), 0.0001)

            ' Girders lie at X = -336, -256, -176, 0, 176, 256 and 336. The outer two positions
            ' and the middle one hold one girder each, and every other position holds a pair.
            ' Within a pair, the girder pointing toward -Y comes first in the list, so the
            ' index-based assertions depend on this order.
            Assert.AreEqual(11, oETA.Arrangement.LatticeGirders.Count)
            Assert.AreEqual(1, oETA.Arrangement.AsProv.Count)
            ' The provided area of 1713.62 mm² exceeds the 465.75 mm² required, which agrees with
            ' IsSufficientReinforcement being True.
            Assert.AreEqual(1713.62435601814, oETA.Arrangement.AsProv(0), 0.0001)

            Assert.AreEqual(True, oETA.Arrangement.IsAllowableDistanceMaintained)
            Assert.AreEqual(True, oETA.Arrangement.IsSuccess)

            Assert.AreEqual(True, oETA.Arrangement.IsSufficientReinforcement)

            ' These are quantities read in mm, unlike the plain doubles above. The values are
            ' ls_prov = d = 160, MaxDistanceZoneC = 1.1·d = 176 and MaxDistanceZoneD = 1.6·d =
            ' 256.
            Assert.AreEqual(160.0, oETA.Arrangement.ls_prov.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(176.0, oETA.Arrangement.MaxDistanceZoneC.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(256.0, oETA.Arrangement.MaxDistanceZoneD.Value(SellaVia.Measurement.Linear.mm), 0.0001)

            ' Both the inner and the outer perimeter are expected to be of the same type for this
            ' setup.
            Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.RundstuetzeInnenlage, oETA.InnerPerimeterType)
            Assert.AreEqual(ProFi.Contracts.EnumDictionary.PerimeterType.RundstuetzeInnenlage, oETA.OuterPerimeterType)

            ' A girder pointing toward +Y starts at Y = -80, and one pointing toward -Y starts at
            ' Y = -120. Both run 400 mm away from the 40 mm joint that lies between them.
            Assert.AreEqual(-336.0, oETA.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
            Assert.AreEqual(-80.0, oETA.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
            Assert.AreEqual(0.0, oETA.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
            Assert.AreEqual(1.0, oETA.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
            Assert.AreEqual(160.0, oETA.Arrangement.LatticeGirders(0).Height, 0.0001)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(0).IsFrontOfColumn)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
            Assert.AreEqual(400.0, oETA.Arrangement.LatticeGirders(0).Length, 0.0001)
            Assert.AreEqual("FDB 16 / 4 - 40", oETA.Arrangement.LatticeGirders(0).Name)

            Assert.AreEqual(-256.0, oETA.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
            Assert.AreEqual(-120.0, oETA.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
            Assert.AreEqual(0.0, oETA.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
            Assert.AreEqual(-1.0, oETA.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
            Assert.AreEqual(160.0, oETA.Arrangement.LatticeGirders(1).Height, 0.0001)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(1).IsFrontOfColumn)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
            Assert.AreEqual(400.0, oETA.Arrangement.LatticeGirders(1).Length, 0.0001)
            Assert.AreEqual("FDB 16 / 4 - 40", oETA.Arrangement.LatticeGirders(1).Name)

            Assert.AreEqual(-256.0, oETA.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
            Assert.AreEqual(-80.0, oETA.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
            Assert.AreEqual(0.0, oETA.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
            Assert.AreEqual(1.0, oETA.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
            Assert.AreEqual(160.0, oETA.Arrangement.LatticeGirders(2).Height, 0.0001)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(2).IsFrontOfColumn)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
            Assert.AreEqual(400.0, oETA.Arrangement.LatticeGirders(2).Length, 0.0001)
            Assert.AreEqual("FDB 16 / 4 - 40", oETA.Arrangement.LatticeGirders(2).Name)

            Assert.AreEqual(-176.0, oETA.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
            Assert.AreEqual(-120.0, oETA.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
            Assert.AreEqual(0.0, oETA.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
            Assert.AreEqual(-1.0, oETA.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
            Assert.AreEqual(160.0, oETA.Arrangement.LatticeGirders(3).Height, 0.0001)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(3).IsFrontOfColumn)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
            Assert.AreEqual(400.0, oETA.Arrangement.LatticeGirders(3).Length, 0.0001)
            Assert.AreEqual("FDB 16 / 4 - 40", oETA.Arrangement.LatticeGirders(3).Name)

            Assert.AreEqual(-176.0, oETA.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
            Assert.AreEqual(-80.0, oETA.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
            Assert.AreEqual(0.0, oETA.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
            Assert.AreEqual(1.0, oETA.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
            Assert.AreEqual(160.0, oETA.Arrangement.LatticeGirders(4).Height, 0.0001)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(4).IsFrontOfColumn)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
            Assert.AreEqual(400.0, oETA.Arrangement.LatticeGirders(4).Length, 0.0001)
            Assert.AreEqual("FDB 16 / 4 - 40", oETA.Arrangement.LatticeGirders(4).Name)

            ' This is the only girder with |X| ≤ a/2 = 120. It is also the only one whose
            ' IsFrontOfColumn and IsIncludingDiagonals are True.
            Assert.AreEqual(0.0, oETA.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
            Assert.AreEqual(-120.0, oETA.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
            Assert.AreEqual(0.0, oETA.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
            Assert.AreEqual(-1.0, oETA.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
            Assert.AreEqual(160.0, oETA.Arrangement.LatticeGirders(5).Height, 0.0001)
            Assert.AreEqual(True, oETA.Arrangement.LatticeGirders(5).IsFrontOfColumn)
            Assert.AreEqual(True, oETA.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
            Assert.AreEqual(400.0, oETA.Arrangement.LatticeGirders(5).Length, 0.0001)
            Assert.AreEqual("FDB 16 / 4 - 40", oETA.Arrangement.LatticeGirders(5).Name)

            Assert.AreEqual(176.0, oETA.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
            Assert.AreEqual(-120.0, oETA.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
            Assert.AreEqual(0.0, oETA.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
            Assert.AreEqual(-1.0, oETA.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
            Assert.AreEqual(160.0, oETA.Arrangement.LatticeGirders(6).Height, 0.0001)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(6).IsFrontOfColumn)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
            Assert.AreEqual(400.0, oETA.Arrangement.LatticeGirders(6).Length, 0.0001)
            Assert.AreEqual("FDB 16 / 4 - 40", oETA.Arrangement.LatticeGirders(6).Name)

            Assert.AreEqual(176.0, oETA.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
            Assert.AreEqual(-80.0, oETA.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
            Assert.AreEqual(0.0, oETA.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
            Assert.AreEqual(1.0, oETA.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
            Assert.AreEqual(160.0, oETA.Arrangement.LatticeGirders(7).Height, 0.0001)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(7).IsFrontOfColumn)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
            Assert.AreEqual(400.0, oETA.Arrangement.LatticeGirders(7).Length, 0.0001)
            Assert.AreEqual("FDB 16 / 4 - 40", oETA.Arrangement.LatticeGirders(7).Name)

            Assert.AreEqual(256.0, oETA.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
            Assert.AreEqual(-120.0, oETA.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
            Assert.AreEqual(0.0, oETA.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
            Assert.AreEqual(-1.0, oETA.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
            Assert.AreEqual(160.0, oETA.Arrangement.LatticeGirders(8).Height, 0.0001)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(8).IsFrontOfColumn)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
            Assert.AreEqual(400.0, oETA.Arrangement.LatticeGirders(8).Length, 0.0001)
            Assert.AreEqual("FDB 16 / 4 - 40", oETA.Arrangement.LatticeGirders(8).Name)

            Assert.AreEqual(256.0, oETA.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
            Assert.AreEqual(-80.0, oETA.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
            Assert.AreEqual(0.0, oETA.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
            Assert.AreEqual(1.0, oETA.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
            Assert.AreEqual(160.0, oETA.Arrangement.LatticeGirders(9).Height, 0.0001)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(9).IsFrontOfColumn)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
            Assert.AreEqual(400.0, oETA.Arrangement.LatticeGirders(9).Length, 0.0001)
            Assert.AreEqual("FDB 16 / 4 - 40", oETA.Arrangement.LatticeGirders(9).Name)

            Assert.AreEqual(336.0, oETA.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
            Assert.AreEqual(-80.0, oETA.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
            Assert.AreEqual(0.0, oETA.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
            Assert.AreEqual(1.0, oETA.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
            Assert.AreEqual(160.0, oETA.Arrangement.LatticeGirders(10).Height, 0.0001)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(10).IsFrontOfColumn)
            Assert.AreEqual(False, oETA.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
            Assert.AreEqual(400.0, oETA.Arrangement.LatticeGirders(10).Length, 0.0001)
            Assert.AreEqual("FDB 16 / 4 - 40", oETA.Arrangement.LatticeGirders(10).Name)

            ' Results must implement both IETAMultipleResults and IBondProofResults, or one of the
            ' two casts throws. BoundProofList is ordered zone by zone outward.
            Dim BPList As Generic.IList(Of ProFi.Contracts.IBondProofValues) = DirectCast(DirectCast(Ppart.Results, Pririra.Contracts.IETAMultipleResults), ProFi.Contracts.IBondProofResults).BoundProofList
            Dim BPV As ProFi.Contracts.IBondProofValues

            BPV = BPList(0) '-336	underneath SL, Dual overlapping vRd_max_zone_A

            ' u is the middle of the zone: (1285.49 + 1662.48)/2 = 1473.98. uEnd - uStart = π·b =
            ' π·120 ≈ 376.99, and Au = u·b = 176878 mm² ≈ 0.1769 m².
            Assert.AreEqual(240.0, BPV.lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(120.0, BPV.b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(1473.98223686155, BPV.u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(1285.48667764616, BPV.uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(1662.47779607694, BPV.uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(0.176877868423386, BPV.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
            ' veda, ved and vede fall across the zone. vede here, 0.834175, reappears as veda of
            ' the next zone.
            Assert.AreEqual(1.08526161907272, BPV.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.94384370118317, BPV.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.83417547366278, BPV.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            ' vRd_c stays at 0.408 in all three zones. vRd_sy_MT and vRd_sy_ZT_1m also keep the
            ' same values in every zone.
            Assert.AreEqual(0.408, BPV.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(3.06404645434404, BPV.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, BPV.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, BPV.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            ' Nothing extra is required in any zone, so both required values are zero throughout.
            Assert.AreEqual(0, BPV.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, BPV.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)

            BPV = BPList(1) '-336	underneath SL, Dual overlapping vRd_max_zone_B

            ' Zone 1 starts where zone 0 ends, with uStart = 1662.48. Its lu grows by the previous
            ' width: 240 + 120 = 360.
            Assert.AreEqual(360.0, BPV.lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(120.0, BPV.b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(1850.97335529233, BPV.u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(1662.47779607694, BPV.uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(2039.46891450771, BPV.uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(0.222116802635079, BPV.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
            Assert.AreEqual(0.83417547366278, BPV.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.74655716051433, BPV.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.674874948121015, BPV.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, BPV.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.591726097571782, BPV.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, BPV.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, BPV.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, BPV.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, BPV.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)

            BPV = BPList(2) '-336	underneath SL, Dual overlapping vRd_max


            ' The last zone is only b ≈ 2.28 mm wide; the long decimal is floating-point residue.
            ' This gives uEnd - uStart = π·2.28 ≈ 7.16 and Au = 2043.05·2.28 ≈ 4658 mm².
            Assert.AreEqual(421.14, BPV.lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(2.27999999999997, BPV.b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(2043.05033013281, BPV.u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(2039.46891450771, BPV.uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(2046.6317457579, BPV.uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
            Assert.AreEqual(0.00465815475270269, BPV.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
            Assert.AreEqual(0.674874948121015, BPV.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.673638518720331, BPV.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.6724063230824, BPV.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.408, BPV.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            ' vRd_sy_HDB drops to zero in this last zone, after 3.064 and 0.592 in the two zones
            ' before.
            Assert.AreEqual(0, BPV.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.265646599304348, BPV.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0.201547485837833, BPV.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, BPV.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
            Assert.AreEqual(0, BPV.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)

        End With

    End Sub

End Class
