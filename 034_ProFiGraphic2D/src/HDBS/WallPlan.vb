' Draws the supporting wall in the plan as a light grey rectangle centred on the origin, edged by
' four separate lines. Init clears the drawing and stores the position; InitWall then creates
' missing shapes and sets their geometry. Modify and InitPrinting call InitWall again, which
' reuses the existing shapes, so Init must have run first. The top and bottom edges are dashed
' when the slab uses its actual width.
Imports FentaVan.ViewGraphic
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS
Imports SellaVia.Measurement
Imports ProFi.Project

Namespace HDBS
Public Class WallPlan
    Inherits AGraphicItemHDBS

    ''' <summary>
    ''' The support thickness is read in centimetres.
    ''' </summary>
    Public Shared ReadOnly measurementUnit As MeasurementUnit(Of Linear) = Linear.cm

    Private pos As IPositionHDBS = Nothing

    Private rectangle As vp_Rectangle = Nothing
    Private leftLine As vp_Line
    Private rightLine As vp_Line
    Private topLine As vp_Line
    Private bottomLine As vp_Line

    Public Sub New(_Viewport As vp_Viewport, serviceContainer As IApplicationService)

        MyBase.New(_Viewport, serviceContainer)

    End Sub

    Public Overrides Sub Init(ByRef position As IPositionHDBS)
        Clear()
        pos = position
        InitWall()
    End Sub

    Public Overrides Sub InitPrinting(specification As String)
        InitWall()
    End Sub

    Public Overrides Sub Modify(changedProperty As String)
        InitWall()
    End Sub

    ''' <summary>
    ''' Builds each shape only when its field is Nothing and always updates its geometry. Repeated
    ''' calls therefore move shapes instead of adding duplicates.
    ''' </summary>
    Private Sub InitWall()
        Dim support = pos.Geometry.Support
        Dim slab = pos.Geometry.Slab
        Dim slabWidth As Double = SlabHelper.GetSlabWidth(ServiceContainer, pos)

        If rectangle Is Nothing Then
            rectangle = New vp_Rectangle

            rectangle.FillColor = Color.LightGray
            rectangle.LineColor = Color.LightGray

            Add(rectangle)
        End If
        ' The width is the support thickness and the height is the slab width, both centred:
        ' thickness 20 and slab width 100 give X from -10 to 10 and Y from 50 to -50.
        rectangle.SetValue(- support.T.Value(measurementUnit) / 2, slabWidth / 2, support.T.Value(measurementUnit) / 2, -slabWidth / 2)

        If leftLine Is Nothing Then
            leftLine = New vp_Line
            Add(leftLine)
        End If
        ' The edge lines are read from the rectangle's bounds, so the rectangle must be positioned
        ' before them.
        leftLine.SetValue(rectangle.Bounds.X, rectangle.Bounds.Y, rectangle.Bounds.X, rectangle.Bounds.Y + rectangle.Bounds.Height)

        If topLine Is Nothing Then
            topLine = New vp_Line
            Add(topLine)
        End If
        topLine.SetValue(rectangle.Bounds.X, rectangle.Bounds.Y + rectangle.Bounds.Height,
                         rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y + rectangle.Bounds.Height)

        If pos.Geometry.Slab.SlabWidthOption.Equals(ESlabWidthOption.ActualWidth) Then
            topLine.LineDashPattern = New Single() {5, 5}
        Else
            ' An empty pattern replaces an earlier dash, so switching away from actual width takes
            ' effect on the next Modify.
            topLine.LineDashPattern = New Single() {}
        End If

        If rightLine Is Nothing Then
            rightLine = New vp_Line
            Add(rightLine)
        End If
        rightLine.SetValue(rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y + rectangle.Bounds.Height,
                         rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y)

        If bottomLine Is Nothing Then
            bottomLine = New vp_Line
            Add(bottomLine)
        End If
        bottomLine.SetValue(rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y,
                         rectangle.Bounds.X, rectangle.Bounds.Y)


        If pos.Geometry.Slab.SlabWidthOption.Equals(ESlabWidthOption.ActualWidth) Then
            bottomLine.LineDashPattern = New Single() {5, 5}
        Else
            bottomLine.LineDashPattern = New Single() {}
        End If

    End Sub

    Public Overrides Sub Clear()
        MyBase.Clear()

        ' The fields are reset after the base clear so the next InitWall creates and adds fresh
        ' shapes instead of updating removed ones.
        rectangle = Nothing
        leftLine = Nothing
        rightLine = Nothing
        topLine = Nothing
        bottomLine = Nothing
    End Sub

End Class
End Namespace
