''' <summary>
''' How reinforcement is entered: as a ratio, an area, or a diameter with a bar count or bar
''' spacing.
''' </summary>
Public Enum EInputOptionsReinforcement
    Ratio
    Area
    BarCountAndDiameter
    BarDistanceAndDiameter
End Enum
