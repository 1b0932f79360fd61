''' <summary>
''' A value that copies itself as its own type.
''' </summary>
Public Interface ICloneable(Of T)
    Function Clone() As T
End Interface
