' Variable-name change listener; sender is passed ByRef.
Imports SellaVia.Common
Public Interface IVarNameServiceListener
    Inherits IServiceListener

    Sub OnVarNameChanged(ByRef sender As Object, propertyName As String)

End Interface
