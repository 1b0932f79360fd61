Imports ProFi.Project

''' <summary>
''' Picks the report body (ISpecificPrinting) for a position by its design code, case, product and the
''' long/short option.
''' </summary>
Public Interface ISpecificPrintingFactory
    Function GetSpecificPrinting(ByRef printOptions As Contracts.IPrintOption, ByVal pos As HDBPosition) As Contracts.ISpecificPrinting
End Interface
