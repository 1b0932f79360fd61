''' <summary>
''' Requires implementers to provide printing initialization from a specification string, and
''' modification given a changed-property string.
''' </summary>
Public Interface IGraphicBase

    Sub InitPrinting(specification As String)

    Sub Modify(changedProperty As String)
End Interface
