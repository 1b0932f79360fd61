' Draws a 2D cut through a steel shear head: a central rectangle beside U-profile polygons, plus a
' height dimension line and an optional position marking. Each constructor may subscribe to the
' calculation service's Cleared event and then calls an overridable init. Init clears the picture,
' adds the shapes, binds their fill colors one-way to the color proxy, runs the subclass
' setGraphic hook, calls SetBounds, and only then places the dimension line and the marking
' points. Setting IsMarkingVisibible later creates or removes the marking from those stored
' points, and Dispose detaches the Cleared handler.
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports SellaVia.Measurement
Imports FentaVan.ViewGraphic
Imports SellaVia.Math
Imports FentaVan.Extensions
Imports ProFi.Project
Imports Hardcodet.Util.Dependencies

''' <summary>
''' Subclasses supply setGraphic, which init calls after the base shapes are placed and before
''' bounds are measured.
''' </summary>
Public MustInherit Class ASteelShearHeadCut
    Inherits AbstractBindingPartPicture

#Region "Field"

    ''' <summary>
    ''' All profile and slab lengths are read in centimetres, so every coordinate of the picture is
    ''' in cm.
    ''' </summary>
    Protected ReadOnly m_measurementUnit As MeasurementUnit(Of Linear) = Linear.cm
    ''' <summary>
    ''' Stays 0 in the plain init; the positional init sets it to half of profile A minus column a,
    ''' e.g. A = 30 cm and a = 20 cm give 5 cm.
    ''' </summary>
    Private m_columnSupernatant As Double

    Protected m_dimLineHeight As vp_Dimensional_Line

    Private m_positionMarkingNumber As PositionMarking
    Private m_isMarkingVisibible As Boolean
    ''' <summary>
    ''' Only the positional init assigns this, so a picture built without a position keeps 0.
    ''' </summary>
    Private m_positionNumber As Integer
    Private m_markingPlacedBottom As Boolean
    Private m_positionMarkingNumberInsertPoint As vp_Point
    Private m_positionMarkingNumberReferencePoint As vp_Point

    Private m_name As String
    Private m_legend As List(Of String)

    Private m_calculationService As ICalculationService
    ''' <summary>
    ''' Kept so that Dispose removes the handler under exactly the condition the constructors used
    ''' to add it.
    ''' </summary>
    Private m_withEventHandling As Boolean

#End Region

#Region "Constructor"

    ''' <summary>
    ''' init and setGraphic are overridable and are called from here, so an override runs before the
    ''' derived class's own field initializers and constructor body.
    ''' </summary>
    Sub New(viewPort As vp_Viewport, serviceContainer As IApplicationService, profile As SteelShearHeadProfile, uProfile As SteelShearHeadUProfile, withEventHandling As Boolean)
        MyBase.New(viewPort, serviceContainer)

        m_withEventHandling = withEventHandling

        m_calculationService = serviceContainer.GetService(Of ICalculationService)()
        If m_withEventHandling AndAlso m_calculationService IsNot Nothing Then
            AddHandler m_calculationService.Cleared, AddressOf cleared
        End If

        init(serviceContainer, profile, uProfile)
    End Sub

    Sub New(viewPort As vp_Viewport, serviceContainer As IApplicationService, profile As SteelShearHeadProfile, uProfile As SteelShearHeadUProfile, position As HDBPosition, withEventHandling As Boolean)
        MyBase.New(viewPort, serviceContainer)

        m_withEventHandling = withEventHandling

        m_calculationService = serviceContainer.GetService(Of ICalculationService)()
        If m_withEventHandling AndAlso m_calculationService IsNot Nothing Then
            AddHandler m_calculationService.Cleared, AddressOf cleared
        End If

        init(serviceContainer, profile, uProfile, position)
    End Sub

#End Region

#Region "Disposable Support"

    ''' <summary>
    ''' Uses the same condition as the constructors, so it removes only a handler that was actually
    ''' added.
    ''' </summary>
    Public Sub Dispose()
        If m_withEventHandling AndAlso m_calculationService IsNot Nothing Then
            RemoveHandler m_calculationService.Cleared, AddressOf cleared
        End If
    End Sub

#End Region

#Region "Property"

    Friend Property ColumnSupernatant As Double
        <DebuggerStepThrough()>
        Get
            Return m_columnSupernatant
        End Get
        Set(value As Double)
            m_columnSupernatant = value
        End Set
    End Property

    Public Property DimensionLineHeight As vp_Dimensional_Line
        <DebuggerStepThrough()>
        Get
            Return m_dimLineHeight
        End Get
        Private Set(value As vp_Dimensional_Line)
            ' The old line is removed before the new one is added, so the picture never holds more
            ' than one height dimension line.
            If DimensionLineHeight IsNot Nothing Then
                Remove(DimensionLineHeight)
            End If
            m_dimLineHeight = value
            If DimensionLineHeight IsNot Nothing Then
                Add(DimensionLineHeight)
            End If
        End Set
    End Property

    Protected Property PositionMarkingNumber As PositionMarking
        <DebuggerStepThrough()>
        Get
            Return m_positionMarkingNumber
        End Get
        Set(value As PositionMarking)
            ' As with the dimension line, the previous marking leaves the picture before a
            ' replacement or Nothing is stored.
            If m_positionMarkingNumber IsNot Nothing Then
                Remove(PositionMarkingNumber)
            End If
            m_positionMarkingNumber = value
            If m_positionMarkingNumber IsNot Nothing Then
                Add(PositionMarkingNumber)
            End If
        End Set
    End Property

    Public Property IsMarkingVisibible As Boolean
        <DebuggerStepThrough()>
        Get
            Return m_isMarkingVisibible
        End Get
        Set(value As Boolean)
            m_isMarkingVisibible = value
            ' The change takes effect at once; the marking can only appear if init already
            ' computed both anchor points.
            setLegend()
        End Set
    End Property

    Public Property Name As String
        <DebuggerStepThrough()>
        Get
            Return m_name
        End Get
        <DebuggerStepThrough()>
        Private Set(value As String)
            m_name = value
        End Set
    End Property

    Public Property Legend As List(Of String)
        <DebuggerStepThrough()>
        Get
            Return m_legend
        End Get
        <DebuggerStepThrough()>
        Private Set(value As List(Of String))
            m_legend = value
        End Set
    End Property

#End Region

#Region "Method"

    ''' <summary>
    ''' Empties the drawn children whenever the calculation service reports that it was cleared.
    ''' </summary>
    Private Sub cleared(sender As Object, e As EventArgs)
        Me.Clear()
    End Sub

