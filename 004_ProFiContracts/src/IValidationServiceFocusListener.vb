' Focus-change listener; sender is passed ByRef, so a handler can replace the caller's reference.
Imports SellaVia.Common

Public Interface IValidationServiceFocusListener
    Inherits IServiceListener

    Sub OnFocusChanged(ByRef sender As Object, ByVal propertyName As String)

End Interface
