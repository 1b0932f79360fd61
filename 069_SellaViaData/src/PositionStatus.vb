''' <summary>
''' State of the calculation of a position.
''' </summary>
Public Enum PositionStatus
    Stopped
    CalculationFinished
    [Error]
End Enum
