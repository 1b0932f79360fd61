''' <summary>
''' The country of a design code as its ContryCode gives it (the telephone code; 0 for the
''' international ETA).
''' </summary>
Public Enum ECountryCode
    Innternational = 0
    Swiss = 41
    Austrian = 43
    Norway = 47
    Germany = 49
End Enum