#Region "Protected"

    Protected MustOverride Sub setGraphic(profile As SteelShearHeadProfile, uProfile As SteelShearHeadUProfile)

    Protected Overridable Sub init(serviceContainer As IApplicationService, profile As SteelShearHeadProfile, uProfile As SteelShearHeadUProfile)
        ' Clearing first keeps a repeated init from stacking a second set of shapes, and the
        ' legend is rebuilt from scratch.
        Clear()
        Legend = New List(Of String)
        If Viewport IsNot Nothing AndAlso profile IsNot Nothing AndAlso uProfile IsNot Nothing Then

            '<-- Outer Polygon
            Dim colProxy = m_serviceProvider.GetService(Of ColorProxyController)()

            Dim p_1 = New SteelShearHeadUPolygonCut(Viewport, uProfile)
            Add(p_1)
            If colProxy IsNot Nothing Then
                p_1.FillColor = colProxy.SteelShearHeadColor
                Dim pRight = p_1
                ' The lambda captures pRight rather than p_1 because p_1 is later reassigned to
                ' the left polygon; a closure over p_1 would bind only that later object.
                m_bindings.Add(LambdaBinding.BindOneWay(Function() colProxy.SteelShearHeadColor, Function() pRight.FillColor))

            End If

            Legend.Add(profile.Name)

            ' bs is the shear head width E and bi its height H, both in cm.
            Dim bs = profile.E.Value(m_measurementUnit)
            Dim bi = profile.H.Value(m_measurementUnit)

            '<-- Column Supernatant
            ColumnSupernatant = 0.0R
            '<-- Mid Rectangle
            Dim p = New vp_Rectangle()
            Add(p)
            ' The rectangle is centred on the origin, e.g. bs = 20 and bi = 10 give corners (-10,
            ' 5) and (10, -5).
            p.SetValue(-bs / 2, bi / 2, bs / 2, -bi / 2)
            If colProxy IsNot Nothing Then
                p.FillColor = colProxy.SteelShearHeadColor
                m_bindings.Add(LambdaBinding.BindOneWay(Function() colProxy.SteelShearHeadColor, Function() p.FillColor))
            End If

            '<-- Right Polygon
            p_1.MoveTo(bs / 2, 0.0R)

            '<-- Left Polygon
            p_1 = New SteelShearHeadUPolygonCut(Viewport, uProfile)
            Add(p_1)
            If colProxy IsNot Nothing Then
                p_1.FillColor = colProxy.SteelShearHeadColor
                m_bindings.Add(LambdaBinding.BindOneWay(Function() colProxy.SteelShearHeadColor, Function() p_1.FillColor))
            End If
            ' The second polygon is placed at the left edge and then turned 180 degrees about a
            ' point at half its own height, so it mirrors the right one.
            p_1.MoveTo(-bs / 2, bi)
            p_1.Drive(New vp_Point(-bs / 2, (p_1.Bounds.Height / 2.0F)), 180.0R)

            setGraphic(profile, uProfile)
            SetBounds()

            ' Both points come from the bounds computed just above: the insert point sits on the
            ' left edge, and the reference point at the top centre.
            m_positionMarkingNumberInsertPoint = New vp_Point(Bounds.Left, Bounds.Top + (Bounds.Width / 2.0F))
            m_positionMarkingNumberReferencePoint = New vp_Point(Bounds.Left + (Bounds.Width / 2.0F), Bounds.Top)

            ' Created after SetBounds so it spans the finished shapes; it runs along the right
            ' edge from top to bottom with the prefix "h = ".
            DimensionLineHeight = New vp_Dimensional_Line(Viewport)

            If colProxy IsNot Nothing Then
                DimensionLineHeight.LineColor = colProxy.DimensionLineColor
                m_bindings.Add(LambdaBinding.BindOneWay(Function() colProxy.DimensionLineColor, Function() Me.DimensionLineHeight.LineColor))
            End If
            DimensionLineHeight.SetValue(Bounds.Right, Bounds.Top, Bounds.Right, Bounds.Bottom, "h = ")
        End If
    End Sub

    Protected Overridable Sub init(serviceContainer As IApplicationService, profile As SteelShearHeadProfile, uProfile As SteelShearHeadUProfile, position As HDBPosition)
        Clear()
        Legend = New List(Of String)
        If Viewport IsNot Nothing AndAlso profile IsNot Nothing AndAlso uProfile IsNot Nothing Then

            '<-- Outer Polygon
            Dim p_1 = New SteelShearHeadUPolygonCut(Viewport, uProfile)

            Dim colProxy = m_serviceProvider.GetService(Of ColorProxyController)()
            Add(p_1)
            If colProxy IsNot Nothing Then
                p_1.FillColor = colProxy.SteelShearHeadColor
                Dim pRight = p_1
                m_bindings.Add(LambdaBinding.BindOneWay(Function() colProxy.SteelShearHeadColor, Function() pRight.FillColor))
            End If

            Legend.Add(profile.Name)

            ' The starting width is the mean of E and column a, e.g. (30 + 20) / 2 = 25 cm; the
            ' composite branch replaces it with E.
            Dim bs = (profile.E.Value(m_measurementUnit) + position.Geometry.Column.a.Value(m_measurementUnit)) / 2.0R
            Dim bi = profile.H.Value(m_measurementUnit)

            '<-- Column Supernatant
            ColumnSupernatant = (profile.A.Value(m_measurementUnit) - position.Geometry.Column.a.Value(m_measurementUnit)) / 2.0R

            '<-- Mid Rectangle
            Dim p = New vp_Rectangle()
            Add(p)

            Dim topY As Double
            ' Composite slabs centre the head horizontally at half of SingleFoundationLX, read in
            ' mm and divided by 10 to match the cm drawing, e.g. 2000 mm gives x = 100.
            If position.Geometry.Slab.SlabType.Equals(SlabTyp.Composite) Then

                bs = profile.E.Value(m_measurementUnit)

                p.SetValueC(0, 0, bs, bi)
                If colProxy IsNot Nothing Then
                    p.FillColor = colProxy.SteelShearHeadColor
                    m_bindings.Add(LambdaBinding.BindOneWay(Function() colProxy.SteelShearHeadColor, Function() p.FillColor))
                End If
                ' SlabIsBottom is true for Composite, so this branch always takes the first
                ' formula: slab h = 30, bi = 10 and c = 3 give topY = 15 - 10 - 3 = 2.
                m_markingPlacedBottom = SlabIsBottom(position.Geometry.Slab.SlabType)
                If m_markingPlacedBottom Then
                    topY = position.Geometry.Slab.h.Value(m_measurementUnit) / 2.0R - bi - position.StealShearHead.c(m_measurementUnit)
                Else
                    topY = -position.Geometry.Slab.h.Value(m_measurementUnit) / 2.0R + position.StealShearHead.c(m_measurementUnit)
                End If

                ' Shifts the rectangle so its centre lands on the foundation midpoint, e.g. 100 -
                ' 20 / 2 = 90 for bs = 20.
                p.Move(position.Geometry.Slab.SingleFoundationLX(Linear.mm) / 2 / 10 - bs / 2, topY)

                ' The right polygon sits at the rectangle's right edge and at its vertical middle,
                ' topY + bi / 2.
                p_1.MoveTo(position.Geometry.Slab.SingleFoundationLX(Linear.mm) / 2 / 10 + bs / 2, topY + (bi / 2.0R))

                '<-- Left Polygon
                p_1 = New SteelShearHeadUPolygonCut(Viewport, uProfile)
                Add(p_1)
                If colProxy IsNot Nothing Then
                    p_1.FillColor = colProxy.SteelShearHeadColor
                    m_bindings.Add(LambdaBinding.BindOneWay(Function() colProxy.SteelShearHeadColor, Function() p_1.FillColor))
                End If

                p_1.MoveTo(position.Geometry.Slab.SingleFoundationLX(Linear.mm) / 2 / 10 - bs / 2, topY + (bi / 2.0R))
                ' Rotating 180 degrees about its own placement point mirrors the left polygon
                ' across the rectangle's left edge.
                p_1.Drive(New vp_Point(position.Geometry.Slab.SingleFoundationLX(Linear.mm) / 2 / 10 - bs / 2, topY + (bi / 2.0R)), 180.0R)

            Else

                p.SetValueC(0, 0, bs, bi)
                If colProxy IsNot Nothing Then
                    p.FillColor = colProxy.SteelShearHeadColor
                    m_bindings.Add(LambdaBinding.BindOneWay(Function() colProxy.SteelShearHeadColor, Function() p.FillColor))
                End If

                ' For a plain Slab the first formula applies; other types place the head c below
                ' the upper face, e.g. h = 30 and c = 3 give topY = -15 + 3 = -12.
                m_markingPlacedBottom = SlabIsBottom(position.Geometry.Slab.SlabType)
                If m_markingPlacedBottom Then
                    topY = position.Geometry.Slab.h.Value(m_measurementUnit) / 2.0R - bi - position.StealShearHead.c(m_measurementUnit)
                Else
                    topY = -position.Geometry.Slab.h.Value(m_measurementUnit) / 2.0R + position.StealShearHead.c(m_measurementUnit)
                End If

                ' This branch adds no left polygon: the rectangle starts at x = 0 and a single
                ' polygon is attached at x = bs.
                p.Move(0, topY)

                p_1.MoveTo(bs, topY + (bi / 2.0R))

            End If

            setGraphic(profile, uProfile)
            SetBounds()

            ' Needs the bounds from SetBounds and the same topY, so it must follow both.
            setPositionMarkingNumberPoints(topY)
            m_positionNumber = getPositionNumber(position.RailList)

            DimensionLineHeight = New vp_Dimensional_Line(Viewport)


            If colProxy IsNot Nothing Then
                DimensionLineHeight.LineColor = colProxy.DimensionLineColor
                m_bindings.Add(LambdaBinding.BindOneWay(Function() colProxy.DimensionLineColor, Function() Me.DimensionLineHeight.LineColor))
            End If
            ' This dimension line runs up the left edge and carries no label text.
            DimensionLineHeight.SetValue(Bounds.Left, Bounds.Bottom, Bounds.Left, Bounds.Top, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Each visible call builds a fresh marking from the stored points and position number, and the
    ''' PositionMarkingNumber setter swaps it into the picture.
    ''' </summary>
    Private Sub setLegend()
        If IsMarkingVisibible Then
            If m_positionMarkingNumberInsertPoint IsNot Nothing AndAlso m_positionMarkingNumberReferencePoint IsNot Nothing Then
                PositionMarkingNumber = New PositionMarking()
                PositionMarkingNumber.SetValues(m_positionMarkingNumberInsertPoint, m_positionMarkingNumberReferencePoint, m_positionNumber)
            End If
        Else
            PositionMarkingNumber = Nothing
        End If
    End Sub
    Private Sub setPositionMarkingNumberPoints(offsetY As Double)
        If m_markingPlacedBottom Then
            ' With the marking at the bottom, the insert point is horizontally centred and moved
            ' up from the top by offsetY plus half the height, and the reference point sits three
            ' quarters across the top edge.
            m_positionMarkingNumberInsertPoint = New vp_Point(Bounds.Left + (Bounds.Width / 2.0F), Bounds.Top - offsetY - (Bounds.Height / 2.0F))
            m_positionMarkingNumberReferencePoint = New vp_Point(Bounds.Left + (Bounds.Width * 3.0F / 4.0F), Bounds.Top)
        Else
            ' Otherwise both points are measured from the bottom edge, with the insert point
            ' raised by half of offsetY.
            m_positionMarkingNumberInsertPoint = New vp_Point(Bounds.Left + (Bounds.Width / 2.0F), Bounds.Bottom - offsetY / 2.0R)
            m_positionMarkingNumberReferencePoint = New vp_Point(Bounds.Left + (Bounds.Width * 3.0F / 4.0F), Bounds.Bottom)
        End If
    End Sub
    ''' <summary>
    ''' Counts the distinct markings among the first rail's elements and adds one, e.g. markings A,
    ''' B, A give 3; a null or empty list gives 1.
    ''' </summary>
    Private Function getPositionNumber(railList As IRailList) As Integer
        Dim positionNumber = 1
        Dim markings As New List(Of String)
        If railList IsNot Nothing AndAlso railList.Count > 0 Then
            For Each stud In railList(0).Elements
                If Not markings.Contains(stud.Marking) Then
                    markings.Add(stud.Marking)
                    positionNumber += 1
                End If
            Next
        End If

        Return positionNumber
    End Function

#End Region

#Region "Private"

    ''' <summary>
    ''' Plain and composite slabs put the marking at the bottom; every other slab type puts it at
    ''' the top.
    ''' </summary>
    Private Function SlabIsBottom(slabType As SlabTyp) As Boolean
        Return slabType = SlabTyp.Slab OrElse slabType = SlabTyp.Composite
    End Function
#End Region

#End Region

End Class
