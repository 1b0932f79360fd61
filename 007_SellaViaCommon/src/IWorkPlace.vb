''' <summary>
''' Exposes a work place name as a string and an event when it changes.
''' </summary>
Public Interface IWorkPlace
    Property WorkPlace As String

    Event WorkPlaceChanged(sender As Object, e As EventArgs)

End Interface
