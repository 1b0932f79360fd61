Imports ProFi.Contracts

''' <summary>
''' Interface for anchor arrangements creation.
''' </summary>
Public Interface IArrangement

    ''' <summary>
    ''' Creates an arrangement.
    ''' </summary>
    Function Create(Results As ICalculationResults) As IRailList

End Interface
