' Draws the slab in plan view as a translucent rectangle outlined by four separate edge lines,
' whose dash patterns depend on the support type and the slab width option. Init stores the
' position, calls InitSlab and then setColorsAndBindings. That last step colours the rectangle
' from the colour controller and binds it so later colour changes follow. InitPrinting and Modify
' repeat both steps on the stored position. Shapes are created once and reused until Clear drops
' them. Lengths are in cm, with the web spanning ±webWidth/2 around x = 0.
Imports System.Drawing
Imports FentaVan.ViewGraphic
Imports Hardcodet.Util.Dependencies
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS


Namespace HDBS

    Public Class SlabPlan
        Inherits AGraphicItemHDBS

#Region "Fields"

        Private rectangle As vp_Rectangle = Nothing
        ''' <summary>
        ''' Set by Init. InitSlab dereferences it, so InitPrinting and Modify need Init to have run
        ''' first.
        ''' </summary>
        Private pos As IPositionHDBS = Nothing
        Protected ReadOnly m_measurementUnit As MeasurementUnit(Of Linear) = Linear.cm
        Private leftLine As vp_Line
        Private rightLine As vp_Line
        Private topLine As vp_Line
        Private bottomLine As vp_Line


#End Region

#Region "Constructor"

        Public Sub New(ByVal _Viewport As vp_Viewport, ByVal serviceContainer As IApplicationService)

            MyBase.New(_Viewport, serviceContainer)

        End Sub

#End Region

#Region "Overrides"

        Public Overrides Sub Init(ByRef position As IPositionHDBS)

            '// Save reference
            pos = position

            '// Begin to draw graphic item
            InitSlab()

            '// Use reference for automatic updates - Drawing
            setColorsAndBindings()

        End Sub

        Public Overrides Sub InitPrinting(ByVal specification As String)

            '// Begin to draw graphic item
            InitSlab()

            '// Use reference for automatic updates - Drawing
            setColorsAndBindings()

        End Sub

        Public Overrides Sub Modify(ByVal changedProperty As String)

            InitSlab()

            '// Use reference for automatic updates - Drawing
            setColorsAndBindings()

        End Sub

#End Region

