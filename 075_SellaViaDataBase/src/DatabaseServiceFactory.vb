Imports SellaVia.Common

Public Class DatabaseServiceFactory
    Implements IServiceFactory

    ''' <summary>
    ''' Each call returns a new DatabaseService; no instance is kept or shared between calls.
    ''' </summary>
    Public Function CreateService() As IService Implements IServiceFactory.CreateService
        Return New DatabaseService()
    End Function
End Class
