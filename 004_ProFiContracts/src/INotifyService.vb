''' <summary>
''' Handler signature for notify-information events: a sender plus NotifyInformationEventArgs.
''' </summary>
Public Delegate Sub NotifyInformationEventHandler(ByVal sender As Object, ByVal args As NotifyInformationEventArgs)
