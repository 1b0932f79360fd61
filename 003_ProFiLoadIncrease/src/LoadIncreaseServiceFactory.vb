Imports SellaVia.Common

Public Class LoadIncreaseServiceFactory
    Implements IServiceFactory

    ''' <summary>
    ''' Each call builds a new LoadIncreaseService; the factory keeps no instance.
    ''' </summary>
    Public Function CreateService() As IService Implements IServiceFactory.CreateService
        Return New LoadIncreaseService()
    End Function
End Class
