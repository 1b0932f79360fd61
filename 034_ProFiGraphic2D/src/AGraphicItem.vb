' Base class for the drawable plan parts: it ties a viewport graphic to a service provider and
' declares the Init, InitPrinting and Modify steps that each concrete plan supplies. Both
' constructors end in the base constructor that takes an IServiceProvider. The older constructor
' first turns an IApplicationService into a graphic provider, then points the color controller at
' the viewport. Derived classes call setColorsAndBindings to recolor their dimension lines and
' keep them bound to the controller's color.
Imports Pririra.Contracts
Imports FentaVan.ViewGraphic
Imports FentaVan.Extensions
Imports Hardcodet.Util.Dependencies
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Graphic2D

Public MustInherit Class AGraphicItem
    Inherits AbstractBindingPartPicture
    Implements IGraphic

    ''' <summary>
    ''' mustoverride: wird nach dem Anlegen der neuen Pos aufgerufen zum aufbereiten der Daten für die Grafische Ausgabe
    ''' </summary>
    Public MustOverride Sub Init(ByRef position As HDBPosition) Implements IGraphic.Init

    Public MustOverride Sub InitPrinting(ByVal specification As String) Implements IGraphicBase.InitPrinting

    Public MustOverride Sub Modify(ByVal changedProperty As String) Implements IGraphicBase.Modify

    <Obsolete("Nur bis zur Umstellung von IApplicationService zu IServiceProvider")>
    Public Sub New(ByVal viewport As vp_Viewport, ByVal serviceProvider As Contracts.IApplicationService)
        ' Chains to the IServiceProvider constructor, so m_serviceProvider is already set when the
        ' color controller is looked up below.
        Me.New(viewport, New GraphicProviderFactory().GetGraphicProvider(serviceProvider))

        Dim colorController As ColorProxyController = GetService(Of ColorProxyController)(m_serviceProvider)
        If colorController IsNot Nothing Then
            colorController.Viewport = viewport
        End If
    End Sub

    Public Sub New(ByVal viewport As vp_Viewport, ByVal serviceProvider As IServiceProvider)
        MyBase.New(viewport, serviceProvider)
    End Sub

    Protected Sub setColorsAndBindings()
        ' Old bindings are dropped first, so repeated calls do not pile up bindings to lines that
        ' may have left the collection.
        m_bindings.Clear()

        Dim colorController As ColorProxyController = GetService(Of ColorProxyController)(m_serviceProvider)
        If colorController IsNot Nothing Then
            setColorsAndBindings(colorController)
        End If
    End Sub

    Protected Overridable Sub setColorsAndBindings(ByVal colorController As ColorProxyController)
        GuardExtensions.ThrowIfNull(colorController, "colorController")
        For i As Integer = 0 To Collection.Count - 1
            Dim vpBase = Collection.Item(i)
            If GetType(vp_Dimensional_Line).IsAssignableFrom(vpBase.GetType) Then
                Dim ViewPortDimensionalLine As vp_Dimensional_Line = CType(vpBase, vp_Dimensional_Line)
                ViewPortDimensionalLine.LineColor = colorController.DimensionLineColor
                ' Only items that are vp_Dimensional_Line or derive from it are touched; each gets
                ' the current color at once, and the one-way binding carries later color changes
                ' to it.
                m_bindings.Add(LambdaBinding.BindOneWay(Function() colorController.DimensionLineColor, Function() ViewPortDimensionalLine.LineColor))
            End If
        Next
    End Sub

End Class
