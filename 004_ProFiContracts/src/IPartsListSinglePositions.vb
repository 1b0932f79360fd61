''' <summary>
''' Read-only parts-list row giving a position, its count, a description and two combination counts.
''' </summary>
Public Interface IPartsListSinglePositions

    ReadOnly Property No As Integer
    ReadOnly Property Position As String
    ReadOnly Property PositionCount As Integer
    ReadOnly Property CombinationsPerPosition As Integer
    ReadOnly Property Description As String
    ReadOnly Property CombinationsPerPositionTotal As Integer
End Interface
