' Grid service with an options dialog, read-only options and results, 2D and 3D visibility flags,
' and a transparency event.
Imports System.ComponentModel

Public Interface IReinforcementGridService
    Inherits IService
    Inherits INotifyPropertyChanged


    Sub ShowReinforcementGridOptionsDialog()

    ReadOnly Property ReinforcementGridOptions As IReinforcementGridOptions
    ReadOnly Property ReinforcementGridResults As IReinforcementGridResults

    Property Reinforcement2DVisble As Boolean
    Property Reinforcement3DVisble As Boolean

    ''' <summary>
    ''' Uses its own signature (sender, alpha As Integer) rather than EventHandler, so handlers
    ''' receive the Integer directly.
    ''' </summary>
    Event TransparencyValueChanged(sender As Object, alpha As Integer)
    Sub OnTransparencyValueChanged(alpha As Integer)

End Interface
