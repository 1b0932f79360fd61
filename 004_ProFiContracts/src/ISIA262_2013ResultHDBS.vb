' Shadows retypes Left and Right as ISIA262_2013ResultHDBSValues; through IResultHDBS, the
' base-typed members still apply.
Imports ProFi.Contracts.Calculation

Public Interface ISIA262_2013ResultHDBS
    Inherits ICalculationResult, ICalculationErrorResult, IResultHDBS


    Shadows ReadOnly Property Left As ISIA262_2013ResultHDBSValues
    Shadows ReadOnly Property Right As ISIA262_2013ResultHDBSValues


End Interface
