' Holds the perimeter list, finds perimeters by ID and hands out a perimeter calculation from its
' own factory. When loading finishes, the application service container is stored and the service
' subscribes to the calculation service's Cleared event. That event empties the list but keeps the
' "ucrit" perimeter, and Dispose later unsubscribes through the same stored container. Refresh
' changes no data and only raises PropertyChanged.
Imports ProFi.Contracts
Imports System.Collections.Generic
Imports System.Linq

Public Class PerimeterService
    Implements IPerimeterRefreshService, IRefresh
    Implements System.IDisposable

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements IPerimeterService.PropertyChanged

    ''' <summary>
    ''' PerimeterList returns this instance itself, so callers and this class share one list.
    ''' </summary>
    Private m_PerimeterList As New List(Of IPerimeter)
    Private m_PerimeterCalculationFactory As New PerimeterCalculationFactory()
    Private m_serviceContainer As IApplicationService

    Private disposedValue As Boolean = False


    Public ReadOnly Property Name As String Implements IService.Name
        Get
            Return Me.GetType().Name
        End Get
    End Property

    Public ReadOnly Property PerimeterList As List(Of IPerimeter) Implements IPerimeterService.PerimeterList
        Get
            Return m_PerimeterList
        End Get
    End Property

    ''' <summary>
    ''' Linear scan where the first matching ID wins if IDs repeat, and Nothing is returned when
    ''' none matches.
    ''' </summary>
    Default Public ReadOnly Property Item(id As String) As IPerimeter Implements IPerimeterService.Item
        Get
            For i = 0 To m_PerimeterList.Count - 1
                If (m_PerimeterList(i).ID = id) Then
                    Return m_PerimeterList(i)
                End If
            Next
            Return Nothing
        End Get

    End Property

    ''' <summary>
    ''' Only OnApplicationServiceLoadFinished sets this, so it is Nothing until loading has
    ''' finished.
    ''' </summary>
    Public Property ServiceContainer As IApplicationService
        <DebuggerStepThrough()>
        Get
            Return Me.m_serviceContainer
        End Get
        Friend Set
            Me.m_serviceContainer = value
        End Set
    End Property

    ''' <summary>
    ''' Unsubscribes only on the first explicit dispose, and only if the container arrived. The flag
    ''' is set either way, so later calls do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If disposedValue = False Then
            If disposing AndAlso Me.ServiceContainer IsNot Nothing Then
                RemoveHandler Me.ServiceContainer.GetService(Of ICalculationService)().Cleared, AddressOf Calculation_Cleared
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie den bereinigten Code in die Dispose (disposing, Boolean)-Methode ein.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The handler subscribed here is the one Dispose detaches, so GetService must yield the same
    ''' calculation service both times.
    ''' </summary>
    Private Sub OnApplicationServiceLoadFinished(sender As IApplicationService) Implements IService.OnApplicationServiceLoadFinished
        Me.ServiceContainer = sender
        AddHandler sender.GetService(Of ICalculationService)().Cleared, AddressOf Calculation_Cleared
    End Sub

    ''' <summary>
    ''' Listeners get the property name "Refresh" and must reload data themselves.
    ''' </summary>
    Public Sub Refresh() Implements IPerimeterRefreshService.Refresh, IRefresh.Refresh
        OnPropertyChanged("Refresh")
    End Sub

    ''' <summary>
    ''' Example: [a, ucrit, b] becomes [ucrit]. With no "ucrit" the list ends empty, and with
    ''' duplicates only the first is kept.
    ''' </summary>
    Public Sub Clear() Implements IPerimeterRefreshService.Clear
        'Umfangsliste leeren aber ucrit nicht löschen:
        Dim ucritPerimeter As IPerimeter = Nothing
        For i = 0 To m_PerimeterList.Count - 1
            If (m_PerimeterList(i).ID = "ucrit") Then
                ucritPerimeter = m_PerimeterList(i)
                Exit For
            End If
        Next

        ' Clears in place, so references obtained from PerimeterList see the change.
        m_PerimeterList.Clear()

        If ucritPerimeter IsNot Nothing Then
            m_PerimeterList.Add(ucritPerimeter)
        End If
    End Sub

    ''' <summary>
    ''' Asks the factory on every get with the current container, which may still be Nothing before
    ''' loading finishes.
    ''' </summary>
    Public ReadOnly Property PerimeterCalculation As IPerimeterCalculation Implements IPerimeterService.PerimeterCalculation
        Get
            Dim calculationSutertraeger = m_PerimeterCalculationFactory.GetPerimeterCalculation(ServiceContainer)
            Return calculationSutertraeger
        End Get
    End Property

    Protected Sub OnPropertyChanged(ByVal propertyName As String)

        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))

    End Sub

    ''' <summary>
    ''' Runs whenever the calculation service raises Cleared.
    ''' </summary>
    Private Sub Calculation_Cleared(sender As Object, e As System.EventArgs)
        Me.Clear()
    End Sub

End Class
