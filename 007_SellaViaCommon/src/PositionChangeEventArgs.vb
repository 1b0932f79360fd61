''' <summary>
''' Event data for a position change request: handlers set Result to apply, discard or cancel, and
''' it starts as ApplyChanges.
''' </summary>
Public Class PositionChangeEventArgs
    Inherits EventArgs

    Public Sub New()
        Result = EPositionChangeEventResult.ApplyChanges
    End Sub

    Public Property Result As EPositionChangeEventResult
End Class

Public Enum EPositionChangeEventResult
    ApplyChanges
    DiscardChanges
    CancelChanging
End Enum
