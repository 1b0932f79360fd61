Imports System.Drawing
Imports System.Windows.Forms
Imports FentaVan.Extensions
Imports FentaVan.ViewGraphic
Imports SellaVia.Math
Imports Pririra.Graphic2D
Imports ProFi.Contracts


''' <summary>
''' Draws one stud rail as a group of StudRailElementPlan children. Rail positions are divided
''' by 10 for the drawing and multiplied by 10 when read back from the mouse. Dragging and
''' rotating are wired up only when an IArrangementService is available.
''' </summary>
Public Class StudRailPlan
    Inherits AbstractBindingPartPicture
    Implements IDragable
    Implements IMouseClick, IMouseOver

    Private _studRail As IStudRail

    Private _arrangement As IArrangementService

    ''' <summary>
    ''' Einsetz Punkt
    ''' </summary>
    Private _instertPoint As New vp_Point(0, 0)

    Private _offSet As PointF
    ''' <summary>
    ''' Flag ob Hightlighting erlaubt ist
    ''' </summary>
    Private _allowHightlighting As Boolean
    ''' <summary>
    ''' Flag ob MouseOver erlaubt ist
    ''' </summary>
    Private _allowMouseOver As Boolean
    Private _allowMouseClick As Boolean
    Private _ID As String

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(viewPort As vp_Viewport, studRail As IStudRail, offSet As PointF, serviceProvider As IServiceProvider)
        MyBase.New(viewPort, serviceProvider)
        _studRail = studRail
        _offSet = offSet

        ' Each element is first moved along the local x axis by its distance and rotated by
        ' the rail angle. Only after that is the whole group moved to the rail insert point at
        ' the end. For example, a distance of 250 places the element at x = 25 before the
        ' rotation.
        For i = 0 To studRail.Elements.Count - 1
            Dim bp As New StudRailElementPlan(Me.Viewport, studRail.Elements(i), serviceProvider)
            MyBase.Add(bp)
            bp.Move(studRail.Elements(i).DistanceToInsertPoint / 10.0, 0, 0)
            If studRail.Direction.Angle <> 0 Then
                Dim InsertPoint As New vp_Point
                bp.Drive(InsertPoint, studRail.Direction.Angle)
            End If
        Next

        ' The overridden Move also shifts _instertPoint, so it follows the rail insert point
        ' in drawing units.
        Move(studRail.InsertPoint.X / 10, studRail.InsertPoint.Y / 10, 0)
        _arrangement = serviceProvider.GetService(Of IArrangementService)()


        ' Without the service the picture is never registered as draggable. The drag callbacks
        ' that use _arrangement are therefore reached only when it is set.
        If _arrangement IsNot Nothing Then
            ' Interaction enablen
            Me.ID = studRail.Marking
            Me.Tag = _studRail
            ' These setters register with the viewport's handlers only when the value changes.
            Me.allowMouseOver = True
            Me.allowHightlighting = True
            Me.allowMouseClick = True

            DirectCast(Viewport, IDragHandler).Add(DirectCast(Me, IDragable))
        End If

    End Sub

    Public Overrides Sub Clear()
        MyBase.Clear()
        DirectCast(Viewport, IDragHandler).Remove(DirectCast(Me, IDragable))
        Me.allowMouseOver = False
        Me.allowMouseClick = False
    End Sub

#Region "IMouseOver"

#End Region

#Region "IDragable"

    Public Function IsMouseOver(e As System.Windows.Forms.MouseEventArgs) As Boolean Implements IDragable.IsMouseOver
        Return MouseOver(e)
    End Function

    Public Sub OnMouseMove(sender As Object, e As MouseDragArgs) Implements IDragable.OnMouseMove
        Dim xgrid = 5
        Dim ygrid = 5

        ' The old values are captured before the service changes _studRail, so that only the
        ' difference is applied to the picture.
        Dim OldX = _studRail.InsertPoint.X
        Dim OldY = _studRail.InsertPoint.Y
        Dim OldAngle = _studRail.Direction.Angle
        ' The key test is an exact equality. Ctrl together with another modifier does not
        ' rotate; it falls through to the move branch.
        If Control.ModifierKeys = Keys.Control Then                       'Whith Ctrl-Key the StudRail will rotate 5°
            ' The mouse position is converted to drawing units, the plan's offset is removed and
            ' the result is scaled by 10 into rail units. A True result means the service
            ' accepted a change.
            If _arrangement.RotateStudRail(_studRail, xgrid, ygrid, New Vector2D((Me.Viewport.X_phys(e.X) - _offSet.X) * 10, (Me.Viewport.Y_phys(e.Y) - _offSet.Y) * 10)) Then
                ' OldAngle now holds the angle difference. Going from 30 to 35 rotates the
                ' picture by 5 degrees. Differences within ±0.0001 are skipped.
                OldAngle = _studRail.Direction.Angle - OldAngle
                If OldAngle > 0.0001 OrElse OldAngle < -0.0001 Then
                    Me.Drive(_instertPoint, OldAngle)
                End If
                Me.Viewport.Refresh()
            End If
        Else
            If Control.ModifierKeys = Keys.Alt Then                       'Whith Alt-Key the StudRail will move 1 cm
                xgrid = 1
                ygrid = 1
            End If

            If _arrangement.MoveStudRail(_studRail, xgrid, ygrid, New Vector2D((Me.Viewport.X_phys(e.X) - _offSet.X) * 10, (Me.Viewport.Y_phys(e.Y) - _offSet.Y) * 10)) Then
                ' These are deltas in drawing units. For example, X going from 1200 to 1250
                ' gives a move of 5.
                OldX = (_studRail.InsertPoint.X - OldX) / 10
                OldY = (_studRail.InsertPoint.Y - OldY) / 10
                ' A move may also change the angle, so any rotation is applied as well.
                OldAngle = _studRail.Direction.Angle - OldAngle
                Move(OldX, OldY)
                If OldAngle > 0.0001 OrElse OldAngle < -0.0001 Then
                    Me.Drive(_instertPoint, OldAngle)
                End If
                Me.Viewport.Refresh()
            End If
        End If
    End Sub

    Public Sub release() Implements IDragable.release
        _arrangement.DragDropStudRail()
    End Sub

