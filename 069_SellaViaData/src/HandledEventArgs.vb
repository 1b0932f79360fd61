''' <summary>
''' Arguments of StructureData.SelectedElementChanging; a handler sets Handled to keep the
''' current selection.
''' </summary>
Public Class HandledEventArgs
    Inherits EventArgs

    Public Property Handled As Boolean
End Class
