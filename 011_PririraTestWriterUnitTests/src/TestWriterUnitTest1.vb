' Holds the test state shared by the partial class. Before each test the services are resolved
' from ApplicationServices and a handler is attached to the request service; after each test the
' handler is detached. During a calculation the handler answers yes/no prompts from a dictionary
' keyed by request ID, and option prompts with the option whose ID equals OptionAnswer. Prompts
' with no match are left unanswered.
Option Strict On
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Project
Imports SellaVia.Common
Imports ProFi.Contracts
Imports SellaVia.Data.Paths


<TestClass()> Partial Public Class TestWriterUnitTest1

    Dim ViewController As ProFi.Contracts.IViewController
    Dim Calculation As ICalculationService
    Dim ValidationService As IValidationService
    Private RequestingID As String
    Private YesNoAnswers As New Dictionary(Of String, YesNoRequest)
    Private OptionAnswer As String = String.Empty
    Public Property Request As IRequestService


    Private testContextInstance As TestContext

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


    <TestInitialize()> Public Sub MyTestInitialize()
        Me.ViewController = CType(ApplicationServices.GetInstance.GetService(GetType(ProFi.Contracts.IViewController)), ProFi.Contracts.IViewController)
        Me.Calculation = CType(ApplicationServices.GetInstance.GetService(GetType(ICalculationService)), ICalculationService)
        ValidationService = CType(ApplicationServices.GetInstance.GetService(GetType(IValidationService)), IValidationService)
        Me.Request = CType(ApplicationServices.GetInstance.GetService(GetType(IRequestService)), IRequestService)
        ' The handler is attached before any test body calls Calculation.Start, so prompts raised
        ' during the calculation reach it.
        AddHandler Me.Request.Requesting, AddressOf calculation_Requesting
        'Default Settings for Bemessung
        YesNoAnswers.Clear()
        YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes)
        YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes)
        YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes)
        YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes)
        ' Option prompts are answered with the option whose ID is Cancel, if one exists.
        OptionAnswer = "Cancel"
        ViewController.Refresh()
    End Sub

    <TestCleanup()> Public Sub MyTestCleanup()
        ' This mirrors the AddHandler above, so a reused request service does not accumulate one
        ' subscription per test.
        RemoveHandler Request.Requesting, AddressOf calculation_Requesting
    End Sub

    ''' <summary>
    ''' Manages the Requested Questions
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub calculation_Requesting(ByVal sender As Object, ByVal e As RequestEventArgs)

        Me.RequestingID = e.Request.ID

        ' Yes/no requests return here whether or not an answer was found, so they never reach the
        ' options branch.
        If TypeOf e.Request Is IRequest(Of YesNoRequest) Then
            If YesNoAnswers.ContainsKey(e.Request.ID) Then
                CType(e.Request, IRequest(Of YesNoRequest)).Answer = YesNoAnswers(e.Request.ID)
            End If
            Exit Sub
        End If

        If TypeOf e.Request Is IOptionsRequest Then
            Dim request_option As IOptionsRequest = CType(e.Request, IOptionsRequest)
            ' Only the first option with a matching ID is taken.
            For i As Integer = 0 To request_option.Options.Count - 1
                If request_option.Options(i).ID = OptionAnswer Then
                    request_option.Answer = request_option.Options(i)
                    Exit For
                End If
            Next
        End If


    End Sub


End Class
