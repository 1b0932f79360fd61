' Contract to create motion corridors, with or without steel shear head properties.
Imports ProFi.Contracts

Public Interface ICreateMotionCorridors

    Sub CreateCorridors()
    Sub CreateCorridors(steelShearHead As ISSHProperties)

End Interface
