''' <summary>
''' A service that clients of type T attach to, and detach from, to be told of its changes.
''' </summary>
Public Interface IAttachableService(Of T)
    Sub Attach(ByVal client As T)
    Sub Detach(ByVal client As T)
End Interface
