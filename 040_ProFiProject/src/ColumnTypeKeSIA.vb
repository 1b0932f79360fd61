''' <summary>
''' Position of the column, which sets the SIA 262 coefficient ke.
''' </summary>
Public Enum ColumnTypeKeSIA
    InnerColumn
    EdgeColumn
    CornerColumn
End Enum
