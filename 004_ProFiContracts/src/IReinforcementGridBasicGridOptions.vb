''' <summary>
''' Basic-grid element options: a diameter, a distance and an offset for each of X and Y, a
''' double-stave flag and two layer numbers.
''' </summary>
Public Interface IReinforcementGridBasicGridOptions
    Inherits IReinforcementGridElementOptions

    Property XDiameter As Double
    Property XDistanceyY As Double
    Property XOffsetY As Double

    Property YDiameter As Double
    Property YDistanceyX As Double
    Property YOffsetX As Double
    Property IsDoubleStave As Boolean
    Property LayerX As Integer
    Property LayerY As Integer

End Interface
