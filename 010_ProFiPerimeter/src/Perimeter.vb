' Models a perimeter as a gross outline and a net outline, each built from straight lines and
' circular arcs measured with the SellaVia measurement types. Perimeter chooses which outline's
' length to report and works out the difference between the two. PerimeterLineArcs holds the lines
' and arcs, adds up their lengths and passes translate, rotate and mirror on to each element. On
' Refresh it also samples the elements into one angle-sorted point list with a bounding rectangle.
' PerimeterArc and PerimeterLine keep their geometry in mutable points that the transforms change
' in place.
Imports System.Drawing
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports ProFi.Contracts

Public Class PerimeterCalculationFactory
    ''' <summary>
    ''' Cached instance; it stays Nothing until a call arrives with a service container that is not
    ''' Nothing.
    ''' </summary>
    Private m_PerimeterCalculationWithInit As IPerimeterCalculationWithInit = Nothing

    ''' <summary>
    ''' The first call with a container creates the instance without calling Init. Every later call
    ''' ignores its argument, calls Init on the cached instance and returns it. A call with Nothing
    ''' before any instance exists returns Nothing.
    ''' </summary>
    Public Function GetPerimeterCalculation(serviceContainer As IApplicationService) As IPerimeterCalculation
        If m_PerimeterCalculationWithInit Is Nothing Then
            If Not IsNothing(serviceContainer) Then
                m_PerimeterCalculationWithInit = New PerimeterCalculation(serviceContainer)
            End If
        Else
            m_PerimeterCalculationWithInit.Init()
        End If
        Return m_PerimeterCalculationWithInit
    End Function
End Class
Public Class Perimeter
    Implements IPerimeter

    Private _ID As String = String.Empty
    ''' <summary>
    ''' Gross can only be changed through its contents, while Net can be replaced as a whole through
    ''' its setter.
    ''' </summary>
    Private _Gross As IPerimeterLineArcs = New PerimeterLineArcs()
    Private _Net As IPerimeterLineArcs = New PerimeterLineArcs()

    Public Sub Clear() Implements IPerimeter.Clear
        _Gross.Clear()
        _Net.Clear()
    End Sub

    Property ID As String Implements IPerimeter.ID
        Get
            Return _ID
        End Get
        Set(value As String)
            _ID = value
        End Set
    End Property
    ''' <summary>
    ''' Prefers the net outline and falls back to the gross one, testing each in millimetres before
    ''' reading it in the requested unit. A PerimeterLineArcs length is a sum that starts at zero,
    ''' so an empty net gives 0, counts as valid and is returned instead of the gross. The result is
    ''' -1 only when both outlines report a negative length.
    ''' </summary>
    ReadOnly Property length(ByVal unit As MeasurementUnit(Of Linear)) As Double Implements IPerimeter.length
        Get
            If _Net.length(Linear.mm) >= 0 Then
                Return _Net.length(unit)
            ElseIf _Gross.length(Linear.mm) >= 0 Then
                Return _Gross.length(unit)
            End If
            Return -1.0
        End Get
    End Property
    ''' <summary>
    ''' Gross minus net in the requested unit, e.g. gross 1000 mm and net 950 mm give 50 mm. The
    ''' result is -1 when either side is negative; And evaluates both sides, with no short-circuit.
    ''' </summary>
    ReadOnly Property deltaU(ByVal unit As MeasurementUnit(Of Linear)) As Double Implements IPerimeter.deltaU
        Get
            If _Net.length(Linear.mm) >= 0 And _Gross.length(Linear.mm) >= 0 Then
                Return _Gross.length(unit) - _Net.length(unit)
            End If

            Return -1.0
        End Get
    End Property


    Public Property Net As IPerimeterLineArcs Implements IPerimeter.Net
        Get
            Return _Net
        End Get
        Set(value As IPerimeterLineArcs)
            _Net = value
        End Set
    End Property
    Public ReadOnly Property Gross As IPerimeterLineArcs Implements IPerimeter.Gross
        Get
            Return _Gross
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the sampled point lists and bounds of both outlines, so it must run after geometry
    ''' changes and before PointsLists or Bounds are read.
    ''' </summary>
    Public Sub Refresh() Implements ProFi.Contracts.IRefresh.Refresh
        _Gross.Refresh()
        _Net.Refresh()
    End Sub
End Class
''' <summary>
''' Circular arc defined by a centre, a radius and start and end angles in degrees. The arc runs
''' upward from the start angle to the end angle and wraps through 360°. It is serializable so that
''' PerimeterLineArcs.Clone can copy it.
''' </summary>
<Serializable()>
Public Class PerimeterArc
    Implements IPerimeterArc
    Implements ITransform

    Private _MPoint As New PointD()
    Private _Radius As Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
    Private _StartAngle As Degree = MeasurementBase(Of Degree, MeasurementUnit(Of Degree)).[Create]()
    Private _EndAngle As Degree = MeasurementBase(Of Degree, MeasurementUnit(Of Degree)).[Create]()

    ''' <summary>
    ''' Returns the sweep, not a direction. An end angle below the start is raised by 360°, e.g.
    ''' start 270° and end 90° give 450 − 270 = 180°. Equal angles give 0.
    ''' </summary>
    Public ReadOnly Property Angle(ByVal unit As MeasurementUnit(Of Degree)) As Double Implements IPerimeterArc.Angle
        Get
            Dim angleInDeg As Double = _EndAngle.Value(Degree.DEG)


            Dim startAngleInDeg As Double = _StartAngle.Value(Degree.DEG)

            If angleInDeg < startAngleInDeg Then
                angleInDeg += 360
            End If

            Dim w As Double = angleInDeg - startAngleInDeg

            Return MeasurementBase(Of Degree, MeasurementUnit(Of Degree)).Convert(w, Degree.DEG, unit)
        End Get
    End Property
    Public ReadOnly Property length(ByVal unit As MeasurementUnit(Of Linear)) As Double Implements IPerimeterArc.length
        Get

            Dim endAngleInDeg As Double = _EndAngle.Value(Degree.DEG)
            Dim startAngleInDeg As Double = _StartAngle.Value(Degree.DEG)

            ' Correct if startangle > endangle 
            ' e.g. start = 270° end = 90°  
            ' --> end = 450°

            If (endAngleInDeg < startAngleInDeg) Then
                endAngleInDeg += 360.0
            End If

            ' The circumference scaled by the sweep fraction, in the unit passed through
            ' Radius(unit), e.g. r = 10 mm with a 90° sweep gives 2π·10·90/360 ≈ 15.71 mm.
            Return 2.0 * Math.PI * Radius(unit) * (endAngleInDeg - startAngleInDeg) / 360.0
        End Get
    End Property
    ''' <summary>
    ''' PointD is a reference type here, since the line class compares it with Nothing. The setter
    ''' therefore stores the caller's object, and SetValues and the transforms then change that same
    ''' object.
    ''' </summary>
    Public Property MPoint As PointD Implements IPerimeterArc.MPoint
        Get
            Return _MPoint
        End Get
        Set(value As PointD)
            _MPoint = value
        End Set
    End Property
    Public Property Radius(ByVal unit As MeasurementUnit(Of Linear)) As Double Implements IPerimeterArc.Radius
        Get
            Return _Radius.Value(unit)
        End Get
        Set(value As Double)
            _Radius.Value(unit) = value
        End Set
    End Property
    Public Property StartAngle(ByVal unit As MeasurementUnit(Of Degree)) As Double Implements IPerimeterArc.StartAngle
        Get
            Return _StartAngle.Value(unit)
        End Get
        Set(value As Double)
            _StartAngle.Value(unit) = value
        End Set
    End Property
    Public Property EndAngle(ByVal unit As MeasurementUnit(Of Degree)) As Double Implements IPerimeterArc.EndAngle
        Get
            Return _EndAngle.Value(unit)
        End Get
        Set(value As Double)
            _EndAngle.Value(unit) = value
        End Set
    End Property
    ''' <summary>
    ''' Read-only only for callers: SetValues and the transforms write through the backing fields
    ''' _StartPoint and _EndPoint, and Mirror swaps them.
    ''' </summary>
    Public ReadOnly Property StartPoint As PointD = New PointD() Implements IPerimeterArc.StartPoint
    Public ReadOnly Property EndPoint As PointD = New PointD() Implements IPerimeterArc.EndPoint
    Public Overloads Overrides Function ToString() As String
        Return String.Format("M {0}; SP {1}; EP {2}; StartWinkel {3}°; Endwinkel {4}°, Winkel {5}°", MPoint, StartPoint, EndPoint, StartAngle(Degree.DEG), EndAngle(Degree.DEG), Angle(Degree.DEG))
    End Function

    ''' <summary>
    ''' Stores the centre, the radius in mm and the angles in degrees, then derives the end points
    ''' from them. Each end point starts at r on the x axis, is moved by the centre offset and is
    ''' passed to Geo.DrivePoint_DEG with the centre and its own angle.
    ''' </summary>
    Public Sub SetValues(ByVal mX As Double, ByVal mY As Double, ByVal r As Double, ByVal startAngle As Double, ByVal endAngle As Double) Implements IPerimeterArc.SetValues

        'Set Values
        MPoint.X = mX
        MPoint.Y = mY
        _Radius.Value(Linear.mm) = r
        _StartAngle.Value(Degree.DEG) = startAngle
        _EndAngle.Value(Degree.DEG) = endAngle

        'Calc Points
        'Startpoint
        _StartPoint.X = r
        _StartPoint.Y = 0.0
        _StartPoint.Y = 0.0
        Geo.Move(_StartPoint, mX, mY)
        Geo.DrivePoint_DEG(_StartPoint, _MPoint, startAngle)
        'Endpoint
        _EndPoint.X = r
        _EndPoint.Y = 0.0
        _EndPoint.Y = 0.0
        Geo.Move(_EndPoint, mX, mY)
        Geo.DrivePoint_DEG(_EndPoint, _MPoint, endAngle)
    End Sub



    ''' <summary>
    ''' Moves only the three points; the angles are measured relative to the centre, so they stay
    ''' correct.
    ''' </summary>
    Public Sub Translate(ByVal dx As Double, ByVal dy As Double) Implements ITransform.Translate
        _MPoint.X += dx
        _MPoint.Y += dy
        _StartPoint.X += dx
        _StartPoint.Y += dy
        _EndPoint.X += dx
        _EndPoint.Y += dy
    End Sub
    Public Sub Rotate(ByVal angle As Double) Implements ITransform.Rotate
        RotateAt(angle, New PointD())
    End Sub
    ''' <summary>
    ''' Each point is passed to Geo.DrivePoint_DEG about the pivot. The stored angles are shifted by
    ''' the same amount so that they keep matching the points.
    ''' </summary>
    Public Sub RotateAt(ByVal angle As Double, ByVal point As PointD) Implements ITransform.RotateAt
        Geo.DrivePoint_DEG(_MPoint, point, angle)
        Geo.DrivePoint_DEG(_StartPoint, point, angle)
        Geo.DrivePoint_DEG(_EndPoint, point, angle)

        ' Mod on Double keeps the sign of the dividend, so 350 + 20 gives 10 but 10 + (−30) gives
        ' −20.
        _StartAngle.Value(Degree.DEG) = (_StartAngle.Value(Degree.DEG) + angle) Mod 360.0
        _EndAngle.Value(Degree.DEG) = (_EndAngle.Value(Degree.DEG) + angle) Mod 360.0
    End Sub
    ''' <summary>
    ''' Mirroring reverses the direction of travel. The points are swapped so that the arc still
    ''' runs from start to end in increasing angle, and both angles are then recomputed from the
    ''' points.
    ''' </summary>
    Public Sub Mirror(ByVal mirrorLineBasePoint As PointD, ByVal mirrorLineAngle As Double) Implements ITransform.Mirror
        Geo.Mirror(_MPoint, mirrorLineBasePoint, mirrorLineAngle)
        Geo.Mirror(_StartPoint, mirrorLineBasePoint, mirrorLineAngle)
        Geo.Mirror(_EndPoint, mirrorLineBasePoint, mirrorLineAngle)

        'StartPoint und EndPoint müssen vertauscht werden
        Dim tmpPointD As PointD = StartPoint
        _StartPoint = _EndPoint
        _EndPoint = tmpPointD

        ' Atan2 gives degrees in (−180, 180]; adding 360 and taking Mod 360 maps that to [0, 360),
        ' e.g. a point straight below the centre goes from −90 to 270.
        _StartAngle.Value(Degree.DEG) = (Math.Atan2(_StartPoint.Y - _MPoint.Y, _StartPoint.X - _MPoint.X) * 180.0 / Math.PI + 360) Mod 360
        _EndAngle.Value(Degree.DEG) = (Math.Atan2(_EndPoint.Y - _MPoint.Y, _EndPoint.X - _MPoint.X) * 180.0 / Math.PI + 360) Mod 360

    End Sub
End Class
<Serializable()>
Public Class PerimeterLine
    Implements IPerimeterLine
    Implements ITransform

    ''' <summary>
    ''' Geo.Distance is read as millimetres and converted to the requested unit. The result is −1
    ''' when either point has been set to Nothing through the public setters.
    ''' </summary>
    Public ReadOnly Property length(ByVal unit As MeasurementUnit(Of Linear)) As Double Implements IPerimeterLine.length
        Get
            If Not _StartPoint Is Nothing And Not _EndPoint Is Nothing Then
                Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Convert(Geo.Distance(_StartPoint, _EndPoint), Linear.mm, unit)
            End If
            Return -1.0
        End Get
    End Property
    Public Property StartPoint As PointD = New PointD() Implements IPerimeterLine.StartPoint
    Public Property EndPoint As PointD = New PointD() Implements IPerimeterLine.EndPoint
    ''' <summary>
    ''' Writes into the existing point objects instead of replacing them, so any holder of those
    ''' references sees the new coordinates.
    ''' </summary>
    Public Sub SetValues(xA As Double, yA As Double, xE As Double, yE As Double) Implements IPerimeterLine.SetValues
        _StartPoint.X = xA
        _StartPoint.Y = yA
        _EndPoint.X = xE
        _EndPoint.Y = yE
    End Sub

    Public Sub Translate(ByVal dx As Double, ByVal dy As Double) Implements ITransform.Translate
        _StartPoint.X += dx
        _StartPoint.Y += dy
        _EndPoint.X += dx
        _EndPoint.Y += dy
    End Sub
    Public Sub Rotate(ByVal angle As Double) Implements ITransform.Rotate
        RotateAt(angle, New PointD())
    End Sub
    Public Sub RotateAt(ByVal angle As Double, ByVal point As PointD) Implements ITransform.RotateAt
        Geo.DrivePoint_DEG(_StartPoint, point, angle)
        Geo.DrivePoint_DEG(_EndPoint, point, angle)
    End Sub
    ''' <summary>
    ''' Unlike the arc, nothing is swapped or recomputed, because a line stores no angles.
    ''' </summary>
    Public Sub Mirror(ByVal mirrorLineBasePoint As PointD, ByVal mirrorLineAngle As Double) Implements ITransform.Mirror
        Geo.Mirror(_StartPoint, mirrorLineBasePoint, mirrorLineAngle)
        Geo.Mirror(_EndPoint, mirrorLineBasePoint, mirrorLineAngle)
    End Sub
