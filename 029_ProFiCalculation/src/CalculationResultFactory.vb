Imports ProFi.Contracts
Imports ProFi.Project

''' <summary>
''' Calculation holds one instance and uses it to build HDBPosition.Results.
''' </summary>
Public Class CalculationResultFactory

End Class
