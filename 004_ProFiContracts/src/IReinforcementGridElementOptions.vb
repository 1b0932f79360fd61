' Base for grid element options: a settable element position, read-only type and description
' strings, and XML values.
Imports SellaVia.Data

Public Interface IReinforcementGridElementOptions
    Inherits IDataXMLValues

    Property ReinforcementElementPosition As EnumDictionary.ReinforcementElementPosition

    ReadOnly Property ElementType As String

    ReadOnly Property ElementType_Description As String

End Interface
