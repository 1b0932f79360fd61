''' <summary>A group of drawn objects, moved, turned, drawn and written together.</summary>
Public Class vp_PartPicture
    Inherits vp_ViewBase

    ''' <summary>
    ''' The children in drawing order: later items are drawn over earlier ones.
    ''' </summary>
    Private ReadOnly m_collection As New List(Of vp_ViewBase)

    Public Sub New()
    End Sub

    Public Sub New(viewport As vp_Viewport)
        MyBase.New(viewport)
    End Sub

    Public ReadOnly Property Collection As List(Of vp_ViewBase)
        Get
            Return m_collection
        End Get
    End Property

    ''' <summary>A position the subclasses place the group at.</summary>
    Public Property OffSet As PointF

    Public Overrides Property Viewport As vp_Viewport
        Get
            Return MyBase.Viewport
        End Get
        Set(value As vp_Viewport)
            MyBase.Viewport = value
            For Each item As vp_ViewBase In m_collection
                ' Only children without a viewport of their own take the group's viewport.
                If item.Viewport Is Nothing Then item.Viewport = value
            Next
        End Set
    End Property

    Public Overridable Sub Add(item As vp_ViewBase)
        If item Is Nothing Then Return
        ' Follows the same rule as the Viewport setter: a child keeps its own viewport.
        If item.Viewport Is Nothing Then item.Viewport = Me.Viewport
        item.Parent = Me
        m_collection.Add(item)
    End Sub

    Public Overridable Sub Remove(item As vp_ViewBase)
        If item Is Nothing Then Return
        m_collection.Remove(item)
        ' The parent link is cleared only if this group still holds it.
        If item.Parent Is Me Then item.Parent = Nothing
    End Sub

    ''' <summary>Draws the item last (above the others), or just above ref.</summary>
    Public Sub BringToFront(item As vp_ViewBase)
        If Not m_collection.Remove(item) Then Return
        m_collection.Add(item)
    End Sub

    Public Sub BringToFront(item As vp_ViewBase, ref As vp_ViewBase)
        Dim i As Integer = m_collection.IndexOf(ref)
        ' If ref or item is not in the list, this falls back to plain BringToFront, which does
        ' nothing for a missing item.
        If i < 0 OrElse Not m_collection.Contains(item) Then BringToFront(item) : Return
        m_collection.Remove(item)
        ' The index is looked up again after the removal, because removing an item that stands
        ' before ref shifts it: [A, B, C] with item A and ref C gives [B, C, A].
        m_collection.Insert(m_collection.IndexOf(ref) + 1, item)
    End Sub

    ''' <summary>Draws the item just below ref.</summary>
    Public Sub BringToBack(item As vp_ViewBase, ref As vp_ViewBase)
        If Not m_collection.Contains(item) Then Return
        m_collection.Remove(item)
        Dim i As Integer = m_collection.IndexOf(ref)
        ' A ref that is not in the list puts the item at the bottom. [A, B, C] with item C and ref
        ' B gives [A, C, B].
        If i < 0 Then i = 0
        m_collection.Insert(i, item)
    End Sub

    Public Overrides Sub Clear()
        For Each item As vp_ViewBase In m_collection
            If item.Parent Is Me Then item.Parent = Nothing
        Next
        m_collection.Clear()
        ' The children are unlinked but not disposed.
        m_bounds = RectangleF.Empty
    End Sub

    Public Overrides Sub Reset()
        If Viewport IsNot Nothing AndAlso Viewport.Transformation IsNot Nothing Then
            ' The group keeps its own copy of the viewport transformation, or Nothing when there
            ' is none.
            m_world = Viewport.Transformation.Clone()
        Else
            m_world = Nothing
        End If
        ' ToArray loops over a snapshot, so a child that changes the list does not break the loop.
        ' Move, Drive, Mirror, Draw, DXF and Dispose do the same.
        For Each item As vp_ViewBase In m_collection.ToArray()
            item.Reset()
        Next
        SetBounds()
    End Sub

    ''' <summary>The union of the bounds of the visible items.</summary>
    Public Overrides Sub SetBounds()
        Dim first As Boolean = True
        Dim r As RectangleF
        For Each item As vp_ViewBase In m_collection
            If Not item.Visible Then Continue For
            Dim b As RectangleF = item.Bounds
            ' A part picture that holds nothing drawn has no bounds and does not count.
            If b.Width = 0 AndAlso b.Height = 0 AndAlso b.X = 0 AndAlso b.Y = 0 AndAlso TypeOf item Is vp_PartPicture Then Continue For
            ' The first flag lets the first rectangle start the union, so the origin is not pulled
            ' in: (0, 0, 10, 10) and (20, 5, 5, 5) give (0, 0, 25, 10). When no item counts, the
            ' result is Empty.
            If first Then
                r = b
                first = False
            Else
                r = RectangleF.Union(r, b)
            End If
        Next
        m_bounds = If(first, RectangleF.Empty, r)
    End Sub

    Public Overrides ReadOnly Property Bounds As RectangleF
        Get
            ' The bounds are recomputed on every read, so moved children are always reflected.
            SetBounds()
            Return m_bounds
        End Get
    End Property

    Public Overrides Sub Move(dx As Double, dy As Double, dz As Double)
        For Each item As vp_ViewBase In m_collection.ToArray()
            item.Move(dx, dy, dz)
        Next
    End Sub

    Public Overrides Sub Move(dx As Double, dy As Double)
        Move(dx, dy, 0)
    End Sub

    Public Overrides Sub Drive(drivePoint As vp_Point, angle As Double)
        ' Every child turns about one copy of the drive point, not about the caller's object.
        Dim center As vp_Point = drivePoint.Clone()
        For Each item As vp_ViewBase In m_collection.ToArray()
            item.Drive(center, angle)
        Next
    End Sub

    Public Overrides Sub Mirror(point As vp_Point, angle As Double)
        For Each item As vp_ViewBase In m_collection.ToArray()
            item.Mirror(point, angle)
        Next
    End Sub

    Public Overrides Sub Draw(ByRef g As Graphics)
        If Not Visible Then Return
        For Each item As vp_ViewBase In m_collection.ToArray()
            If item.Visible Then item.Draw(g)
        Next
    End Sub

    Public Overrides Sub DXF()
        For Each item As vp_ViewBase In m_collection.ToArray()
            If item.Visible Then item.DXF()
        Next
    End Sub

    Public Overrides Function IsMouseOver(ByRef e As MouseEventArgs) As Boolean
        ' Returns True as soon as any visible child is hit; the group's own visibility is not
        ' checked here.
        For Each item As vp_ViewBase In m_collection
            If item.Visible AndAlso item.IsMouseOver(e) Then Return True
        Next
        Return False
    End Function

    Public Overrides Sub Dispose()
        For Each item As vp_ViewBase In m_collection.ToArray()
            ' Disposes the children but leaves them in the list.
            item.Dispose()
        Next
    End Sub
