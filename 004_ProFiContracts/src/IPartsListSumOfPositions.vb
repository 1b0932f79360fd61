''' <summary>
''' Read-only parts-list summary row with a description and a total combination count.
''' </summary>
Public Interface IPartsListSumOfPositions

    ReadOnly Property No As Integer
    ReadOnly Property Description As String
    ReadOnly Property CombinationsSumTotal As Integer

End Interface
