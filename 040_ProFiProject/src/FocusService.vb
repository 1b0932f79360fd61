' Tracks which object and property currently hold focus and reports changes as GotFocus and
' LostFocus events. Focus and UnFocus record or clear the current target before raising the event.
' Once the application service finishes loading, the service subscribes to the view controller's
' PropertyChanged. A new model then clears the per-object table. A unit case change re-raises
' GotFocus for the remembered target, so listeners see it again under the new units.
Option Explicit On
Option Strict On

#Region " Imports "

Imports ProFi.Contracts
Imports SellaVia.Common

#End Region


Friend Class FocusService : Implements ProFi.Contracts.IFocusService

#Region " Private Fields "
    ''' <summary>
    ''' An empty string means nothing is focused; OnPropertyChanged checks this before re-raising.
    ''' </summary>
    Private m_FocusedElement As String = String.Empty
    Private m_obj As Object = Nothing
    Private m_viewController As Contracts.IViewController = Nothing
#End Region

#Region " Events "


    Public Event GotFocus(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Implements Contracts.IFocusService.GotFocus

    Public Event LostFocus(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Implements Contracts.IFocusService.LostFocus

#End Region

#Region " Constructor "

    Public Sub New()
        Values = New Dictionary(Of Object, Dictionary(Of String, Boolean))
    End Sub

#End Region

#Region " Properties "


    Public ReadOnly Property Name As String Implements SellaVia.Common.IService.Name
        Get
            Return Me.GetType().FullName
        End Get
    End Property


    ''' <summary>
    ''' Gets or sets the Values.
    ''' </summary>
    ''' <value>
    ''' The Values.
    ''' </value>
    Private Property Values As Dictionary(Of Object, Dictionary(Of String, Boolean))

    ''' <summary>
    ''' Gets or sets the ViewController.
    ''' </summary>
    ''' <value>
    ''' The ViewController.
    ''' </value>
    Private Property ViewController As Contracts.IViewController
        Get
            Return m_viewController
        End Get
        Set(value As Contracts.IViewController)
            ' Comparing with the current controller prevents a double subscription. The old
            ' handler is removed before the swap, so a replaced controller no longer calls back.
            ' Setting Nothing, as Dispose does, only unsubscribes.
            If value IsNot Me.ViewController Then
                If Me.ViewController IsNot Nothing Then
                    RemoveHandler Me.ViewController.PropertyChanged, AddressOf OnPropertyChanged
                End If
                m_viewController = value
                If Me.ViewController IsNot Nothing Then
                    AddHandler Me.ViewController.PropertyChanged, AddressOf OnPropertyChanged
                End If
            End If
        End Set
    End Property
#End Region
#Region " Events Subs "

    ''' <summary>
    ''' Equality rests on the full type name, so any two IService instances of this same type
    ''' compare equal, consistent with GetHashCode.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim other As Contracts.IService = TryCast(obj, Contracts.IService)
        Return other IsNot Nothing AndAlso String.Equals(Me.Name, other.Name)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.Name.GetHashCode()
    End Function

    Public Sub Dispose() Implements IFocusService.Dispose
        Me.ViewController = Nothing
    End Sub

    Public Sub OnApplicationServiceLoadFinished(sender As Contracts.IApplicationService) Implements Contracts.IService.OnApplicationServiceLoadFinished

        Me.ViewController = sender.GetService(Of Contracts.IViewController)()

    End Sub

    Public Function Focus(obj As Object, propertyName As String) As Boolean Implements IFocusService.Focus

        ' Focus always reports True, whatever the listeners do.
        Dim Result As Boolean = True

        Call fireGotFocusEvent(obj, propertyName)

        Return Result
    End Function

    Public Function UnFocus(obj As Object, propertyName As String) As Boolean Implements IFocusService.UnFocus
        Dim Result As Boolean = True

        Call fireLostFocusEvent(obj, propertyName)

        Return Result
    End Function

#End Region

#Region " Others "

    Private Sub OnPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)


        Select Case e.PropertyName

            Case "IModel"
                Values.Clear()

            Case "Common.UnitCase"
                If Not String.IsNullOrEmpty(m_FocusedElement) Then
                    Call refireGotFocusLater()
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Apart from OnPropertyChanged, so that only this needs WPF's dispatcher.
    ''' </summary>
    Private Sub refireGotFocusLater()
        ' BeginInvoke queues the call on the WPF dispatcher, returns at once, and needs a running
        ' WPF application. The lambda reads the fields when it runs, not when it is queued. An
        ' UnFocus in between therefore makes it raise GotFocus with Nothing and an empty name.
        System.Windows.Application.Current.Dispatcher.BeginInvoke(
        New Action(Sub()
                       Call fireGotFocusEvent(m_obj, m_FocusedElement)
                   End Sub))
    End Sub

    Private Sub fireGotFocusEvent(obj As Object, propertyName As String)

        ' State is stored before raising, so handlers that call back into the service already see
        ' the new target.
        m_FocusedElement = propertyName
        m_obj = obj

        RaiseEvent GotFocus(obj, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub

    Private Sub fireLostFocusEvent(obj As Object, propertyName As String)
        m_FocusedElement = String.Empty
        m_obj = Nothing

        RaiseEvent LostFocus(obj, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub

#End Region

End Class
