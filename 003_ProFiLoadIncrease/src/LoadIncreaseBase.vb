Imports System.ComponentModel
Imports ProFi.Contracts
Imports ProFi.Project

''' <summary>
''' Base of the load increase providers. A provider is a view of the view controller: while
''' Enabled it recalculates on model changes, and Refresh recalculates as if the model was new.
''' </summary>
Public MustInherit Class LoadIncreaseBase
    Implements ILoadIncreaseProvider, SellaVia.Common.IView, IRefresh, INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected position As HDBPosition = Nothing
    Protected viewController As IViewController = ApplicationServices.GetInstance().GetService(Of IViewController)()
    Protected eps As Double = 0.000001
    Protected m_BETA As Double
    Protected m_LoadIncrease As Double

    Public Property Enabled As Boolean Implements ILoadIncreaseProvider.Enabled

    ''' <summary>
    ''' β is stored as the position's load increase in percent, β = 1 + LoadIncreasePercent / 100.
    ''' </summary>
    Protected Overridable WriteOnly Property Beta As Double
        Set(value As Double)
            If System.Math.Abs(m_LoadIncrease - value) > eps Then
                m_LoadIncrease = value
                Me.position.Loads.StaticLoad.LoadIncreasePercent = (value - 1) * 100
                OnPropertyChanged("Beta")
            End If
        End Set
    End Property

    Public Sub Refresh() Implements IRefresh.Refresh
        ModelPropertyChanged(Me, New PropertyChangedEventArgs("IModel"))
    End Sub

    Private Sub IView_ModelPropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements SellaVia.Common.IView.ModelPropertyChanged
        If Enabled Then ModelPropertyChanged(sender, e)
    End Sub

    Protected Overridable Sub ModelPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        If e.PropertyName = "IModel" Then position = viewController.Model
    End Sub

    Protected Sub OnPropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

End Class
