' Sets up a test fixture that answers every yes/no request raised through the request service with
' Yes. The handler is subscribed before each test and removed after it, so one test's handler
' never carries over into the next.
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.TestWriter.Contracts
Imports SellaVia.Math.FE
Imports SellaVia.Math.Physics
Imports SellaVia.Data
Imports Pririra.Calculation.ETA
Imports Pririra.Contracts
Imports Microsoft.VisualStudio.TestTools.UnitTesting

<TestClass()>
Partial Public Class UnitTest_GHZ_Brack_BKSi

    ''' <summary>
    ''' Each of these three services is resolved from the application service locator when the test
    ''' instance is created.
    ''' </summary>
    Private ViewController As IViewController = CType(ApplicationServices.GetInstance().GetService(GetType(IViewController)), IViewController)
    Private Calculation As ICalculationService = CType(ApplicationServices.GetInstance().GetService(GetType(ICalculationService)), ICalculationService)
    Private Request As IRequestService = CType(ApplicationServices.GetInstance().GetService(GetType(IRequestService)), IRequestService)

#Region "Initialize and Cleanup"
    <TestInitialize()> Public Sub TestInitialize()
        ' Request must also implement IRequesting, or this cast throws.
        AddHandler CType(Request, IRequesting).Requesting, AddressOf calculation_Requesting
    End Sub
    <TestCleanup()> Public Sub TestCleanup()
        ' Removing the handler keeps subscriptions from stacking up if the request service
        ' outlives this test instance.
        RemoveHandler CType(Request, IRequesting).Requesting, AddressOf calculation_Requesting
    End Sub

    Protected Sub calculation_Requesting(ByVal sender As Object, ByVal e As RequestEventArgs)
        ' Requests of other kinds are left unanswered.
        If (TypeOf e.Request Is IRequest(Of YesNoRequest)) Then
            CType(e.Request, IRequest(Of YesNoRequest)).Answer = YesNoRequest.Yes
        End If
    End Sub
#End Region

End Class