#Region "Methods"

        Private Sub InitSlab()

            Dim slab = pos.Geometry.Slab
            ' These values start at 0 (Nothing for a Double) and are read after GetSlabPartsLength
            ' to place the rectangle. slabPartLength is the rectangle's full length in x.
            Dim partLengthLeft As Double = Nothing
            Dim partLengthRight As Double = Nothing
            Dim webWidth As Double = Nothing
            Dim slabPartLength As Double
            Dim slabWidth As Double

            '// Get lengths
            slabPartLength = SlabHelper.GetSlabPartsLength(ServiceContainer, pos, partLengthLeft, partLengthRight, webWidth)
            ' The rectangle spans y = ±slabWidth/2 and runs slabPartLength in x from -webWidth/2 -
            ' partLengthLeft. With webWidth 30, partLengthLeft 100 and slabPartLength 250, that is
            ' x = -115 to 135.
            slabWidth = SlabHelper.GetSlabWidth(ServiceContainer, pos)

            '// Create slab if not exist
            If rectangle Is Nothing Then
                rectangle = New vp_Rectangle()
                ' Translucent fill, slightly less see-through than the load rectangles at 120. It
                ' is created once and repositioned on every call.
                rectangle.Transparent = 150
                Me.Add(rectangle)
            End If

            '// Set rectangle
            rectangle.SetValue(-webWidth / 2 - partLengthLeft, slabWidth / 2, -webWidth / 2 - partLengthLeft + slabPartLength, -slabWidth / 2)

            '// Left line
            If leftLine Is Nothing Then
                '// Create lines if not exist
                leftLine = New vp_Line()
                ' Each edge line is placed from the rectangle's Bounds, so these steps must follow
                ' the rectangle's SetValue. The four lines run in order around the perimeter, each
                ' one starting where the previous one ends.
                Me.Add(leftLine)
            End If

            '// Set left line
            leftLine.SetValue(rectangle.Bounds.X, rectangle.Bounds.Y, rectangle.Bounds.X, rectangle.Bounds.Y + rectangle.Bounds.Height)
            ' The left edge is dashed with intermediate supports and solid otherwise. The pattern
            ' is reassigned on every call, so a change of support type shows on the next Modify.
            If pos.Common.SupportType = ESupportType.IntermediatesSupports Then
                leftLine.LineDashPattern = New Single() {5, 5}
            Else
                leftLine.LineDashPattern = Array.Empty(Of System.Single)
            End If

            '// Top line
            If topLine Is Nothing Then
                '// Create lines if not exist
                topLine = New vp_Line()
                Me.Add(topLine)
            End If

            '// Set top line
            topLine.SetValue(rectangle.Bounds.X, rectangle.Bounds.Y + rectangle.Bounds.Height, rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y + rectangle.Bounds.Height)
            ' The top and bottom edges are dashed for the ActualWidth and EffectiveWidth options
            ' and solid for any other option.
            If pos.Geometry.Slab.SlabWidthOption.Equals(ESlabWidthOption.ActualWidth) Or pos.Geometry.Slab.SlabWidthOption.Equals(ESlabWidthOption.EffectiveWidth) Then
                topLine.LineDashPattern = New Single() {5, 5}
            Else
                topLine.LineDashPattern = Array.Empty(Of System.Single)
            End If


            '// Right line
            If rightLine Is Nothing Then
                '// Create lines if not exist
                rightLine = New vp_Line()
                Me.Add(rightLine)
            End If

            '// Set right line
            rightLine.LineDashPattern = New Single() {5, 5}
            ' The right edge is dashed in every case, whatever the options.
            rightLine.SetValue(rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y + rectangle.Bounds.Height, rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y)

            '// Bottom line
            If bottomLine Is Nothing Then
                '// Create lines if not exist
                bottomLine = New vp_Line()
                Me.Add(bottomLine)
            End If

            '// Set bottom line
            bottomLine.SetValue(rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y, rectangle.Bounds.X, rectangle.Bounds.Y)
            If pos.Geometry.Slab.SlabWidthOption.Equals(ESlabWidthOption.ActualWidth) Or pos.Geometry.Slab.SlabWidthOption.Equals(ESlabWidthOption.EffectiveWidth) Then
                bottomLine.LineDashPattern = New Single() {5, 5}
            Else
                bottomLine.LineDashPattern = Array.Empty(Of System.Single)
            End If

        End Sub

        ''' <summary>
        ''' Drops the shape references after the base clear, so the next InitSlab creates and adds
        ''' new shapes instead of reusing the old ones.
        ''' </summary>
        Public Overrides Sub Clear()
            MyBase.Clear()

            rectangle = Nothing
            leftLine = Nothing
            rightLine = Nothing
            topLine = Nothing
            bottomLine = Nothing

        End Sub

        ''' <summary>
        ''' Needs rectangle to exist, so it is only reached after InitSlab. The colours are first
        ''' set directly from the current SlabColor. Each one-way binding then copies later
        ''' SlabColor changes to the fill and the line colour.
        ''' </summary>
        Protected Overrides Sub setColorsAndBindings(ByVal colorController As ColorProxyController)

            rectangle.FillColor = colorController.SlabColor
            rectangle.LineColor = colorController.SlabColor

            ' Assign controller color for rectangle
            m_bindings.Add(LambdaBinding.BindOneWay(Function() colorController.SlabColor, Function() rectangle.FillColor))
            m_bindings.Add(LambdaBinding.BindOneWay(Function() colorController.SlabColor, Function() rectangle.LineColor))


        End Sub

#End Region

    End Class
End Namespace
