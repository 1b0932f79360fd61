' Holds the 2D graphic's on/off display options plus four transformation callbacks. The
' constructor seeds each flag through GetValue from the GraphicOptions section, passing True for
' plan and cut and False for the rest. It writes the backing fields directly, so no
' PropertyChanged is raised during construction. Each setter raises PropertyChanged only when the
' value really changes, so bound views redraw once per change. The Action properties hold whatever
' delegates other code assigns; they are Nothing until then, so callers must check before
' invoking.
Imports System.ComponentModel
Imports SellaVia.Setting
Imports ProFi.Contracts

Public Class HDB2DGraphicController
    Implements INotifyPropertyChanged
    Implements IHDB2DGraphicController

    Public Event PropertyChanged(obj As Object, info As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Public Sub New()
        ' Backing fields are declared below the constructor, but VB initializes them before the
        ' constructor body, so these assignments stick.
        _PlanVisibility = GetValue("GraphicOptions", "PlanVisibility", True)
        _CutVisibility = GetValue("GraphicOptions", "CutVisibility", True)
        _PerimeterVisibility = GetValue("GraphicOptions", "PerimeterVisibility", False)
        _CircleRingVisibility = GetValue("GraphicOptions", "CircleRingVisibility", False)
        _BondReinforcementVisibility = GetValue("GraphicOptions", "BondReinforcementVisibility", False)
        _ReinforcementGridVisibility = GetValue("GraphicOptions", "ReinforcementGridVisibility", False)
    End Sub

    Private _PlanVisibility As Boolean
    ''' <summary>
    ''' Plan, cut and reinforcement grid visibility are public here but are not members of
    ''' IHDB2DGraphicController, so they are reachable only through this class.
    ''' </summary>
    Public Property PlanVisibility As Boolean
        Get
            Return _PlanVisibility
        End Get
        Set(value As Boolean)
            ' Comparing first suppresses events when a binding writes back an unchanged value.
            If _PlanVisibility <> value Then
                _PlanVisibility = value
                OnPropertyChanged("PlanVisibility")
            End If
        End Set
    End Property

    Private _CutVisibility As Boolean
    Public Property CutVisibility As Boolean
        Get
            Return _CutVisibility
        End Get
        Set(value As Boolean)
            If _CutVisibility <> value Then
                _CutVisibility = value
                OnPropertyChanged("CutVisibility")
            End If
        End Set
    End Property

    Private _ReinforcementGridVisibility As Boolean
    Public Property ReinforcementGridVisibility As Boolean
        Get
            Return _ReinforcementGridVisibility
        End Get
        Set(value As Boolean)
            If _ReinforcementGridVisibility <> value Then
                _ReinforcementGridVisibility = value
                OnPropertyChanged("ReinforcementGridVisibility")
            End If
        End Set
    End Property

    Private _PerimeterVisibility As Boolean
    Public Property PerimeterVisibility As Boolean Implements IHDB2DGraphicController.PerimeterVisibility
        Get
            Return _PerimeterVisibility
        End Get
        Set(value As Boolean)
            If _PerimeterVisibility <> value Then
                _PerimeterVisibility = value
                OnPropertyChanged("PerimeterVisibility")
            End If
        End Set
    End Property

    Private _CircleRingVisibility As Boolean
    Public Property CircleRingVisibility As Boolean Implements IHDB2DGraphicController.CircleRingVisibility
        Get
            Return _CircleRingVisibility
        End Get
        Set(value As Boolean)
            If _CircleRingVisibility <> value Then
                _CircleRingVisibility = value
                OnPropertyChanged("CircleRingVisibility")
            End If
        End Set
    End Property

    Private _BondReinforcementVisibility As Boolean
    Public Property BondReinforcementVisibility As Boolean Implements IHDB2DGraphicController.BondReinforcementVisibility
        Get
            Return _BondReinforcementVisibility
        End Get
        Set(value As Boolean)
            If _BondReinforcementVisibility <> value Then
                _BondReinforcementVisibility = value
                OnPropertyChanged("BondReinforcementVisibility")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Plain slots with no logic; setting one raises no event.
    ''' </summary>
    Public Property MirrorOn_X_Axis As System.Action Implements IHDB2DGraphicController.MirrorOn_X_Axis
    Public Property MirrorOn_Y_Axis As System.Action Implements IHDB2DGraphicController.MirrorOn_Y_Axis
    ''' <summary>
    ''' The Double argument is handed unchanged to whichever delegate is assigned.
    ''' </summary>
    Public Property Rotation As System.Action(Of Double) Implements IHDB2DGraphicController.Rotation
    Public Property SetBaseTransformation As System.Action Implements IHDB2DGraphicController.SetBaseTransformation

    ''' <summary>
    ''' The info string must match the property name exactly, because listeners compare it to decide
    ''' what to refresh.
    ''' </summary>
    Protected Sub OnPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub
End Class
