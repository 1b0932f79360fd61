' SIA262 option group: a read-only list of moment-pair options plus three settable Boolean
' switches.
Imports ProFi.Contracts.Calculation

Public Interface ISIA262PlusOption
    Inherits IOption
    ReadOnly Property MomentPairs As IList(Of IOption(Of IMomentOptionPair))
    Property CalculationOnHDB974 As Boolean
    Property SIA2622013Without30PercentReduction As Boolean
    Property IsIntermediateResultTableVisible As Boolean

End Interface
