' Chooses which load increase provider is active for the current position and keeps at most one
' provider attached to the view controller and enabled. Control enters through
' OnApplicationServiceLoadFinished, which sets ViewController; this registers the service and
' takes the controller's model as position. Later notifications for the model itself, the design
' code, the unit case or the perimeter inner options rerun the selection. The new provider is
' looked up in LoadIncreaseProviderPool by unit case, design code and inner option, refreshed, and
' then swapped in through LoadIncrease_Provider, which raises PropertyChanged. Dispose clears
' ViewController to detach everything.
Imports System.ComponentModel
Imports ProFi.Contracts
Imports ProFi.Project
Imports ProFi.Project.Loads
Imports ProFi.Contracts.EN1991_1_1
Imports SellaVia.Measurement
Imports SellaVia.Common

Public Class LoadIncreaseService
    Implements ILoadIncreaseService, IView

    Public Event PropertyChanged As PropertyChangedEventHandler
    Private m_viewController As ProFi.Contracts.IViewController = Nothing
    Protected position As HDBPosition = Nothing
    ''' <summary>
    ''' The provider this service has attached and enabled, or Nothing when none applies.
    ''' </summary>
    Private currentLoadIncreaseProvider As LoadIncreaseBase = Nothing


    Public ReadOnly Property Name As String Implements ProFi.Contracts.IService.Name
        Get
            Return Me.GetType.Name
        End Get
    End Property

    Public ReadOnly Property LoadIncreaseProvider As ILoadIncreaseProvider Implements ILoadIncreaseService.LoadIncreaseProvider
        Get
            Return Me.currentLoadIncreaseProvider
        End Get
    End Property

    ''' <summary>
    ''' Assigning the same instance does nothing and raises no event. Otherwise the old provider is
    ''' detached and disabled before the new one is attached and enabled, and listeners get
    ''' "LoadIncreaseProvider" even when the new value is Nothing.
    ''' </summary>
    Private WriteOnly Property LoadIncrease_Provider As ILoadIncreaseProvider
        Set(value As ILoadIncreaseProvider)
            If value IsNot Me.currentLoadIncreaseProvider Then '#1
                If Me.currentLoadIncreaseProvider IsNot Nothing Then
                    Me.m_viewController.Detach(Me.currentLoadIncreaseProvider)
                    Me.currentLoadIncreaseProvider.Enabled = False
                End If ' #2
                Me.currentLoadIncreaseProvider = value
                If Me.currentLoadIncreaseProvider IsNot Nothing Then
                    Me.m_viewController.Attach(Me.currentLoadIncreaseProvider)
                    Me.currentLoadIncreaseProvider.Enabled = True
                End If ' #3
                Me.OnPropertyChanged("LoadIncreaseProvider")
            End If ' #1
        End Set
    End Property


    Private Property ViewController As ProFi.Contracts.IViewController
        <DebuggerStepThrough()>
        Get
            Return Me.m_viewController
        End Get

        Set(value As ProFi.Contracts.IViewController)
            ' Detach this service and its provider from the old controller before storing the
            ' new one, so neither is registered with two controllers.
            If Me.ViewController IsNot Nothing Then
                If Me.currentLoadIncreaseProvider IsNot Nothing Then
                    Me.ViewController.Detach(Me.currentLoadIncreaseProvider)
                End If
                Me.ViewController.Detach(Me)    '  #### (2) Abmeldung des Dienstes vom HDBViewcontroller
            End If
            Me.m_viewController = value
            '   #### (2) Anmeldung des Dienstes beim HDBViewcontroller
            If Me.ViewController IsNot Nothing Then
                Me.ViewController.Attach(Me)          ' Anmelden des Dienstes (2)
                ' position follows the new controller's model and the provider moves along.
                ' When the controller is set to Nothing, position keeps its previous value and
                ' the provider is disabled and dropped.
                Me.position = Me.m_viewController.Model
                If Me.currentLoadIncreaseProvider IsNot Nothing Then
                    Me.ViewController.Attach(Me.currentLoadIncreaseProvider)
                End If
            ElseIf Me.currentLoadIncreaseProvider IsNot Nothing Then
                Me.currentLoadIncreaseProvider.Enabled = False
                Me.currentLoadIncreaseProvider = Nothing
                Me.OnPropertyChanged("LoadIncreaseProvider")
            End If
        End Set
    End Property

    Private disposedValue As Boolean = False        ' Dient zur Erkennung redundanter Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' A repeated Dispose call finds disposedValue set and does nothing. Clearing
        ' ViewController runs the detach logic in its setter.
        If Not Me.disposedValue Then
            If disposing Then
                ' Remove View from Viewcontroller
                Me.ViewController = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Dieser Code wurde von Visual Basic hinzugefügt, um das Dispose-Modell richtig zu implementieren.
    Public Sub Dispose() Implements ProFi.Contracts.IService.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(ByVal disposing As Boolean) weiter oben ein.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Fetches the controller from the application service. Assigning it through the property
    ''' attaches this service and any current provider.
    ''' </summary>
    Private Sub OnApplicationServiceLoadFinished(sender As IApplicationService) Implements ProFi.Contracts.IService.OnApplicationServiceLoadFinished
        Me.ViewController = sender.GetService(Of ProFi.Contracts.IViewController)

    End Sub


    ''' <summary>
    ''' The three triggers correspond to the three lookup keys used by
    ''' SetCurrentLoadIncreaseProvider. Any other property name, such as a span or load change, is
    ''' ignored here.
    ''' </summary>
    Public Sub ModelPropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements IView.ModelPropertyChanged

        Select Case e.PropertyName
            Case "IModel"
                Me.position = Me.m_viewController.Model
                Me.SetCurrentLoadIncreaseProvider()
            Case "Common.DesignCode", "Common.UnitCase"
                Me.SetCurrentLoadIncreaseProvider()
            Case Else
                If e.PropertyName.Contains("InnerOptions") Then
                    Me.SetCurrentLoadIncreaseProvider()
                End If ' #1
        End Select

    End Sub

    ''' <summary>
    ''' Requires position to be set. With no perimeter option the provider is cleared. Otherwise,
    ''' the allowed inner option whose integer value equals InnerOptions supplies the third lookup
    ''' key through its ToString text. If none matches, the current provider is left unchanged.
    ''' </summary>
    Private Sub SetCurrentLoadIncreaseProvider()

        Dim perimeterOption As IPerimeterOption = Me.position.Loads.StaticLoad.CalcOptions.GetCalcOption(Of IPerimeterOption)()
        Dim loadIncreaseProvider As ILoadIncreaseProvider = Nothing

        If perimeterOption Is Nothing Then
            Me.LoadIncrease_Provider = Nothing
        Else
            ' For example, InnerOptions = 2 with allowed options of values 0 and 2 selects the
            ' second entry, and the loop stops at the first match.
            For i As Integer = 0 To perimeterOption.AllowInnerPerimeterOptions.Count - 1
                If perimeterOption.InnerOptions = CInt(perimeterOption.AllowInnerPerimeterOptions(i)) Then             ' #1
                    ' A Nothing result from the pool still replaces the current provider below. A
                    ' found provider must implement IRefresh, because DirectCast throws otherwise,
                    ' and it is refreshed before it is attached.
                    loadIncreaseProvider = LoadIncreaseProviderPool.GetLoadIncreaseProvider(Me.position.Common.UnitCase.ToString, Me.position.Common.DesignCode, perimeterOption.AllowInnerPerimeterOptions(i).ToString())
                    If loadIncreaseProvider IsNot Nothing Then
                        DirectCast(loadIncreaseProvider, IRefresh).Refresh()
                    End If ' #3

                    Me.LoadIncrease_Provider = loadIncreaseProvider
                    Exit For
                End If ' #1
            Next
        End If
    End Sub

    Protected Sub OnPropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

End Class
