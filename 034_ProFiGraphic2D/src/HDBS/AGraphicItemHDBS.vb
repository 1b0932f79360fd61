Imports FentaVan.ViewGraphic
Imports FentaVan.Extensions
Imports Hardcodet.Util.Dependencies
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS
Imports Pririra.Graphic2D

Namespace HDBS
    ''' <summary>
    ''' Base for the drawings of a wall or line support (HDBS). Subclasses fill the drawing in Init,
    ''' InitPrinting and Modify, and can override setColorsAndBindings to colour more than the
    ''' dimension lines.
    ''' </summary>
    Public MustInherit Class AGraphicItemHDBS
        Inherits AbstractBindingPartPicture
        Implements IGraphicHDBS

        ''' <summary>
        ''' Chains to the full constructor with event handling switched on.
        ''' </summary>
        Public Sub New(ByVal viewport As vp_Viewport, ByVal serviceContainer As IApplicationService)
            Me.New(viewport, serviceContainer, True)
        End Sub

        Public Sub New(ByVal viewport As vp_Viewport, ByVal serviceContainer As IApplicationService, ByVal withEventHandling As Boolean)
            ' The base constructor wraps this graphic provider with GraphicServiceContainer.From,
            ' so m_serviceProvider is ready before the colour lookup below.
            MyBase.New(viewport, New GraphicProviderFactory().GetGraphicProvider(serviceContainer))
            Me.WithEventHandling = withEventHandling
            ' Without a colour controller the viewport is not handed on, and later colouring is
            ' skipped.
            Dim colorController As ColorProxyController = GetService(Of ColorProxyController)(m_serviceProvider)
            If colorController IsNot Nothing Then
                colorController.Viewport = viewport
            End If
        End Sub

        ''' <summary>
        ''' Set once, in the constructor, and read by subclasses.
        ''' </summary>
        Protected ReadOnly Property WithEventHandling As Boolean

        Public MustOverride Sub Init(ByRef position As IPositionHDBS) Implements IGraphicHDBS.Init

        Public MustOverride Sub InitPrinting(ByVal specification As String) Implements IGraphicBase.InitPrinting

        Public MustOverride Sub Modify(ByVal changedProperty As String) Implements IGraphicBase.Modify

        Protected Sub setColorsAndBindings()
            ' Clearing first lets the old bindings go, so repeated calls do not pile up bindings
            ' on lines that were redrawn.
            m_bindings.Clear()
            Dim colorController As ColorProxyController = GetService(Of ColorProxyController)(m_serviceProvider)
            If colorController IsNot Nothing Then
                setColorsAndBindings(colorController)
            End If
        End Sub

        ''' <summary>Colours the dimension lines and binds them to the controller's colour.</summary>
        Protected Overridable Sub setColorsAndBindings(ByVal colorController As ColorProxyController)
            ' Subclass overrides may call this overload directly, so it still checks for a null
            ' controller.
            GuardExtensions.ThrowIfNull(colorController, "colorController")
            ' Only dimension lines in Collection are coloured here, and every other item is left
            ' alone.
            For Each item As vp_ViewBase In Collection
                Dim line As vp_Dimensional_Line = TryCast(item, vp_Dimensional_Line)
                If line IsNot Nothing Then
                    ' The colour is set at once, and the binding then keeps the line following
                    ' later changes of the controller's colour.
                    line.LineColor = colorController.DimensionLineColor
                    m_bindings.Add(LambdaBinding.BindOneWay(Function() colorController.DimensionLineColor, Function() line.LineColor))
                End If
            Next
        End Sub
    End Class
End Namespace
