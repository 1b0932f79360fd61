' Draws the stud rail arrangement of one position and attaches a dimension plan to it. Init must
' run first to store the position, because CreateArrangement and StudRailDimensionBounds read its
' product. CreateArrangement clears the picture and builds the rails, either from the arrangement
' service for ProFi or from the calculation results through PlanFactory. It then shifts them by
' OffSet, rebuilds the child StudRailDimensionPlan and raises Changed. When built with event
' handling, calculation and arrangement events trigger these rebuilds, and Dispose detaches the
' same handlers.
Imports FentaVan.ViewGraphic
Imports FentaVan.Extensions
Imports System.Drawing
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Contracts
Imports Pririra.Graphic2D

Public Class ArrangementPlan
    Inherits AGraphicItem

    Dim calculationService As ICalculationService = Nothing
    Dim arragementService As IArrangementService = Nothing
    Private _OffSet As New PointF(0, 0)
    Private _studRailDimensioning As StudRailDimensionPlan = Nothing
    Private _position As HDBPosition
    Public Event Changed(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Decides whether service events are subscribed; Dispose checks the same flag, so it removes
    ''' only what the constructor added.
    ''' </summary>
    Dim m_withEventHandling As Boolean
    Public Sub New(ByVal _Viewport As vp_Viewport, ByVal serviceContainer As IApplicationService, withEventHandling As Boolean)
        MyBase.New(_Viewport, serviceContainer)
        m_withEventHandling = withEventHandling
        calculationService = serviceContainer.GetService(Of ICalculationService)
        If m_withEventHandling AndAlso calculationService IsNot Nothing Then
            AddHandler calculationService.Cleared, AddressOf calculationService_Cleared
            AddHandler calculationService.Calculated, AddressOf calculationService_Calculated
        End If
        arragementService = serviceContainer.GetService(Of IArrangementService)
        If m_withEventHandling AndAlso arragementService IsNot Nothing Then
            AddHandler arragementService.PropertyChanged, AddressOf arragementService_PropertyChanged
        End If

        ' The dimension plan shares the viewport, the services and the event flag, so with event
        ' handling it reacts to stud rail edits on its own.
        _studRailDimensioning = New StudRailDimensionPlan(_Viewport, serviceContainer, m_withEventHandling)

    End Sub

    Public Sub Dispose()
        If m_withEventHandling AndAlso calculationService IsNot Nothing Then
            RemoveHandler calculationService.Calculated, AddressOf calculationService_Calculated
            RemoveHandler calculationService.Cleared, AddressOf calculationService_Cleared
        End If
        If m_withEventHandling AndAlso arragementService IsNot Nothing Then
            RemoveHandler arragementService.PropertyChanged, AddressOf arragementService_PropertyChanged
        End If

        If _studRailDimensioning IsNot Nothing Then _studRailDimensioning.Dispose()

    End Sub

    Public Property OffSet As PointF
        Get
            Return _OffSet
        End Get
        Set(value As PointF)
            _OffSet = value
            ' Forwarded so the dimension lines are shifted by the same amount as the rails on the
            ' next rebuild.
            _studRailDimensioning.OffSet = _OffSet
        End Set
    End Property

    Public ReadOnly Property StudRailDimensionBounds As RectangleF
        Get
            ' The Pririra product returns the plan's own bounds. Otherwise the dimension plan's
            ' bounds are used only when it has items and is wider and taller than 0.1, so an empty
            ' or degenerate dimension plan falls back to Bounds.
            If _position.Common.Product = EProduct.Pririra Then Return Bounds
            If _studRailDimensioning.Collection.Count > 0 AndAlso
               _studRailDimensioning.Bounds.Width > 0.1 AndAlso
               _studRailDimensioning.Bounds.Height > 0.1 Then
                Return _studRailDimensioning.Bounds
            Else
                Return Bounds
            End If
        End Get
    End Property

    Public ReadOnly Property StudRailDimensionCount As Integer
        Get
            Return _studRailDimensioning.Collection.Count
        End Get
    End Property

    ''' <summary>
    ''' public override: wird nach dem Anlegen der neuen Pos aufgerufen zum aufbereiten der Daten für die Grafische Ausgabe
    ''' </summary>
    Public Overrides Sub Init(ByRef position As HDBPosition)
        _position = position
    End Sub

    Public Overrides Sub InitPrinting(specification As String)
        CreateArrangement()
    End Sub

    Public Overrides Sub Modify(ByVal changedProperty As String)
    End Sub

    Public Overrides Sub Clear()
        ' Each StudRailPlan child is cleared before the base removes the children.
        For Each rail As StudRailPlan In Collection.OfType(Of StudRailPlan)()
            rail.Clear()
        Next
        MyBase.Clear()

    End Sub

    Private Sub calculationService_Cleared(sender As Object, e As EventArgs)
        Clear()
    End Sub

    Private Sub calculationService_Calculated(sender As Object, e As EventArgs)
        CreateArrangement()
    End Sub

    Public Sub CreateArrangement()
        Clear()

        ' ProFi builds one StudRailPlan for each rail in the arrangement service list and passes
        ' the offset along; other products draw the arrangement stored in the calculation results.
        If _position.Common.Product = EProduct.ProFi Then
            If arragementService Is Nothing OrElse arragementService.StudRailList Is Nothing Then Return
            Dim studRailList = arragementService.StudRailList
            For i As Integer = 0 To studRailList.Count - 1
                Add(New StudRailPlan(Me.Viewport, studRailList.Item(i), _OffSet, m_serviceProvider))
            Next
        Else
            ' Without results or with a failed calculation this returns early: the plan stays
            ' empty, the dimension plan is not rebuilt and Changed is not raised.
            If _position.Results Is Nothing Or calculationService.Status.OK = False Then Return
            ' Multiple results are reduced to their StaticResults, which are the ones drawn.
            Dim resultsToPrint As IResults = If(TypeOf _position.Results Is IETAMultipleResults, DirectCast(_position.Results, IETAMultipleResults).StaticResults, _position.Results)
            If resultsToPrint Is Nothing Then Return
            Pririra.Graphic2D.Factories.PlanFactory.AddArrangement(_position, resultsToPrint.Arrangement, Me, m_bindings, GetService(Of ColorProxyController)(m_serviceProvider))
        End If

        ' Every child added so far is shifted by the offset before the dimension plan is added;
        ' the dimension plan positions itself with its own copy of OffSet.
        Move(_OffSet.X, _OffSet.Y)

        _studRailDimensioning.CreateDimensionLines()
        Me.Add(_studRailDimensioning)

        RaiseEvent Changed(Me, EventArgs.Empty)
    End Sub

    Private Sub arragementService_PropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs)
        Select Case e.PropertyName
            ' Only inserting or removing a rail rebuilds the whole arrangement; other names such
            ' as DragDropStudRail are left to the dimension plan.
            Case "RemoveStudRail", "InsertStudRail"
                CreateArrangement()
                Me.Viewport.Refresh()
        End Select
    End Sub

End Class
