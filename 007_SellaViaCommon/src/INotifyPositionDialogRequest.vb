''' <summary>
''' Raises a position change dialog request and exposes a flag for enabling such requests.
''' </summary>
Public Interface INotifyPositionDialogRequest


    Event PositionChangeDialogRequested As EventHandler(Of PositionChangeEventArgs)

    Property IsDialogRequestEnabled As Boolean



End Interface
