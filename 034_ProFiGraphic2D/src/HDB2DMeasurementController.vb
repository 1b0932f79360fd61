' Holds the linear unit for 2D graphic values as one shared instance, kept in step with the
' application's main linear unit. The constructor subscribes to AppMeasureUnit and adopts its
' MainLinearUnit. Later changes arrive through AppMeasureUnit_PropertyChanged, which goes through
' the LinearUnit setter so this class's own PropertyChanged fires too. The edit controller reads
' LinearUnit at each Init.
Imports System.ComponentModel
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Project

Public Class HDB2DMeasurementController
    Implements INotifyPropertyChanged
    Implements IGraphic2DMeasurementController

#Region " Event"
    Public Event PropertyChanged(obj As Object, info As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

#End Region

    ''' <summary>
    ''' Initialized before the constructor body; if the service is Nothing, the unit stays metres
    ''' and no subscription is made.
    ''' </summary>
    Private _AppMeasureUnit As AppMeasureUnit = project.ApplicationServices.GetInstance.GetService(Of AppMeasureUnit)()
    Private _LinearUnit As MeasurementUnit(Of Linear) = Linear.m
    Private _default As Boolean = True

#Region "Singleton"
    Private Shared loc2DMeasurementController As HDB2DMeasurementController
    Private Shared locMutex As New System.Threading.Mutex

    Public Sub New()

        If _AppMeasureUnit IsNot Nothing Then
            ' The event subscription makes AppMeasureUnit hold a reference to this instance for as
            ' long as it lives.
            AddHandler _AppMeasureUnit.PropertyChanged, AddressOf AppMeasureUnit_PropertyChanged
            Dim locSettingDbUnit As String = String.Empty
            If locSettingDbUnit.Length = 0 Then
                _default = True
                _LinearUnit = _AppMeasureUnit.MainLinearUnit
            Else
                _default = False
                Dim locUnits As MeasurementUnit(Of Linear)() = MeasurementUnit(Of Linear).GetUnits
                For i As Integer = 0 To locUnits.GetUpperBound(0)
                    If locUnits(i).Symbol.Equals(locSettingDbUnit) Then
                        _LinearUnit = locUnits(i)
                        Exit Sub
                    End If
                Next
                _LinearUnit = _AppMeasureUnit.MainLinearUnit
            End If
        End If
    End Sub

    Public Shared Function GetInstance() As HDB2DMeasurementController
        ' The same locking pattern as the edit controller: only the first caller creates the
        ' instance.
        locMutex.WaitOne()
        Try
            If loc2DMeasurementController Is Nothing Then
                loc2DMeasurementController = New HDB2DMeasurementController()
            End If
        Finally
            locMutex.ReleaseMutex()
        End Try
        Return loc2DMeasurementController
    End Function

#End Region

    Public Property LinearUnit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear) Implements ProFi.Contracts.IGraphic2DMeasurementController.LinearUnit
        Get
            Return _LinearUnit
        End Get
        Set(value As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear))
            ' Compares by reference, so only a different unit object raises LinearUnit.
            If _LinearUnit IsNot value Then
                _LinearUnit = value
                OnPropertyChanged("LinearUnit")
            End If
        End Set
    End Property

    Protected Sub OnPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub

    Private Sub AppMeasureUnit_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        ' Only MainLinearUnit is followed; other AppMeasureUnit changes leave the graphic unit
        ' unchanged.
        Select Case e.PropertyName
            Case "MainLinearUnit"
                LinearUnit = _AppMeasureUnit.MainLinearUnit
        End Select

    End Sub

End Class
