' Builds one OpeningGraphic for each opening in a position's geometry, registers each with the
' viewport for mouse dragging, and pairs each with two lines running from a shared reference point
' (lineP1) to tangent points on the opening. Init must run before MoveTo, Item or any drag. MoveTo
' sets the reference point and redraws every line pair. When event handling is on, each opening's
' Dragged event redraws its own pair, and focus-service events highlight or unhighlight the
' graphic whose Opening matches the sender. Clear undoes the drag registrations and Dragged
' handlers that Init added.
Imports ProFi.Project
Imports ProFi.Contracts
Imports SellaVia.Math

Imports FentaVan.ViewGraphic

Public Class OpeningsList
    Inherits AGraphicItem

    ''' <summary>
    ''' Kept so that Modify can rebuild through Init and the tangent calculation can read the design
    ''' code.
    ''' </summary>
    Private position As HDBPosition

#Region "Members"

    ''' <summary>
    ''' Contains Lines out of opening_mid_points (right direction)
    ''' with length 0
    ''' </summary>
    ''' <remarks></remarks>
    Private lineList As New System.Collections.Generic.List(Of vp_Line)

    ''' <summary>
    ''' A list representing a collection of OpeningGraphic
    ''' Contained in this class.
    ''' </summary>
    ''' <remarks></remarks>
    Private openingList As New System.Collections.Generic.List(Of OpeningGraphic)

    ''' <summary>
    ''' Start point of every tangent line; only MoveTo changes it.
    ''' </summary>
    Private lineP1 As New PointD
    ''' <summary>
    ''' Applied to each line as Init creates it, so a LineVisible value set before Init also governs
    ''' lines created later.
    ''' </summary>
    Private _lineVisible As Boolean = True
    Private focusService As IFocusService

    ''' <summary>
    ''' When false, neither focus nor Dragged handlers are attached, so lines are not redrawn while
    ''' an opening is dragged.
    ''' </summary>
    Private m_withEventHandling As Boolean

#End Region

    Public Sub New(ByVal _Viewport As FentaVan.ViewGraphic.vp_Viewport, _
        ByVal serviceContainer As Contracts.IApplicationService, ByVal withEventHandling As Boolean)
        MyBase.New(_Viewport, serviceContainer)
        m_withEventHandling = withEventHandling
        focusService = serviceContainer.GetService(Of IFocusService)()
        ' Without a focus service, openings are never highlighted.
        If m_withEventHandling AndAlso focusService IsNot Nothing Then
            AddHandler focusService.GotFocus, AddressOf OnGotFocus
            AddHandler focusService.LostFocus, AddressOf OnLostFocus
        End If
    End Sub

    Public Overrides Sub Init(ByRef position As ProFi.Project.HDBPosition)
        ' Clearing first keeps a repeated Init, as Modify does, from duplicating graphics, drag
        ' registrations or handlers.
        Clear()
        Me.position = position
        For i As Integer = 0 To position.Geometry.OpeningsList.Count - 1
            Dim op As New OpeningGraphic(Viewport, position.Geometry.OpeningsList(i), ServiceContainer)
            Add(op)
            openingList.Add(op)
            Dim l As vp_Line

            l = New vp_Line(Viewport)
            Add(l)
            lineList.Add(l)
            l.Visible = _lineVisible
            l = New vp_Line(Viewport)
            Add(l)
            lineList.Add(l)
            l.Visible = _lineVisible
            ' Lets the viewport route mouse drags to the opening's IsMouseOver, OnMouseMove and
            ' release.
            Viewport.MouseDragAdd(op)
            If m_withEventHandling Then
                AddHandler op.Dragged, AddressOf Me.DrawOpeningLines
            End If
        Next

    End Sub

    Public Overrides Sub InitPrinting(ByVal specification As String)
    End Sub

    ''' <summary>
    ''' The changed property is ignored; the whole list is rebuilt from the stored position.
    ''' </summary>
    Public Overrides Sub Modify(ByVal changedProperty As String)
        Init(position)
    End Sub

    Public Overrides Sub MoveTo(ByVal x As Double, ByVal y As Double)
        ' The point given to MoveTo becomes the origin of all tangent lines, and each pair is
        ' recomputed after its opening has moved.
        Me.lineP1.X = x
        Me.lineP1.Y = y
        For i As Integer = 0 To Me.openingList.Count - 1
            Me.openingList.Item(i).MoveTo(x, y)
            Me.DrawOpeningLines(Me.openingList.Item(i))
        Next
    End Sub

