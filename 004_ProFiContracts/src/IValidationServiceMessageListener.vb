' Message-change listener with a standard sender and EventArgs.
Imports SellaVia.Common

Public Interface IValidationServiceMessageListener
    Inherits IServiceListener

    Sub OnMessageChanged(sender As Object, args As EventArgs)

End Interface
