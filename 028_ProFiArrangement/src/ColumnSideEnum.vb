''' <summary>
''' Flag values for column sides; being powers of two, they combine bitwise, e.g. Left Or Top = 5.
''' </summary>
<Flags>
Friend Enum ColumnSideEnum As Short
    Left = 1
    Right = 2
    Top = 4
    Bottom = 8
End Enum
