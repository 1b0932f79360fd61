' Builds a separate service container for the 2D graphic layer, filled with services taken from
' the application's container plus a color proxy controller that is given the new container.
Imports System.ComponentModel.Design

Imports ProFi.Contracts

Imports FentaVan
Imports FentaVan.Extensions

Imports Pririra.Graphic2D

Public NotInheritable Class GraphicProviderFactory

#Region "Methods"

#Region "Public"

    ''' <summary>
    ''' Get the graphic provider.
    ''' </summary>
    ''' <returns>IServiceProvider.</returns>
    Public Function GetGraphicProvider(seviceContainer As IApplicationService) As IServiceProvider
        ' A null application service fails here, before any graphic container is created.
        seviceContainer.ThrowIfNull("serviceContainer")

        Dim serviceContainerGraph2d As New GraphicServiceContainer()
        serviceContainerGraph2d.AddService(Of IApplicationService)(seviceContainer)
        ' Options and arrangement services are fetched from the application service and registered
        ' under their interfaces in the new container.
        serviceContainerGraph2d.AddService(Of IOptionsService)(seviceContainer.GetService(Of IOptionsService)())
        serviceContainerGraph2d.AddService(Of IArrangementService)(seviceContainer.GetService(Of IArrangementService)())
        ' Add ColorProxyController.
        Dim colorProxyController As New ColorProxyController(serviceContainerGraph2d)
        ' Registering one instance under both its class and its interface makes a lookup by either
        ' type return the same controller.
        serviceContainerGraph2d.AddService(Of ColorProxyController)(colorProxyController)
        serviceContainerGraph2d.AddService(Of IColorProxyController)(colorProxyController)

        Return serviceContainerGraph2d
    End Function

#End Region

#End Region


End Class
