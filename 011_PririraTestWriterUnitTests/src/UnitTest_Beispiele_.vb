' Gives every test in this class a shared setup that resolves view, calculation and request
' services from the application service locator. While each test runs, any yes/no request raised
' by the request service is answered Yes automatically. The handler is attached before each test
' and detached after it.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports ProFi.Contracts
Imports Pririra.Calculation.ETA
Imports SellaVia.Math
Imports SellaVia.TestWriter.Contracts

<TestClass()> Partial Public Class UnitTest_Beispiele_für_geteilten_Rundschnitt_mit_Fuge_senkrecht_zu_FDB

    Private ViewController As IViewController = CType(ApplicationServices.GetInstance().GetService(GetType(IViewController)), IViewController)
    Private Calculation As ICalculationService = CType(ApplicationServices.GetInstance().GetService(GetType(ICalculationService)), ICalculationService)
    Private Request As IRequestService = CType(ApplicationServices.GetInstance().GetService(GetType(IRequestService)), IRequestService)

#Region "TestInitialize / Cleanup"

    <TestInitialize()>
    Public Sub TestInitialize()
        ' The handler is attached per test and removed in TestCleanup, so handlers do not pile up
        ' across tests on the shared request service.
        AddHandler CType(Me.Request, IRequesting).Requesting, AddressOf calculation_Requesting
    End Sub

    <TestCleanupAttribute()> _
    Public Sub TestCleanup()
        RemoveHandler CType(Me.Request, IRequesting).Requesting, AddressOf calculation_Requesting
    End Sub

    Protected Sub calculation_Requesting(sender As Object, e As ProFi.Contracts.RequestEventArgs)
        ' Only yes/no requests get an answer here; every other request type passes through
        ' untouched.
        If TypeOf e.Request Is IRequest(Of YesNoRequest) Then
            CType(e.Request, IRequest(Of YesNoRequest)).Answer = YesNoRequest.Yes
        End If
    End Sub
#End Region
End Class
