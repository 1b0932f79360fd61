' Grid settings: a read-only list of element options plus NomCx and NomCy, cloneable, with XML
' values.
Imports SellaVia.Data

Public Interface IReinforcementGridOptions
    Inherits IDataXMLValues
    Inherits ICloneable

    ReadOnly Property ElementOptions As List(Of IReinforcementGridElementOptions)

    Property NomCx As Double
    Property NomCy As Double

End Interface
