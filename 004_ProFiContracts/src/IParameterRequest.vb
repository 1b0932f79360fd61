' Request whose typed answer comes with named Double parameters keyed by string.
Imports SellaVia.Common

Public Interface IParameterRequest(Of T)
    Inherits IRequest(Of T)


    ReadOnly Property Params As Generic.Dictionary(Of String, Double)


End Interface
