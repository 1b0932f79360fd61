''' <summary>
''' Request that adds a settable typed Answer to the inherited identifier.
''' </summary>
Public Interface IRequest(Of T)
    Inherits IRequest

    Property Answer As T

End Interface
