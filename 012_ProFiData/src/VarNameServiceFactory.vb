Imports SellaVia.Common

Public Class VarNameServiceFactory
    Implements IServiceFactory

    Public Function CreateService() As IService Implements IServiceFactory.CreateService
        ' Each call constructs a new VarNameService, so no two calls return the same instance.
        Return New VarNameService()
    End Function
End Class
