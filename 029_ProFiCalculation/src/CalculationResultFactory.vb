Imports ProFi.Contracts
Imports ProFi.Project

''' <summary>
''' Calculation holds one instance and uses it to build HDBPosition.Results.
''' </summary>
Public Class CalculationResultFactory

   ''' <summary>
   ''' The results of the Pririra calculation, wrapped so that views read them in the units chosen
   ''' now; a design code without a Pririra calculation (strategy Nothing) gives Nothing.
   ''' </summary>
   Public Function CreateResult(serviceContainer As IApplicationService, designCode As String, kernel As Object, strategy As ICalculationStrategy) As ICalculationResult
      If TypeOf strategy Is Pririra.Contracts.IETAMultipleResults Then
         Return New Pririra.Results.ETADResults(serviceContainer, CType(strategy, Pririra.Contracts.IETAMultipleResults))
      ElseIf TypeOf strategy Is Pririra.Contracts.IETAResults Then
         Return New Pririra.Results.ETAResults(serviceContainer, CType(strategy, Pririra.Contracts.IETAResults))
      End If
      Return Nothing
   End Function

End Class
