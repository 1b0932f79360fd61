' Builds a group of dimension lines, one vp_Dimensional_Line per DimensionLinePart, and draws them
' horizontally at a fixed y or vertically at a fixed x, depending on each part's XDirection. Both
' the constructors that take points and the setValues methods rebuild the group through one of two
' init overloads. One overload uses the margins as absolute coordinates; the other measures them
' from the stored origin (px, py). After each rebuild, setColorsAndBindings takes a
' ColorProxyController from the service provider, gives every line its colour and binds that
' colour one way. DimensionLinePart is read-only apart from TextColor.
Imports FentaVan.Extensions
Imports FentaVan.ViewGraphic
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class DimensionLines
    Inherits vp_PartPicture
    Private _px As Double
    Private _py As Double
    ''' <summary>
    ''' These flags start False and only the first setValues overload changes them, so every other
    ''' rebuild reuses whatever values they last had.
    ''' </summary>
    Private _allowMouseOver As Boolean = False
    Private _allowEdit As Boolean = False

    ''' <summary>
    ''' Every constructor chains to the IServiceProvider constructor, which assigns this after
    ''' passing it through GuardExtensions.ThrowIfNull.
    ''' </summary>
    Protected ReadOnly m_serviceProvider As IServiceProvider = Nothing
    ''' <summary>
    ''' Holds the colour bindings from the latest setColorsAndBindings call and is cleared at the
    ''' start of each one.
    ''' </summary>
    Protected ReadOnly m_bindings As List(Of Hardcodet.Util.Dependencies.LambdaBinding) = New List(Of Hardcodet.Util.Dependencies.LambdaBinding)()

    <Obsolete("Nur bis zur Umstellung von IApplicationService zu IServiceProvider")>
    Public Sub New(viewport As vp_Viewport, serviceProvider As ProFi.Contracts.IApplicationService)
        ' Converts the application service into a provider through GraphicProviderFactory, then
        ' gives the colour proxy the viewport if the provider supplies one.
        Me.New(viewport, New GraphicProviderFactory().GetGraphicProvider(serviceProvider))
        Dim colorProxy As ColorProxyController = ServiceContainerExtensions.GetService(Of ColorProxyController)(m_serviceProvider)
        If Not Object.ReferenceEquals(colorProxy, Nothing) Then
            colorProxy.Viewport = viewport
        End If
    End Sub

    <Obsolete("Nur bis zur Umstellung von IApplicationService zu IServiceProvider")>
    Public Sub New(viewport As vp_Viewport, serviceProvider As ProFi.Contracts.IApplicationService, ByRef pX As Double, ByRef pY As Double, ByRef Parts As List(Of DimensionLinePart))
        ' The chained constructor builds the lines and applies colours before the colour proxy's
        ' Viewport is assigned below.
        Me.New(viewport, New GraphicProviderFactory().GetGraphicProvider(serviceProvider), pX, pY, Parts)
        Dim colorProxy As ColorProxyController = ServiceContainerExtensions.GetService(Of ColorProxyController)(m_serviceProvider)
        If Not Object.ReferenceEquals(colorProxy, Nothing) Then
            colorProxy.Viewport = viewport
        End If
    End Sub

    Public Sub New(_Viewport As vp_Viewport, serviceProvider As IServiceProvider)
        MyBase.New(_Viewport)
        Me.m_serviceProvider = GuardExtensions.ThrowIfNull(Of IServiceProvider)(serviceProvider, "serviceProvider")
    End Sub

    Public Sub New(_Viewport As vp_Viewport, serviceProvider As IServiceProvider, ByRef pX As Double, ByRef pY As Double, ByRef Parts As List(Of DimensionLinePart))
        Me.New(_Viewport, serviceProvider)
        _px = pX
        _py = pY
        ' Relative mode: the parts are positioned from the given origin.
        init(pX, pY, Parts)
    End Sub

    Public ReadOnly Property ElementHeigth As Single
        Get
            ' Returns the height of the first element, which must be a vp_Dimensional_Line. When
            ' the group is empty it returns the height of a freshly created default line.
            If Collection.Count > 0 Then
                Return DirectCast(Me.Collection(0), vp_Dimensional_Line).Height
            Else
                Return (New vp_Dimensional_Line(Viewport)).Height
            End If
        End Get
    End Property

    ''' <summary>
    ''' Absolute mode: a horizontal part spans x from Margin to Margin+Length at _py, and a vertical
    ''' part spans y from Margin-Length to Margin at _px. For example, Margin 10 and Length 5 give
    ''' (10,_py)-(15,_py) horizontally and (_px,5)-(_px,10) vertically.
    ''' </summary>
    Private Sub init(ByRef Parts As List(Of DimensionLinePart))
        Dim _Viewport As vp_Viewport = Viewport
        For Each Part In Parts
            If Part.XDirection Then
                Dim Elem As New vp_Dimensional_Line(_Viewport)
                ' In VB a Nothing string compares equal to String.Empty, so parts whose ID is
                ' empty or Nothing never get mouse-over or edit, whatever the flags say.
                Elem.allowMouseOver = CBool(IIf(Part.ID <> String.Empty, _allowMouseOver, False))
                Elem.allowEdit = CBool(IIf(Part.ID <> String.Empty, _allowEdit, False))
                Elem.ID = Part.ID
                ' A part without a TextColor leaves the line's default text colour in place.
                If Part.TextColor IsNot Nothing Then Elem.Text.Color = Part.TextColor.Value
                Me.Add(Elem)
                Elem.SetValue(Part.Margin, _py, Part.Margin + Part.Length, _py, Part.Text)

            Else
                Dim Elem As New vp_Dimensional_Line(_Viewport)
                Elem.allowMouseOver = CBool(IIf(Part.ID <> String.Empty, _allowMouseOver, False))
                Elem.allowEdit = CBool(IIf(Part.ID <> String.Empty, _allowEdit, False))
                Elem.ID = Part.ID
                If Not Part.TextColor Is Nothing Then Elem.Text.Color = Part.TextColor.Value
                Me.Add(Elem)
                Elem.SetValue(_px, Part.Margin - Part.Length, _px, Part.Margin, Part.Text)
            End If
        Next

        setColorsAndBindings()
    End Sub

    ''' <summary>
    ''' Relative mode: a horizontal part runs rightward from px+Margin, and a vertical part lies
    ''' below py. With py=100, Margin 10 and Length 30, it spans y 60 to 90.
    ''' </summary>
    Private Sub init(ByRef px As Double, ByRef py As Double, ByRef Parts As List(Of DimensionLinePart))
        For Each Part In Parts
            Dim Elem As New vp_Dimensional_Line(Viewport)
            Elem.allowMouseOver = CBool(IIf(Part.ID <> String.Empty, _allowMouseOver, False))
            Elem.allowEdit = CBool(IIf(Part.ID <> String.Empty, _allowEdit, False))
            Elem.ID = Part.ID
            If Part.TextColor IsNot Nothing Then Elem.Text.Color = Part.TextColor.Value
            Me.Add(Elem)
            If Part.XDirection Then
                Elem.SetValue(px + Part.Margin, py, px + Part.Margin + Part.Length, py, Part.Text)
            Else
                Elem.SetValue(px, py - Part.Margin - Part.Length, px, py - Part.Margin, Part.Text)
            End If
        Next

        setColorsAndBindings()
    End Sub

    Public Sub setValues(ByRef pX As Double, ByRef pY As Double, ByRef Parts As List(Of DimensionLinePart), Optional ByVal allowMouseOver As Boolean = False, Optional ByVal allowEdit As Boolean = False)
        ' Removes the previous lines before rebuilding, so repeated calls never add duplicates.
        Me.Clear()
        _px = pX
        _py = pY
        _allowMouseOver = allowMouseOver
        _allowEdit = allowEdit
        init(Parts)
    End Sub

    ''' <summary>
    ''' This overload keeps the current mouse-over and edit flags. ignorePoints=True picks absolute
    ''' placement; False places the parts relative to pX and pY.
    ''' </summary>
    Public Sub setValues(ByRef pX As Double, ByRef pY As Double, ByRef Parts As List(Of DimensionLinePart), ByRef ignorePoints As Boolean)
        Me.Clear()
        _px = pX
        _py = pY
        If ignorePoints Then
            init(Parts)
        Else
            init(pX, pY, Parts)
        End If
    End Sub

    Protected Sub setColorsAndBindings()

        ' Old bindings are dropped first, so bindings for removed lines do not pile up.
        m_bindings.Clear()

        Dim colorController As ColorProxyController = ServiceContainerExtensions.GetService(Of ColorProxyController)(m_serviceProvider)

        ' Without a controller from the service, the lines keep their default colour and
        ' m_bindings stays empty.
        If Not Object.ReferenceEquals(colorController, Nothing) Then
            setColorsAndBindings(colorController)
        End If
    End Sub

    Protected Overridable Sub setColorsAndBindings(colorController As ColorProxyController)
        GuardExtensions.ThrowIfNull(Of ColorProxyController)(colorController, "colorController")
        For i As Integer = 0 To Collection.Count - 1
            Dim element As vp_ViewBase = Collection(i)
            ' Only vp_Dimensional_Line elements or their subclasses are coloured; any other
            ' element is skipped.
            If GetType(vp_Dimensional_Line).IsAssignableFrom(element.[GetType]()) Then
                Dim line As vp_Dimensional_Line = DirectCast(element, vp_Dimensional_Line)
                line.LineColor = colorController.DimensionLineColor
                ' The one-way binding pushes later changes of the controller's DimensionLineColor
                ' into this line's LineColor.
                Me.m_bindings.Add(Hardcodet.Util.Dependencies.LambdaBinding.BindOneWay(Of Drawing.Color)(Function() colorController.DimensionLineColor, Function() line.LineColor))
            End If
        Next
    End Sub
End Class

''' <summary>
''' Holds the data for one dimension line: its offset along the axis, its length, label,
''' orientation, optional ID and optional text colour.
''' </summary>
Public Class DimensionLinePart

    Private _margin As Double
    Private _length As Double
    Private _text As String
    Private _xDirection As Boolean
    Private _id As String
    ''' <summary>
    ''' Nothing means the line keeps its own text colour.
    ''' </summary>
    Private _TextColor As System.Nullable(Of Drawing.Color) = Nothing

    Public Sub New(margin As Double, length As Double, text As String, xDirection As Boolean, Optional id As String = "", Optional dimLineTextColor As System.Nullable(Of Drawing.Color) = Nothing)
        _margin = margin
        _length = length
        _text = text
        _xDirection = xDirection
        _id = id
        ' A null colour leaves TextColor as Nothing.
        If Not dimLineTextColor Is Nothing Then TextColor = dimLineTextColor
    End Sub

    Public ReadOnly Property Margin As Double
        Get
            Return _margin
        End Get
    End Property

    Public ReadOnly Property Length As Double
        Get
            Return _length
        End Get
    End Property

    Public ReadOnly Property Text As String
        Get
            Return _text
        End Get
    End Property

    Public ReadOnly Property XDirection As Boolean
        Get
            Return _xDirection
        End Get
    End Property

    Public ReadOnly Property ID As String
        Get
            Return _id
        End Get
    End Property

    ''' <summary>
    ''' Bekommt oder setzt die TextColor.
    ''' </summary>
    ''' <value>Textcolor</value>
    ''' <returns>
    ''' Liefert die TextColor.
    ''' </returns>
    Public Property TextColor As System.Nullable(Of Drawing.Color)
        Get
            Return _TextColor
        End Get
        Set(value As System.Nullable(Of Drawing.Color))
            _TextColor = value
        End Set
    End Property
End Class
