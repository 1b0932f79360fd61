''' <summary>
''' The national variants that the ETA report tells apart by Common.UnitCase (the reduced beta, the
''' minimum load increase, the failure reinforcement note). They are numbered after the ten geometry
''' cases (Enums.FormOfSupport) that Common.UnitCase holds otherwise.
''' </summary>
Public Enum EUnitCases
    Europa = 11
    ECUK
    ECUS
    Dutch
    Finnland
    FrechEA
    GermanEA
    IntlStltgt
    Norwegen
    Schweden
End Enum
