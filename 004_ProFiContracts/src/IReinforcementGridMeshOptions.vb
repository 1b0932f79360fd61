''' <summary>
''' Mesh element options: a mesh type name and two offsets for each of X and Y, a direction and two
''' layer numbers.
''' </summary>
Public Interface IReinforcementGridMeshOptions
    Inherits IReinforcementGridElementOptions

    Property XMeshType As String
    Property XOffsetX As Double
    Property XOffsetY As Double

    Property YMeshType As String
    Property YOffsetX As Double
    Property YOffsetY As Double

    Property Direction As Double

    Property LayerX As Integer
    Property LayerY As Integer

End Interface
