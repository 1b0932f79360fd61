''' <summary>
''' Single-stave options: diameter, double-stave flag, direction, distance, count and position, all
''' settable.
''' </summary>
Public Interface IReinforcementGridSingleStaveOptions
    Inherits IReinforcementGridElementOptions

    Property Diameter As Double

    Property IsDoubleStave As Boolean
    Property Direction As Double

    Property Distance As Double

    Property Count As Integer

    Property Position As Double

End Interface
