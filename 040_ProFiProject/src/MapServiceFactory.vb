' Service factory that creates a new MapService instance each time the service registry calls
' CreateService.
Imports SellaVia
Imports SellaVia.Common

'CreatorKlasse für die Service factory
Public Class MapServiceFactory
    Implements IServiceFactory

    #Region "IServiceFactory-Member"
    Public Function CreateService() As IService Implements IServiceFactory.CreateService
		Return New MapService()
    End Function
    #End Region

End Class
