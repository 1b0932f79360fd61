''' <summary>
''' Unit cases (Common.UnitCase) that the checks name: SI is the stud-rail case 101, the one unit case
''' above 100 (IsHDBS) that the design codes and Common.FillComponentList know.
''' </summary>
Public Enum EUnitCase
    SI = 101
End Enum
