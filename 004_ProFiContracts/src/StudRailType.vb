''' <summary>
''' Stud rail kinds: default, intermediate or constructive.
''' </summary>
Public Enum StudRailType
    DefaultRail
    IntermediateRail
    ConstructiveRail
End Enum