End Class
<Serializable()>
Public Class PerimeterLineArcs
    Implements IPerimeterLineArcs
    Implements ITransform
    Implements ICloneable


    Private _ArcList As New List(Of IPerimeterArc)
    Public ReadOnly Property ArcList As List(Of IPerimeterArc) Implements IPerimeterLineArcs.ArcList
        Get
            Return _ArcList
        End Get
    End Property

    ''' <summary>
    ''' Lines and arcs sit in separate lists, so their order along the outline is lost;
    ''' CreatePointsLists restores an order by sorting on angle.
    ''' </summary>
    Private _LineList As New List(Of IPerimeterLine)


    ''' <summary>
    ''' Bounds is not reset here and keeps its last value until the next Refresh.
    ''' </summary>
    Public Sub Clear() Implements IPerimeterLineArcs.Clear
        _ArcList.Clear()
        _LineList.Clear()
        _PointsLists.Clear()
    End Sub
    ''' <summary>
    ''' Sum of every line and arc length in the requested unit; an empty container gives 0.
    ''' </summary>
    Public ReadOnly Property length(ByVal unit As MeasurementUnit(Of Linear)) As Double Implements IPerimeterLineArcs.length
        Get
            Dim retVal As Double

            For i As Int32 = 0 To _LineList.Count - 1
                retVal += _LineList(i).length(unit)

            Next
            For i As Int32 = 0 To _ArcList.Count - 1
                retVal += _ArcList(i).length(unit)
            Next

            Return retVal
        End Get
    End Property
    Public ReadOnly Property LineList As List(Of IPerimeterLine) Implements IPerimeterLineArcs.LineList
        Get
            Return _LineList
        End Get
    End Property

    ''' <summary>
    ''' Elements that do not also implement ITransform are skipped without notice; RotateAt and
    ''' Mirror use the same check.
    ''' </summary>
    Public Sub Translate(ByVal dx As Double, ByVal dy As Double) Implements ITransform.Translate
        For i As Int32 = 0 To _LineList.Count - 1
            If TypeOf _LineList.Item(i) Is ITransform Then
                DirectCast(_LineList.Item(i), ITransform).Translate(dx, dy)
            End If
        Next
        For i As Int32 = 0 To _ArcList.Count - 1
            If TypeOf _ArcList.Item(i) Is ITransform Then
                DirectCast(_ArcList.Item(i), ITransform).Translate(dx, dy)
            End If
        Next
    End Sub
    Public Sub Rotate(ByVal angle As Double) Implements ITransform.Rotate
        RotateAt(angle, New PointD())
    End Sub
    Public Sub RotateAt(ByVal angle As Double, ByVal point As PointD) Implements ITransform.RotateAt
        For i As Int32 = 0 To _LineList.Count - 1
            If TypeOf _LineList.Item(i) Is ITransform Then
                DirectCast(_LineList.Item(i), ITransform).RotateAt(angle, point)
            End If
        Next
        For i As Int32 = 0 To _ArcList.Count - 1
            If TypeOf _ArcList.Item(i) Is ITransform Then
                DirectCast(_ArcList.Item(i), ITransform).RotateAt(angle, point)
            End If
        Next
    End Sub
    Public Sub Mirror(ByVal mirrorLineBasePoint As PointD, ByVal mirrorLineAngle As Double) Implements ITransform.Mirror
        For i As Int32 = 0 To _LineList.Count - 1
            If TypeOf _LineList.Item(i) Is ITransform Then
                DirectCast(_LineList.Item(i), ITransform).Mirror(mirrorLineBasePoint, mirrorLineAngle)
            End If
        Next
        For i As Int32 = 0 To _ArcList.Count - 1
            If TypeOf _ArcList.Item(i) Is ITransform Then
                DirectCast(_ArcList.Item(i), ITransform).Mirror(mirrorLineBasePoint, mirrorLineAngle)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Holds what Refresh produced, which is exactly one inner list after each Refresh.
    ''' </summary>
    Private _PointsLists As New List(Of List(Of PointD))
    Public ReadOnly Property PointsLists As List(Of List(Of PointD)) Implements IPerimeterLineArcs.PointsLists
        Get
            Return _PointsLists
        End Get
    End Property
    Private _Bounds As RectangleF
    Public ReadOnly Property Bounds As RectangleF Implements IPerimeterLineArcs.Bounds
        Get
            Return _Bounds
        End Get
    End Property

    ''' <summary>
    ''' Clearing first matters because CreatePointsLists appends a new list rather than replacing
    ''' the old one.
    ''' </summary>
    Public Sub Refresh() Implements IPerimeterLineArcs.Refresh
        _PointsLists.Clear()
        CreatePointsLists()
    End Sub
    ''' <summary>
    ''' Merges lines and arcs and orders them by the angle of their midpoint, seen from the
    ''' coordinate origin. A line adds its two end points. An arc adds its start point, interior
    ''' points every 5.625° (360/64) and its end point. The points are then thinned, sorted by angle
    ''' about the origin and scanned for the bounding rectangle.
    ''' </summary>
    Private Sub CreatePointsLists()
        Dim points As New List(Of PointD)
        _PointsLists.Add(points)

        Dim trans As New List(Of ITransform)
        For i As Int32 = 0 To LineList.Count - 1
            trans.Add(LineList(i))
        Next
        For i As Int32 = 0 To ArcList.Count - 1
            trans.Add(ArcList(i))
        Next
        ' The sort is by angle about (0, 0), so the segment order follows the outline when the
        ' outline runs around the origin.
        trans.Sort(_SegmentComparer)

        Dim degreesPerSegment As Double = 360.0 / 64.0
        For i As Int32 = 0 To trans.Count - 1
            Dim t As ITransform = trans(i)
            If TypeOf t Is IPerimeterLine Then
                Dim l As IPerimeterLine = DirectCast(t, IPerimeterLine)
                points.Add(New PointD(l.StartPoint.X, l.StartPoint.Y))
                points.Add(New PointD(l.EndPoint.X, l.EndPoint.Y))
            ElseIf TypeOf t Is IPerimeterArc Then
                Dim arc As IPerimeterArc = DirectCast(t, IPerimeterArc)
                ' Despite its name, this holds the arc's sweep from Angle, which decides how many
                ' interior points are stepped.
                Dim startAngle As Double = arc.Angle(Degree.DEG)

                points.Add(New PointD(arc.StartPoint.X, arc.StartPoint.Y))
                ' Whole 5.625° steps that fit in the sweep, e.g. 90° gives 16 and 100° gives 17
                ' (17.78 rounded down). With 90° the last step lands on the end point added next.
                Dim nSegments As Int32 = MathPlus.RoundDown(Of Int32)(startAngle / degreesPerSegment)
                Dim drivepoint As New PointD(arc.StartPoint.X, arc.StartPoint.Y)
                For j As Int32 = 1 To nSegments
                    ' The same running point is moved one step each time, so every interior point
                    ' builds on the one before it.
                    Geo.DrivePoint_DEG(drivepoint, arc.MPoint, degreesPerSegment)
                    points.Add(New PointD(drivepoint.X, drivepoint.Y))
                Next
                points.Add(New PointD(arc.EndPoint.X, arc.EndPoint.Y))
            End If
        Next
        Geo.PolygonClearIdenticalPoints(points, 0.01)
        ' List.Sort is not stable, so points at the same angle from the origin end up in no
        ' defined order.
        points.Sort(_PointComparer)

        Dim lPoints As New PointD
        Dim rPoints As New PointD
        ' With no points, both corners stay default PointD values and the bounds are taken from
        ' them.
        If points.Count > 0 Then
            lPoints = New PointD(points(0).X, points(0).Y)
            rPoints = New PointD(points(0).X, points(0).Y)
        End If
        For i As Int32 = 0 To points.Count - 1
            lPoints.X = Math.Min(lPoints.X, points(i).X)
            lPoints.Y = Math.Min(lPoints.Y, points(i).Y)
            rPoints.X = Math.Max(rPoints.X, points(i).X)
            rPoints.Y = Math.Max(rPoints.Y, points(i).Y)

        Next
        ' RectangleF stores Single values, so the Double coordinates lose precision here.
        _Bounds.X = lPoints.X
        _Bounds.Y = lPoints.Y
        _Bounds.Width = rPoints.X - lPoints.X
        _Bounds.Height = rPoints.Y - lPoints.Y
    End Sub
    ''' <summary>
    ''' The comparers are instance fields of a serializable class, so they must also be serializable
    ''' for Clone to work.
    ''' </summary>
    Private _PointComparer As New PerimeterLineArcs.PointComparer
    <Serializable()>
    Private Class PointComparer
        Implements IComparer(Of PointD)
        ''' <summary>
        ''' Orders points by polar angle about the origin, mapped from Atan2's (−π, π] range to [0,
        ''' 2π). For example, (0, −1) gives 3π/2 and sorts after (−1, 0) at π.
        ''' </summary>
        Public Function Compare(x As PointD, y As PointD) As Int32 Implements IComparer(Of PointD).Compare
            Dim xAngle As Double = Math.Atan2(x.Y, x.X)
            If xAngle < 0 Then xAngle += 2.0 * Math.PI
            Dim yAngle As Double = Math.Atan2(y.Y, y.X)
            If yAngle < 0 Then yAngle += 2.0 * Math.PI
            Return xAngle.CompareTo(yAngle)
        End Function
    End Class
    Private _SegmentComparer As New PerimeterLineArcs.SegmentComparer
    <Serializable()>
    Private Class SegmentComparer
        Implements IComparer(Of ITransform)
        ''' <summary>
        ''' Angle about the origin of a segment's midpoint: for a line, the average of its ends; for
        ''' an arc, its start point turned about the centre by half the sweep. A segment that is
        ''' neither kind leaves midpoint as Nothing, and reading it throws.
        ''' </summary>
        Private Function MidPointAngle(segment As ITransform) As Double
            Dim midpoint As PointD = Nothing
            If TypeOf segment Is IPerimeterLine Then
                Dim line As IPerimeterLine = DirectCast(segment, IPerimeterLine)
                midpoint = New PointD((line.EndPoint.X + line.StartPoint.X) / 2, (line.EndPoint.Y + line.StartPoint.Y) / 2)
            ElseIf TypeOf segment Is IPerimeterArc Then
                Dim arc As IPerimeterArc = DirectCast(segment, IPerimeterArc)
                midpoint = New PointD(arc.StartPoint.X, arc.StartPoint.Y)
                Dim arcStartAngle As Double = arc.StartAngle(Degree.DEG)
                Dim arcEndAngle As Double = arc.EndAngle(Degree.DEG)
                ' For a wrapped arc the end is raised past 360°, e.g. start 350° and end 10°
                ' become 350° and 370°, so the turn is 10°.
                If arcStartAngle > arcEndAngle Then
                    arcEndAngle = arcEndAngle Mod 360.0 + 360.0
                    arcStartAngle = arcStartAngle Mod 360.0
                End If
                Geo.DrivePoint_DEG(midpoint, arc.MPoint, (arcEndAngle - arcStartAngle) / 2)

            End If
            Dim midpointAngleValue As Double = Math.Atan2(midpoint.Y, midpoint.X)
            If midpointAngleValue < 0 Then
                midpointAngleValue += 2 * Math.PI
            End If

            Return midpointAngleValue
        End Function
        Public Function Compare(x As ITransform, y As ITransform) As Int32 Implements IComparer(Of ITransform).Compare
            Dim xAngle As Double = MidPointAngle(x)
            Dim yAngle As Double = MidPointAngle(y)
            Return xAngle.CompareTo(yAngle)
        End Function

    End Class

    ''' <summary>
    ''' Deep copy through an in-memory BinaryFormatter round trip. Every list, line, arc and point
    ''' reachable from this object is duplicated, so transforming the clone leaves the original
    ''' unchanged. Serialize throws if any element type in the lists is not serializable.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim o As New System.IO.MemoryStream
        Dim f As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        f.Serialize(o, Me)
        ' Rewinds the stream so that Deserialize reads from the start of what was just written.
        o.Seek(0, System.IO.SeekOrigin.Begin)
        Dim ob As Object = f.Deserialize(o)
        o.Close()
        Return ob
    End Function
End Class