#End Region

    ''' <summary>
    ''' Keeping _instertPoint in step lets Drive turn the rail about its current insert point.
    ''' </summary>
    Public Overrides Sub Move(dx As Double, dy As Double, dz As Double)
        MyBase.Move(dx, dy, dz)
        _instertPoint.X += dx
        _instertPoint.Y += dy
        _instertPoint.Z += dz
    End Sub

    Public Overrides Sub Drive(DrivePoint As vp_Point, Angle As Double)
        MyBase.Drive(DrivePoint, Angle)
        FentaVan.ViewGraphic.Geo.DrivePoint_DEG(DrivePoint, _instertPoint, Angle)
    End Sub

    ''' <summary>
    ''' Bekommt oder setzt das Allow Mouse Click Flag.
    ''' </summary>
    ''' <value>Wert des Allow Mouse Click Flag.</value>
    ''' <returns>
    ''' Liefert den Wert des Allow Mouse Click Flag.
    ''' </returns>
    Public Property allowMouseClick As Boolean Implements IMouseClick.allowMouseClick
        Get
            Return _allowMouseClick
        End Get
        Set(value As Boolean)
            ' Registering only on a change keeps repeated assignments from adding the picture
            ' to the handler twice.
            If _allowMouseClick <> value Then
                _allowMouseClick = value
                Dim handler As IMouseClickHandler = Viewport
                If _allowMouseClick Then
                    handler.Add(Me)
                Else
                    handler.Remove(Me)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bekommt oder setzt das Allow Hightlighting Flag.
    ''' </summary>
    ''' <value>Wert des Allow Hightlighting Flag.</value>
    ''' <returns>
    ''' Liefert den Wert des Allow Hightlighting Flag.
    ''' </returns>
    Public Property allowHightlighting As Boolean Implements IMouseOver.allowHightlighting
        Get
            Return _allowHightlighting
        End Get
        Set(value As Boolean)
            _allowHightlighting = value
        End Set
    End Property

    ''' <summary>
    ''' Bekommt oder setzt das Allow Mouse Over Flag.
    ''' </summary>
    ''' <value>Wert des Allow Mouse Over Flag.</value>
    ''' <returns>
    ''' Liefert den Wert des Allow Mouse Over Flag.
    ''' </returns>
    Public Property allowMouseOver As Boolean Implements IMouseOver.allowMouseOver
        Get
            Return _allowMouseOver
        End Get
        Set(value As Boolean)
            If (_allowMouseOver <> value) Then
                _allowMouseOver = value
                Dim handler As IMouseOverHandler = Viewport
                If _allowMouseOver Then
                    handler.Add(Me)
                Else
                    handler.Remove(Me)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bekommt oder setzt die ID.
    ''' </summary>
    ''' <value>ID.</value>
    ''' <returns>
    ''' Liefert die ID.
    ''' </returns>
    Public Property ID As String Implements IMouseClick.ID, IMouseOver.ID
        Get
            Return _ID
        End Get
        Set(value As String)
            _ID = value
        End Set
    End Property

    ''' <summary>
    ''' A rail counts as hit when any of its elements is hit. A rail with no elements is never
    ''' hit.
    ''' </summary>
    Public Function MouseOver(e As MouseEventArgs) As Boolean Implements IMouseOver.MouseOver
        For i = 0 To Collection.Count - 1
            If Collection(i).IsMouseOver(e) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The red fill is in effect only for the Draw call between the two loops.
    ''' </summary>
    Public Sub SetHightLighting(g As Graphics, hightLighting As Boolean) Implements IMouseOver.SetHightLighting
        If hightLighting Then
            Dim C As Color
            For i = 0 To Collection.Count - 1
                ' The constructor adds only StudRailElementPlan children, which this cast
                ' requires.
                With DirectCast(Collection(i), StudRailElementPlan)
                    C = .FillColor
                    .FillColor = Color.Red
                End With
            Next
            Draw(g)
            For i = 0 To Collection.Count - 1
                DirectCast(Collection(i), StudRailElementPlan).FillColor = C
            Next
        Else
            Draw(g)
        End If
    End Sub

    ''' <summary>
    ''' The constructor stores the IStudRail here so that click handlers can reach the rail.
    ''' </summary>
    Public Property Tag As Object Implements IMouseClick.Tag, IMouseOver.Tag
        Get
            Return MyBase.Tag
        End Get
        Set(value As Object)
            MyBase.Tag = value
        End Set
    End Property

End Class
