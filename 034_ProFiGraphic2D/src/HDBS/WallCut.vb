' Draws a wall section as a light gray rectangle whose width is the support's T value in
' centimetres and whose height is fixed, framed by four separate lines whose dash patterns depend
' on the slab type. Init clears the children, stores the position and builds the shapes. Modify
' and InitPrinting rebuild from that stored position, so Init must come first. Shapes are created
' on the first build and only repositioned afterwards, and Clear drops the references so the next
' build creates fresh ones.
Imports System.Drawing
Imports FentaVan.Extensions
Imports FentaVan.ViewGraphic
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS

Namespace HDBS

    Public Class WallCut
        Inherits AGraphicItemHDBS

        ''' <summary>
        ''' Set by Init and read by every rebuild.
        ''' </summary>
        Private pos As IPositionHDBS = Nothing
        Private rectangle As vp_Rectangle = Nothing
        Private leftLine As vp_Line
        Private rightLine As vp_Line
        Private topLine As vp_Line
        Private bottomLine As vp_Line

        ''' <summary>
        ''' Fixed wall height in drawing units, used as is and not converted like T.
        ''' </summary>
        Public Const WALLHEIGHT As Double = 30.0

        Public Shared ReadOnly measurementUnit As MeasurementUnit(Of Linear) = Linear.cm

        Public Sub New(_Viewport As vp_Viewport, serviceContainer As IApplicationService)
            MyBase.New(_Viewport, serviceContainer)
        End Sub

        ''' <summary>
        ''' Override of the init operation. 
        ''' </summary>
        Public Overrides Sub Init(ByRef position As IPositionHDBS)
            ' Clearing first lets a new position start from freshly created shapes.
            Clear()
            pos = position
            InitWall()
        End Sub

        Public Overrides Sub Modify(changedProperty As String)
            InitWall()
        End Sub

        Public Overrides Sub InitPrinting(specification As String)
            InitWall()
        End Sub

        ''' <summary>
        ''' Each shape is created only when its field is Nothing, so repeated calls reposition the
        ''' same objects instead of adding duplicates.
        ''' </summary>
        Private Sub InitWall()
            Dim support As ISupport = pos.Geometry.Support

            If rectangle Is Nothing Then
                rectangle = New vp_Rectangle
                rectangle.FillColor = Color.LightGray
                rectangle.LineColor = Color.LightGray
                Add(rectangle)
            End If
            ' Centres the wall on x = 0 and extends it downward from y = 0; a T of 24 cm gives x
            ' from -12 to 12 and y from 0 to -30.
            rectangle.SetValue(-support.T.Value(measurementUnit) / 2, 0, support.T.Value(measurementUnit) / 2, -WALLHEIGHT)

            ' Create lines
            If leftLine Is Nothing Then
                leftLine = New vp_Line()
                Add(leftLine)
            End If
            ' The four lines follow the rectangle's bounds edge after edge, each starting where
            ' the previous one ended, which outlines it as a closed loop.
            leftLine.SetValue(rectangle.Bounds.X, rectangle.Bounds.Y, rectangle.Bounds.X, rectangle.Bounds.Y + rectangle.Bounds.Height)

            If topLine Is Nothing Then
                topLine = New vp_Line()
                Add(topLine)
            End If
            topLine.SetValue(rectangle.Bounds.X, rectangle.Bounds.Y + rectangle.Bounds.Height, rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y + rectangle.Bounds.Height)

            If pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab Then
                'Für ein horizontales Bauteil soll die oberer Linie dargestellt werden
                topLine.LineDashPattern = New Single() {5, 5}
            Else
                'Für ein vertikales Bauteil soll die oberer Linie nicht  dargestellt werden
                topLine.LineDashPattern = {}
            End If

            If rightLine Is Nothing Then
                rightLine = New vp_Line()
                Add(rightLine)
            End If
            rightLine.SetValue(rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y + rectangle.Bounds.Height,
                               rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y)

            If bottomLine Is Nothing Then
                bottomLine = New vp_Line()
                Add(bottomLine)
            End If
            bottomLine.SetValue(rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y, rectangle.Bounds.X, rectangle.Bounds.Y)

            ' Only SlabConsole dashes the bottom edge, and every other type gets an empty pattern;
            ' setting it on each call lets a type change take effect.
            If pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.SlabConsole Then
                bottomLine.LineDashPattern = New Single() {5, 5}
            Else
                bottomLine.LineDashPattern = {}
            End If
        End Sub

        ''' <summary>
        ''' Removes the children through the base class and forgets the cached shapes, so the next
        ''' InitWall creates and adds them anew rather than updating detached objects.
        ''' </summary>
        Public Overrides Sub Clear()
            MyBase.Clear()
            rectangle = Nothing
            leftLine = Nothing
            rightLine = Nothing
            topLine = Nothing
            bottomLine = Nothing
        End Sub

    End Class

End Namespace
