' Draws the cross-section of one stud rail element as a filled strip plus anchor cuts, stacked at
' a height taken from the slab geometry. When the cut is not parallel, it also draws a row of
' dimension lines along the rail. The constructor fixes the orientation flags and the label unit.
' Init must then be called with the position to build the child shapes, and it calls
' SetDimensionLines at its end. Element lengths are millimetre numbers turned into centimetre
' drawing coordinates through ConvertLinear, while the grouped label uses the viewport's secondary
' unit through MeasurementConverter. Colours come from the ColorProxyController and follow it
' through one-way bindings.
Imports System.Drawing
Imports FentaVan.Extensions
Imports FentaVan.ViewGraphic
Imports SellaVia.Math
Imports Hardcodet.Util.Dependencies
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS

Namespace HDBS

    Public Class StudRailElementCut
        Inherits AbstractBindingPartPicture

        ''' <summary>
        ''' Drawing unit for every coordinate: millimetre inputs are read out in centimetres, so 150
        ''' mm becomes 15.
        ''' </summary>
        Public Shared ReadOnly measurementUnit As MeasurementUnit(Of Linear) = Linear.cm

        ' Private related HDBS components
        Private _position As IPositionHDBS
        Private _strip As New vp_Rectangle
        Private _studRailElement As IStudRailElement
        Private _isDown As Boolean
        Private _isParallel As Boolean

        ''' <summary>
        ''' Unit named by the viewport's secondary measure string; it is used only to format the
        ''' spacing number in the grouped dimension label.
        ''' </summary>
        Private _CurrentLinearUnit As MeasurementUnit(Of Linear)


        Public Sub New(viewPort As vp_Viewport, studRailElement As IStudRailElement, isDown As Boolean, isParallel As Boolean, serviceContainer As IApplicationService)
            MyBase.New(viewPort, serviceContainer)
            _studRailElement = studRailElement
            _isDown = isDown
            _isParallel = isParallel

            ' The unit string is resolved once here, and labels later use this stored unit.
            _CurrentLinearUnit = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).GetUnit(Me.Viewport.SecondaryLMeasure_Str)

        End Sub

        ''' <summary>
        ''' Must run after the constructor, because it reads the element and the _isDown and
        ''' _isParallel flags set there.
        ''' </summary>
        Public Sub Init(position As IPositionHDBS)

            _position = position

            Dim colorProxy = m_serviceProvider.GetService(Of ColorProxyController)()

            ' Add a Area for every StudRailElement
            _strip = New vp_Rectangle
            Add(_strip)

            If colorProxy IsNot Nothing Then
                _strip.FillColor = colorProxy.StudRailBarColor

                ' Bind colors
                m_bindings.Add(LambdaBinding.BindOneWay(Function() colorProxy.StudRailBarColor, Function() _strip.FillColor))

            End If

            ' A parallel cut shows the strip across its width; starting at minus half the width
            ' centres it on x = 0, so a 30 mm strip spans -1.5 to 1.5 cm. Otherwise the strip runs
            ' from x = 0 along Length minus 2 mm.
            If _isParallel Then
                _strip.SetValueC(-ConvertLinear(_studRailElement.StripWidth).Value(measurementUnit) / 2, 0, ConvertLinear(_studRailElement.StripWidth).Value(measurementUnit), ConvertLinear(_studRailElement.StripThickness).Value(measurementUnit))
            Else
                _strip.SetValueC(0, 0, ConvertLinear(_studRailElement.Length - 2).Value(measurementUnit), ConvertLinear(_studRailElement.StripThickness).Value(measurementUnit))
            End If

            Dim xPos As Double = 0
            Dim yPos As Double = 0

            ' Calculate vertical position
            If _isDown Then
                ' Down puts the reference line at the slab's Cu value; otherwise it sits at H
                ' minus Co, both in centimetres.
                yPos = _position.Geometry.Slab.Cu.Value(measurementUnit)
            Else
                yPos = position.Geometry.Slab.H.Value(measurementUnit) - position.Geometry.Slab.Co.Value(measurementUnit)
            End If

            ' Add STUDRAILELEMENTs
            If _isParallel Then

                ' Only the first anchor is drawn in a parallel cut, at x = 0, so the element needs
                ' at least one anchor here.
                Dim firstAnchor = _studRailElement.Anchors(0)
                Dim anchor As New AnchorCut(firstAnchor, Viewport, colorProxy.StudRailAnchorColor)

                ' Bind colors
                m_bindings.Add(LambdaBinding.BindOneWay(Function() colorProxy.StudRailAnchorColor, Function() anchor.FillColor))

                ' compute position of anchor
                Add(anchor)

                ' Anchors are offset by half their Dk from yPos, to larger y when down and to
                ' smaller y otherwise.
                If _isDown Then
                    anchor.Move(xPos, yPos + ConvertLinear(firstAnchor.Dk / 2).Value(measurementUnit))
                Else
                    anchor.Move(xPos, yPos - ConvertLinear(firstAnchor.Dk / 2).Value(measurementUnit))
                End If
            Else


                ' Each anchor's Distance is its gap from the previous anchor, and the first
                ' anchor's gap is measured from x = 0, so xPos accumulates; gaps of 50, 100 and
                ' 100 mm put anchors at 5, 15 and 25 cm.
                For Each anchorPos In _studRailElement.Anchors
                    Dim anchor As New AnchorCut(anchorPos, Viewport, colorProxy.StudRailAnchorColor)

                    ' Bind colors
                    m_bindings.Add(LambdaBinding.BindOneWay(Function() colorProxy.StudRailAnchorColor, Function() anchor.FillColor))

                    ' compute position of anchor
                    Add(anchor)

                    ' Advancing before the move places each anchor at the end of its own gap
                    ' rather than the previous one.
                    xPos += ConvertLinear(anchorPos.Distance).Value(measurementUnit)

                    If _isDown Then
                        anchor.Move(xPos, yPos + ConvertLinear(anchorPos.Dk / 2).Value(measurementUnit))
                    Else
                        anchor.Move(xPos, yPos - ConvertLinear(anchorPos.Dk / 2).Value(measurementUnit))
                    End If
                Next
            End If

            ' Move the strip 

            If _isDown Then
                ' Down lays the strip just below yPos by its thickness, and up lays it starting at
                ' yPos, so it always lies on the opposite side of yPos from the anchor offsets.
                _strip.Move(0, yPos - ConvertLinear(_studRailElement.StripThickness).Value(measurementUnit))
            Else
                _strip.Move(0, yPos)
            End If

            ' Add Dimension-lines
            If Not _isParallel Then SetDimensionLines()

        End Sub

        ''' <summary>
        ''' Wraps a raw number as a millimetre Linear; callers then read it in measurementUnit.
        ''' </summary>
        Private Function ConvertLinear(arg As Double) As Linear
            Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(arg, Linear.mm)
        End Function

        ''' <summary>
        ''' Method to set dimension lines in a certain distance above the 
        ''' STUDRAILELEMENT
        ''' </summary>
        Private Sub SetDimensionLines()

            ' cursor.X moves along the rail, so each segment starts where the previous one ended.
            Dim cursor As New PointF(0.0, 0.0)
            Dim colorProxy = m_serviceProvider.GetService(Of ColorProxyController)()

            ' Add the element dimension line
            If _studRailElement.Anchors.Count > 0 Then
                Dim studRailElementDimension As New vp_Dimensional_Line(Viewport)
                studRailElementDimension.LineColor = colorProxy.DimensionLineColor

                ' Bind colors
                m_bindings.Add(LambdaBinding.BindOneWay(Function() colorProxy.DimensionLineColor, Function() studRailElementDimension.LineColor))

                Add(studRailElementDimension)
                ' The first segment spans from the rail start to the first anchor, so a 50 mm
                ' Distance gives 0 to 5 cm.
                studRailElementDimension.SetValue(cursor.X, cursor.Y, cursor.X + ConvertLinear(_studRailElement.Anchors(0).Distance).Value(measurementUnit), 0, "")
                cursor.X += ConvertLinear(_studRailElement.Anchors(0).Distance).Value(measurementUnit)
            End If

            ' Add the anchor to anchor dimension line - only if there more than two anchors
            If _studRailElement.Anchors.Count > 2 Then
                Dim distAnchorToAnchor As Double

                distAnchorToAnchor = 0
                ' Sums the gaps of every anchor after the first, so gaps of 50, 100, 100 and 100
                ' mm give a 30 cm line from x = 5 to 35.
                For n = 1 To _studRailElement.Anchors.Count - 1
                    distAnchorToAnchor += ConvertLinear(_studRailElement.Anchors(n).Distance).Value(measurementUnit)
                Next

                Dim anchorsDimension As New vp_Dimensional_Line(Viewport)
                anchorsDimension.LineColor = colorProxy.DimensionLineColor

                ' Bind colors
                m_bindings.Add(LambdaBinding.BindOneWay(Function() colorProxy.DimensionLineColor, Function() anchorsDimension.LineColor))

                ' Add to view
                Add(anchorsDimension)
                anchorsDimension.TextPortrayal = vp_DimensionalObject.eTextPortrayal.NoEndLines
                ' The label is the count minus one times the second anchor's gap in the display
                ' unit; with millimetres, four anchors read "3x100", a single spacing standing for
                ' all gaps after the first.
                anchorsDimension.SetValue(cursor.X, cursor.Y, cursor.X + distAnchorToAnchor, 0, String.Format("{0}x{1}", _studRailElement.Anchors.Count - 1, MeasurementConverter(_studRailElement.Anchors(1).Distance)))
                cursor.X += distAnchorToAnchor
            Else
                ' With exactly two anchors, the second gap gets its own unlabelled segment; with
                ' one anchor, only the first segment and the total are drawn.
                If _studRailElement.Anchors.Count > 1 Then
                    Dim anchorsDimension As New vp_Dimensional_Line(Viewport)

                    anchorsDimension.LineColor = colorProxy.DimensionLineColor

                    ' Bind colors
                    m_bindings.Add(LambdaBinding.BindOneWay(Function() colorProxy.DimensionLineColor, Function() anchorsDimension.LineColor))

                    Add(anchorsDimension)
                    anchorsDimension.SetValue(cursor.X, cursor.Y, cursor.X + ConvertLinear(_studRailElement.Anchors(1).Distance).Value(measurementUnit), 0, "")
                    cursor.X += ConvertLinear(_studRailElement.Anchors(1).Distance).Value(measurementUnit)
                End If
            End If

            ' Add the total dimension of the element
            Dim totalDimension As New vp_Dimensional_Line(Viewport)
            totalDimension.LineColor = colorProxy.DimensionLineColor

            ' Bind colors
            m_bindings.Add(LambdaBinding.BindOneWay(Function() colorProxy.DimensionLineColor, Function() totalDimension.LineColor))

            Add(totalDimension)
            ' Always ends at Length. The segment covers whatever the segments before it left. With
            ' no anchors, cursor.X is 0 and it spans the whole rail.
            totalDimension.SetValue(cursor.X, cursor.Y, cursor.X + (ConvertLinear(_studRailElement.Length).Value(measurementUnit) - cursor.X), 0, "")

        End Sub

        ''' <summary>
        ''' Converts a millimetre number into the viewport's secondary unit; the result is used for
        ''' label text only.
        ''' </summary>
        Private Function MeasurementConverter(value As Double) As Double
            Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Convert(value, Linear.mm, _CurrentLinearUnit)
        End Function

    End Class


End Namespace
