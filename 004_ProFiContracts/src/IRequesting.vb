''' <summary>
''' A single Requesting event carrying RequestEventArgs.
''' </summary>
Public Interface IRequesting

    Event Requesting(ByVal sender As Object, ByVal e As RequestEventArgs)

End Interface
