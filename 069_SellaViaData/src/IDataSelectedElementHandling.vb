''' <summary>
''' Handlers for the selection events of a StructureData.
''' </summary>
Public Interface IDataSelectedElementHandling
    Sub DataSelectedElementChanging(ByVal sender As Object, ByVal e As EventArgs)
    Sub DataSelectedElementChanged(ByVal sender As Object, ByVal e As EventArgs)
End Interface
