Imports SellaVia
Imports SellaVia.Common

''' <summary>
''' Creates the order list service that ProFi.exe.config lists.
''' </summary>
Public Class OrderListServiceFactory
    Implements IServiceFactory

    Public Function CreateService() As IService Implements IServiceFactory.CreateService
        Return New OrderListService()
    End Function

End Class
