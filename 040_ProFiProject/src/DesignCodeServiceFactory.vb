' Service factory that returns a new HDBDesignCode instance on each CreateService call.
Imports SellaVia
Imports SellaVia.Common

Public Class DesignCodeServiceFactory
    Implements IServiceFactory

    #Region "IServiceFactory-Member"
    Public Function CreateService() As IService Implements IServiceFactory.CreateService
        Return New HDBDesignCode()
    End Function
    #End Region

End Class
