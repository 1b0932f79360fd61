''' <summary>
''' Enumerable set of validation messages with a Changed event.
''' </summary>
Public Interface IValidationMessagesProvider
    Inherits IEnumerable(Of IValidationMessage)

    Event Changed As EventHandler


End Interface
