Imports SellaVia.Common

Public Class RequestServiceFactory
    Implements IServiceFactory

    ''' <summary>
    ''' Each call returns a new RequestService, so no instance is cached or shared.
    ''' </summary>
    Public Function CreateService() As IService Implements IServiceFactory.CreateService
        Return New RequestService()
    End Function
End Class
