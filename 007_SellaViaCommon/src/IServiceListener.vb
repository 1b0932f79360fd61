''' <summary>
''' Marks a client that attaches itself to a service to be told of its changes.
''' </summary>
Public Interface IServiceListener
End Interface
