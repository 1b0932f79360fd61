''' <summary>
''' Factory that builds a StudrailPositionService wired to a new StudrailPositionsStrategieFactory
''' per call.
''' </summary>
Public Class StudrailPositionFactory
    Implements SellaVia.Common.IServiceFactory

    Public Function CreateService() As SellaVia.Common.IService Implements SellaVia.Common.IServiceFactory.CreateService
        Return New StudrailPositionService(New StudrailPositionsStrategieFactory())
    End Function
End Class
