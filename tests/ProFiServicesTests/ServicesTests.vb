Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.Measurement

''' <summary>
''' All tests share the one Services field, so every test that adds a request handler removes it
''' again before asserting; otherwise a later test's requests would also reach this test's handler.
''' </summary>
<TestClass> Public Class ServicesTests
    Private Shared ReadOnly Services As ApplicationServices = ApplicationServices.GetInstance()

    ''' <summary>
    ''' Design code and unit case are set before the position becomes the view controller's model,
    ''' so every service read afterwards works on a model that already has them.
    ''' </summary>
    Private Shared Function NewPosition(designCode As String, unitCase As Integer) As HDBPosition
        Dim p As New HDBPosition
        p.Common.DesignCode = designCode
        p.Common.UnitCase = unitCase
        Services.GetService(Of IViewController)().Model = p
        Return p
    End Function

    <TestMethod> Public Sub LoadIncreaseProviderFollowsDesignCodeAndUnitCase()
        Dim p = NewPosition("ÖNorm97", 8)
        p.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = OeNormCalcOption.InnerPerimeterOptions.OeNormlxly
        Assert.IsInstanceOfType(Services.GetService(Of ILoadIncreaseService)().LoadIncreaseProvider, GetType(LoadIncrease.LoadIncreaseONorm))
        ' The percentage is (β − 1) · 100, so β = 1.5 gives (1.5 − 1) · 100 = 50.
        Assert.AreEqual(50, p.Loads.StaticLoad.LoadIncreasePercent, 0.001) ' β = 1.5 at an outer corner
    End Sub

    <TestMethod> Public Sub MomentWithoutShearForceGivesNoEccentricity()
        Dim p = NewPosition("HDB + DIN 1045-1", 2)
        p.Loads.StaticLoad.VEd.Value(Pointload.kN) = 0
        p.Loads.StaticLoad.Mx(PointMoment.kNm) = 30
        p.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)().InnerOptions = HDBDIN1045_1CalcOption.InnerPerimeterOptions.HDBApproval
        ' With VEd at 0 kN, a moment of 30 kNm must give an eccentricity of 0 instead of a
        ' quotient M / V.
        Assert.AreEqual(0, p.Loads.StaticLoad.eOutOfCenter(Linear.m), 0.001)
        Assert.AreEqual(0, p.Loads.StaticLoad.LoadIncreasePercent, 0.001) ' β = 1
    End Sub

    <TestMethod> Public Sub OpeningShortensTheNetPerimeter()
        Dim p = NewPosition("ETAD", 1)
        p.Geometry.OpeningsList.Add(New Opening(Linear.Create(200, Linear.mm), Linear.Create(200, Linear.mm), Linear.Create(600, Linear.mm), Linear.Create(0, Linear.mm)))
        Dim perimeters = Services.GetService(Of IPerimeterService)()
        perimeters.PerimeterCalculation.SetUiPerimeter("u1", 400.0, 1)
        ' The indexer reads back, by its name, the perimeter that SetUiPerimeter has just stored.
        Dim u = perimeters("u1")
        ' The net length must stay above zero yet fall more than 100 mm short of the gross length.
        Assert.IsTrue(u.Net.length(Linear.mm) > 0 AndAlso u.Net.length(Linear.mm) < u.Gross.length(Linear.mm) - 100)
    End Sub

    <TestMethod> Public Sub VariableNameFallsBackToAllDesignCodes()
        NewPosition("ETAD", 1)
        Dim vEd = Services.GetService(Of IVarNameService)()("StaticLoad.VEd") ' no row for ETAD: the one for all codes
        ' Name and Index are joined with one space, so "V Ed" means the name is "V" and the index
        ' is "Ed".
        Assert.AreEqual("V Ed", vEd.Name & " " & vEd.Index)
    End Sub

    <TestMethod> Public Sub AnsweredRequestIsWrittenIntoThePosition()
        Dim asked As String = Nothing
        ' The handler records the request's ID and answers Yes; the cast to IRequest(Of
        ' YesNoRequest) has to hold for whatever request arrives here.
        Dim answer As IRequesting.RequestingEventHandler = Sub(s, e)
                                                               asked = e.Request.ID
                                                               CType(e.Request, IRequest(Of YesNoRequest)).Answer = YesNoRequest.Yes
                                                           End Sub
        AddHandler Services.GetService(Of IRequestService)().Requesting, answer
        Dim p As New HDBPosition
        p.Common.Product = EProduct.Pririra
        Services.GetService(Of IViewController)().Model = p
        p.Geometry.Column.a.Value(Linear.mm) = 2000 ' edited into a blade column: the calculation asks for a load increase
        ' The handler is removed only after the column edit, because the request is raised while
        ' the edit is processed.
        RemoveHandler Services.GetService(Of IRequestService)().Requesting, answer
        Assert.AreEqual("ContinuousPerimeterIsNotPossible", asked)
        ' Once Yes is answered, the load increase is written into the position, here as 35 %.
        Assert.AreEqual(35, p.Loads.StaticLoad.LoadIncreasePercent, 0.001)
    End Sub

    <TestMethod> Public Sub ProposedBarSpacingsKeepTheirDirections()
        Dim proposed As IRequestOption = Nothing
        ' Only the minimum-ρ options request is captured; any other request gets no answer from
        ' this handler.
        Dim answer As IRequesting.RequestingEventHandler = Sub(s, e) If e.Request.ID = "RhoDxDyOptionsRequestMinRoh" Then proposed = CType(e.Request, IOptionsRequest).Answer
        AddHandler Services.GetService(Of IRequestService)().Requesting, answer
        Dim p = NewPosition("ETAD", 1)
        p.Geometry.Slab.h.Value(Linear.cm) = 16
        p.Geometry.Slab.dm.Value(Linear.cm) = 12
        p.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.BarDistanceAndDiameter
        Dim bars = CType(p.Geometry.Slab.RhoProvider, BarDistanceAndDiameter)
        bars.DiameterY(Linear.mm) = 8 ' thinner y bars: the proposed y spacing differs from the x one
        p.Loads.StaticLoad.VEd.Value(Pointload.kN) = 500
        ' Starting the calculation is what raises the options request whose answer the asserts
        ' read.
        Services.GetService(Of ICalculationService)().Start()
        RemoveHandler Services.GetService(Of IRequestService)().Requesting, answer
        ' If that request never came, proposed is still Nothing and the test fails here; it also
        ' fails if both proposed spacings are equal.
        Assert.AreNotEqual(CDbl(proposed.Params("sx")), CDbl(proposed.Params("sy")))
        ' The proposed sx must land in BarDistanceX and sy in BarDistanceY, so the two directions
        ' are not swapped.
        Assert.AreEqual(CDbl(proposed.Params("sx")), bars.BarDistanceX(Linear.mm), 0.001)
        Assert.AreEqual(CDbl(proposed.Params("sy")), bars.BarDistanceY(Linear.mm), 0.001)
    End Sub

    <TestMethod> Public Sub SwitchToABladeColumnAsksNothingAndChangesNoPosition()
        Dim asked As New List(Of String)
        ' Every request ID is collected, so the assert can check that the blade-column request
        ' never came.
        Dim handler As IRequesting.RequestingEventHandler = Sub(s, e) asked.Add(e.Request.ID)
        AddHandler Services.GetService(Of IRequestService)().Requesting, handler
        Dim a = NewPosition("ETAA", 1)
        a.Common.Product = EProduct.Pririra
        a.Loads.StaticLoad.LoadIncreasePercent = 15
        ' Position a is calculated with its own 15 % load increase before the model is switched
        ' away from it.
        Services.GetService(Of ICalculationService)().Start()
        Dim b As New HDBPosition ' shown as it was entered: a blade column with its own load increase
        b.Common.Product = EProduct.Pririra
        b.Common.DesignCode = "ETA"
        b.Geometry.Column.a.Value(Linear.mm) = 0
        b.Loads.StaticLoad.LoadIncreasePercent = 10
        ' Making b the model must neither raise the blade-column request nor overwrite the 15 % of
        ' a or the 10 % of b.
        Services.GetService(Of IViewController)().Model = b
        RemoveHandler Services.GetService(Of IRequestService)().Requesting, handler
        CollectionAssert.DoesNotContain(asked, "ContinuousPerimeterIsNotPossible")
        Assert.AreEqual(15, a.Loads.StaticLoad.LoadIncreasePercent, 0.001)
        Assert.AreEqual(10, b.Loads.StaticLoad.LoadIncreasePercent, 0.001)
    End Sub
End Class
