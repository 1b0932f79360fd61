' Runs one complete calculation for a slab position at a column under the "ETAD" design code and
' checks its results against fixed reference values. The test fills an HDBPosition with common,
' product, geometry, load, arrangement and bond-proof inputs, assigns it as ViewController.Model
' and calls Calculation.Start. It then reads results two ways: from the CalculationEU behind the
' calculation strategy (shear values, reinforcement areas and the 22 placed lattice girders), and
' from the position's own Results (the bond-proof list). Nearly every check compares doubles
' within an absolute tolerance of 0.0001, in the unit each property returns. Option Strict Off
' lets the file use implicit narrowing conversions and late binding.
Option Strict Off
Imports System.Math
Imports System.Collections.Generic
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia.Measurement
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports SellaVia.Common
Imports ProFi.Contracts
Imports ProFi.Project

Partial Public Class UnitTest_220530_Beispiele_Druckfugen

    ''' <summary>
    ''' Each Assert throws on mismatch, so the first failing check ends the test and hides every
    ''' later one. When an input changes, expect to update values in the order they appear, because
    ''' many later figures are derived from earlier ones.
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_Randstütze_Träger_mittig_vor_Stütze_gelöscht_2()


        'Randstütze (Träger mittig, vor Stütze gelöscht)
        Dim test As New HDBPosition
        'Common Eingangs parameter
        test.Common.DesignCode = "ETAD"
        test.Common.UnitCase = 2
        test.Common.Product = EProduct.Pririra


        'Pririra Spezifisch
        test.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical
        test.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        test.Pririra.JointParallelToFDB = True
        test.Pririra.JointPerpendicularToFDB = False
        ' This 4 cm value is entered before the manual input option is chosen further down. Every
        ' girder name asserted later reads "FDB 15 / 4 - …", and the "4" there equals this
        ' upper-loop value in centimetres.
        test.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 4
        test.Pririra.VerificationOfShear = True
        test.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        test.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 0
        ' These bounds of 40 and 80 cm frame every girder length asserted below: 400, 600 and 800
        ' mm. In each case the name suffix "- 40", "- 60" or "- 80" equals the length divided by
        ' 10, that is, the length in centimetres.
        test.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 40
        test.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        test.Pririra.ArrangeFdbIIConstructively = False
        test.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
        test.Pririra.ElementStaggering = False
        test.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
        test.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top
        test.Pririra.JointWidth.Value(Linear.cm) = 6
        test.Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.rough
        test.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
        test.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        test.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        test.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8 'Nicht in Unit Case enthalten
        test.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        'Geometrie
        test.Geometry.Slab.h.Value(Linear.cm) = 21
        ' Geometry goes in as centimetres and comes back in millimetres. h of 21 cm is asserted as
        ' res.h 210, dm of 13 cm as res.d 130, and a and b of 48 and 24 cm as 480 and 240. The
        ' asserted control perimeter u0 of 1440 equals 2·(480 + 240).
        test.Geometry.Slab.dm.Value(Linear.cm) = 13
        test.Geometry.Column.a.Value(Linear.cm) = 48
        test.Geometry.Column.b.Value(Linear.cm) = 24
        test.Geometry.Column.c.Value(Linear.cm) = 0
        test.Geometry.Column.e.Value(Linear.cm) = 0

        'Position der Stütze
        test.Geometry.Column.IsEdgeLeft = False
        ' Only the upper-edge flag is true, and c and e are both 0. The girder layout asserted
        ' below is mirror-symmetric about X = 0, and no girder starts above Y = 70.
        test.Geometry.Column.IsEdgeRight = False
        test.Geometry.Column.IsEdgeUp = True
        test.Geometry.Column.IsEdgeDown = False

        test.Geometry.Column.IsAutoInfluence = True

        'NICHT MEHR IN DER ANLEITUNG MOMENTALS NOCHMAL EINGABE NOTWENDIG WIRD AUTOMATISCH BERECHNET
        test.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0

        'Momente in die Plattendecke einleiten
        test.Geometry.Slab.LX(Linear.cm) = 600
        test.Geometry.Slab.LY(Linear.cm) = 600
        test.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite

        'Handeingabe Qed [KN]
        test.Loads.StaticLoad.VEd.Value(Pointload.kN) = 250

        ' The 40 percent increase reaches the result as 1 + 40/100 = 1.4, the value the BetaFactor
        ' assertion checks. VEd itself stays at 250 kN: res.VEd is asserted as 250 after division
        ' by 1000, so the result holds it in newtons.
        test.Loads.StaticLoad.LoadIncreasePercent = 40

        'Automatisch
        test.Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Ratio
        ' CType throws InvalidCastException unless RhoProvider is a rhoSimple at this point. The
        ' line above selects ratio input before this cast runs. The 1.41 comes back unchanged as
        ' res.roh.
        CType(test.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.41

        'Beton Unterseite obere Bewehrung ( cd )  Unterseite untere Bewehrung (cu)
        test.Geometry.Slab.Co.Value(Linear.cm) = 3 'T ( T= d_1 in Excel )
        ' Both covers of 3 cm are asserted later as co and cu of 30 mm.
        test.Geometry.Slab.Cu.Value(Linear.cm) = 3 'T

        ' The concrete string is asserted back verbatim. The asserted vRdc1_m2 of about 0.78692
        ' equals CRdc · kappa · (1.41 · 25)^(1/3) = 0.12 · 2 · 35.25^(1/3). The asserted vRdc_a_m2
        ' of about 0.65577 follows the same formula with CRdc_a of 0.1 in place of 0.12.
        test.Geometry.Slab.Concrete = "C25/30"


        'Pririra

        'Anchor Choice auto=0, by min_ua = 1, by ua = 2
        test.Arrangement.AnchorChoice = "auto"
        'Keine Combos benutzen =False (Eingabe bei Kombi)
        test.Arrangement.Combinations.IsSpecialArrangement = False
        test.Arrangement.Combinations.ElementsArrangement = "auto"
        test.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert


        ' The bond-proof inputs are set on the position itself. The bond-proof figures checked at
        ' the end are likewise read back from the position's Results, not from the CalculationEU
        ' instance.
        With test.Pririra.BondProof
            .DeductibleLoad.Value(Distributedload.kN_m2) = 7.0875

            ' The assembling girder here is entered with height 80 mm and the additional girder
            ' below with 90 mm. Every girder placed by the arrangement is nonetheless asserted
            ' with height 150 and the name "FDB 15 / …". Changing these two blocks therefore
            ' leaves those placement assertions as the guide to what the arrangement produces.
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 6
                .Diagonal.Value(Linear.mm) = 6
                .TopChord.Value(Linear.mm) = 10
                .Height.Value(Linear.mm) = 80
                .Type = ELatticeGirderType.E
            End With

            .AssemblingGirderDistance.Value(Linear.mm) = 500

            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 7
                .TopChord.Value(Linear.mm) = 5
                .Height.Value(Linear.mm) = 90
                .Type = ELatticeGirderType.EQ
            End With
        End With

        'Perimeter kommt von Diagramme (0=ms,1=vs,2=m,3=ks)
        test.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 2

        ' The model is assigned before Start because Start takes no arguments and can reach this
        ' position only through state set beforehand. Swapping these two lines would start the
        ' calculation without this position in place.
        ViewController.Model = test
        Calculation.Start()

        ' Both casts are checked at runtime. If the strategy is not a MultipleCalculation, or its
        ' StaticCalculation is not a CalculationEU, CType throws InvalidCastException and the test
        ' errors before any assertion runs.
        Dim res As CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, MultipleCalculation).StaticCalculation, CalculationEU)

        'EINGABE

        'Qed
        Assert.AreEqual(250, res.VEd / 1000, 0.0001)

        'beta
        Assert.AreEqual(1.4, res.BetaFactor, 0.0001)

        'Betongröße h [mm]
        Assert.AreEqual(210, res.h, 0.0001)

        'Tragwerksabmessungen d [mm]
        Assert.AreEqual(130, res.d, 0.0001)

        'Stützenhöhe a [mm]
        Assert.AreEqual(480, res.a, 0.0001)

        'Stützenbreite b [mm]
        Assert.AreEqual(240, res.b, 0.0001)

        'Randabstand1 c [mm]
        Assert.AreEqual(0, res.c, 0.0001)

        'Randabstand2 e [mm]
        Assert.AreEqual(0, res.e, 0.0001)

        'co [mm]
        Assert.AreEqual(30, res.co, 0.0001)

        'cu [mm]
        Assert.AreEqual(30, res.cu, 0.0001)

        'Betongüte
        Assert.AreEqual("C25/30", res.Concrete)

        'Bewehrungsgrad roh [-]
        Assert.AreEqual(1.41, res.roh, 0.0001)


        'Daten aus Programm
        'Umfang Kontrollrundschnitt u0 [mm]
        Assert.AreEqual(1440, res.u0, 0.0001)

        'Umfang Schnitt A-Ref u1 [mm]
        Assert.AreEqual(1776.81408993335, res.u1, 0.0001)

        'Maßstabsfaktor k [-]
        Assert.AreEqual(2, res.kappa, 0.0001)

        'CRdc
        Assert.AreEqual(0.12, res.CRdc, 0.0001)

        'vRdc1M [N/mm²]
        Assert.AreEqual(0.786920662340365, res.vRdc1_m2, 0.0001)

        'minimales vRdc_m,cri  [N/mm²]
        Assert.AreEqual(64.3467170879758, res.min_vRdc_m_crit, 0.0001)

        'ERGEBNISSE

        'Begrenzung Randtragfähigkeit vRd,max [N/mm²]
        Assert.AreEqual(250, res.VEd / 1000, 0.0001)
        ' VRdmax is divided by 1000 just as VEd is, so both compare in kN. The asserted 381.7 kN
        ' stays above the 250 kN load checked on the line before.
        Assert.AreEqual(381.711799698149, res.VRdmax / 1000, 0.0001)

        'Mindestbewehrung vmin[kN/m²]
        Assert.AreEqual(0.494974746830583, res.vmin_m2, 0.0001)

        'erforderliche Ersatzfläche ua_req  [N/mm²]
        Assert.AreEqual(3225.81691115587, res.ua_req, 0.0001)

        'erforderliche Stablänge ls,req und vorhandene Stablänge ls,prov[N/mm²]
        Assert.AreEqual(526.231644153595, res.ls_req, 0.0001)
        ' The provided length is asserted equal to the required one, 526.23 mm. The same figure is
        ' checked again on the arrangement's own ls_prov, read in millimetres.
        Assert.AreEqual(526.231644153595, res.ls_prov, 0.0001)

        'CRdc,a [N/mm²]
        Assert.AreEqual(0.1, res.CRdc_a, 0.0001)

        'vRdc,a [N/mm²]
        Assert.AreEqual(0.655767218616971, res.vRdc_a_m2, 0.0001)

        'minimales vRdc,m,a [N/mm²]
        Assert.AreEqual(64.3467170879758, res.min_vRdc_m_a, 0.0001)

        'Tragfähigkeit der ungerissenen Platte VRdc,a und vmin
        Assert.AreEqual(274.99997315921, res.VRdc_a / 1000, 0.0001)
        ' This vmin matches the one asserted for the uncracked check above, about 0.49497. It
        ' equals 0.035 · kappa^1.5 · √25 = 0.035 · 2^1.5 · 5, using the asserted kappa of 2 and
        ' the 25 from C25/30.
        Assert.AreEqual(0.494974746830583, res.vmin_a_m2, 0.0001)

        'MinimalRho MODIFY ADD
        Assert.AreEqual(0.675277720645365, res.MinRhoMoments, 0.0001)
        ' The combined value 0.675277… asserted just above equals √(0.95 · 0.48) = √0.456. It is
        ' therefore the geometric mean of the X and Y values checked here.
        Assert.AreEqual(0.95, res.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.48, res.MinRhoMomentsY, 0.0001)

        'As,Req [cm²]
        Assert.AreEqual(5, res.As_Req.Count)
        ' Five entries are expected. The first is 805, the next three are exactly half of it at
        ' 402.5, and the last, 361.14, stands apart.
        Assert.AreEqual(805, res.As_Req(0), 0.0001)
        Assert.AreEqual(402.5, res.As_Req(1), 0.0001)
        Assert.AreEqual(402.5, res.As_Req(2), 0.0001)
        Assert.AreEqual(402.5, res.As_Req(3), 0.0001)
        Assert.AreEqual(361.142172018687, res.As_Req(4), 0.0001)

        ' AsReq is checked entry by entry against the same five numbers as As_Req. If one of the
        ' two properties changes, both blocks must be updated together.
        Assert.AreEqual(5, res.AsReq.Count)

        'As,Req [cm²]
        Assert.AreEqual(805, res.AsReq(0), 0.0001)
        Assert.AreEqual(402.5, res.AsReq(1), 0.0001)
        Assert.AreEqual(402.5, res.AsReq(2), 0.0001)
        Assert.AreEqual(402.5, res.AsReq(3), 0.0001)
        Assert.AreEqual(361.142172018687, res.AsReq(4), 0.0001)

        'As,Req [cm²] Ua,Req mit 1cm Zuläge
        Assert.AreEqual(2, res.AsReqUaDelta1cm.Count)
        ' The first of the two entries repeats As_Req(4), 361.142…. Only the second, 402.42…, is
        ' specific to this list.
        Assert.AreEqual(361.142172018687, res.AsReqUaDelta1cm(0), 0.0001)
        Assert.AreEqual(402.424223300738, res.AsReqUaDelta1cm(1), 0.0001)


        'Anzahl Stäbe
        Assert.AreEqual(22, res.Arrangement.LatticeGirders.Count)

        ' The provided areas pair with the five required areas by index, and each is larger: 1853
        ' > 805, 1369 > 402.5, 1231 > 402.5, 995.6 > 402.5, and 1175.6 > 361.1. This agrees with
        ' IsSufficientReinforcement being asserted true.
        Assert.AreEqual(5, res.Arrangement.AsProv.Count)
        Assert.AreEqual(1853.33736566593, res.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(1369.00792117016, res.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(1231.06103786131, res.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(995.642124487391, res.Arrangement.AsProv(3), 0.0001)
        Assert.AreEqual(1175.57921395481, res.Arrangement.AsProv(4), 0.0001)

        'Abständen Randbereich
        Assert.AreEqual(True, res.Arrangement.IsAllowableDistanceMaintained)

        'calculationSuccess
        Assert.AreEqual(True, res.Arrangement.IsSuccess)

        'sufficientReinforcement
        Assert.AreEqual(True, res.Arrangement.IsSufficientReinforcement)

        'lsprov_m = minDim
        Assert.AreEqual(526.231644153595, res.Arrangement.ls_prov.Value(Linear.mm), 0.0001)

        'Zone C
        Assert.AreEqual(114, res.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)

        'Zone D
        Assert.AreEqual(228, res.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        'innerOptions
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, res.InnerPerimeterType)

        'outerOptions
        Assert.AreEqual(EnumDictionary.PerimeterType.RectangularFk, res.OuterPerimeterType)

        ' Girders are listed in non-decreasing X order, from −820 to +820. Where two share an X,
        ' the one based at Y = 70 comes before the one at Y = −530. Every X value has a mirror
        ' partner of opposite sign, for example girder 0 at −820 and girder 21 at +820.
        Assert.AreEqual(-820, res.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        Assert.AreEqual(70, res.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        ' All 22 girders point along (0, −1), so each runs from its base point toward negative Y.
        ' Its far end is the base Y minus its length.
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' Only girders 9 to 12 have IsFrontOfColumn and IsIncludingDiagonals set to true. All the
        ' others, including this one, are asserted false for both.
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(0).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", res.Arrangement.LatticeGirders(0).Name)

        ' The X steps between neighbouring girders on this side are 80, then four times 97.5, then
        ' 65 and 114. The 97.5 equals the bond-proof ring width b, and the 114 equals the asserted
        ' MaxDistanceZoneC.
        Assert.AreEqual(-740, res.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(70, res.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", res.Arrangement.LatticeGirders(1).Name)

        ' This is the first 800 mm girder, so its name ends in "- 80". The only other 800 mm
        ' girders are 10, 11 and 19.
        Assert.AreEqual(-642.5, res.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        Assert.AreEqual(70, res.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", res.Arrangement.LatticeGirders(2).Name)

        Assert.AreEqual(-545, res.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(70, res.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", res.Arrangement.LatticeGirders(3).Name)

        ' The girder based at X = −447.5, Y = 70 with length 600 ends at 70 − 600 = −530. That is
        ' exactly the base Y of girder 5 at the same X, so the two form one line of girders in
        ' sequence.
        Assert.AreEqual(-447.5, res.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        Assert.AreEqual(70, res.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", res.Arrangement.LatticeGirders(4).Name)

        ' The same chaining occurs at X = ±285 and X = ±447.5. There a 600 mm girder from Y = 70
        ' is followed by a 400 mm girder from Y = −530.
        Assert.AreEqual(-447.5, res.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-530, res.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", res.Arrangement.LatticeGirders(5).Name)

        Assert.AreEqual(-350, res.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        Assert.AreEqual(70, res.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", res.Arrangement.LatticeGirders(6).Name)

        Assert.AreEqual(-285, res.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(70, res.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", res.Arrangement.LatticeGirders(7).Name)

        Assert.AreEqual(-285, res.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        Assert.AreEqual(-530, res.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", res.Arrangement.LatticeGirders(8).Name)

        ' This is the first of the four girders in front of the column. All four are based at Y =
        ' −120, which equals −b/2 for the asserted column width of 240. Their X values are ±60 and
        ' ±171.
        Assert.AreEqual(-171, res.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, res.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", res.Arrangement.LatticeGirders(9).Name)

        ' Girders 10 and 11 sit at X = −60 and +60, 120 apart, and both are 800 mm long. The outer
        ' front girders 9 and 12 are 400 mm long.
        Assert.AreEqual(-60, res.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, res.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", res.Arrangement.LatticeGirders(10).Name)

        Assert.AreEqual(60, res.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, res.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", res.Arrangement.LatticeGirders(11).Name)

        Assert.AreEqual(171, res.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        Assert.AreEqual(-120, res.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", res.Arrangement.LatticeGirders(12).Name)

        ' From here on, each girder mirrors an earlier one across X = 0. Girder 13 mirrors 7, 14
        ' mirrors 8, 15 mirrors 6, and so on out to 21, which mirrors 0.
        Assert.AreEqual(285, res.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(70, res.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", res.Arrangement.LatticeGirders(13).Name)

        ' This girder starts at Y = −530, where the 600 mm girder 13 above it ends (70 − 600).
        Assert.AreEqual(285, res.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-530, res.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", res.Arrangement.LatticeGirders(14).Name)

        Assert.AreEqual(350, res.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(70, res.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", res.Arrangement.LatticeGirders(15).Name)

        Assert.AreEqual(447.5, res.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        Assert.AreEqual(70, res.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600, res.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 60", res.Arrangement.LatticeGirders(16).Name)

        ' This mirrors girder 5 and continues the 600 mm girder 16 from Y = −530 downward.
        Assert.AreEqual(447.5, res.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-530, res.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", res.Arrangement.LatticeGirders(17).Name)

        Assert.AreEqual(545, res.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(70, res.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", res.Arrangement.LatticeGirders(18).Name)

        Assert.AreEqual(642.5, res.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(70, res.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(800, res.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 80", res.Arrangement.LatticeGirders(19).Name)

        Assert.AreEqual(740, res.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(70, res.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", res.Arrangement.LatticeGirders(20).Name)

        ' This is the last of the 22 girders whose count is asserted before the layout checks.
        ' Adding or removing a girder shifts every index above, so the whole listing must then be
        ' revised.
        Assert.AreEqual(820, res.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(70, res.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(0, res.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(-1, res.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(150, res.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(400, res.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 15 / 4 - 40", res.Arrangement.LatticeGirders(21).Name)


        'BondproofList
        Dim newresult As IETAMultipleResults = test.Results
        ' The bond-proof values come from the position's Results interface, not from the
        ' CalculationEU read earlier. The property name BoundProofList is used exactly as
        ' declared.
        Dim bondproofList As IList(Of IBondProofValues) = newresult.BoundProofList
        ' The list must hold at least ten entries, because indices 0 to 9 are read. A shorter list
        ' makes the indexer throw before the remaining checks run.
        Dim bondProofValue As IBondProofValues = bondproofList(0)


        ' The ring length lu starts at 195 = 2 · 97.5. It then grows by b = 97.5 for each
        ' following entry up to 975 in entry 8.
        Assert.AreEqual(195, bondProofValue.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, bondProofValue.b.Value(Linear.mm), 0.0001)
        ' u is the midpoint of the ring's start and end perimeters: (1419.458 + 1725.763) / 2 =
        ' 1572.61.
        Assert.AreEqual(1572.61056745001, bondProofValue.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1419.45792558751, bondProofValue.uStart.Value(Linear.mm), 0.0001)
        ' Each ring's perimeter grows by uEnd − uStart = 306.305, which equals π · 97.5, that is,
        ' π times the ring width b.
        Assert.AreEqual(1725.76320931251, bondProofValue.uEnd.Value(Linear.mm), 0.0001)
        ' Au is the ring area u · b expressed in square metres. For example, 1572.61 · 97.5 =
        ' 153329.5 mm², which is 0.15333 m².
        Assert.AreEqual(0.153329530326376, bondProofValue.Au.Value(Surface.m2), 0.0001)
        ' Within a ring the stresses fall from veda to ved to vede. vede of one ring equals veda
        ' of the next: 2.8713 reappears as veda of ring 1. This holds for rings 0 to 3 and again
        ' for rings 4 to 8.
        Assert.AreEqual(3.50184294087884, bondProofValue.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(3.15611155602401, bondProofValue.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.87130590970332, bondProofValue.vede.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_c is 0.408 in every ring. vRd_sy_MT of 0.232164 and vRd_sy_ZT_1m of 0.201547 are
        ' also the same in every ring.
        Assert.AreEqual(0.408, bondProofValue.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(4.1180443788558, bondProofValue.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, bondProofValue.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bondProofValue.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' The requirement is zero here because ved minus the other resistances is negative: 3.156
        ' − 0.408 − 4.118 − 0.232 < 0. In rings 6 to 8 the asserted req_vRd_sy_ZT equals exactly
        ' that difference.
        Assert.AreEqual(0, bondProofValue.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProofValue.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Ring 1 starts where ring 0 ends, at uStart 1725.763. Each later ring through entry 8
        ' continues from the previous uEnd in the same way.
        bondProofValue = bondproofList(1)

        Assert.AreEqual(292.5, bondProofValue.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, bondProofValue.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1878.91585117501, bondProofValue.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(1725.76320931251, bondProofValue.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2032.06849303752, bondProofValue.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.183194295489564, bondProofValue.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.87130590970332, bondProofValue.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.63252761600753, bondProofValue.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.42936972653418, bondProofValue.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bondProofValue.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(4.0685087581804, bondProofValue.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, bondProofValue.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bondProofValue.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProofValue.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProofValue.req_Distance_ZT.Value(Linear.mm), 0.0001)

        bondProofValue = bondproofList(2)

        Assert.AreEqual(390, bondProofValue.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, bondProofValue.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2185.22113490002, bondProofValue.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2032.06849303752, bondProofValue.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2338.37377676252, bondProofValue.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.213059060652752, bondProofValue.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.42936972653418, bondProofValue.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.25434280382027, bondProofValue.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.10191950413637, bondProofValue.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bondProofValue.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.63201330608761, bondProofValue.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, bondProofValue.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bondProofValue.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProofValue.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProofValue.req_Distance_ZT.Value(Linear.mm), 0.0001)

        bondProofValue = bondproofList(3)

        Assert.AreEqual(487.5, bondProofValue.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, bondProofValue.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2491.52641862502, bondProofValue.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2338.37377676252, bondProofValue.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2644.67906048753, bondProofValue.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.24292382581594, bondProofValue.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(2.10191950413637, bondProofValue.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.96793153383306, bondProofValue.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.84917613824673, bondProofValue.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bondProofValue.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.84948003401454, bondProofValue.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, bondProofValue.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bondProofValue.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProofValue.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProofValue.req_Distance_ZT.Value(Linear.mm), 0.0001)

        ' Ring 4 keeps the geometric chain, with uStart equal to ring 3's uEnd. Its veda of
        ' 1.1063, however, does not repeat ring 3's vede of 1.8492.
        bondProofValue = bondproofList(4)

        Assert.AreEqual(585, bondProofValue.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, bondProofValue.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2797.83170235003, bondProofValue.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2644.67906048753, bondProofValue.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2950.98434421253, bondProofValue.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.272788590979128, bondProofValue.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(1.10634469809633, bondProofValue.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(1.04291135417032, bondProofValue.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.98590897947347, bondProofValue.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bondProofValue.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(2.38895891916144, bondProofValue.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, bondProofValue.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bondProofValue.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProofValue.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProofValue.req_Distance_ZT.Value(Linear.mm), 0.0001)

        bondProofValue = bondproofList(5)

        Assert.AreEqual(682.5, bondProofValue.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, bondProofValue.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3104.13698607503, bondProofValue.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(2950.98434421253, bondProofValue.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3257.28962793754, bondProofValue.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.302653356142316, bondProofValue.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.98590897947347, bondProofValue.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.934385695981459, bondProofValue.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.88756864890806, bondProofValue.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bondProofValue.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' vRd_sy_HDB falls to 0.952 here but still covers the load: 0.934 − 0.408 − 0.952 − 0.232
        ' is negative, so the requirement below stays 0.
        Assert.AreEqual(0.951765153899749, bondProofValue.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, bondProofValue.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bondProofValue.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProofValue.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProofValue.req_Distance_ZT.Value(Linear.mm), 0.0001)

        bondProofValue = bondproofList(6)

        Assert.AreEqual(780, bondProofValue.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, bondProofValue.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3410.44226980004, bondProofValue.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3257.28962793754, bondProofValue.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3563.59491166254, bondProofValue.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.332518121305504, bondProofValue.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.88756864890806, bondProofValue.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.844823809745777, bondProofValue.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.805626144576395, bondProofValue.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bondProofValue.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' HDB resistance drops to 0.19763. This leaves ved 0.844824 − 0.408 − 0.197632 − 0.232164
        ' = 0.007028 uncovered.
        Assert.AreEqual(0.197631798700713, bondProofValue.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, bondProofValue.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bondProofValue.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' This 0.007028 is the difference worked out above. It is still below the vRd_sy_ZT_1m of
        ' 0.2015 asserted in the same ring.
        Assert.AreEqual(0.00702847771074219, bondProofValue.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        ' The required distance is 420 mm in each of rings 6, 7 and 8, even though the required
        ' stress differs between them.
        Assert.AreEqual(420, bondProofValue.req_Distance_ZT.Value(Linear.mm), 0.0001)

        bondProofValue = bondproofList(7)

        Assert.AreEqual(877.5, bondProofValue.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, bondProofValue.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3716.74755352504, bondProofValue.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3563.59491166254, bondProofValue.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3869.90019538755, bondProofValue.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.362382886468692, bondProofValue.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.805626144576395, bondProofValue.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.769537157865577, bondProofValue.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.736187768530149, bondProofValue.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bondProofValue.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        ' With no HDB resistance left, the gap grows to 0.769537 − 0.408 − 0.232164 = 0.129374,
        ' which is the requirement asserted below.
        Assert.AreEqual(0, bondProofValue.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, bondProofValue.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bondProofValue.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.129373624531255, bondProofValue.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(420, bondProofValue.req_Distance_ZT.Value(Linear.mm), 0.0001)

        bondProofValue = bondproofList(8)

        Assert.AreEqual(975, bondProofValue.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, bondProofValue.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4023.05283725005, bondProofValue.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(3869.90019538755, bondProofValue.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4176.20547911255, bondProofValue.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.39224765163188, bondProofValue.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.736187768530149, bondProofValue.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.705265097326918, bondProofValue.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.676502161492565, bondProofValue.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bondProofValue.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProofValue.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, bondProofValue.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bondProofValue.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' This equals 0.705265 − 0.408 − 0.232164 = 0.065102. vRd_sy_HDB is 0 here, as in ring 7.
        Assert.AreEqual(0.0651015639925963, bondProofValue.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(420, bondProofValue.req_Distance_ZT.Value(Linear.mm), 0.0001)

        'gedreht
        bondProofValue = bondproofList(9)

        ' Entry 9 does not continue the pattern of entries 0 to 8. lu of 1090.59 is not a multiple
        ' of 97.5, and uStart of 4233.04 differs from entry 8's uEnd of 4176.21. The width b of
        ' 97.5 and the step uEnd − uStart of 306.305 are unchanged.
        Assert.AreEqual(1090.59, bondProofValue.lu.Value(Linear.mm), 0.0001)
        Assert.AreEqual(97.5, bondProofValue.b.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4386.18953207849, bondProofValue.u.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4233.03689021599, bondProofValue.uStart.Value(Linear.mm), 0.0001)
        Assert.AreEqual(4539.342173941, bondProofValue.uEnd.Value(Linear.mm), 0.0001)
        Assert.AreEqual(0.427653479377653, bondProofValue.Au.Value(Surface.m2), 0.0001)
        Assert.AreEqual(0.666331177611889, bondProofValue.veda.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.640163314622532, bondProofValue.ved.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.615661568773528, bondProofValue.vede.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.408, bondProofValue.vRd_c.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProofValue.vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.232163533334322, bondProofValue.vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0.201547485837833, bondProofValue.vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)
        ' The requirement is zero because ved 0.640163 is just below 0.408 + 0 + 0.232164 =
        ' 0.640164, so the difference is slightly negative.
        Assert.AreEqual(0, bondProofValue.req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
        Assert.AreEqual(0, bondProofValue.req_Distance_ZT.Value(Linear.mm), 0.0001)

    End Sub
End Class
