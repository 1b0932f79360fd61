''' <summary>
''' Contract for setting a marking's insert point, position number and marking text.
''' </summary>
Public Interface IMarking

    Overloads Sub SetValues(insertPoint As FentaVan.ViewGraphic.vp_Point, posNumber As String, posMarking As String)
    Overloads Sub SetValues(x As Double, y As Double, posNumber As String, posMarking As String)

End Interface
