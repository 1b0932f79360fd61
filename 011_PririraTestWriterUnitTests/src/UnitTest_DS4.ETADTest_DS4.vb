Option Strict Off
Option Explicit On

Imports SellaVia
Imports SellaVia.Common
Imports SellaVia.Common.Helper
Imports SellaVia.Measurement
Imports SellaVia.Data
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Partial Public Class UnitTest_DS4

    ''' <summary>
    ''' Beispiel 4 - Nachweis der Gebrauchstauglichkeit im Durchstanzbereich
    ''' </summary>
    <TestMethod()> Public Sub ETADTest_DS4()

        ' One fixed example: slab, column, load and girder inputs are entered in cm, kN, kN/m² and
        ' MN/m², while the results are read back in mm, N and N/mm². Every reference value below
        ' depends on all of these inputs together, so changing any one of them invalidates the
        ' expected numbers.
        Dim model As New HDBPosition

        ' The results are read by casting to the Pririra.Calculation.ETA strategy and calculation
        ' types. If the calculation runs with another strategy type, DirectCast throws
        ' InvalidCastException before any assertion is evaluated.
        model.Common.DesignCode = "ETAD"
        model.Common.UnitCase = 1
        model.Common.Product = EProduct.Pririra
        ' Every girder in the expected layout below runs along ±X, with Direction.Y equal to 0
        ' throughout. The reference arrangement therefore goes with this horizontal direction, and
        ' changing it would invalidate all 44 girder checks.
        model.Pririra.DirectionOfFDB = ProFi.Contracts.ELatticeGirderDirection.Horizontal
        model.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression
        ' Both joint flags are on. In the expected layout every row beside the column is split at
        ' X = 0 into a +X half and a −X half, and each half starts 20 mm from the centre line.
        model.Pririra.JointParallelToFDB = True
        model.Pririra.JointPerpendicularToFDB = True
        ' Entered as 5 cm, and the input option for this value is set to Manual further down. No
        ' assertion below reads it back directly, so its effect shows only through the arrangement
        ' and bond results.
        model.Pririra.UpperLoopOfDiagonals.Value(Linear.cm) = 5
        model.Pririra.VerificationOfShear = True
        ' 3.9 cm and 4.1 cm are entered separately. Only the 41 mm face distance appears directly
        ' in the asserted coordinates: the rows in front of the column start at X = ±(250 + 41) =
        ' ±291.
        model.Pririra.DistanceBesideColumn.Value(Linear.cm) = 3.9
        model.Pririra.DistanceToFaceOfColumn.Value(Linear.cm) = 4.1
        ' These two limits are the only girder lengths that occur below, since every asserted
        ' Length is 600 or 800 mm. Every row that holds two girders per side uses two 600 mm
        ' pieces laid end to end.
        model.Pririra.MinLatticeGirderLength.Value(Linear.cm) = 60
        model.Pririra.MaxLatticeGirderLength.Value(Linear.cm) = 80
        model.Pririra.ArrangeFdbIIConstructively = False
        model.Pririra.ArrangementStrategy = ProFi.Contracts.EArrangementStrategy.Standard
        ' In the expected layout each row's girders share one Y value and abut end to end (20 →
        ' 620, 291 → 891). Neighbouring rows start at the same X, so no offset appears between
        ' rows.
        model.Pririra.ElementStaggering = False
        ' Center alignment with the 40 mm JointWidth matches the rows beside the column, which
        ' start at X = +20 and −20. That leaves a 40 mm gap centred on X = 0.
        model.Pririra.JointHorizontalAlignment = ProFi.Contracts.EJointHorizontalAlignment.Center
        model.Pririra.JointVerticalAlignment = ProFi.Contracts.EJointVerticalAlignment.Top
        model.Pririra.JointWidth.Value(Linear.cm) = 4
        ' Pririra.Contracts is written relative to the enclosing namespace
        ' Pririra.TestWriterUnitTests, so it resolves within that nested namespace.
        model.Pririra.SurfaceRoughness = Pririra.Contracts.ESurfaceRoughness.Rough
        ' Pririra.Contracts resolves in the same nested namespace as the SurfaceRoughness enum
        ' above. The Manual option goes with the explicit 5 cm value entered for
        ' UpperLoopOfDiagonals.
        model.Pririra.UpperLoopOfDiagonalsInputOption = Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Manual
        ' MN/m² is numerically the same as N/mm², so this is fyk = 500 N/mm².
        model.Pririra.YieldStrengthFyk.Value(Distributedload.MN_m2) = 500
        ' Same 500 N/mm² for the FDBII yield strength, so both reinforcement strengths are equal
        ' in this example.
        model.Pririra.YieldStrengthFykFDBII.Value(Distributedload.MN_m2) = 500
        ' Both diameters are entered directly in mm, unlike the cm inputs around them. The
        ' Value(unit) setter takes care of the conversion, so each input may use whatever unit is
        ' convenient.
        model.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) = 8
        model.Pririra.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12

        model.Geometry.Slab.h.Value(Linear.cm) = 30
        ' dm = 21.3 cm is the value behind d = 213 mm in almost every check below. It sets u0 =
        ' 12d = 2556, κ, the bond rings at 1.5d = 319.5 with width 0.75d = 159.75, and the row
        ' steps of 159.75 and 106.5.
        model.Geometry.Slab.dm.Value(Linear.cm) = 21.3
        ' a = 50 cm and b = 100 cm give half-sizes of 250 mm in X and 500 mm in Y. The front rows
        ' lie inside |Y| < 500 and start at X = ±291, while the outer rows start at |Y| = 574.
        model.Geometry.Column.a.Value(Linear.cm) = 50
        model.Geometry.Column.b.Value(Linear.cm) = 100
        ' c and e are both 0 and come back as 0 below, so nothing in the reference numbers depends
        ' on them being non-zero.
        model.Geometry.Column.c.Value(Linear.cm) = 0
        model.Geometry.Column.e.Value(Linear.cm) = 0
        ' All four edge flags are False. The expected layout has girders on both the +X and −X
        ' sides and rows on both sides of Y = 0, from −1239.75 to +1239.75.
        model.Geometry.Column.IsEdgeLeft = False
        model.Geometry.Column.IsEdgeRight = False
        model.Geometry.Column.IsEdgeUp = False
        model.Geometry.Column.IsEdgeDown = False
        model.Geometry.Column.IsAutoInfluence = True
        model.Geometry.Column.PenetrationDepth.Value(Linear.cm) = 0
        ' LX and LY take the unit as a property argument, not through .Value(...) as the other
        ' lengths do. Both spans are 600 cm = 6000 mm.
        model.Geometry.Slab.LX(Linear.cm) = 600
        model.Geometry.Slab.LY(Linear.cm) = 600
        ' The BondProof inputs below and the BoundProofList results read at the end belong to the
        ' expected output for this composite slab setting.
        model.Geometry.Slab.SlabType = SlabTyp.Composite

        ' Entered in kN, while res.VEd returns N (1,148,000), which is why the checks divide by
        ' 1000. Multiplied by the 1.35 factor this gives 1549.8 kN. That lies between VRdc_a =
        ' 1262.8 kN and VRdmax = 1856.0 kN, both asserted below.
        model.Loads.StaticLoad.VEd.Value(Pointload.kN) = 1148
        ' Stored as a whole percentage, so 35 means 35 %. It comes back in res as BetaFactor =
        ' 1.35.
        model.Loads.StaticLoad.LoadIncreasePercent = 35
        ' Set the input option before the next line, because the following cast assumes
        ' RhoProvider is a rhoSimple.
        model.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        ' CType throws InvalidCastException if RhoProvider is of any other type. The value 1.26 is
        ' a percentage: the shear formulas below use 100·ρ·fck = 1.26 × 30 = 37.8.
        CType(model.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.26
        model.Geometry.Slab.Co.Value(Linear.cm) = 5.5
        model.Geometry.Slab.Cu.Value(Linear.cm) = 2.5

        ' The string is compared back verbatim on res.Concrete. The worked numbers below use fck =
        ' 30 N/mm² from this class, e.g. √30 = 5.477 in vmin and 100·ρ·fck = 37.8 in vRdc.
        model.Geometry.Slab.Concrete = "C30/37"

        ' AnchorChoice and ElementsArrangement are both "auto" and IsSpecialArrangement is False.
        ' No girder position is entered anywhere in this test, so all 44 girders asserted below
        ' come from the calculation itself.
        model.Arrangement.AnchorChoice = "auto"
        model.Arrangement.Combinations.IsSpecialArrangement = False
        model.Arrangement.Combinations.ElementsArrangement = "auto"
        model.Arrangement.Art = HDBArt.Undefiniert

        With model.Pririra.BondProof
            ' 10.125 kN/m² equals 0.010125 N/mm². It is the only distributed load entered in the
            ' BondProof block.
            .DeductibleLoad.Value(Distributedload.kN_m2) = 10.125
            ' Two property sets are entered, one for the assembling girders and one for the
            ' additional girders. Their heights of 160 and 170 mm differ from the 220 mm height
            ' asserted for every girder in the arrangement.
            With .AssemblingLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 5
                .TopChord.Value(Linear.mm) = 8
                .Height.Value(Linear.mm) = 160
                ' The assembling set is type E with chords 5/8 mm and diagonal 5 mm. The
                ' additional set below is type EQ with chords 5/5 mm and diagonal 7 mm.
                .Type = ELatticeGirderType.E
            End With
            ' Entered directly in mm. 625 is neither of the two girder lengths (600 and 800) that
            ' appear in the arrangement.
            .AssemblingGirderDistance.Value(Linear.mm) = 625
            With .AdditionalLatticeGirderProperties
                .BottomChord.Value(Linear.mm) = 5
                .Diagonal.Value(Linear.mm) = 7
                .TopChord.Value(Linear.mm) = 5
                .Height.Value(Linear.mm) = 170
                .Type = ELatticeGirderType.EQ
            End With
        End With
        ' The option is fetched by its interface type through the generic GetCalcOption call. Like
        ' every other input, it is set before Calculation.Start, because the assertions read only
        ' what that single run produces.
        model.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = 0

        'init View to avoid unnecessary error-events
        CType(ViewController, IController).Model = model

        'Model berechnen
        Calculation.Start()


        'TEST: Überprüfung vorhandener Ergebnisse:

        'Überprüfung anhand der Ausgabedatei, BauPro V516B24
        Dim res = DirectCast(CType(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)

        ' All tolerances are absolute (0.0001) and apply to values in mm, N/mm² or N, so in
        ' practice they act as exact-match checks on the reference output. res.VEd is in N and is
        ' divided by 1000 so it can be compared with the 1148 kN input.
        Assert.AreEqual(1148.0, res.VEd / 1000.0, 0.0001)

        ' The 35 % LoadIncreasePercent becomes the factor 1 + 35/100 = 1.35.
        Assert.AreEqual(1.35, res.BetaFactor, 0.0001)

        ' The 30 cm slab and 21.3 cm dm entered above come back in mm as 300 and 213.
        Assert.AreEqual(300.0, res.h, 0.0001)
        ' d is the length unit of many later values: u0 = 12d, the 2d radius of u1, the 1.5d ring
        ' start, the 0.75d ring width and row step, and the d/2 step next to the column.
        Assert.AreEqual(213.0, res.d, 0.0001)

        ' a is the column size along X and b the size along Y. The girders in front of the column
        ' sit at X = ±291 = 500/2 + 41, and 41 mm is DistanceToFaceOfColumn.
        Assert.AreEqual(500.0, res.a, 0.0001)
        ' b = 1000 mm is the column's full Y size, so its faces are at Y = ±500. The rows at |Y| =
        ' 114.8 and 344.4 lie between the faces, and the row at 574 is the first one beyond them.
        Assert.AreEqual(1000.0, res.b, 0.0001)
        ' c and e come back exactly as entered, 0 mm.
        Assert.AreEqual(0.0, res.c, 0.0001)
        Assert.AreEqual(0.0, res.e, 0.0001)

        ' Co and Cu are 5.5 cm and 2.5 cm on input and come back in mm. Together they fix the
        ' girder height: 300 − 55 − 25 = 220.
        Assert.AreEqual(55.0, res.co, 0.0001)
        ' Both covers are read back in mm with no other change, so any unit mix-up on input would
        ' show here first.
        Assert.AreEqual(25.0, res.cu, 0.0001)
        ' The string comparison has no tolerance and is case-sensitive, so the concrete class must
        ' come back exactly as written.
        Assert.AreEqual("C30/37", res.Concrete)

        ' roh comes back as the same 1.26 entered through rhoSimple, still as a percentage and not
        ' converted to 0.0126.
        Assert.AreEqual(1.26, res.roh, 0.0001)

        ' u0 is 12 × d = 12 × 213 = 2556, not the column perimeter 2 × (500 + 1000) = 3000.
        Assert.AreEqual(2556.0, res.u0, 0.0001)
        ' u1 = u0 + 2π·2d = 2556 + 2π × 426 = 5232.64.
        Assert.AreEqual(5232.6369408585, res.u1, 0.0001)
        ' kappa = 1 + √(200/d) = 1 + √(200/213) = 1.969.
        Assert.AreEqual(1.96900316622302, res.kappa, 0.0001)
        ' CRdc is a fixed factor here. Its companion CRdc_a = 0.1 is asserted further down, and
        ' the two vRdc values differ only by this factor.
        Assert.AreEqual(0.12, res.CRdc, 0.0001)
        ' vRdc = CRdc·κ·(100·ρ·fck)^(1/3) = 0.12 × 1.969 × 37.8^(1/3) ≈ 0.12 × 1.969 × 3.357 =
        ' 0.793 N/mm².
        Assert.AreEqual(0.792972744831702, res.vRdc1_m2, 0.0001)
        ' This is vmin × d = 0.52966 × 213 = 112.82, a force per unit length along the perimeter.
        Assert.AreEqual(112.81787023501, res.min_vRdc_m_crit, 0.0001)

        ' This repeats the first VEd check on the same property of res, so the two pass or fail
        ' together.
        Assert.AreEqual(1148.0, res.VEd / 1000.0, 0.0001)
        ' VRdmax = 2.1 × vRdc × d × u1 = 2.1 × 0.79297 × 213 × 5232.64 ≈ 1,856,000 N.
        Assert.AreEqual(1855.99910107536, res.VRdmax / 1000.0, 0.0001)
        ' vmin = 0.035 × κ^1.5 × √fck = 0.035 × 2.763 × 5.477 = 0.5297 N/mm².
        Assert.AreEqual(0.529661362605679, res.vmin_m2, 0.0001)
        ' ua_req = u0 + 2π·(ls_req + 1.5d) = 2556 + 2π × (701.60 + 319.5) = 8971.76. Changing any
        ' one of u0, ls_req or d shifts this value as well.
        Assert.AreEqual(8971.76238010884, res.ua_req, 0.0001)

        ' ls_req feeds ua_req above: 1.5d + ls_req = 319.5 + 701.6 = 1021.1 mm is the radius added
        ' to u0.
        Assert.AreEqual(701.600753545761, res.ls_req, 0.0001)
        ' The provided length equals the required one to all shown digits. The same 701.6 mm is
        ' checked again on res.Arrangement.ls_prov in mm.
        Assert.AreEqual(701.600753545761, res.ls_prov, 0.0001)

        ' CRdc_a / CRdc = 0.1 / 0.12 = 5/6. Likewise vRdc_a_m2 / vRdc1_m2 = 0.66081 / 0.79297 =
        ' 0.8333, which matches that ratio.
        Assert.AreEqual(0.1, res.CRdc_a, 0.0001)

        ' This uses the same formula as vRdc but with CRdc_a = 0.1: 0.1 × 1.969 × 3.357 = 0.661
        ' N/mm².
        Assert.AreEqual(0.660810620693085, res.vRdc_a_m2, 0.0001)
        ' Same value as min_vRdc_m_crit, because both are vmin × d with the same vmin (0.52966)
        ' and the same d (213).
        Assert.AreEqual(112.81787023501, res.min_vRdc_m_a, 0.0001)
        ' VRdc_a = vRdc_a_m2 × d × ua_req = 0.66081 × 213 × 8971.76 ≈ 1,262,800 N, read here in
        ' kN. Using vmin instead of vRdc_a_m2 would give only about 1,012,200 N.
        Assert.AreEqual(1262.79984389677, res.VRdc_a / 1000.0, 0.0001)
        ' vmin_a_m2 equals vmin_m2. Both are below vRdc_a_m2 (0.530 < 0.661), which is the value
        ' the VRdc_a product above is built from.
        Assert.AreEqual(0.529661362605679, res.vmin_a_m2, 0.0001)

        'Seite 3
        Assert.AreEqual(0.81, res.MinRhoMoments, 0.0001)
        ' The same 0.81 is expected overall and for X and Y separately. It is lower than the 1.26
        ' ratio entered for the slab.
        Assert.AreEqual(0.81, res.MinRhoMomentsX, 0.0001)
        Assert.AreEqual(0.81, res.MinRhoMomentsY, 0.0001)

        'Bemessungsmoment der Momentenanschlusszonen
        Assert.AreEqual(4, res.As_Req.Count)
        ' The first entry is exactly twice the second and third (2 × 1782.27 = 3564.54). The
        ' second and third are equal, and the same four values are expected again in AsReq.
        Assert.AreEqual(3564.54, res.As_Req(0), 0.0001)
        Assert.AreEqual(1782.27, res.As_Req(1), 0.0001)
        Assert.AreEqual(1782.27, res.As_Req(2), 0.0001)
        Assert.AreEqual(1589.54780138969, res.As_Req(3), 0.0001)

        ' AsReq is a second list with the same count and the same four values as As_Req. A change
        ' to one is expected to appear in the other.
        Assert.AreEqual(4, res.AsReq.Count)
        Assert.AreEqual(3564.54, res.AsReq(0), 0.0001)
        Assert.AreEqual(1782.27, res.AsReq(1), 0.0001)
        Assert.AreEqual(1782.27, res.AsReq(2), 0.0001)
        Assert.AreEqual(1589.54780138969, res.AsReq(3), 0.0001)

        'neu V515B23
        Assert.AreEqual(2, res.AsReqUaDelta1cm.Count)
        ' The list has two entries. The first equals As_Req(3), and the second is the larger value
        ' of the two.
        Assert.AreEqual(1589.54780138969, res.AsReqUaDelta1cm(0), 0.0001)
        ' The second entry exceeds the first by 1701.114 − 1589.548 = 111.566.
        Assert.AreEqual(1701.11399857279, res.AsReqUaDelta1cm(1), 0.0001)

        'Konstruktive Bewehrung im Durchstanzbereich:

        'vorhandene Bewehrung
        Assert.AreEqual(44, res.Arrangement.LatticeGirders.Count)
        ' AsProv has the same four positions as As_Req, and each provided value exceeds the
        ' required one (4137.6 ≥ 3564.5, 3632.4 ≥ 1782.3, 3885.0 ≥ 1782.3, 2904.6 ≥ 1589.5). This
        ' agrees with IsSufficientReinforcement being True.
        Assert.AreEqual(4, res.Arrangement.AsProv.Count)
        ' Each AsProv entry pairs with the As_Req entry at the same index. Index 0 has the largest
        ' value on both sides.
        Assert.AreEqual(4137.58760154105, res.Arrangement.AsProv(0), 0.0001)
        Assert.AreEqual(3632.44458241096, res.Arrangement.AsProv(1), 0.0001)
        Assert.AreEqual(3885.01609197601, res.Arrangement.AsProv(2), 0.0001)
        Assert.AreEqual(2904.57235999803, res.Arrangement.AsProv(3), 0.0001)

        ' The three flags must all be True for the reference arrangement. A False here means the
        ' arrangement itself changed, even if the girder count still matches.
        Assert.AreEqual(True, res.Arrangement.IsAllowableDistanceMaintained)
        ' IsSuccess is checked alongside the spacing flag and the sufficiency flag. All three are
        ' expected True for this single reference run.
        Assert.AreEqual(True, res.Arrangement.IsSuccess)
        Assert.AreEqual(True, res.Arrangement.IsSufficientReinforcement)

        'Check
        Assert.AreEqual(701.600753545761, res.Arrangement.ls_prov.Value(Linear.mm), 0.0001)

        ' Zone D's maximum spacing is exactly twice zone C's (459.2 = 2 × 229.6). The rows in
        ' front of the column are spaced by the zone C value: 114.8 = 229.6/2, 344.4 = 114.8 +
        ' 229.6, and 574 = 344.4 + 229.6.
        Assert.AreEqual(229.6, res.Arrangement.MaxDistanceZoneC.Value(Linear.mm), 0.0001)
        Assert.AreEqual(459.2, res.Arrangement.MaxDistanceZoneD.Value(Linear.mm), 0.0001)

        ' The inner and outer perimeter types are both Fbi_sy in this case.
        Assert.AreEqual(PerimeterType.Rectangular, res.InnerPerimeterType)
        ' Both perimeter checks compare enum values directly, with no tolerance.
        Assert.AreEqual(PerimeterType.Rectangular, res.OuterPerimeterType)
        'Bügel in Zone C
        ' Kehrt das GitterträgerReihenArray -> anderes Ergebnis
        Assert.AreEqual(20.0, res.Arrangement.LatticeGirders(0).BasePoint.X, 0.0001)
        ' The 44 girders are expected in a fixed order, row by row from Y = −1239.75 up to
        ' +1239.75. Within a row, the +X girders come first, running outward along +X, and then
        ' the −X girders running along −X. The whole layout is mirror-symmetric about both axes,
        ' so every girder has a partner at (−X, Y) with reversed direction, and every row has a
        ' partner row at −Y.
        Assert.AreEqual(-1239.75, res.Arrangement.LatticeGirders(0).BasePoint.Y, 0.0001)
        ' Direction is a unit vector along ±X. The expected X component is always +1 or −1 and the
        ' Y component always 0, matching the sign of BasePoint.X for each girder.
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(0).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(0).Direction.Y, 0.0001)
        ' 220 mm is the same for all 44 girders. It is also the 22 shown in each Name.
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(0).Height, 0.0001)
        ' Rows beside the column have |Y| ≥ 574. They start at X = ±20, which is half the 40 mm
        ' JointWidth. These rows are neither in front of the column nor including diagonals.
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(0).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(0).IsIncludingDiagonals)
        ' Lengths are always either 600 or 800 mm, the 60 cm and 80 cm limits set above. The name
        ' shows the same values in cm: height 22, length 60 or 80.
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(0).Length, 0.0001)
        ' Name is matched exactly, including spaces and the slash. Any change in how the name is
        ' formatted fails this check even if the geometry is unchanged.
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(0).Name)

        ' Girder 1 mirrors girder 0 in X: same Y, X = −20 and direction −1.
        Assert.AreEqual(-20.0, res.Arrangement.LatticeGirders(1).BasePoint.X, 0.0001)
        Assert.AreEqual(-1239.75, res.Arrangement.LatticeGirders(1).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(1).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(1).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(1).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(1).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(1).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(1).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(1).Name)

        'Bügel nach Vorgabe
        Assert.AreEqual(20.0, res.Arrangement.LatticeGirders(2).BasePoint.X, 0.0001)
        ' From Y = −1159.75 to −1239.75 the step is 80. All other outer rows are 0.75d = 159.75
        ' apart (−1159.75 → −1000 → −840.25 → −680.5), and from −680.5 to −574 the step is d/2 =
        ' 106.5.
        Assert.AreEqual(-1159.75, res.Arrangement.LatticeGirders(2).BasePoint.Y, 0.0001)
        ' This row uses 800 mm girders, so each side reaches from |X| = 20 to 820. Its neighbour
        ' rows at −1239.75 and −1000 use 600 mm girders.
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(2).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(2).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(2).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(2).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(2).IsIncludingDiagonals)
        Assert.AreEqual(800.0, res.Arrangement.LatticeGirders(2).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(2).Name)
        '****Seite 4

        Assert.AreEqual(-20.0, res.Arrangement.LatticeGirders(3).BasePoint.X, 0.0001)
        Assert.AreEqual(-1159.75, res.Arrangement.LatticeGirders(3).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(3).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(3).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(3).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(3).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(3).IsIncludingDiagonals)
        Assert.AreEqual(800.0, res.Arrangement.LatticeGirders(3).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(3).Name)

        Assert.AreEqual(20.0, res.Arrangement.LatticeGirders(4).BasePoint.X, 0.0001)
        ' Rows with a single 600 mm girder per side cover less length than the 800 mm rows on
        ' either side of them. The order still stays +X first, then −X.
        Assert.AreEqual(-1000.0, res.Arrangement.LatticeGirders(4).BasePoint.Y, 0.0001)
        ' The girder points along +X from its base point at X = 20, so it covers 20 to 620.
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(4).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(4).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(4).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(4).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(4).IsIncludingDiagonals)
        ' Row −1000 is one of the 600 mm rows. Its partner row at +1000 (girders 38 and 39) has
        ' the same single 600 mm girder per side.
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(4).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(4).Name)

        ' The −X partner of girder 4, covering −20 to −620.
        Assert.AreEqual(-20.0, res.Arrangement.LatticeGirders(5).BasePoint.X, 0.0001)
        Assert.AreEqual(-1000.0, res.Arrangement.LatticeGirders(5).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(5).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(5).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(5).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(5).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(5).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(5).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(5).Name)

        ' First of four girders in row −840.25, two per side. Girders 6 and 7 cover +20 to +1220,
        ' and girders 8 and 9 cover −20 to −1220.
        Assert.AreEqual(20.0, res.Arrangement.LatticeGirders(6).BasePoint.X, 0.0001)
        ' This row needs two girders per side. The second starts 600 mm further out at ±620,
        ' directly at the end of the first.
        Assert.AreEqual(-840.25, res.Arrangement.LatticeGirders(6).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(6).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(6).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(6).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(6).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(6).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(6).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(6).Name)

        ' 620 = 20 + 600, the end of girder 6, so the two +X pieces of this row meet without a
        ' gap.
        Assert.AreEqual(620.0, res.Arrangement.LatticeGirders(7).BasePoint.X, 0.0001)
        Assert.AreEqual(-840.25, res.Arrangement.LatticeGirders(7).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(7).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(7).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(7).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(7).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(7).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(7).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(7).Name)

        'neue Anschlüsse
        Assert.AreEqual(-20.0, res.Arrangement.LatticeGirders(8).BasePoint.X, 0.0001)
        ' Within the row, the −X girders follow both +X girders: first the one starting at −20,
        ' then the one at −620.
        Assert.AreEqual(-840.25, res.Arrangement.LatticeGirders(8).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(8).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(8).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(8).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(8).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(8).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(8).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(8).Name)

        ' −620 = −20 − 600, the end of girder 8 running along −X.
        Assert.AreEqual(-620.0, res.Arrangement.LatticeGirders(9).BasePoint.X, 0.0001)
        Assert.AreEqual(-840.25, res.Arrangement.LatticeGirders(9).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(9).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(9).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(9).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(9).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(9).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(9).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(9).Name)

        ' Row −680.5 is 159.75 from −840.25 and holds a single 800 mm girder per side.
        Assert.AreEqual(20.0, res.Arrangement.LatticeGirders(10).BasePoint.X, 0.0001)
        Assert.AreEqual(-680.5, res.Arrangement.LatticeGirders(10).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(10).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(10).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(10).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(10).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(10).IsIncludingDiagonals)
        Assert.AreEqual(800.0, res.Arrangement.LatticeGirders(10).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(10).Name)

        ' The −X partner of girder 10, covering −20 to −820.
        Assert.AreEqual(-20.0, res.Arrangement.LatticeGirders(11).BasePoint.X, 0.0001)
        Assert.AreEqual(-680.5, res.Arrangement.LatticeGirders(11).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(11).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(11).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(11).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(11).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(11).IsIncludingDiagonals)
        Assert.AreEqual(800.0, res.Arrangement.LatticeGirders(11).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(11).Name)

        ' Row −574 is the last row before the front rows and holds two 600 mm girders per side,
        ' like row −840.25.
        Assert.AreEqual(20.0, res.Arrangement.LatticeGirders(12).BasePoint.X, 0.0001)
        ' 574 = 344.4 + 229.6, continuing the zone C spacing of the front rows. This is also the
        ' first row outside the column's Y extent of ±500.
        Assert.AreEqual(-574.0, res.Arrangement.LatticeGirders(12).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(12).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(12).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(12).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(12).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(12).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(12).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(12).Name)

        ' The second +X girder of row −574 starts at 620, where girder 12 ends.
        Assert.AreEqual(620.0, res.Arrangement.LatticeGirders(13).BasePoint.X, 0.0001)
        Assert.AreEqual(-574.0, res.Arrangement.LatticeGirders(13).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(13).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(13).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(13).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(13).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(13).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(13).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(13).Name)

        ' Still row −574; the −X side again starts at −20.
        Assert.AreEqual(-20.0, res.Arrangement.LatticeGirders(14).BasePoint.X, 0.0001)
        Assert.AreEqual(-574.0, res.Arrangement.LatticeGirders(14).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(14).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(14).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(14).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(14).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(14).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(14).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(14).Name)

        ' The second −X girder of row −574, covering −620 to −1220.
        Assert.AreEqual(-620.0, res.Arrangement.LatticeGirders(15).BasePoint.X, 0.0001)
        Assert.AreEqual(-574.0, res.Arrangement.LatticeGirders(15).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(15).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(15).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(15).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(15).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(15).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(15).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(15).Name)

        ' The front rows at |Y| = 114.8 and 344.4 lie within the column's Y extent of ±500. They
        ' start at X = ±291, 41 mm from the column face, and each side is covered by two 600 mm
        ' girders (291 → 891 → 1491). These eight rows of girders are the only ones with
        ' IsFrontOfColumn and IsIncludingDiagonals set.
        Assert.AreEqual(291.0, res.Arrangement.LatticeGirders(16).BasePoint.X, 0.0001)
        ' Only two girders have Y = −344.4 (indices 16 and 17), one per side, while Y = −114.8 has
        ' four (indices 18 to 21). Each front row is expected with its own girder count.
        Assert.AreEqual(-344.4, res.Arrangement.LatticeGirders(16).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(16).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(16).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(16).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(16).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(16).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(16).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(16).Name)

        ' The −X partner of girder 16, with the same 41 mm distance from the column face.
        Assert.AreEqual(-291.0, res.Arrangement.LatticeGirders(17).BasePoint.X, 0.0001)
        Assert.AreEqual(-344.4, res.Arrangement.LatticeGirders(17).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(17).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(17).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(17).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(17).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(17).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(17).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(17).Name)

        ' Row −114.8 is 114.8 mm below the X axis, half of the 229.6 zone C spacing.
        Assert.AreEqual(291.0, res.Arrangement.LatticeGirders(18).BasePoint.X, 0.0001)
        Assert.AreEqual(-114.8, res.Arrangement.LatticeGirders(18).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(18).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(18).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(18).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(18).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(18).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(18).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(18).Name)

        ' The second girder on the +X side starts at 291 + 600 = 891, where the first one ends.
        Assert.AreEqual(891.0, res.Arrangement.LatticeGirders(19).BasePoint.X, 0.0001)
        Assert.AreEqual(-114.8, res.Arrangement.LatticeGirders(19).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(19).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(19).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(19).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(19).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(19).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(19).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(19).Name)

        ' The −X side of row −114.8 starts at −291 and continues with girder 21 at −891.
        Assert.AreEqual(-291.0, res.Arrangement.LatticeGirders(20).BasePoint.X, 0.0001)
        Assert.AreEqual(-114.8, res.Arrangement.LatticeGirders(20).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(20).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(20).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(20).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(20).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(20).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(20).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(20).Name)

        ' −891 = −291 − 600, where girder 20 ends.
        Assert.AreEqual(-891.0, res.Arrangement.LatticeGirders(21).BasePoint.X, 0.0001)
        Assert.AreEqual(-114.8, res.Arrangement.LatticeGirders(21).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(21).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(21).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(21).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(21).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(21).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(21).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(21).Name)

        ' Row +114.8 has only girders 22 and 23, one per side. Its mirror row at −114.8 has two
        ' per side, so the expected front rows are not identical on the two sides of Y = 0.
        Assert.AreEqual(291.0, res.Arrangement.LatticeGirders(22).BasePoint.X, 0.0001)
        Assert.AreEqual(114.8, res.Arrangement.LatticeGirders(22).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(22).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(22).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(22).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(22).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(22).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(22).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(22).Name)

        Assert.AreEqual(-291.0, res.Arrangement.LatticeGirders(23).BasePoint.X, 0.0001)
        Assert.AreEqual(114.8, res.Arrangement.LatticeGirders(23).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(23).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(23).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(23).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(23).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(23).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(23).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(23).Name)

        ' Row +344.4 has four girders (24 to 27), two per side, while row −344.4 has only two.
        Assert.AreEqual(291.0, res.Arrangement.LatticeGirders(24).BasePoint.X, 0.0001)
        Assert.AreEqual(344.4, res.Arrangement.LatticeGirders(24).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(24).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(24).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(24).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(24).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(24).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(24).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(24).Name)

        ' 891 = 291 + 600, continuing girder 24 along +X.
        Assert.AreEqual(891.0, res.Arrangement.LatticeGirders(25).BasePoint.X, 0.0001)
        Assert.AreEqual(344.4, res.Arrangement.LatticeGirders(25).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(25).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(25).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(25).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(25).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(25).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(25).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(25).Name)

        ' Same row, −X side, starting 41 mm from the column face at −291.
        Assert.AreEqual(-291.0, res.Arrangement.LatticeGirders(26).BasePoint.X, 0.0001)
        Assert.AreEqual(344.4, res.Arrangement.LatticeGirders(26).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(26).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(26).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(26).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(26).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(26).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(26).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(26).Name)

        ' The last front-of-column girder. Girders 16 to 27, twelve in total, are the only ones
        ' expected with IsFrontOfColumn and IsIncludingDiagonals set.
        Assert.AreEqual(-891.0, res.Arrangement.LatticeGirders(27).BasePoint.X, 0.0001)
        Assert.AreEqual(344.4, res.Arrangement.LatticeGirders(27).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(27).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(27).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(27).Height, 0.0001)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(27).IsFrontOfColumn)
        Assert.AreEqual(True, res.Arrangement.LatticeGirders(27).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(27).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(27).Name)

        '****seite 5
        Assert.AreEqual(20.0, res.Arrangement.LatticeGirders(28).BasePoint.X, 0.0001)
        ' From here the outer rows repeat the −Y side in mirror order: 574, 680.5, 840.25, 1000,
        ' 1159.75 and 1239.75, with the same lengths and girder counts per row.
        Assert.AreEqual(574.0, res.Arrangement.LatticeGirders(28).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(28).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(28).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(28).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(28).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(28).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(28).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(28).Name)

        ' Second +X girder of row 574, the mirror of girder 13.
        Assert.AreEqual(620.0, res.Arrangement.LatticeGirders(29).BasePoint.X, 0.0001)
        Assert.AreEqual(574.0, res.Arrangement.LatticeGirders(29).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(29).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(29).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(29).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(29).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(29).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(29).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(29).Name)

        ' −X side of row 574, the mirror of girder 14.
        Assert.AreEqual(-20.0, res.Arrangement.LatticeGirders(30).BasePoint.X, 0.0001)
        Assert.AreEqual(574.0, res.Arrangement.LatticeGirders(30).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(30).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(30).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(30).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(30).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(30).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(30).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(30).Name)

        ' −620 to −1220, the mirror of girder 15.
        Assert.AreEqual(-620.0, res.Arrangement.LatticeGirders(31).BasePoint.X, 0.0001)
        Assert.AreEqual(574.0, res.Arrangement.LatticeGirders(31).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(31).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(31).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(31).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(31).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(31).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(31).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(31).Name)

        ' Row 680.5 holds a single 800 mm girder per side, as at −680.5.
        Assert.AreEqual(20.0, res.Arrangement.LatticeGirders(32).BasePoint.X, 0.0001)
        Assert.AreEqual(680.5, res.Arrangement.LatticeGirders(32).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(32).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(32).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(32).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(32).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(32).IsIncludingDiagonals)
        Assert.AreEqual(800.0, res.Arrangement.LatticeGirders(32).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(32).Name)

        ' The −X partner of girder 32.
        Assert.AreEqual(-20.0, res.Arrangement.LatticeGirders(33).BasePoint.X, 0.0001)
        Assert.AreEqual(680.5, res.Arrangement.LatticeGirders(33).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(33).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(33).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(33).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(33).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(33).IsIncludingDiagonals)
        Assert.AreEqual(800.0, res.Arrangement.LatticeGirders(33).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(33).Name)

        'neuer Anfang
        Assert.AreEqual(20.0, res.Arrangement.LatticeGirders(34).BasePoint.X, 0.0001)
        ' Row 840.25 holds two 600 mm girders per side, matching row −840.25.
        Assert.AreEqual(840.25, res.Arrangement.LatticeGirders(34).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(34).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(34).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(34).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(34).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(34).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(34).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(34).Name)

        ' 620 = 20 + 600, the end of girder 34.
        Assert.AreEqual(620.0, res.Arrangement.LatticeGirders(35).BasePoint.X, 0.0001)
        Assert.AreEqual(840.25, res.Arrangement.LatticeGirders(35).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(35).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(35).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(35).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(35).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(35).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(35).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(35).Name)

        ' The −X side of row 840.25 starts at −20.
        Assert.AreEqual(-20.0, res.Arrangement.LatticeGirders(36).BasePoint.X, 0.0001)
        Assert.AreEqual(840.25, res.Arrangement.LatticeGirders(36).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(36).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(36).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(36).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(36).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(36).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(36).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(36).Name)

        ' The second −X girder, covering −620 to −1220.
        Assert.AreEqual(-620.0, res.Arrangement.LatticeGirders(37).BasePoint.X, 0.0001)
        Assert.AreEqual(840.25, res.Arrangement.LatticeGirders(37).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(37).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(37).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(37).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(37).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(37).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(37).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(37).Name)

        'neuer Anfang
        Assert.AreEqual(20.0, res.Arrangement.LatticeGirders(38).BasePoint.X, 0.0001)
        ' Row 1000 holds one 600 mm girder per side, as at −1000.
        Assert.AreEqual(1000.0, res.Arrangement.LatticeGirders(38).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(38).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(38).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(38).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(38).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(38).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(38).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(38).Name)

        ' The −X partner of girder 38.
        Assert.AreEqual(-20.0, res.Arrangement.LatticeGirders(39).BasePoint.X, 0.0001)
        Assert.AreEqual(1000.0, res.Arrangement.LatticeGirders(39).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(39).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(39).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(39).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(39).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(39).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(39).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(39).Name)

        ' Row 1159.75 is the second 800 mm row on this side, 159.75 from row 1000.
        Assert.AreEqual(20.0, res.Arrangement.LatticeGirders(40).BasePoint.X, 0.0001)
        Assert.AreEqual(1159.75, res.Arrangement.LatticeGirders(40).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(40).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(40).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(40).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(40).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(40).IsIncludingDiagonals)
        Assert.AreEqual(800.0, res.Arrangement.LatticeGirders(40).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(40).Name)

        ' The −X partner of girder 40.
        Assert.AreEqual(-20.0, res.Arrangement.LatticeGirders(41).BasePoint.X, 0.0001)
        Assert.AreEqual(1159.75, res.Arrangement.LatticeGirders(41).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(41).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(41).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(41).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(41).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(41).IsIncludingDiagonals)
        Assert.AreEqual(800.0, res.Arrangement.LatticeGirders(41).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 80", res.Arrangement.LatticeGirders(41).Name)

        Assert.AreEqual(20.0, res.Arrangement.LatticeGirders(42).BasePoint.X, 0.0001)
        ' Row 1239.75 is 80 mm beyond 1159.75, the same short last step as on the −Y side.
        Assert.AreEqual(1239.75, res.Arrangement.LatticeGirders(42).BasePoint.Y, 0.0001)
        Assert.AreEqual(1.0, res.Arrangement.LatticeGirders(42).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(42).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(42).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(42).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(42).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(42).Length, 0.0001)
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(42).Name)

        'staffelung
        Assert.AreEqual(-20.0, res.Arrangement.LatticeGirders(43).BasePoint.X, 0.0001)
        ' Index 43 is the last of the 44 girders counted earlier. Each index from 0 to 43 is
        ' checked field by field, so inserting or reordering girders shifts every later check.
        Assert.AreEqual(1239.75, res.Arrangement.LatticeGirders(43).BasePoint.Y, 0.0001)
        Assert.AreEqual(-1.0, res.Arrangement.LatticeGirders(43).Direction.X, 0.0001)
        Assert.AreEqual(0.0, res.Arrangement.LatticeGirders(43).Direction.Y, 0.0001)
        Assert.AreEqual(220.0, res.Arrangement.LatticeGirders(43).Height, 0.0001)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(43).IsFrontOfColumn)
        Assert.AreEqual(False, res.Arrangement.LatticeGirders(43).IsIncludingDiagonals)
        Assert.AreEqual(600.0, res.Arrangement.LatticeGirders(43).Length, 0.0001)
        ' The last girder is a 600 mm piece, like girder 42 and the outermost row at −1239.75.
        Assert.AreEqual("FDB 22 / 5 - 60", res.Arrangement.LatticeGirders(43).Name)

        'neu
        'TEST: BondProofList
        With DirectCast(CType(model.Results, Pririra.Contracts.IETAMultipleResults), IBondProofResults).BoundProofList
            '1
            With .Item(0)
                ' Each bond check item is a ring of width b centred at radius lu. Item 0 is at lu
                ' = 1.5d = 319.5 with b = 0.75d = 159.75, and each later item moves out by 159.75
                ' until the last one.
                Assert.AreEqual(319.5, .lu.Value(Linear.mm), 0.0001)
                ' b = 0.75d = 159.75 for every ring except the last one, which is narrower.
                Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
                ' u = u0 + 2π·lu = 2556 + 2π × 319.5 = 4563.48. uStart and uEnd use lu ∓ b/2, so
                ' uEnd − uStart = 2π × 159.75 = 1003.74. Each item's uStart equals the previous
                ' item's uEnd.
                Assert.AreEqual(4563.47770564388, .u.Value(Linear.mm), 0.0001)
                ' uStart = 2556 + 2π × (319.5 − 79.875) = 2556 + 2π × 239.625 = 4061.61. uEnd uses
                ' 319.5 + 79.875 = 399.375, giving 5065.35.
                Assert.AreEqual(4061.60827923291, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(5065.34713205485, .uEnd.Value(Linear.mm), 0.0001)
                ' Au = u × b = 4563.48 × 159.75 = 729,016 mm² = 0.729 m².
                Assert.AreEqual(0.729015563476609, .Au.Value(Surface.m2), 0.0001)
                ' Every item has veda > ved > vede. Each item's veda equals the previous item's
                ' vede, except between items 2 and 3.
                Assert.AreEqual(2.32286349922452, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(2.06271735808274, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.85362965913048, .vede.Value(Distributedload.N_mm2), 0.0001)

                ' vRd_c, vRd_sy_MT and vRd_sy_ZT_1m have the same values in every item. Only the
                ' shear values, vRd_sy_HDB and the requirements change from ring to ring.
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                ' vRd_sy_HDB does not fall steadily: 2.623, 2.501, 1.708, then 1.907 in item 3,
                ' then 0.187, 0.162 and 0 from item 6 on.
                Assert.AreEqual(2.62343485910005, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.138962741821863, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                ' vRd_sy_ZT_1m does not enter the requirement. Every positive requirement below
                ' (0.1278, 0.0497, 0.1276, 0.0572) is smaller than this 0.2044.
                Assert.AreEqual(0.20441016900819, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

                ' The requirement is ved − vRd_c − vRd_sy_HDB − vRd_sy_MT, floored at 0. Here it
                ' is 2.063 − 0.453 − 2.623 − 0.139, which is negative, so the expected value is 0
                ' and no distance is required.
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                ' The required distance is 0 whenever req_vRd_sy_ZT is 0, as in items 0 to 3 and
                ' 8.
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            '2
            With .Item(1)
                ' lu = 319.5 + 159.75 = 479.25, and u = 2556 + 2π × 479.25 = 5567.22.
                Assert.AreEqual(479.25, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(5567.21655846582, .u.Value(Linear.mm), 0.0001)
                ' uStart equals item 0's uEnd of 5065.347, so the rings touch without gap or
                ' overlap.
                Assert.AreEqual(5065.34713205485, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(6069.08598487679, .uEnd.Value(Linear.mm), 0.0001)
                ' Au = 5567.22 × 159.75 = 889,363 mm² = 0.889 m².
                Assert.AreEqual(0.889362845214914, .Au.Value(Surface.m2), 0.0001)
                ' veda equals item 0's vede of 1.85363.
                Assert.AreEqual(1.85362965913048, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.68179206341094, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.53796363020104, .vede.Value(Distributedload.N_mm2), 0.0001)

                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                ' 1.6818 − 0.4533 − 2.5012 − 0.1390 is negative, so the requirement below floors
                ' to 0.
                Assert.AreEqual(2.50120431971338, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.138962741821863, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.20441016900819, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            '3 radial
            With .Item(2)
                ' lu = 639 = 3d, two ring widths beyond the first ring's centre.
                Assert.AreEqual(639, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(6570.95541128776, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(6069.08598487679, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(7072.82483769872, .uEnd.Value(Linear.mm), 0.0001)

                ' Au = 6570.955 × 159.75 = 1,049,710 mm² = 1.050 m².
                Assert.AreEqual(1.04971012695322, .Au.Value(Surface.m2), 0.0001)
                ' veda equals item 1's vede of 1.53796.
                Assert.AreEqual(1.53796363020104, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.41572659764891, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.31048475528186, .vede.Value(Distributedload.N_mm2), 0.0001)

                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                ' 1.4157 − 0.4533 − 1.7082 − 0.1390 is negative, so no requirement.
                Assert.AreEqual(1.70824919054981, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.138962741821863, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.20441016900819, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            '4
            With .Item(3)
                ' lu = 639 + 159.75 = 798.75, and u = 2556 + 2π × 798.75 = 7574.69.
                Assert.AreEqual(798.75, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(7574.69426410969, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(7072.82483769872, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(8076.56369052066, .uEnd.Value(Linear.mm), 0.0001)

                Assert.AreEqual(1.21005740869152, .Au.Value(Surface.m2), 0.0001)
                ' Here veda (1.11429) differs from item 2's vede (1.31048). This is the only place
                ' in the list where the values do not carry over from one ring to the next.
                Assert.AreEqual(1.11428802874775, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(1.03638069891059, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.967893384212274, .vede.Value(Distributedload.N_mm2), 0.0001)

                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                ' 1.9067 is larger than item 2's 1.7082, although this ring lies further out.
                Assert.AreEqual(1.90670147905206, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.138962741821863, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.20441016900819, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

                ' 1.0364 − 0.4533 − 1.9067 − 0.1390 is negative, so the requirement floors to 0.
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            '5
            With .Item(4)
                ' lu = 958.5 = 4.5d. From this ring outward the requirement becomes positive.
                Assert.AreEqual(958.5, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(8578.43311693163, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(8076.56369052066, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(9080.3025433426, .uEnd.Value(Linear.mm), 0.0001)

                Assert.AreEqual(1.37040469042983, .Au.Value(Surface.m2), 0.0001)
                ' veda equals item 3's vede of 0.96789.
                Assert.AreEqual(0.967893384212274, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.907172769578792, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.852931055637371, .vede.Value(Distributedload.N_mm2), 0.0001)

                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                ' From this ring outward, vRd_sy_HDB is small compared with the inner rings, so
                ' the remainder becomes positive.
                Assert.AreEqual(0.187045585050432, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.138962741821863, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.20441016900819, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

                ' 0.90717 − 0.45333 − 0.18705 − 0.13896 = 0.12783. Whenever the requirement is
                ' positive, the required distance is 600 mm.
                Assert.AreEqual(0.127831109373164, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(600.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            '6
            With .Item(5)
                ' lu = 958.5 + 159.75 = 1118.25, and u = 2556 + 2π × 1118.25 = 9582.17.
                Assert.AreEqual(1118.25, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(9582.17196975357, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(9080.3025433426, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(10084.0413961645, .uEnd.Value(Linear.mm), 0.0001)

                Assert.AreEqual(1.53075197216813, .Au.Value(Surface.m2), 0.0001)
                ' veda equals item 4's vede of 0.85293.
                Assert.AreEqual(0.852931055637371, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.804150238687692, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.76001497382985, .vede.Value(Distributedload.N_mm2), 0.0001)

                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                ' 0.162 is slightly below item 4's 0.187, and it is the last non-zero vRd_sy_HDB
                ' in the list.
                Assert.AreEqual(0.162155715916624, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.138962741821863, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.20441016900819, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

                ' 0.80415 − 0.45333 − 0.16216 − 0.13896 = 0.04970.
                Assert.AreEqual(0.0496984476158716, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                ' The requirement is positive (0.0497) but smaller than item 4's, and the required
                ' distance is still 600 mm.
                Assert.AreEqual(600.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            '7
            With .Item(6)
                ' lu = 1278 = 6d, and u = 2556 + 2π × 1278 = 10585.91.
                Assert.AreEqual(1278.0, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(10585.9108225755, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(10084.0413961645, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(11087.7802489865, .uEnd.Value(Linear.mm), 0.0001)

                Assert.AreEqual(1.69109925390644, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(0.76001497382985, .veda.Value(Distributedload.N_mm2), 0.0001)
                ' ved falls by the same mechanism as before, from 0.80415 in item 5 to 0.71986
                ' here.
                Assert.AreEqual(0.719864535519457, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.683157824663059, .vede.Value(Distributedload.N_mm2), 0.0001)

                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                ' vRd_sy_HDB is 0 from this ring outward. The requirement is then ved − vRd_c −
                ' vRd_sy_MT = 0.71986 − 0.45333 − 0.13896 = 0.12757.
                Assert.AreEqual(0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.138962741821863, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.20441016900819, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

                Assert.AreEqual(0.12756846036426, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                ' Positive requirement again, so the required distance is 600 mm.
                Assert.AreEqual(600.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            '8
            With .Item(7)
                ' lu = 1437.75 = 6.75d, the last ring of full width 159.75.
                Assert.AreEqual(1437.75, .lu.Value(Linear.mm), 0.0001)
                Assert.AreEqual(159.75, .b.Value(Linear.mm), 0.0001)
                Assert.AreEqual(11589.6496753974, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(11087.7802489865, .uStart.Value(Linear.mm), 0.0001)
                Assert.AreEqual(12091.5191018084, .uEnd.Value(Linear.mm), 0.0001)

                ' Au = 11589.65 × 159.75 = 1,851,447 mm² = 1.851 m².
                Assert.AreEqual(1.85144653564474, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(0.683157824663059, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.649447467551237, .ved.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.618360365074825, .vede.Value(Distributedload.N_mm2), 0.0001)

                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.138962741821863, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.20441016900819, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

                ' 0.64945 − 0.45333 − 0.13896 = 0.05715.
                Assert.AreEqual(0.0571513923960405, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                ' 0.0572 is positive, so 600 mm is required in this ring as well.
                Assert.AreEqual(600.0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
            '9
            With .Item(8)
                ' The last ring is narrower (b = 144.17). Its centre is lu = 1437.75 + 159.75/2 +
                ' 144.17/2 = 1589.71, and it still starts at the previous ring's end (uStart =
                ' 12091.52).
                Assert.AreEqual(1589.71, .lu.Value(Linear.mm), 0.0001)
                ' b = 144.17 is 15.58 narrower than the other rings, so the list ends at radius
                ' 1589.71 + 72.085 = 1661.80.
                Assert.AreEqual(144.17, .b.Value(Linear.mm), 0.0001)
                ' u = 2556 + 2π × 1589.71 = 12544.44.
                Assert.AreEqual(12544.4425146765, .u.Value(Linear.mm), 0.0001)
                Assert.AreEqual(12091.5191018084, .uStart.Value(Linear.mm), 0.0001)
                ' uEnd = 2556 + 2π × 1661.795 = 12997.37. The span uEnd − uStart = 2π × 144.17 =
                ' 905.85 reflects the narrower width.
                Assert.AreEqual(12997.3659275445, .uEnd.Value(Linear.mm), 0.0001)

                ' Au = 12544.44 × 144.17 = 1,808,532 mm² = 1.809 m². It is smaller than item 7's
                ' Au because b shrank more than u grew.
                Assert.AreEqual(1.80853227734091, .Au.Value(Surface.m2), 0.0001)
                Assert.AreEqual(0.618360365074825, .veda.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.592295578779825, .ved.Value(Distributedload.N_mm2), 0.0001)
                ' vede 0.5679 is the lowest shear value in the list. Because this is the last
                ' item, no later veda is compared with it.
                Assert.AreEqual(0.56791469412077, .vede.Value(Distributedload.N_mm2), 0.0001)

                ' vRd_c is the same 0.45333 in all nine items.
                Assert.AreEqual(0.453333333333333, .vRd_c.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0, .vRd_sy_HDB.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.138962741821863, .vRd_sy_MT.Value(Distributedload.N_mm2), 0.0001)
                Assert.AreEqual(0.20441016900819, .vRd_sy_ZT_1m.Value(Distributedload.N_mm2), 0.0001)

                ' Here ved ≈ vRd_c + vRd_sy_MT (0.592296 vs 0.453333 + 0.138963). The difference
                ' is tiny and not positive, so it floors to 0, and the required distance is 0
                ' again.
                Assert.AreEqual(0, .req_vRd_sy_ZT.Value(Distributedload.N_mm2), 0.0001)
                ' Last check of the test. The required distance drops back to 0 here, so only
                ' items 4 to 7 are expected to need 600 mm.
                Assert.AreEqual(0, .req_Distance_ZT.Value(Linear.mm), 0.0001)
            End With
        End With

    End Sub

End Class
