' Draws the slab's punching perimeters as plan graphics, taking their outlines from an
' IPerimeterService found through the service container. Init and Modify both clear the item and
' rebuild every perimeter from the service, so the drawing always mirrors the service's current
' PerimeterList. A private insert point is reset on Clear and moved and rotated along with the
' items, so MoveTo can turn an absolute target into a relative shift. With event handling enabled,
' the constructor subscribes to the service's PropertyChanged and Dispose unsubscribes under the
' same condition.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.ComponentModel
Imports FentaVan.ViewGraphic
Imports SellaVia.Measurement

Imports ProFi.Contracts
Imports ProFi.Project

Public Class PerimeterPlan
    Inherits AGraphicItem

#Region "Member Variables"


    Private slab As Slab
    Private column As Column
    Private geoCase As Integer
    Private perimeterService As IPerimeterService = Nothing
    Private insertPoint As New vp_Point

    ''' <summary>
    ''' Fixed at construction; it decides both the subscription in New and the matching removal in
    ''' Dispose, so they always pair up.
    ''' </summary>
    Private m_withEventHandling As Boolean
#End Region

#Region "Constructor / Destructor"

    ''' <summary>
    ''' Initializes a new instance of the <see cref=" PerimeterPlan"/> class.
    ''' </summary>
    ''' <param name="_Viewport">The _ viewport.</param>
    ''' <param name="serviceContainer">The service container.</param>
    Public Sub New(ByVal _Viewport As vp_Viewport, ByVal serviceContainer As IApplicationService, ByVal withEventHandling As Boolean)
        MyBase.New(_Viewport, serviceContainer)

        m_withEventHandling = withEventHandling

        perimeterService = serviceContainer.GetService(Of IPerimeterService)()

        ' The service must implement INotifyPropertyChanged, otherwise CType throws
        ' InvalidCastException here.
        If m_withEventHandling AndAlso perimeterService IsNot Nothing Then
            AddHandler CType(perimeterService, INotifyPropertyChanged).PropertyChanged, AddressOf perimeterService_PropertyChanged
        End If
    End Sub

    Public Sub Dispose()
        ' Checks the same two conditions as the constructor, so a handler is removed only if one
        ' was added.
        If m_withEventHandling AndAlso perimeterService IsNot Nothing Then
            RemoveHandler CType(perimeterService, INotifyPropertyChanged).PropertyChanged, AddressOf perimeterService_PropertyChanged
        End If
    End Sub

#End Region

#Region "Initializations"

    ''' <summary>
    ''' SetPerimeters reads perimeterService without a null check, so Init and Modify need the
    ''' constructor to have obtained the service.
    ''' </summary>
    Public Overrides Sub Init(ByRef position As HDBPosition)
        slab = position.Geometry.Slab
        column = position.Geometry.Column
        geoCase = position.Common.UnitCase
        SetPerimeters()
    End Sub

    Public Overrides Sub InitPrinting(ByVal specification As String)

    End Sub

#End Region

#Region "Modifications"

    Public Overrides Sub Modify(ByVal changedProperty As String)
        SetPerimeters()
    End Sub

    Public Sub perimeterService_PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
    End Sub

#End Region

#Region "Set Graphic"

    Public Overloads Overrides Sub Clear()
        ' The insert point goes back to the origin along with the items, so a following MoveTo
        ' measures from (0, 0).
        MyBase.Clear()
        insertPoint.X = 0.0
        insertPoint.Y = 0.0
    End Sub

    Private Sub SetPerimeters()
        ' Perimeters will be defined in IPerimeterService
        Clear()
        For Each item As IPerimeter In perimeterService.PerimeterList
            SetPerimeter(item.ID)
        Next

    End Sub

    ''' <summary>
    ''' Sets the perimeter.
    ''' </summary>
    ''' <param name="perimeterID">The perimeter unique identifier.</param>
    Private Sub SetPerimeter(ByVal perimeterID As String)
        Dim perimeterLineArcs As IPerimeterLineArcs = Nothing
        ' A perimeter the service does not return is skipped, leaving no shapes for that ID.
        If perimeterService(perimeterID) IsNot Nothing Then
            perimeterLineArcs = perimeterService(perimeterID).Net
        End If

        If perimeterLineArcs IsNot Nothing Then
            For i As Integer = 0 To perimeterLineArcs.LineList.Count - 1
                Dim line As New FentaVan.ViewGraphic.vp_Line
                Add(line)
                ' Every coordinate is scaled by 1/10, e.g. a start point of (250, 100) is drawn at
                ' (25, 10).
                line.SetValue(perimeterLineArcs.LineList(i).StartPoint.X / 10, perimeterLineArcs.LineList(i).StartPoint.Y / 10, perimeterLineArcs.LineList(i).EndPoint.X / 10, perimeterLineArcs.LineList(i).EndPoint.Y / 10)
                Select Case perimeterID
                    Case "ucrit"
                        line.LineColor = Color.Black
                    Case "ua"
                        line.LineColor = Color.Black
                    Case "uGTS"
                        line.LineColor = Color.Black
                    Case Else 'nothing
                End Select
            Next

            For i As Integer = 0 To perimeterLineArcs.ArcList.Count - 1
                ' An arc whose end angle minus start angle equals 360 degrees within 0.0001 is a
                ' full circle, drawn as a circle with a transparent fill instead of a polyline.
                If Math.Abs(perimeterLineArcs.ArcList(i).EndAngle(Degree.DEG) - perimeterLineArcs.ArcList(i).StartAngle(Degree.DEG) - 360) < 0.0001 Then
                    Dim circle As New FentaVan.ViewGraphic.vp_Circle
                    Add(circle)
                    circle.SetValue(perimeterLineArcs.ArcList(i).MPoint.X / 10, perimeterLineArcs.ArcList(i).MPoint.Y / 10, perimeterLineArcs.ArcList(i).Radius(Linear.cm))
                    circle.FillColor = Color.Transparent
                    Select Case perimeterID
                        Case "ucrit"
                            circle.LineColor = Color.Black
                        Case "ua"
                            circle.LineColor = Color.Black
                        Case "uGTS"
                            circle.LineColor = Color.Black
                        Case Else 'nothing
                    End Select
                Else
                    Dim ArcLine As New FentaVan.ViewGraphic.vp_PolyLine
                    Add(ArcLine)
                    ArcLine.NewPoint(perimeterLineArcs.ArcList(i).StartPoint.X / 10, perimeterLineArcs.ArcList(i).StartPoint.Y / 10)
                    ' dx and dy form the vector from the arc's start point to its centre point,
                    ' both already scaled by 1/10.
                    Dim dx As Double = perimeterLineArcs.ArcList(i).MPoint.X / 10 - perimeterLineArcs.ArcList(i).StartPoint.X / 10
                    Dim dy As Double = perimeterLineArcs.ArcList(i).MPoint.Y / 10 - perimeterLineArcs.ArcList(i).StartPoint.Y / 10
                    ' About one polyline segment per 5 degrees of sweep: 90 degrees gives 18
                    ' segments. CInt rounds half to even, so 92.5 degrees gives 18.5, which
                    ' becomes 18.
                    Dim Elements As Integer = CInt(perimeterLineArcs.ArcList(i).Angle(Degree.DEG) / 5)
                    ArcLine.CreateCurve(dx, dy, perimeterLineArcs.ArcList(i).Angle(Degree.DEG), Elements)
                    Select Case perimeterID
                        Case "ucrit"
                            ArcLine.LineColor = Color.Black
                        Case "ua"
                            ArcLine.LineColor = Color.Black
                        Case "uGTS"
                            ArcLine.LineColor = Color.Black
                        Case Else 'nothing
                    End Select
                End If
            Next
        End If

    End Sub


    ''' <summary>
    ''' Moves all ViewBase Items to the new x/y coordinates
    ''' </summary>
    ''' <param name="dx">The dx.</param>
    ''' <param name="dy">The dy.</param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub Move(ByVal dx As Double, ByVal dy As Double)
        MyBase.Move(dx, dy)
        ' The insert point follows each relative move, so it keeps tracking where the group's
        ' origin now lies.
        insertPoint.X += dx
        insertPoint.Y += dy
    End Sub

    ''' <summary>
    ''' Moves all ViewBase Items to the new identical Origin Point
    ''' </summary>
    ''' <param name="x">The x.</param>
    ''' <param name="y">The y.</param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub MoveTo(ByVal x As Double, ByVal y As Double)
        ' Turns the absolute target into a relative shift: with the insert point at (3, 4),
        ' MoveTo(10, 10) calls Move(7, 6).
        Move(x - insertPoint.X, y - insertPoint.Y)
    End Sub

    ''' <summary>
    ''' Drives all ViewBase Items to the new Angle
    ''' </summary>
    ''' <param name="DrivePoint">The drive point.</param>
    ''' <param name="Angle">Angle in Degree.</param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub Drive(ByVal DrivePoint As vp_Point, ByVal Angle As Double)
        MyBase.Drive(DrivePoint, Angle)
        ' The insert point is rotated with the same pivot and angle as the items, so later MoveTo
        ' calls stay consistent after a rotation.
        Geo.DrivePoint_DEG(insertPoint, DrivePoint, Angle)
    End Sub
#End Region

    Public Function GetPerimeterBounds(ByVal perimeter As String) As RectangleF
        ' If the service has no such perimeter, the function ends without a Return and yields the
        ' default, empty RectangleF.
        If perimeterService(perimeter) IsNot Nothing Then
            Return perimeterService(perimeter).Net.Bounds
        End If
    End Function

#Region "DXF"

    Public Overrides Sub DXF()
        ' The viewport's current DXF layer is saved, the base export runs on the perimeter layer,
        ' and then the saved layer is put back.
        Dim originalLayer As String = Me.Viewport.DXFLayer
        Me.Viewport.DXFLayer = Graphic2D.DXFLayer_Perimeter
        MyBase.DXF()
        Me.Viewport.DXFLayer = originalLayer
    End Sub

#End Region

End Class
