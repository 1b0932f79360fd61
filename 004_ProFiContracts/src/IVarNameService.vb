' Looks up name wrappers by property name through a default indexer, and accepts attachable
' listeners.
Imports SellaVia.Common

Public Interface IVarNameService

    Inherits IAttachableService(Of IVarNameServiceListener)
    Inherits IService

    Default ReadOnly Property Items(propertyName As String) As IVarNameWrapper


End Interface
