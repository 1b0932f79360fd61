Imports System.Drawing
Imports System.Windows.Forms
Imports SellaVia.Common
Imports SellaVia.Math
Imports ProFi.Project
Imports ProFi.Contracts
Imports FentaVan.ViewGraphic

''' <summary>
''' derived from vp_PartPicture
''' implements IDragable
''' </summary>
''' <remarks></remarks>

Public Class OpeningGraphic
    Inherits vp_PartPicture
    Implements IDragable

    ''' <summary>
    ''' standard measurement unit for fabrication : cm
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly measurementUnit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear) = SellaVia.Measurement.Linear.cm


#Region "Members"
    ''' <summary>
    ''' width of opening
    ''' </summary>
    ''' <remarks></remarks>
    Private _dx As Double
    ''' <summary>
    ''' height of opening
    ''' </summary>
    ''' <remarks></remarks>
    Private _dy As Double
    ''' <summary>
    ''' X-coord of midpoint of opening
    ''' </summary>
    ''' <remarks></remarks>
    Private _xs As Double
    ''' <summary>
    ''' Y-coord of midpoint of opening
    ''' </summary>
    ''' <remarks></remarks>
    Private _ys As Double
    ''' <summary>
    ''' opening-instance associated with this OpeningGraphic
    ''' </summary>
    ''' <remarks></remarks>
    Private _opening As Opening
    '
    ' members for dragging Opening
    '
    Private midPoint As New PointD
    ''' <summary>
    ''' marginStep is the size of a virtual grid, <br/>
    ''' the left bottom corner of the dragged opening will be oriented to this grid, <br/> 
    ''' i.e. the Openings coordinates ( xs, ys ) will be multiple of marginStep
    ''' </summary>
    ''' <remarks></remarks>
    Private marginStep As Double = 1  ' 1 cm

    '==============================================

    Public Event Dragged(ByRef opening As OpeningGraphic)

    ''' <summary>
    ''' reference of ServiceContainer
    ''' </summary>
    ''' <remarks></remarks>
    Private m_serviceContainer As IApplicationService = Nothing

    ''' <summary>
    ''' contour of opening
    ''' </summary>
    ''' <remarks></remarks>
    Private m_contour As FentaVan.ViewGraphic.vp_AreaBasis
    ''' <summary>
    ''' a black shadow to distinguish the opening from concrete
    ''' </summary>
    ''' <remarks></remarks>
    Private m_innerShadow As FentaVan.ViewGraphic.vp_AreaBasis

#End Region

#Region "Constructor"
    ''' <summary>
    ''' creates a opening graphic representation
    ''' </summary>
    ''' <param name="_Viewport"></param>
    ''' <param name="opening">according opening</param>
    ''' <param name="serviceContainer">reference to servicecontainer</param>
    ''' <remarks>all dimensions in cm</remarks>
    Public Sub New(ByVal _Viewport As vp_Viewport, ByRef opening As Opening, _
                      ByVal serviceContainer As IApplicationService)
        MyBase.New(_Viewport)

        Me.ServiceContainer = serviceContainer

        ' Values are read in cm through measurementUnit, and release writes xs and ys back in
        ' the same unit, so a marginStep of 1 means 1 cm.
        Me._dx = opening.dx(measurementUnit)
        Me._dy = opening.dy(measurementUnit)
        Me._xs = opening.xs(measurementUnit)
        Me._ys = opening.ys(measurementUnit)
        Me._opening = opening

        ' dy = 0 marks a round opening whose diameter is dx. The corner properties and MoveTo
        ' use the same test.
        If (_dy = 0) Then ' round opening
            Dim _r As Double = _dx / 2.0#
            Dim _circle As New vp_Circle(_Viewport)
            Add(_circle)
            _circle.SetValue(_xs, _ys, _r)
            m_contour = _circle
            ' The fill takes the cover's background so the opening reads as a hole, with white
            ' when there is no cover. Highlight(False) restores the same colour.
            If Viewport IsNot Nothing AndAlso Viewport.Cover IsNot Nothing Then
                m_contour.FillColor = Viewport.Cover.BackColor
            Else
                m_contour.FillColor = System.Drawing.Color.White
            End If

            ' create polygon, grafic-part of area

            Dim _polygon As New vp_Polygon
            Add(_polygon)

            ' The shadow centre is offset by +1 in x and -1 in y. The black crescent lies
            ' between the arc around _midpoint and the same-radius arc around _midpointLight,
            ' e.g. r 10 at (50, 50) gives a second centre of (51, 49).
            Dim _midpoint As New System.Drawing.PointF(CSng(_xs), CSng(_ys))
            Dim _midpointLight As New System.Drawing.PointF(CSng(_xs + 1), CSng(_ys - 1))
            ' semi-circle black color
            For i As Double = 225.0F To 405.0F     '45 to 225 degree =225
                _polygon.NewPoint(Math.Sin(i * (System.Math.PI / 180.0F)) * _r + _midpoint.X, _
                                  Math.Cos(i * (System.Math.PI / 180.0F)) * _r + _midpoint.Y)
            Next
            ' semi-circle white color, light from exterior ( dark from interior )
            For i As Double = 29.0F To -120.0F Step -1
                Dim marginDegree As Double = Math.Abs(315.0F - i)
                Dim rl As Double = _r
                _polygon.NewPoint(Math.Sin(i * (System.Math.PI / 180.0F)) * rl + _midpointLight.X, _
                                  Math.Cos(i * (System.Math.PI / 180.0F)) * rl + _midpointLight.Y)
            Next
            _polygon.FillColor = Color.Black
            m_innerShadow = _polygon

        Else ' rectangular opening
            Dim _rectangle As New vp_Rectangle
            Add(_rectangle)
            m_contour = _rectangle
            ' SetValue takes the min corner and then the max corner, e.g. xs 50, ys 30, dx 40,
            ' dy 20 gives (30, 20)-(70, 40).
            _rectangle.SetValue(_xs - _dx / 2.0#, _ys - _dy / 2.0#, _xs + _dx / 2.0#, _ys + _dy / 2.0#)

            If Viewport IsNot Nothing AndAlso Viewport.Cover IsNot Nothing Then
                _rectangle.FillColor = Viewport.Cover.BackColor
            Else
                _rectangle.FillColor = System.Drawing.Color.White
            End If

            ' create polygon, grafic-part of area

            Dim _polygon As New vp_Polygon
            Add(_polygon)
            ' Me.DX already returns _dx because the fields are set above. The depth is a tenth
            ' of the smaller side, so dx 40 and dy 30 give 3.
            Dim _depth As Double = Math.Min(Me.DX / 10.0#, _dy / 10.0#)
            ' The points are the min corner, a point _depth inside the (min x, max y) corner,
            ' the max corner, and then that corner itself. This forms a band along the min-x
            ' and max-y edges that is thickest at their shared corner and tapers to nothing at
            ' the other two.
            _polygon.NewPoint(_xs - _dx / 2.0#, _ys - _dy / 2.0#)
            _polygon.NewPoint(_xs - _dx / 2.0# + _depth, _ys + _dy / 2.0# - _depth)
            _polygon.NewPoint(_xs + _dx / 2.0#, _ys + _dy / 2.0#)
            _polygon.NewPoint(_xs - _dx / 2.0#, _ys + _dy / 2.0#)
            _polygon.FillColor = Color.Black
            m_innerShadow = _polygon

        End If
        ' Bounds must cover the child shapes before IsMouseOver, OnMouseMove and release read
        ' them.
        SetBounds()
    End Sub
    ''' <summary>
    ''' The setter is private, so only the constructor sets the container that release needs.
    ''' </summary>
    Public Property ServiceContainer() As IApplicationService
        Private Set(ByVal value As IApplicationService)
            m_serviceContainer = value
        End Set
        <DebuggerStepThrough()> Get
            Return m_serviceContainer

        End Get
    End Property

#End Region

#Region "Read-Only Properties"

    ''' <summary>
    ''' The offset is shifted from the centre to the bounds' min corner and the model centre is
    ''' added. For example, xs 50, dx 20 and x 0 give 40. A round opening uses dx as its height.
    ''' </summary>
    Public Overrides Sub MoveTo(ByVal x As Double, ByVal y As Double)
        ' compensate pivot-x and -y of _PartPicture
        x -= Me._dx / 2.0#
        y -= CDbl(IIf(Me._dy = 0, Me._dx, Me._dy)) / 2.0#
        x += Me._xs
        y += Me._ys
        MyBase.MoveTo(x, y)
    End Sub

    ''' <summary>
    ''' gets _dx - the width of the Opening
    ''' </summary>
    ReadOnly Property DX() As Double
        Get
            Return Me._dx
        End Get
    End Property
    ''' <summary>
    ''' gets _dy - the height of the Opening
    ''' </summary>
    ReadOnly Property DY() As Double
        Get
            Return Me._dy
        End Get
    End Property
    ''' <summary>
    ''' gets _xs - the x-ccord of the Openings mid-point
    ''' </summary>
    ReadOnly Property XS() As Double
        Get
            Return Me._xs
        End Get
    End Property
    ''' <summary>
    ''' gets _ys - the y-coord of the Openings mid-point
    ''' </summary>
    ReadOnly Property YS() As Double
        Get
            Return Me._ys
        End Get
    End Property
    ''' <summary>
    ''' gets _opening - the according opening-instance
    ''' </summary>
    ReadOnly Property Opening() As Opening
        Get
            Return Me._opening
        End Get
    End Property

#End Region


#Region "IDragable Members"

    ''' <summary>
    ''' returns if mouse is over object
    ''' implements IDragable interface
    ''' </summary>
    ''' <param name="e"></param>
    ''' <returns>is mouse over object</returns>
    ''' <remarks></remarks>
    Public Function IsMouseOver(ByVal e As System.Windows.Forms.MouseEventArgs) As Boolean _
           Implements IDragable.IsMouseOver
        Dim x As Double
        Dim y As Double
        ' The hit test uses the bounding rectangle in world coordinates, so the corners of a
        ' round opening's bounding square also count as hits.
        Me.Viewport.GetWorldCoordinates(e.X, e.Y, x, y)
        Dim b As Boolean = x >= Bounds.Left AndAlso x <= Bounds.Right AndAlso y >= Bounds.Top AndAlso y <= Bounds.Bottom
        If Not b Then Return False

        ' Bounds are refreshed only after a hit, so midPoint comes from the current position.
        SetBounds()

        'compensation for using midpoint MouseDrag: MoveTo() set Bounds-left and -top to left bottom corner

        midPoint.X = CInt(Bounds.Left + Bounds.Width / 2.0F - Me.XS)
        midPoint.Y = CInt(Bounds.Top + Bounds.Height / 2.0F - Me.YS)

        Return b

    End Function

    ''' <summary>
    ''' implementation of IDragable()
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">MouseDragArgs</param>
    ''' <remarks></remarks>
    Public Sub OnMouseMove(ByVal sender As Object, ByVal e As MouseDragArgs) Implements IDragable.OnMouseMove
        SetBounds()

        Dim x As Double
        Dim y As Double

        Me.Viewport.GetWorldCoordinates(e.X, e.Y, x, y)
        ' This snaps down to the marginStep grid. VB Mod keeps the dividend's sign, so 12.7
        ' gives 12 and -12.7 gives -12.
        Dim modprojectX As Double = x - (x Mod marginStep)
        Dim modprojectY As Double = y - (y Mod marginStep)
        modprojectX -= modprojectX Mod marginStep
        modprojectY -= modprojectY Mod marginStep

        ' These are exact comparisons. Shift alone keeps the current centre x, Ctrl alone
        ' keeps the current centre y, and Ctrl+Shift or any other combination, such as one
        ' with Alt, moves freely.
        If Control.ModifierKeys = (Keys.Control Or Keys.Shift) Then
            ' do nothing
        ElseIf Control.ModifierKeys = Keys.Shift Then
            modprojectX = Bounds.Left + Bounds.Width / 2.0F
        ElseIf Control.ModifierKeys = Keys.Control Then
            modprojectY = Bounds.Top + Bounds.Height / 2.0F
        End If

        ' Subtracting XS and YS cancels the +_xs and +_ys in MoveTo, so the centre follows the
        ' snapped cursor point, with CInt rounding to whole cm again.
        Me.MoveTo(CInt(modprojectX - XS), CInt(modprojectY - YS))

        ' Raise the event with the opening object as argument.
        RaiseEvent Dragged(Me)

        ' The repaint comes after Dragged, so lines redrawn by its handlers show in the same
        ' refresh.
        Viewport.Refresh()

    End Sub

    ''' <summary>
    ''' sets new xs and ys relative to opening
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub release() Implements IDragable.release
        SetBounds()

        ' The drawn centre is snapped down to the grid and the grab offset is removed, so this
        ' relies on IsMouseOver having run for the drag.
        _xs = Bounds.Left + Bounds.Width / 2.0F - (Bounds.Left + Bounds.Width / 2.0F) Mod marginStep - midPoint.X
        _ys = Bounds.Top + Bounds.Height / 2.0F - (Bounds.Top + Bounds.Height / 2.0F) Mod marginStep - midPoint.Y
        ' This needs an IViewController in the container. Both coordinates are written while
        ' the controller is disabled, so keep any further writes inside that pair.
        Dim vc As ProFi.Contracts.IViewController = ServiceContainer.GetService(Of ProFi.Contracts.IViewController)()
        vc.Enabled = False
        Opening.xs(measurementUnit) = XS
        Opening.ys(measurementUnit) = YS
        vc.Enabled = True
        Viewport.IsFrozen = True
        vc.Refresh()
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' get corner A of opening
    ''' </summary>
    ''' <param name="x">x-coord of the mid-point</param>
    ''' <param name="y">y-coord of the mid-point</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property A(ByVal x As Double, ByVal y As Double) As PointF
        Get
            ' A is min x/min y, B is max x/min y, C is max x/max y and D is min x/max y. A
            ' round opening takes the matching 45-degree diagonal points of its circle
            ' instead, e.g. DX 20 at (50, 50) gives A near (42.93, 42.93), snapped to (42,
            ' 42).
            Dim _x, _y As Double
            If Me.DY = 0 Then 'calulate corner of round opening
                _x = Math.Sin(225 / 180.0# * Math.PI) * DX / 2.0# + x
                _y = Math.Cos(225 / 180.0# * Math.PI) * DX / 2.0# + y
            Else ' corner of rectangular opening
                _x = x - DX / 2.0#
                _y = y - DY / 2.0#
            End If

            ' do the starting point of the bounding lines of every voussoir follow the grid?
            ' yes :-)

            _x -= _x Mod marginStep
            _y -= _y Mod marginStep

            Return New System.Drawing.PointF(_x, _y)

        End Get
    End Property
    ''' <summary>
    ''' get corner B of opening
    ''' </summary>
    ''' <param name="x">x-coord of the mid-point</param>
    ''' <param name="y">y-coord of the mid-point</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property B(ByVal x As Double, ByVal y As Double) As PointF
        Get

            Dim _x, _y As Double
            If Me.DY = 0 Then 'calulate corner of round opening
                _x = Math.Sin(135 / 180.0# * Math.PI) * DX / 2.0# + x
                _y = Math.Cos(135 / 180.0# * Math.PI) * DX / 2.0# + y

            Else ' corner of rectangular opening
                _x = x + DX / 2.0#
                _y = y - DY / 2.0#
            End If


            ' do the starting point of the bounding lines of every voussoir follow the grid?
            ' yes :-)
            _x -= _x Mod marginStep
            _y -= _y Mod marginStep
            Return New System.Drawing.PointF(_x, _y)

        End Get
    End Property
    ''' <summary>
    ''' get corner C of opening
    ''' </summary>
    ''' <param name="x">x-coord of the mid-point</param>
    ''' <param name="y">y-coord of the mid-point</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property C(ByVal x As Double, ByVal y As Double) As PointF
        Get
            Dim _x, _y As Double
            If Me.DY = 0 Then 'calulate corner of round opening
                _x = Math.Sin(45 / 180.0# * Math.PI) * DX / 2.0# + x
                _y = Math.Cos(45 / 180.0# * Math.PI) * DX / 2.0# + y

            Else ' corner of rectangular opening
                _x = x + DX / 2.0#
                _y = y + DY / 2.0#

            End If

            ' do the starting point of the bounding lines of every voussoir follow the grid?
            ' yes :-)
            _x -= _x Mod marginStep
            _y -= _y Mod marginStep
            Return New System.Drawing.PointF(_x, _y)

        End Get
    End Property
    ''' <summary>
    ''' get corner D of opening
    ''' </summary>
    ''' <param name="x">x-coord of the mid-point</param>
    ''' <param name="y">y-coord of the mid-point</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property D(ByVal x As Double, ByVal y As Double) As PointF
        Get
            Dim _x, _y As Double
            If Me.DY = 0 Then 'calulate corner of round opening
                _x = Math.Sin(315 / 180.0# * Math.PI) * DX / 2.0# + x
                _y = Math.Cos(315 / 180.0# * Math.PI) * DX / 2.0# + y
            Else ' corner of rectangular opening
                _x = x - DX / 2.0#
                _y = y + DY / 2.0#

            End If


            ' do the starting point of the bounding lines of every voussoir follow the grid?
            ' yes :-)
            _x -= _x Mod marginStep
            _y -= _y Mod marginStep
            Return New System.Drawing.PointF(_x, _y)

        End Get
    End Property

    ''' <summary>
    ''' (Un-)Mark a selected OpeningGraphic in a different way
    ''' </summary>
    ''' <param name="highlight">Highlighting or dehighlighting?</param>
    ''' <remarks></remarks>
    Public Sub Highlight(ByVal highlight As Boolean)
        ' Without a cover, both highlighting and un-highlighting return early and the colours
        ' stay as the constructor set them.
        If Viewport.Cover Is Nothing Then
            Return
        End If

        If highlight Then
            m_contour.FillColor = Color.Orange
            m_contour.LineColor = Color.Blue
            m_contour.LineWidth.Screen = 2
            m_innerShadow.FillColor = Color.Blue
            m_innerShadow.LineColor = Color.Blue
            Viewport.Refresh()
        Else
            ' This branch must undo every property set in the highlight branch, so a property
            ' added there needs a reset here.
            If Viewport IsNot Nothing AndAlso Viewport.Cover IsNot Nothing Then
                m_contour.FillColor = Viewport.Cover.BackColor
            Else
                m_contour.FillColor = System.Drawing.Color.White
            End If
            m_contour.LineColor = Color.Black
            m_innerShadow.FillColor = Color.Black
            m_innerShadow.LineColor = Color.Black
            m_contour.LineWidth.Screen = 1
            Viewport.Refresh()
        End If


    End Sub


#End Region

End Class
