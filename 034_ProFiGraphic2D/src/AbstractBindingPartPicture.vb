Imports FentaVan.ViewGraphic
Imports Hardcodet.Util.Dependencies

''' <summary>
''' Base of the part pictures whose colours follow the colour controller through one-way lambda
''' bindings. The bindings live as long as the picture holds them in m_bindings; the services come
''' from the graphic service provider.
''' </summary>
Public MustInherit Class AbstractBindingPartPicture
    Inherits vp_PartPicture

    Protected m_bindings As New List(Of LambdaBinding)
    Protected m_serviceProvider As Contracts.IServiceProvider

    Public Sub New(ByVal viewport As vp_Viewport, ByVal serviceProvider As System.IServiceProvider)
        MyBase.New(viewport)
        ' An application service is turned into the graphic provider that holds it, as AGraphicItem does.
        Dim applicationService As Contracts.IApplicationService = TryCast(serviceProvider, Contracts.IApplicationService)
        If applicationService IsNot Nothing Then
            m_serviceProvider = GraphicServiceContainer.From(New GraphicProviderFactory().GetGraphicProvider(applicationService))
        Else
            m_serviceProvider = GraphicServiceContainer.From(serviceProvider)
        End If
    End Sub

    ''' <summary>The application services the picture draws from.</summary>
    Public ReadOnly Property ServiceContainer As Contracts.IApplicationService
        Get
            Return GetService(Of Contracts.IApplicationService)(m_serviceProvider)
        End Get
    End Property

    ''' <summary>The service of type T from a provider, Nothing if it has none.</summary>
    Protected Shared Function GetService(Of T)(ByVal serviceProvider As System.IServiceProvider) As T
        If serviceProvider Is Nothing Then Return Nothing
        Return CType(serviceProvider.GetService(GetType(T)), T)
    End Function

    Public Overrides Sub Clear()
        MyBase.Clear()
    End Sub
End Class