End Class

''' <summary>Supplies what the picture's context menu needs from its host.</summary>
Public Class ContextMenuProvider
    Public Delegate Function GetFileNameDelegate() As String
    Public Property GetFileName As GetFileNameDelegate
End Class

''' <summary>A distance measured between two clicks in the picture.</summary>
Public Class MeasureDistance
    Public Event Started As EventHandler
    Public Event Stoped As EventHandler

    Private m_active As Boolean
    Private m_first As vp_Point

    Public ReadOnly Property IsActive As Boolean
        Get
            Return m_active
        End Get
    End Property

    Public ReadOnly Property FirstPoint As vp_Point
        Get
            Return m_first
        End Get
    End Property

    ''' <summary>The last distance measured, in world units.</summary>
    Public Property Distance As Double

    ''' <summary>
    ''' Starting again, even while already active, drops any first point already taken and raises
    ''' Started.
    ''' </summary>
    Public Sub Start()
        m_active = True
        m_first = Nothing
        RaiseEvent Started(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Takes a world point; the second one ends the measurement.</summary>
    Public Function AddPoint(x As Double, y As Double) As Boolean
        ' The first point is only stored and returns False. The second returns the straight-line
        ' distance and ends measuring: (0, 0) then (3, 4) gives 5.
        If Not m_active Then Return False
        If m_first Is Nothing Then
            m_first = New vp_Point(x, y)
            Return False
        End If
        Distance = Math.Sqrt((x - m_first.X) ^ 2 + (y - m_first.Y) ^ 2)
        [Stop]()
        Return True
    End Function

    Public Sub [Stop]()
        ' Stoped is raised only on the change from active to inactive.
        If Not m_active Then Return
        m_active = False
        RaiseEvent Stoped(Me, EventArgs.Empty)
    End Sub
End Class

''' <summary>The whole picture that a viewport shows.</summary>
Public Class vp_Picture
    Inherits vp_PartPicture

    Public Property BackColor As Color = Color.White
    Public ReadOnly Property ContextMenuProvider As New ContextMenuProvider()
    Public ReadOnly Property MeasureDistance As New MeasureDistance()

    Public Sub New(viewport As vp_Viewport)
        MyBase.New(viewport)
        ' The picture registers itself as the viewport's picture, so the viewport passed in must
        ' not be Nothing.
        viewport.Picture = Me
    End Sub

    ''' <summary>Writes the picture as a DXF file.</summary>
    Public Overloads Sub DXF(fileName As String)
        Using w As New DxfWriter(fileName)
            ' The shared Current writer is set for the whole write and is cleared in Finally, even
            ' when writing fails.
            DxfWriter.Current = w
            Try
                Me.DXF()
                w.Close()
            Finally
                DxfWriter.Current = Nothing
            End Try
        End Using
    End Sub

    ''' <summary>Draws the picture on a screen Graphics of the given pixel size.</summary>
    Public Sub DrawScreen(g As Graphics, clientSize As Size)
        ' The background is cleared first, so the box is blank even without a viewport.
        ' BeginScreen gets the client size before any item draws.
        g.Clear(BackColor)
        If Viewport Is Nothing Then Return
        Viewport.BeginScreen(g, clientSize)
        If Visible Then Draw(g)
    End Sub
End Class
