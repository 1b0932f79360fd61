''' <summary>
''' Four compass directions used to orient a lattice girder.
''' </summary>
Public Enum LatticeGirderDirection
    North
    South
    East
    West
End Enum
