''' <summary>
''' Factory that hands out a fresh ArrangementService on every CreateService call.
''' </summary>
Public Class ArrangementFactory
    Implements SellaVia.Common.IServiceFactory

    Public Function CreateService() As SellaVia.Common.IService Implements SellaVia.Common.IServiceFactory.CreateService
        Return New ArrangementService()
    End Function
End Class
