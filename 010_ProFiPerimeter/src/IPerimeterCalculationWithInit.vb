' Adds a parameterless Init step to the perimeter calculation contract.
Imports ProFi.Contracts

Friend Interface IPerimeterCalculationWithInit
    Inherits IPerimeterCalculation
    Sub Init()
End Interface
