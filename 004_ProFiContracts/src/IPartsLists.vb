''' <summary>
''' Holds the two parts-list tables: single-position rows and summed rows.
''' </summary>
Public Interface IPartsLists
    ReadOnly Property PartsListSinglePositionsList As Generic.List(Of IPartsListSinglePositions)
    ReadOnly Property PartsListSumOfPositionsList As Generic.List(Of IPartsListSumOfPositions)

End Interface
