''' <summary>
''' Three read-only strings: property name, name and index.
''' </summary>
Public Interface IVarNameWrapper

    ReadOnly Property PropertyName As String

    ReadOnly Property Name As String

    ReadOnly Property Index As String

End Interface