#Region "Properties"

    ''' <summary>
    ''' gets number of opening
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Count() As Integer
        Get
            Return (Me.openingList.Count)
        End Get
    End Property

    ''' <summary>
    ''' gets the i-th element of the list
    ''' </summary>
    ''' <param name="i"></param>
    ''' <value>list's element to get</value>
    ''' <returns>element of list</returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property Item(ByVal i As Integer) As OpeningGraphic
        Get
            Return (Me.openingList.Item(i))
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' deletes the list
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clear()

        ' Walks backwards because RemoveAt shifts the later items down.
        For i As Integer = Collection.Count - 1 To 0 Step -1
            If TypeOf Collection(i) Is IDragable Then
                Viewport.MouseDragRemove(DirectCast(Collection(i), IDragable))
                If TypeOf Collection(i) Is OpeningGraphic AndAlso m_withEventHandling Then
                    ' The same AddressOf detaches the handler that Init attached.
                    RemoveHandler DirectCast(Collection(i), OpeningGraphic).Dragged, AddressOf Me.DrawOpeningLines
                End If
            End If
            Collection.RemoveAt(i)
        Next
        Me.lineList.Clear()
        Me.openingList.Clear()
    End Sub

    ''' <summary>
    ''' Draws the according line after dragging the opening
    ''' </summary>
    ''' <param name="opening">moved opening</param>
    ''' <remarks></remarks>
    Private Sub DrawOpeningLines(ByRef opening As OpeningGraphic)
        ' The opening's list index locates its line pair, so the opening must belong to this list.
        Dim i As Integer = Me.openingList.IndexOf(opening)
        Dim l As vp_Line = Me.lineList.Item(i * 2 + 0)
        Dim lineP2 As New PointD
        Dim lineP3 As New PointD
        If opening.DY = 0 Then 'round opening or column
            ' The circle centre comes from Bounds, which follows the dragged position, and the
            ' radius is DX/2, since a round opening stores its diameter in DX.
            SellaVia.Math.Geo.TangentToCircle(Me.lineP1, New PointD(opening.Bounds.Left + opening.Bounds.Width / 2, opening.Bounds.Top + opening.Bounds.Height / 2), opening.DX / 2.0#, opening.DX, lineP2, lineP3)
        Else 'rectangular opening
            Calculation_TangentToRectangleOpening(opening, lineP2, lineP3)
        End If
        ' A missing tangent point collapses the line to zero length at the origin instead of
        ' hiding it.
        If lineP2 Is Nothing Then
            l.SetValue(0, 0, 0, 0)
        Else

            l.SetValue(Me.lineP1.X, Me.lineP1.Y, lineP2.X, lineP2.Y)
        End If

        l = Me.lineList.Item(i * 2 + 1)
        If lineP3 Is Nothing Then
            l.SetValue(0, 0, 0, 0)
        Else
            l.SetValue(Me.lineP1.X, Me.lineP1.Y, lineP3.X, lineP3.Y)
        End If

    End Sub

    Public WriteOnly Property LineVisible() As Boolean
        Set(ByVal value As Boolean)
            If Not (value = Me._lineVisible) Then
                Me._lineVisible = value
                For Each l As vp_Line In lineList
                    l.Visible = value
                Next

            End If
        End Set
    End Property

    ''' <summary>
    ''' Computes the two tangent points from lineP1 to the opening's bounding rectangle and, for the
    ''' listed design codes, may spread them wider.
    ''' </summary>
    Private Sub Calculation_TangentToRectangleOpening(ByVal opening As OpeningGraphic, ByRef nP1 As PointD, ByRef nP2 As PointD)
        Dim cm As PointD = Me.lineP1
        'middlePoint of concrete section
        SellaVia.Math.Geo.TangentToRectangle(cm, opening.Bounds.Left, opening.Bounds.Top, opening.Bounds.Width, opening.Bounds.Height, (((opening.Bounds.Width + opening.Bounds.Height) / 2)), nP1, nP2)

        ' Any other design code keeps the raw tangent points.
        Select Case position.Common.DesignCode
            Case "ETA", "ETAD", "ETANOR", "ETAA", "ETASWE"
                If nP1 Is Nothing Or nP2 Is Nothing Then Exit Select
                Dim v0 As New Vector2D(Me.lineP1)
                Dim v1 As Vector2D = New Vector2D(nP1) - v0
                Dim v2 As Vector2D = New Vector2D(nP2) - v0
                Dim l1 As Double = v1.Length
                Dim l2 As Double = v2.Length


                'Find outer stringer of opening
                Dim bIn As Vector2D = VectorGeo.BisectorsOfAnAngle(v1, v2)
                Dim lst As New List(Of Vector2D)
                lst.Add(New Vector2D(opening.Bounds.Left, opening.Bounds.Bottom) - v0)
                lst.Add(New Vector2D(opening.Bounds.Right, opening.Bounds.Bottom) - v0)
                lst.Add(New Vector2D(opening.Bounds.Left, opening.Bounds.Top) - v0)
                lst.Add(New Vector2D(opening.Bounds.Right, opening.Bounds.Top) - v0)

                ' Corner offsets are sorted by distance from lineP1 and the second nearest is
                ' taken; index 1 requires all four corners.
                Dim outerS1 As Vector2D = lst.OrderBy(Function(v) v.Length).ToList()(1)
                Dim nIn As Vector2D = bIn.Normal
                ' A line through that corner, perpendicular to the bisector, cuts the two tangent
                ' rays at pIn1 and pIn2; their distance is the width the tangents enclose there.
                Dim p3 As Vector2D = outerS1 + nIn
                Dim pIn1 As Vector2D = VectorGeo.IntersectionLineLine(New Vector2D, v1, outerS1, p3)
                Dim pIn2 As Vector2D = VectorGeo.IntersectionLineLine(New Vector2D, v2, outerS1, p3)

                If pIn2 Is Nothing Or pIn1 Is Nothing Then Exit Select
                Dim lIn As Double = (pIn2 - pIn1).Length

                ' lOpening is the geometric mean of width and height; for example, 40 by 10 gives
                ' 20, and a chord lIn of 14 gives anz = 3, so each end moves outward by 3.
                Dim lOpening As Double = System.Math.Sqrt(opening.Bounds.Width * opening.Bounds.Height)
                If lIn < lOpening Then
                    Dim anz As Double = (lOpening - lIn) / 2
                    Dim n As New Vector2D(nIn)
                    ' The sign depends on which side v2 lies, so that both shifts push the ends
                    ' apart rather than together.
                    If Not VectorGeo.IsPointOnRightSide(New Vector2D, v1, v2) Then
                        anz *= -1
                    End If

                    n *= anz
                    Dim pOut2 As Vector2D = pIn2 + n

                    n.Negate()
                    Dim pOut1 As Vector2D = pIn1 + n

                    ' Normalizing and rescaling to l1 and l2 changes only the directions; each
                    ' tangent point keeps its original distance from lineP1.
                    pOut1.Normalize()
                    pOut2.Normalize()
                    pOut1 *= l1
                    pOut2 *= l2
                    pOut1 += v0
                    pOut2 += v0
                    ' Writes into the existing nP1 and nP2 objects, which the caller receives by
                    ' reference.
                    nP1.X = pOut1.X
                    nP1.Y = pOut1.Y
                    nP2.X = pOut2.X
                    nP2.Y = pOut2.Y
                End If
        End Select
    End Sub

#End Region

    Public Sub Dispose()
        ' Only the focus handlers are detached here; Dragged handlers and drag registrations
        ' remain until Clear.
        If m_withEventHandling AndAlso focusService IsNot Nothing Then
            RemoveHandler focusService.GotFocus, AddressOf OnGotFocus
            RemoveHandler focusService.LostFocus, AddressOf OnLostFocus
        End If
    End Sub

    Private Sub OnGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is ProFi.Project.Opening Then
            ' Matches by reference to the Opening model object; a sender that has no graphic in
            ' this list changes nothing.
            Dim graphic As OpeningGraphic = openingList.Where(Function(n) n.Opening Is sender).FirstOrDefault()
            If graphic IsNot Nothing Then
                graphic.Highlight(True)
            End If
        End If
    End Sub

    Private Sub OnLostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is ProFi.Project.Opening Then
            Dim graphic As OpeningGraphic = Me.openingList.Where(Function(n) n.Opening Is sender).FirstOrDefault()
            If graphic IsNot Nothing Then
                graphic.Highlight(False)
            End If
        End If
    End Sub

End Class
