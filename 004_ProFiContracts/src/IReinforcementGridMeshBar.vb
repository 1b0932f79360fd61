''' <summary>
''' Settable diameter, distance and direction of one mesh bar.
''' </summary>
Public Interface IReinforcementGridMeshBar


    Property Diameter As Double
    Property Distance As Double
    Property Direction As Double


End Interface
