Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.Measurement

''' <summary>
''' Checks the shear and bond design of a 20 cm in-situ slab at a 25 × 25 cm inner column with
''' lattice girders. Every expected value below depends on the inputs set in ETADTest_1.
''' </summary>
<TestClass()> Public Class UnitTest_161128_Verbundbemessung_Stiel

	''' <summary>
	''' Resolved in a field initializer, so it runs before the constructor body. The test later
	''' hands the model to this controller, not to the calculation service.
	''' </summary>
	Dim ViewController As IViewController = CType(ApplicationServices.GetInstance.GetService(GetType(IViewController)), IViewController)
	''' <summary>
	''' Set in Sub New from the same ApplicationServices instance. MSTest creates a new class
	''' instance for each test method, so both fields are looked up again for each test.
	''' </summary>
	Dim Calculation As ICalculationService

	Sub New()
		Calculation = CType(ApplicationServices.GetInstance.GetService(GetType(ICalculationService)), ICalculationService)
	End Sub


	''' <summary>
	''' Geometry is entered in cm and girder sizes in mm. The calculation reports lengths in mm, so
	''' 20 cm is expected back as h = 200.
	''' </summary>
	<TestMethod()> Public Sub ETADTest_1()
		' All inputs go into this one model object before it is handed to ViewController and the
		' calculation is started.
		Dim hdbpos As New HDBPosition

		hdbpos.Common.DesignCode = "ETAD"
		hdbpos.Common.UnitCase = 1
		hdbpos.Common.Product = EProduct.Pririra


		hdbpos.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal
		hdbpos.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension
		hdbpos.Pririra.JointParallelToFDB = False
		hdbpos.Pririra.JointPerpendicularToFDB = False
		' The calculation reads this value as a manual entry because
		' UpperLoopOfDiagonalsInputOption is set to Manual further down. Each Value(unit) call
		' names the unit the number is written in.
		hdbpos.Pririra.UpperLoopOfDiagonals.Value(SellaVia.Measurement.Linear.cm) = 4.0
		hdbpos.Pririra.VerificationOfShear = True
		hdbpos.Pririra.DistanceBesideColumn.Value(SellaVia.Measurement.Linear.cm) = 3.9
		hdbpos.Pririra.DistanceToFaceOfColumn.Value(SellaVia.Measurement.Linear.cm) = 0.0
		' These two values bound the lattice girder length to the range 40 to 80 cm.
		hdbpos.Pririra.MinLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 40.0
		hdbpos.Pririra.MaxLatticeGirderLength.Value(SellaVia.Measurement.Linear.cm) = 80.0
		hdbpos.Pririra.ArrangeFdbIIConstructively = False
		hdbpos.Pririra.ArrangementStrategy = EArrangementStrategy.Standard
		hdbpos.Pririra.ElementStaggering = False
		hdbpos.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Center
		hdbpos.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Center
		hdbpos.Pririra.JointWidth.Value(SellaVia.Measurement.Linear.cm) = 4.0
		hdbpos.Pririra.SurfaceRoughness = Contracts.ESurfaceRoughness.rough
		hdbpos.Pririra.UpperLoopOfDiagonalsInputOption = Contracts.UpperLoopOfDiagonalsInputOption.Manual
		' 500 MN/m² equals 500 N/mm². The main steel and the FDB II steel get the same value.
		hdbpos.Pririra.YieldStrengthFyk.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500.0
		hdbpos.Pririra.YieldStrengthFykFDBII.Value(SellaVia.Measurement.Distributedload.MN_m2) = 500.0
		hdbpos.Geometry.Slab.h.Value(SellaVia.Measurement.Linear.cm) = 20.0
		' dm = 16 cm is asserted back as eta.d = 160 mm. That effective depth is the 160 in the u1
		' radius term (2 × 160) and in kappa (200/160).
		hdbpos.Geometry.Slab.dm.Value(SellaVia.Measurement.Linear.cm) = 16.0
		' With a = b = 25 cm and c = e = 0, the asserts expect a = b = 250 mm, c = e = 0 and u0 =
		' 4 × 250 = 1000 mm.
		hdbpos.Geometry.Column.a.Value(SellaVia.Measurement.Linear.cm) = 25.0
		hdbpos.Geometry.Column.b.Value(SellaVia.Measurement.Linear.cm) = 25.0
		hdbpos.Geometry.Column.c.Value(SellaVia.Measurement.Linear.cm) = 0.0
		hdbpos.Geometry.Column.e.Value(SellaVia.Measurement.Linear.cm) = 0.0
		' No edge flag is set, so the asserted u0 and u1 are full perimeters around all four sides
		' of the column.
		hdbpos.Geometry.Column.IsEdgeLeft = False
		hdbpos.Geometry.Column.IsEdgeRight = False
		hdbpos.Geometry.Column.IsEdgeUp = False
		hdbpos.Geometry.Column.IsEdgeDown = False
		hdbpos.Geometry.Column.IsAutoInfluence = True
		hdbpos.Geometry.Column.PenetrationDepth.Value(SellaVia.Measurement.Linear.cm) = 0.0
		' The slab spans are set through an indexed property that takes the unit as its argument,
		' not through .Value like the other lengths.
		hdbpos.Geometry.Slab.LX(SellaVia.Measurement.Linear.cm) = 600.0
		hdbpos.Geometry.Slab.LY(SellaVia.Measurement.Linear.cm) = 600.0
		hdbpos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
		' VEd is asserted back unchanged as 250 kN. The 10 % increase on the next line shows up
		' only as BetaFactor = 1.1 and is not folded into eta.VEd.
		hdbpos.Loads.StaticLoad.VEd.Value(SellaVia.Measurement.Pointload.kN) = 250.0
		hdbpos.Loads.StaticLoad.LoadIncreasePercent = 10.0
		hdbpos.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
		' The cast throws InvalidCastException unless RhoProvider is a rhoSimple. It therefore
		' comes after the Rho input option is chosen. Rho is in percent: 1.0 means 0.01.
		CType(hdbpos.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.0
		' Covers of 2 cm top and bottom come back as co = cu = 20 mm.
		hdbpos.Geometry.Slab.Co.Value(SellaVia.Measurement.Linear.cm) = 2.0
		hdbpos.Geometry.Slab.Cu.Value(SellaVia.Measurement.Linear.cm) = 2.0
		' The worked values in the asserts, 25^(1/3) and sqrt(25), take their 25 from this class
		' name.
		hdbpos.Geometry.Slab.Concrete = "C25/30"
		hdbpos.Arrangement.AnchorChoice = "auto"
		hdbpos.Arrangement.Combinations.IsSpecialArrangement = False
		hdbpos.Arrangement.Combinations.ElementsArrangement = "auto"
		hdbpos.Arrangement.Art = EnumDictionary.HDBArt.Undefiniert

		Dim bondProof = hdbpos.Pririra.BondProof
		' Deductible load for the bond check, entered in kN/m².
		bondProof.DeductibleLoad.Value(SellaVia.Measurement.Distributedload.kN_m2) = 6.75
		' The assembling girder has a 6 mm bottom chord, 6 mm diagonals, a 10 mm top chord and a
		' height of 110 mm. It is type E and is laid at 625 mm centres, as set just below.
		Dim lattice = bondProof.AssemblingLatticeGirderProperties
		lattice.BottomChord.Value(SellaVia.Measurement.Linear.mm) = 6.0
		lattice.Diagonal.Value(SellaVia.Measurement.Linear.mm) = 6.0
		lattice.TopChord.Value(SellaVia.Measurement.Linear.mm) = 10.0
		lattice.Height.Value(SellaVia.Measurement.Linear.mm) = 110.0
		lattice.Type = ELatticeGirderType.E
		bondProof.AssemblingGirderDistance.Value(SellaVia.Measurement.Linear.mm) = 625.0

		' The second girder set is for the additional lattice girders and is typed FDB. Each of
		' its four sizes differs from the assembling girder.
		Dim lattice2 = bondProof.AdditionalLatticeGirderProperties
		lattice2.BottomChord.Value(SellaVia.Measurement.Linear.mm) = 5.0
		lattice2.Diagonal.Value(SellaVia.Measurement.Linear.mm) = 7.0
		lattice2.TopChord.Value(SellaVia.Measurement.Linear.mm) = 5.0
		lattice2.Height.Value(SellaVia.Measurement.Linear.mm) = 120.0
		lattice2.Type = ELatticeGirderType.FDB

		' This is a generic lookup of the perimeter option among the static-load calculation
		' options. Like every other input, it is set before the model is handed over.
		hdbpos.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 2

		' The model is assigned before Start is called. Afterwards, results are read from the
		' calculation strategy and from hdbpos.Results.
		ViewController.Model = hdbpos
		Calculation.Start()

		' Each CType throws InvalidCastException if the strategy or its static calculation has a
		' different type.
		Dim eta As Pririra.Calculation.ETA.CalculationEU = CType(CType(Calculation.PririraCalculationStrategy, Pririra.Calculation.ETA.MultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)
		' All asserts use an absolute delta of 0.0001 in the unit asserted. eta.VEd is in N, hence
		' the division by 1000.
		Assert.AreEqual(250.0, eta.VEd / 1000.0, 0.0001)
		' LoadIncreasePercent 10 gives 1 + 10/100 = 1.1.
		Assert.AreEqual(1.1, eta.BetaFactor, 0.0001)
		Assert.AreEqual(200.0, eta.h, 0.0001)
		Assert.AreEqual(160.0, eta.d, 0.0001)
		Assert.AreEqual(250.0, eta.a, 0.0001)
		Assert.AreEqual(250.0, eta.b, 0.0001)
		Assert.AreEqual(0.0, eta.c, 0.0001)
		Assert.AreEqual(0.0, eta.e, 0.0001)
		Assert.AreEqual(20.0, eta.co, 0.0001)
		Assert.AreEqual(20.0, eta.cu, 0.0001)
		Assert.AreEqual(Of String)("C25/30", eta.Concrete)
		' roh stays in percent: the 1.0 entered is asserted as 1.0, while the worked values below
		' use it as 0.01.
		Assert.AreEqual(1.0, eta.roh, 0.0001)
		' 4 × 250 mm, the perimeter of the square column.
		Assert.AreEqual(1000.0, eta.u0, 0.0001)
		' 2 × (250 + 250) + 2π × 2 × 160 = 1000 + 2010.619 = 3010.619 mm.
		Assert.AreEqual(3010.61929829747, eta.u1, 0.0001)
		' 1 + sqrt(200/160) ≈ 2.12, so the expected 2.0 is the upper bound.
		Assert.AreEqual(2.0, eta.kappa, 0.0001)
		' This coefficient scales vRdc1. The a-check below uses CRdc_a = 0.1 in the same formula.
		Assert.AreEqual(0.12, eta.CRdc, 0.0001)
		' 0.12 × 2.0 × (100 × 0.01 × 25)^(1/3) = 0.24 × 2.924 ≈ 0.7018.
		Assert.AreEqual(0.701764257171088, eta.vRdc1_m2, 0.0001)
		' vmin × d = 0.49497 × 160 ≈ 79.196.
		Assert.AreEqual(79.1959594928933, eta.min_vRdc_m_crit, 0.0001)
		Assert.AreEqual(250.0, eta.VEd / 1000.0, 0.0001)
		' Both values are in kN after the division. VEd × BetaFactor = 250 × 1.1 = 275 kN, which
		' stays under VRdmax = 507.06 kN.
		Assert.AreEqual(507.058803718719, eta.VRdmax / 1000.0, 0.0001)
		' 0.035 × 2.0^1.5 × sqrt(25) = 0.035 × 2.828 × 5 ≈ 0.4950.
		Assert.AreEqual(0.494974746830583, eta.vmin_m2, 0.0001)
		' All three required and provided lengths are expected to be zero for this input set.
		Assert.AreEqual(0.0, eta.ua_req, 0.0001)
		Assert.AreEqual(0.0, eta.ls_req, 0.0001)
		Assert.AreEqual(0.0, eta.ls_prov, 0.0001)
		Assert.AreEqual(0.1, eta.CRdc_a, 0.0001)
		' Same formula as vRdc1 with 0.1 in place of 0.12: 0.2 × 2.924 ≈ 0.5848.
		Assert.AreEqual(0.584803547642573, eta.vRdc_a_m2, 0.0001)
		' This matches min_vRdc_m_crit because vmin and d are the same in both checks: 0.49497 ×
		' 160.
		Assert.AreEqual(79.1959594928933, eta.min_vRdc_m_a, 0.0001)
		Assert.AreEqual(0.0, eta.VRdc_a / 1000.0, 0.0001)
		Assert.AreEqual(0.494974746830583, eta.vmin_a_m2, 0.0001)
		' 0.32 is expected for the overall value and for the X and Y values alike.
		Assert.AreEqual(0.32, eta.MinRhoMoments, 0.0001)
		Assert.AreEqual(0.32, eta.MinRhoMomentsX, 0.0001)
		Assert.AreEqual(0.32, eta.MinRhoMomentsY, 0.0001)


		' The asserts read three bond sections. Indexing throws if the list holds fewer.
		Dim results = CType(hdbpos.Results, Contracts.IETAMultipleResults).BoundProofList

		' Each section's values come through IBondProofValues. Every quantity is read with an
		' explicit unit, so each expected number is in the unit named in its call.
		Dim res As 	IBondProofValues
		res = results(0)
		' Section 0 is centred at lu = 80 mm and has a width of b = 120 mm.
		Assert.AreEqual(80.0, res.lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(120.0, res.b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		' u = 1000 + 2π × lu = 1000 + 2π × 80 = 1502.65 mm. uStart and uEnd use lu ∓ b/2 = 20 and
		' 140.
		Assert.AreEqual(1502.65482457437, res.u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(1125.66370614359, res.uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(1879.64594300514, res.uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		' Au = u × b = 1502.65 × 120 mm² ≈ 0.1803 m².
		Assert.AreEqual(0.180318578948924, res.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
		' The stress falls from veda at the start, through ved, to vede at the end, while the
		' perimeter grows from uStart to uEnd.
		Assert.AreEqual(1.70001777985757, res.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(1.27597127175324, res.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(1.02258659676071, res.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		' vRd_c, vRd_sy_HDB, vRd_sy_MT and vRd_sy_ZT_1m are the same in all three sections. Only
		' the acting stresses and the values derived from them change.
		Assert.AreEqual(0.408, res.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0, res.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.212517279443479, res.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.118063783741603, res.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		' req_vRd_sy_ZT = ved − vRd_c − vRd_sy_MT: 1.27597 − 0.408 − 0.21252 = 0.65545.
		Assert.AreEqual(0.655453992309763, res.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		' req_Distance_ZT = vRd_sy_ZT_1m × 1000 / req_vRd_sy_ZT = 118.064 / 0.65545 ≈ 180.13 mm.
		Assert.AreEqual(180.125203487672, res.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)

		' Section 1 spans the radii from 140 to 260 mm around lu = 200.
		res = results(1)
		Assert.AreEqual(200.0, res.lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(120.0, res.b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		' This section starts at the radius where section 0 ends (140 mm). So uStart equals
		' section 0's uEnd, and veda equals section 0's vede.
		Assert.AreEqual(2256.63706143592, res.u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(1879.64594300514, res.uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(2633.62817986669, res.uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		' Au = 2256.64 × 120 mm² ≈ 0.2708 m².
		Assert.AreEqual(0.27079644737231, res.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
		Assert.AreEqual(1.02258659676071, res.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.854332062915316, res.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.734649768040232, res.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.408, res.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0, res.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.212517279443479, res.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.118063783741603, res.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		' 0.85433 − 0.408 − 0.21252 = 0.23381, the same subtraction as in section 0.
		Assert.AreEqual(0.233814783471837, res.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		' 118.064 / 0.23381 ≈ 505 mm, yet 400 is expected, so 400 mm acts as an upper limit on the
		' distance.
		Assert.AreEqual(400.0, res.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)

		res = results(2)
		Assert.AreEqual(330.67, res.lu.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(120.0, res.b.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		' 1000 + 2π × 330.67 ≈ 3077.66 mm. This section starts at 270.67 mm, not at 260 mm where
		' section 1 ends.
		Assert.AreEqual(3077.66088552507, res.u.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		Assert.AreEqual(2700.6697670943, res.uStart.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		' The section ends at radius 270.67 + 120 = 390.67 mm, so uEnd = 1000 + 2π × 390.67 ≈
		' 3454.65 mm.
		Assert.AreEqual(3454.65200395585, res.uEnd.Value(SellaVia.Measurement.Linear.mm), 0.0001)
		' Au = 3077.66 × 120 mm² ≈ 0.3693 m².
		Assert.AreEqual(0.369319306263009, res.Au.Value(SellaVia.Measurement.Surface.m2), 0.0001)
		Assert.AreEqual(0.716906726717339, res.veda.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.631731101141311, res.ved.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.565452081111582, res.vede.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.408, res.vRd_c.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.0, res.vRd_sy_HDB.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.212517279443479, res.vRd_sy_MT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		Assert.AreEqual(0.118063783741603, res.vRd_sy_ZT_1m.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		' 0.63173 − 0.408 − 0.21252 = 0.01121.
		Assert.AreEqual(0.0112138216978324, res.req_vRd_sy_ZT.Value(SellaVia.Measurement.Distributedload.N_mm2), 0.0001)
		' 118.064 / 0.01121 ≈ 10530 mm would lie far above the limit, so 400 mm is expected again.
		Assert.AreEqual(400.0, res.req_Distance_ZT.Value(SellaVia.Measurement.Linear.mm), 0.0001)


	End Sub


End Class
