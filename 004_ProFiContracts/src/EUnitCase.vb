''' <summary>
''' Unit cases (Common.UnitCase) that the checks name: SI is the inner column, case 1.
''' </summary>
Public Enum EUnitCase
    SI = 1
End Enum
