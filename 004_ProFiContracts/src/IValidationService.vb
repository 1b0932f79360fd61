' Validation service that accepts focus and message listeners, listens for focus changes itself,
' is a view, and reports success, warnings and messages.
Imports SellaVia.Common
Public Interface IValidationService
    Inherits IAttachableService(Of IValidationServiceFocusListener)
    Inherits IAttachableService(Of IValidationServiceMessageListener)
    Inherits IValidationServiceFocusListener
    Inherits SellaVia.Common.IView
    Inherits IService

    Sub refresh()

    ReadOnly Property IsSuccess As Boolean
    ReadOnly Property HasWarnings As Boolean
    ReadOnly Property Messages As IEnumerable(Of IValidationMessage)

    Property Enabled As Boolean

End Interface
