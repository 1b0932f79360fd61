' Creates a new Calculation service on every CreateService call, serving the SellaVia service
' factory contract.
Imports ProFi.Contracts
Imports SellaVia.Common

Public Class CalculationFactory
   Implements SellaVia.Common.IServiceFactory

   Public Function CreateService() As SellaVia.Common.IService Implements SellaVia.Common.IServiceFactory.CreateService
      Return New Calculation
   End Function
End Class
