' Shadows retypes Left and Right as ISIA262ResultHDBSValues; through IResultHDBS, the base-typed
' members still apply.
Imports ProFi.Contracts.Calculation

Public Interface ISIA262ResultHDBS
    Inherits ICalculationResult, ICalculationErrorResult, IResultHDBS


    Shadows ReadOnly Property Left As ISIA262ResultHDBSValues
    Shadows ReadOnly Property Right As ISIA262ResultHDBSValues


End Interface
