' Sets up a common fixture for these tests. Before each test it gets the view controller,
' calculation, validation and request services from the application service locator, and
' subscribes a handler to the request service's Requesting event. It also loads preset answers.
' The handler answers yes/no prompts by looking up their ID and answers option prompts by matching
' an option ID to OptionAnswer, so tests run without user input. Cleanup unsubscribes the handler
' and resets a program flag.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project

<TestClass()> _
Partial Public Class ETA_I_2015_02_11

#Region ""

    Private ViewController As IViewController
    Private Calculation As ICalculationService
    Private ValidationService As IValidationService
    ''' <summary>
    ''' Set for every incoming request, including ones that get no answer.
    ''' </summary>
    Private RequestingID As String
    ''' <summary>
    ''' Request ID to automatic answer. A yes/no request whose ID is absent keeps its answer
    ''' unchanged.
    ''' </summary>
    Private YesNoAnswers As New Dictionary(Of String, YesNoRequest)
    ''' <summary>
    ''' Option ID to pick for option requests. Initialization sets it to "Cancel".
    ''' </summary>
    Private OptionAnswer As String = String.Empty

#End Region

#Region "Test Context"

    Private testContextInstance As TestContext
    Private _Request As IRequestService
    Public Property Request() As IRequestService
        Get
            Return _Request
        End Get
        Set(ByVal value As IRequestService)
            _Request = value
        End Set
    End Property

    '''<summary>
    '''Gets or sets the test context which provides
    '''information about and functionality for the current test run.
    '''</summary>
    Public Property TestContext() As TestContext
        Get
            Return testContextInstance
        End Get
        Set(ByVal value As TestContext)
            testContextInstance = value
        End Set
    End Property

#End Region

#Region ""

    '''<summary>
    '''Use MyTestInitialize to run code before running each test
    '''</summary>
    <TestInitialize()> _
    Public Sub MyTestInitialize()

        ViewController = DirectCast(ApplicationServices.GetInstance.GetService(GetType(IViewController)), IViewController)
        Calculation = DirectCast(ApplicationServices.GetInstance.GetService(GetType(ICalculationService)), ICalculationService)
        ValidationService = DirectCast(ApplicationServices.GetInstance.GetService(GetType(IValidationService)), IValidationService)
        Request = DirectCast(ApplicationServices.GetInstance.GetService(GetType(IRequestService)), IRequestService)
        AddHandler Request.Requesting, AddressOf calculation_Requesting
        ' Clearing first keeps Add from throwing on a key that is already present.
        YesNoAnswers.Clear()
        YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes)
        YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes)
        YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes)
        YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes)
        OptionAnswer = "Cancel"
        ViewController.Refresh()

    End Sub

    '''<summary>
    '''Use MyTestCleanup to run code after each test has run
    '''</summary>
    <TestCleanup()> _
    Public Sub MyTestCleanup()
        ProgramProperties.UseOldBoundProofData = False
        ' Pairs with the AddHandler in initialization, so the handler does not stay attached to
        ' the service instance after the test.
        RemoveHandler Request.Requesting, AddressOf calculation_Requesting

    End Sub

    Private Sub calculation_Requesting(ByVal sender As Object, ByVal e As RequestEventArgs)
        RequestingID = e.Request.ID
        If TypeOf e.Request Is IRequest(Of YesNoRequest) Then
            If YesNoAnswers.ContainsKey(e.Request.ID) Then
                DirectCast(e.Request, IRequest(Of YesNoRequest)).Answer = YesNoAnswers.Item(e.Request.ID)
            End If
        ElseIf TypeOf e.Request Is IOptionsRequest Then
            Dim irequest = DirectCast(e.Request, IOptionsRequest)
            ' The first option whose ID equals OptionAnswer becomes the answer, and the loop
            ' stops. If nothing matches, no answer is set.
            For i As Integer = 0 To irequest.Options.Count - 1
                If irequest.Options.Item(i).ID = OptionAnswer Then
                    DirectCast(irequest, IRequest(Of IRequestOption)).Answer = irequest.Options.Item(i)
                    Exit Sub
                End If
            Next
        End If
    End Sub

#End Region

End Class
