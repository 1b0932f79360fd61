Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Contracts
Imports SellaVia.Measurement

''' <summary>
''' Positions calculated as the program joins it: services from ProFi.exe.config, the position as
''' the view controller's model, then ICalculationService.Start; the requests reach the request
''' service, which answers them as a user leaving every default would.
''' </summary>
<TestClass()> Public Class CalculationServiceTests

    ''' <summary>
    ''' Runs eight cases through one shared service set. The request list and the Calculated count
    ''' are cleared before each Start, so each assertion sees only its own case; the tuple text is
    ''' the failure message.
    ''' </summary>
    <TestMethod()> Public Sub StartCalculatesPositionsOfEachDesignCode()
        Dim services = ApplicationServices.Instance
        Dim controller = services.GetService(Of IViewController)()
        Dim calculation = services.GetService(Of ICalculationService)()
        Dim requests As New List(Of String)
        Dim calculated As Integer
        ' Records the ID of every request the calculation raises. The ID is compared with the
        ' seventh tuple item, and an empty expectation skips that check.
        AddHandler services.GetService(Of IRequestService)().Requesting, Sub(s, e) requests.Add(e.Request.ID)
        AddHandler calculation.Calculated, Sub(s, e) calculated += 1
        ' Design code, unit case (1 inner, 2 edge, 4 corner), slab type, with opening, with fatigue, slab depth h [cm], the request expected.
        For Each c In {("ETA", 1, EnumDictionary.SlabTyp.Slab, False, False, 24.0, ""), ("ETAD", 2, EnumDictionary.SlabTyp.Slab, False, False, 24.0, ""),
                       ("ETANOR", 4, EnumDictionary.SlabTyp.Slab, False, False, 24.0, ""), ("ETAA", 1, EnumDictionary.SlabTyp.Slab, True, False, 24.0, "OpeningAndSigma0"),
                       ("ETASWE", 1, EnumDictionary.SlabTyp.Composite, False, False, 24.0, ""), ("ETA", 1, EnumDictionary.SlabTyp.Slab, False, True, 24.0, ""),
                       ("ETAD", 1, EnumDictionary.SlabTyp.Slab, False, False, 16.0, "RhoXYOptionsRequestMinRoh"), ("EC2D", 1, EnumDictionary.SlabTyp.Slab, False, False, 24.0, "")}
            Dim position As New HDBPosition()
            position.Common.DesignCode = c.Item1
            position.Common.UnitCase = c.Item2
            position.Common.Product = EProduct.Pririra
            position.Geometry.Slab.SlabType = c.Item3
            ' The ETANOR case gets concrete B35; every other case gets C25/30.
            position.Geometry.Slab.Concrete = If(c.Item1 = "ETANOR", "B35", "C25/30")
            position.Geometry.Slab.h.Value(Linear.cm) = c.Item6
            ' The effective depth sits 4 cm below the slab depth: 24 cm gives 20 cm, and the 16 cm
            ' case gives 12 cm.
            position.Geometry.Slab.dm.Value(Linear.cm) = c.Item6 - 4
            position.Geometry.Slab.Co.Value(Linear.cm) = 2
            position.Geometry.Slab.Cu.Value(Linear.cm) = 2
            position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
            CType(position.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.0
            position.Geometry.Column.a.Value(Linear.cm) = 40
            position.Geometry.Column.b.Value(Linear.cm) = 40
            ' Only the inner case (1) leaves IsEdgeDown False; the edge (2) and corner (4) cases
            ' set it.
            position.Geometry.Column.IsEdgeDown = c.Item2 <> 1
            ' The load is divided by the unit case: 500 kN for inner, 250 kN for edge, 125 kN for
            ' corner.
            position.Loads.StaticLoad.VEd.Value(Pointload.kN) = 500 / c.Item2
            position.Loads.StaticLoad.LoadIncreasePercent = 15
            ' Only the ETAA case gets an opening, and it is the case that expects the
            ' OpeningAndSigma0 request.
            If c.Item4 Then position.Geometry.OpeningsList.Add(New Opening(Linear.Create(20, Linear.cm), Linear.Create(20, Linear.cm), Linear.Create(80, Linear.cm), Linear.Create(0, Linear.cm)))
            position.Pririra.IsFatigueDesign = c.Item5
            ' The fatigue loads are set in every case, but the assertion further down expects
            ' DynamicResults only where IsFatigueDesign is True.
            position.Pririra.FatigueDesign.Min.Value(Pointload.kN) = 100
            position.Pririra.FatigueDesign.Max.Value(Pointload.kN) = 300
            requests.Clear()
            calculated = 0
            ' The model must be set before Start, because Start calculates the controller's
            ' current model and writes into position.Results.
            controller.Model = position
            calculation.Start()
            Dim results = TryCast(position.Results, IETAMultipleResults)
            ' Each Start must raise Calculated exactly once.
            Assert.AreEqual(1, calculated, c.ToString())
            ' Only ETA design codes leave an IETAMultipleResults. The EC2D case passes here with
            ' Nothing and then leaves the loop at the Continue For.
            Assert.AreEqual(c.Item1.StartsWith("ETA"), results IsNot Nothing, c.ToString())
            If c.Item7 <> "" Then Assert.IsTrue(requests.Contains(c.Item7), c.ToString())
            If results Is Nothing Then Continue For
            Assert.IsTrue(results.StaticResults.VRdc > 0, c.ToString())
            Assert.AreEqual(c.Item5, results.DynamicResults IsNot Nothing, c.ToString())
            ' Bound proofs are checked only for the composite slab.
            If c.Item3 = EnumDictionary.SlabTyp.Composite Then Assert.IsTrue(results.BoundProofList.Count > 0, c.ToString())
        Next
    End Sub

    ''' <summary>
    ''' Calculates two otherwise equal positions in turn and keeps the first one's static results
    ''' until the second has run. If both positions shared one result object, the two AsReq series
    ''' would compare equal.
    ''' </summary>
    <TestMethod()> Public Sub EachPositionKeepsItsOwnResults()
        Dim services = ApplicationServices.Instance
        Dim results As New List(Of IETAResults)
        For Each vEd In {600.0, 900.0}
            Dim position As New HDBPosition()
            position.Common.DesignCode = "ETAD"
            position.Common.Product = EProduct.Pririra
            position.Geometry.Slab.h.Value(Linear.cm) = 24
            position.Geometry.Slab.dm.Value(Linear.cm) = 20
            position.Geometry.Column.a.Value(Linear.cm) = 40
            position.Geometry.Column.b.Value(Linear.cm) = 40
            position.Loads.StaticLoad.VEd.Value(Pointload.kN) = vEd
            services.GetService(Of IViewController)().Model = position
            services.GetService(Of ICalculationService)().Start()
            ' CType throws when the calculation left no IETAMultipleResults, which fails the test
            ' at this line.
            results.Add(CType(position.Results, IETAMultipleResults).StaticResults)
        Next
        Assert.IsTrue(results(0).AsReq.Count > 0)
        ' The higher load, 900 kN against 600 kN, must need more reinforcement in the first AsReq
        ' entry. The message lists both series for comparison.
        Assert.IsTrue(results(0).AsReq(0) < results(1).AsReq(0), String.Join(" ", results(0).AsReq) & " / " & String.Join(" ", results(1).AsReq))
    End Sub

End Class
