' Factory that returns a brand-new PerimeterService on every CreateService call.
Imports SellaVia.Common
Imports SellaVia.Measurement

Public Class PerimeterFactory
    Implements IServiceFactory

    Public Function CreateService() As IService Implements IServiceFactory.CreateService
        Return New PerimeterService()
    End Function
End Class
