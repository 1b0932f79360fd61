' Builds a 2D plan picture from a position model by stacking wall, structural component, loads and
' arrangement sub-pictures with two dimension-line sets and a coordinate system. Init must run
' first: it stores the position, creates the dimension lines and adds every child, which Modify
' and SetLines then rely on. Modify forwards a changed property name to the children, re-anchors
' the dimension lines and shifts the picture by OffSet. Calculation events call Modify, and focus
' events highlight the dimension line whose ID matches the focused property. InitPrinting chains
' Init and Modify and then resets each child.
Imports System.ComponentModel
Imports FentaVan.ViewGraphic
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS
Imports ProFi.Project

Namespace HDBS
Public Class GeoPlan
    Inherits vp_PartPicture
    Implements IGraphicHDBS

    ''' <summary>
    ''' Set by Init and read by Modify, SetLines and AddWallAndStructuralComponent, so it is Nothing
    ''' until Init has run.
    ''' </summary>
    Private position As IPositionHDBS
    Protected ReadOnly m_measurementUnit As MeasurementUnit(Of Linear) = Linear.cm
    Private m_serviceContainer As IApplicationService = Nothing
    Private viewController As ProFi.Contracts.IViewController = Nothing
    ''' <summary>
    ''' Shift applied whenever Init, Modify or InitPrinting moves the picture.
    ''' </summary>
    Dim _offSet As PointF = New PointF(0, 0)
    Dim structuralComponent As StructuralComponentPlan = Nothing
    Dim wall As WallPlan = Nothing
    Dim loads As LoadsPlan = Nothing
    Dim arrangement As ArrangementPlan = Nothing
    ''' <summary>
    ''' Created in InitLines; Nothing before the first Init.
    ''' </summary>
    Dim dimLinesStructuralComponent As DimensionLines
    Dim dimLinesWall As DimensionLines
    Private isPrinting As Boolean = False

    ''' <summary>
    ''' Handlers are removed under the same condition they were added in the constructor. Only the
    ''' structural component and arrangement children are disposed here.
    ''' </summary>
    Public Sub Dispose()
        If Me.m_withEventHandling AndAlso Me._calculationService IsNot Nothing Then
            RemoveHandler Me._calculationService.Calculated, AddressOf Me.calculated
            RemoveHandler Me._calculationService.Cleared, AddressOf Me.calculationCleared
        End If

        If Me.structuralComponent IsNot Nothing Then Me.structuralComponent.Dispose()
        If Me.arrangement IsNot Nothing Then Me.arrangement.Dispose()
        If Me.m_withEventHandling AndAlso Me.focusService IsNot Nothing Then
            RemoveHandler Me.focusService.GotFocus, AddressOf Me.OnGotFocus
            RemoveHandler Me.focusService.LostFocus, AddressOf Me.OnLostFocus
        End If
    End Sub

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' The child pictures are created once here and reused; Init clears the collection and adds
    ''' these same instances back.
    ''' </summary>
    Public Sub New(_Viewport As vp_Viewport, serviceContainer As IApplicationService, withEventHandling As Boolean)

        MyBase.New(_Viewport)
        Me.ServiceContainer = serviceContainer
        ' Must be set before the ArrangementPlan below, which receives the flag.
        Me.m_withEventHandling = withEventHandling
        Me.viewController = serviceContainer.GetService(Of ProFi.Contracts.IViewController)()

        Me.structuralComponent = New StructuralComponentPlan(_Viewport, serviceContainer)
        Me.wall = New WallPlan(_Viewport, serviceContainer)
        Me.loads = New LoadsPlan(_Viewport, serviceContainer)
        Me.arrangement = New ArrangementPlan(_Viewport, serviceContainer, Me.m_withEventHandling)

        Me._calculationService = serviceContainer.GetService(Of ICalculationService)()
        ' Subscriptions happen only with event handling enabled and a registered service;
        ' otherwise the picture changes only through explicit Init/Modify calls.
        If Me.m_withEventHandling AndAlso Me._calculationService IsNot Nothing Then
            AddHandler Me._calculationService.Calculated, AddressOf Me.calculated
            AddHandler Me._calculationService.Cleared, AddressOf Me.calculationCleared
        End If

        Me._coordinateSystem = New vp_CoordinateSystem(_Viewport)

        Dim _mh As HDB2DMeasurementController = HDB2DMeasurementController.GetInstance()
        ' The viewport's secondary measure text takes the symbol of the measurement controller's
        ' current linear unit.
        _Viewport.SecondaryLMeasure_Str = _mh.LinearUnit.Symbol
        Me.focusService = serviceContainer.GetService(Of IFocusService)()
        If Me.m_withEventHandling AndAlso Me.focusService IsNot Nothing Then
            AddHandler Me.focusService.GotFocus, AddressOf Me.OnGotFocus
            AddHandler Me.focusService.LostFocus, AddressOf Me.OnLostFocus
        End If

    End Sub

    Public Property ServiceContainer() As IApplicationService
        <System.Diagnostics.DebuggerStepThrough()>
        Get
            Return Me.m_serviceContainer
        End Get
        Private Set(value As IApplicationService)
            Me.m_serviceContainer = value
        End Set
    End Property

    Public Property OffSet() As PointF
        Get
            Return Me._offSet
        End Get
        Set
            _offSet = Value
        End Set
    End Property

    ''' <summary>
    ''' One part starting at half the component height and spanning the full height, e.g. height 40
    ''' gives start 20, length 40. Its ID "beff" is what OnGotFocus searches for.
    ''' </summary>
    Private ReadOnly Property StructuralComponentLineParts() As List(Of DimensionLinePart)
        Get
            Dim _lineParts As New List(Of DimensionLinePart)

            _lineParts.Add(New DimensionLinePart(structuralComponent.Bounds.Height / 2.0F, structuralComponent.Bounds.Height, "", False, "beff"))
            Return _lineParts
        End Get
    End Property


    ''' <summary>
    ''' Starts at the wall's X and spans its width; the ID "T" is matched by the "Support.T" focus
    ''' case.
    ''' </summary>
    Private ReadOnly Property WallLineParts() As List(Of DimensionLinePart)
        Get
            Dim _lineParts As New List(Of DimensionLinePart)
            _lineParts.Add(New DimensionLinePart(wall.Bounds.X, wall.Bounds.Width, "t = ", True, "T"))
            Return _lineParts
        End Get
    End Property

    ''' <summary>
    ''' The position comes from the view controller's model instead of a parameter. Init runs first
    ''' so the dimension lines exist, then Modify applies the specification before each child
    ''' prepares itself for printing.
    ''' </summary>
    Public Sub InitPrinting(ByVal specification As String) Implements IGraphicHDBS.InitPrinting
        Me.isPrinting = True
        Dim position As IPositionHDBS = CType(Me.ServiceContainer.GetService(Of ProFi.Contracts.IViewController)().Model, IPositionHDBS)
        Init(position)
        Modify(specification)
        Me.arrangement.InitPrinting(specification)
        Me.wall.InitPrinting(specification)
        Me.wall.Reset()
        Me.structuralComponent.InitPrinting(specification)
        Me.structuralComponent.Reset()
        Me.loads.Visible = Not position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab
        Me.loads.InitPrinting(specification)
        Me.loads.Reset()
        Me._coordinateSystem.MoveTo(0, 0)
        ' SetLines runs before the move so the wall dimension lines' bounds are current when used
        ' as the X shift.
        SetLines()
        Me.MoveTo(Me.OffSet.X + Me.dimLinesWall.Bounds.X, Me.OffSet.Y)
        Me.Reset()
        Me.isPrinting = False
    End Sub

    ''' <summary>
    ''' Any property name other than "Slab.SlabType" (including "Calculated") only gets forwarded to
    ''' the children. The field position must already be set by Init.
    ''' </summary>
    Public Sub Modify(ByVal changedProperty As String) Implements IGraphicHDBS.Modify
        If changedProperty.Equals("Slab.SlabType") Then
            AddWallAndStructuralComponent()
        End If
        Me.structuralComponent.Modify(changedProperty)
        Me.structuralComponent.Reset()
        Me.wall.Modify(changedProperty)
        Me.wall.Reset()
        Me.loads.Modify(changedProperty)
        ' Loads are hidden only for the plain Slab type and shown for every other type.
        Me.loads.Visible = Not position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab
        Me.loads.Reset()

        Me._coordinateSystem.MoveTo(0, 0)

        ' Called in this order so the loads end up in front of the coordinate system.
        BringToFront(Me._coordinateSystem)
        BringToFront(Me.loads)
        SetLines()

        ' The vertical shift adds half the structural component height, e.g. OffSet.Y 10 and
        ' height 40 move by 30.
        Me.Move(Me.OffSet.X, Me.OffSet.Y + Me.structuralComponent.Bounds.Height / 2.0F)

    End Sub

    ''' <summary>
    ''' Clear empties the collection, so every child, including the dimension lines rebuilt by
    ''' InitLines, is added again on each call.
    ''' </summary>
    Public Sub Init(ByRef position As IPositionHDBS) Implements IGraphicHDBS.Init

        Me.position = position
        Clear()

        AddWallAndStructuralComponent()
        Me.Add(Me.arrangement)
        Me.arrangement.Init(DirectCast(position, HDBPosition))
        Me.Add(Me.loads)
        Me.loads.Init(position)
        Me.loads.Visible = Not position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab
        Me.loads.Reset()
        Me.Add(Me._coordinateSystem)
        Me._coordinateSystem.SetValues(0, 0, 15)
        InitLines()
        SetLines()
        Me.Move(Me.OffSet.X, Me.OffSet.Y + Me.structuralComponent.Bounds.Height / 2.0F)
        ' Same X anchor that InitPrinting uses for the whole picture: OffSet.X plus the left of
        ' the wall dimension lines.
        Me.arrangement.MoveTo(Me.OffSet.X + Me.dimLinesWall.Bounds.X, Me.OffSet.Y)

    End Sub


    Public Overrides Sub Clear()
        MyBase.Clear()

    End Sub

    ''' <summary>
    ''' SlabWidthOption with integer value 0 hides both parallel lines of the structural component
    ''' dimensions; any other value shows them. The wall dimensions always show both.
    ''' </summary>
    Private Sub SetLines()
        Dim showParallelLineT As Boolean
        showParallelLineT = Not (CInt(position.Geometry.Slab.SlabWidthOption) = 0)

        ' Component dimensions are anchored at its top right, the wall dimensions at the wall's
        ' top left.
        Me.dimLinesStructuralComponent.setValues(Me.structuralComponent.Bounds.Right, Me.structuralComponent.Bounds.Top, StructuralComponentLineParts, showParallelLineT, showParallelLineT)
        Me.dimLinesWall.setValues(Me.wall.Bounds.Left, Me.wall.Bounds.Top, WallLineParts, True, True)
        Me.dimLinesStructuralComponent.Reset()
        Me.dimLinesWall.Reset()

    End Sub


    Private Sub InitLines()

        Me.dimLinesStructuralComponent = New DimensionLines(Me.Viewport, Me.ServiceContainer)
        Me.Add(Me.dimLinesStructuralComponent)

        Me.dimLinesWall = New DimensionLines(Me.Viewport, Me.ServiceContainer)
        Me.Add(Me.dimLinesWall)

    End Sub

    ''' <summary>
    ''' Both children are removed first, so repeated calls, as from Modify on "Slab.SlabType", do
    ''' not add them twice.
    ''' </summary>
    Private Sub AddWallAndStructuralComponent()
        If Me.wall IsNot Nothing Then
            Me.Remove(Me.wall)
        End If
        If Me.structuralComponent IsNot Nothing Then
            Me.Remove(Me.structuralComponent)
        End If

        ' SlabDampProof adds the wall before the component, Slab the reverse; for any other slab
        ' type neither is added.
        If Me.position.Geometry.Slab.SlabType.Equals(EnumDictionary.SlabTyp.SlabDampProof) Then
            Me.Add(Me.wall)
            Me.wall.Init(Me.position)
            Me.wall.Reset()

            Me.Add(Me.structuralComponent)
            Me.structuralComponent.Init(Me.position)
            Me.structuralComponent.Reset()
        ElseIf Me.position.Geometry.Slab.SlabType.Equals(EnumDictionary.SlabTyp.Slab) Then
            Me.Add(Me.structuralComponent)
            Me.structuralComponent.Init(Me.position)
            Me.structuralComponent.Reset()

            Me.Add(Me.wall)
            Me.wall.Init(Me.position)
            Me.wall.Reset()
        End If
    End Sub

#Region " Events "

    ''' <summary>
    ''' Modify with a name that matches no special case, so children are only refreshed.
    ''' </summary>
    Private Sub calculated(sender As Object, e As EventArgs)
        Me.Modify("Calculated")
    End Sub

    Private Sub calculationCleared(sender As Object, e As EventArgs)
        Me.Modify("calculationCleared")
    End Sub

    Dim m_OldDimensionLineColor As Color = Color.Red
    Dim m_dimensionLine_LineWith As cLineWith
    ''' <summary>
    ''' Highlight width, taken from a default cLineWith multiplied by 3.
    ''' </summary>
    Dim m_SelectedDimensionLine_LineWith As cLineWith = New cLineWith() * 3
    Dim m_SelectedDimensionLine As String = String.Empty
    Dim m_withEventHandling As Boolean

    Private _calculationService As ICalculationService = Nothing
    Private _coordinateSystem As vp_CoordinateSystem = Nothing

    Private Sub HighlightDimensionLine(highlight As Boolean, ByVal item As vp_Dimensional_Line, ByVal bringToFrontContainer As DimensionLines)
        HighlightDimensionLine(highlight, item, bringToFrontContainer, String.Empty)
    End Sub

    ''' <summary>
    ''' The original colour and width are saved in single fields, so a highlight must be undone
    ''' before the next line is highlighted, or the saved values are replaced by highlighted ones.
    ''' Un-highlighting always sets the text to black rather than restoring it.
    ''' </summary>
    Private Sub HighlightDimensionLine(highlight As Boolean, ByVal item As vp_Dimensional_Line, ByVal bringToFrontContainer As DimensionLines, ByVal propertyName As String)

        ' Without a cover or an item there is nothing to draw; the selection name is cleared and
        ' nothing else changes.
        If Me.Viewport.Cover Is Nothing Or item Is Nothing Then
            Me.m_SelectedDimensionLine = String.Empty
            Exit Sub
        End If

        If highlight Then
            Me.m_SelectedDimensionLine = propertyName
            Me.m_OldDimensionLineColor = item.LineColor
            item.LineColor = Color.Blue
            m_dimensionLine_LineWith = item.LineWidth
            item.LineWidth = m_SelectedDimensionLine_LineWith
            item.Text.Color = item.LineColor
            bringToFrontContainer.BringToFront(item)
            ' The line is raised inside its container and the container inside this picture so the
            ' highlight is not hidden by other children.
            Me.BringToFront(bringToFrontContainer)
            Me.Viewport.Refresh()
        Else
            Me.m_SelectedDimensionLine = String.Empty
            item.LineColor = Me.m_OldDimensionLineColor
            item.LineWidth = m_dimensionLine_LineWith
            item.Text.Color = Color.Black
            bringToFrontContainer.BringToFront(item)
            Me.BringToFront(bringToFrontContainer)
            Me.Viewport.Refresh()
        End If

    End Sub


    Private focusService As IFocusService = Nothing
    Private Sub OnGotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only events with no sender and property-change arguments are handled; the property name
        ' selects which dimension-line set and ID to search.
        If sender Is Nothing AndAlso TypeOf e Is PropertyChangedEventArgs Then
            Select Case CType(e, PropertyChangedEventArgs).PropertyName
                Case "Support.T"
                    Dim result As IEnumerable(Of vp_Dimensional_Line) = Me.dimLinesWall.Collection.OfType(Of vp_Dimensional_Line).Where(Function(n) n.ID = "T")
                    result.ToList().ForEach(Sub(n)
                                                HighlightDimensionLine(True, n, Me.dimLinesWall, "Support.T")
                                            End Sub)
                Case "Slab.Beff"
                    Dim result As IEnumerable(Of vp_Dimensional_Line) = Me.dimLinesStructuralComponent.Collection.OfType(Of vp_Dimensional_Line).Where(Function(n) n.ID = "beff")
                    result.ToList().ForEach(Sub(n)
                                                HighlightDimensionLine(True, n, Me.dimLinesStructuralComponent, "Slab.Beff")
                                            End Sub)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Mirrors OnGotFocus with highlight off, restoring the saved colour and width.
    ''' </summary>
    Private Sub OnLostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If sender Is Nothing AndAlso TypeOf e Is PropertyChangedEventArgs Then
            Select Case CType(e, PropertyChangedEventArgs).PropertyName
                Case "Support.T"
                    Dim result As IEnumerable(Of vp_Dimensional_Line) = Me.dimLinesWall.Collection.OfType(Of vp_Dimensional_Line).Where(Function(n) n.ID = "T")
                    result.ToList().ForEach(Sub(n)
                                                HighlightDimensionLine(False, n, Me.dimLinesWall, "Support.T")
                                            End Sub)
                Case "Slab.Beff"
                    Dim result As IEnumerable(Of vp_Dimensional_Line) = Me.dimLinesStructuralComponent.Collection.OfType(Of vp_Dimensional_Line).Where(Function(n) n.ID = "beff")
                    result.ToList().ForEach(Sub(n)
                                                HighlightDimensionLine(False, n, Me.dimLinesStructuralComponent, "Slab.Beff")
                                            End Sub)
            End Select
        End If
    End Sub

#End Region


End Class
End Namespace
