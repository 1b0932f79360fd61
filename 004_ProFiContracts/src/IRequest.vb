''' <summary>
''' Base request identified only by a string.
''' </summary>
Public Interface IRequest

    ReadOnly Property ID As String


End Interface
