''' <summary>
''' Announces changes of the text of one DataElement.
''' </summary>
Public Class TextEvents
    Public Delegate Sub TextChangedHandler(ByVal sender As Object, ByVal e As EventArgs)

    Public Event TextChanged As TextChangedHandler

    Friend Sub OnTextChanged(ByVal sender As Object)
        RaiseEvent TextChanged(sender, EventArgs.Empty)
    End Sub
End Class
