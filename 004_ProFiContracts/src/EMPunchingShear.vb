''' <summary>
''' The error ID of a punching calculation result (IResults.ErrorID); 0 means the calculation went
''' through.
''' </summary>
Public Enum EMPunchingShear
    NO_PUNCHINGSHEAR = 0
End Enum
