' Draws a shear-force diagram for a slab cut next to a support. It consists of an axis line, a
' vertical ordinate with a rotated value label at each sample point, and lines joining
' neighbouring ordinate tips, each coloured by the sign of its value. The abstract class samples
' the shear outward from the support and scales ordinates from the load magnitudes and maxHeight.
' On slab types other than Slab and Composite, it inserts a step where a line or point load acts.
' The Left variant mirrors every point for the left loads, and the Right variant draws the right
' loads and a unit caption. Each subclass must set m_xBase, m_length, m_loads and the height
' factor before calling the base RefreshPath.
Imports System.Drawing
Imports FentaVan.ViewGraphic
Imports SellaVia.Measurement
Imports ProFi.Contracts

Namespace HDBS

    ''' <summary>
    ''' Subclasses set up the geometry, and this base does the sampling, scaling and drawing,
    ''' keeping per-drawing state in _LineCount and the _Pre fields between AddValue calls.
    ''' </summary>
    Public MustInherit Class ShearForcePathCut
        Inherits AGraphicItemHDBS

        ''' <summary>
        ''' Set by Init and read by every RefreshPath, so Init must run before Modify or
        ''' InitPrinting.
        ''' </summary>
        Protected _pos As Contracts.HDBS.IPositionHDBS = Nothing

        ''' <summary>
        ''' Number of intervals along m_length; the loop samples m_ntel + 1 points, e.g. 11 points
        ''' 10 cm apart for a length of 100.
        ''' </summary>
        Protected m_ntel As Integer = 10
        ''' <summary>
        ''' Sample points closer than this to a load position, in the same units as x, are skipped
        ''' so they don't crowd the step drawn there; a distance of exactly 5 is skipped too.
        ''' </summary>
        Protected m_minLineDistance As Integer = 5
        Private m_maxHeight As Double = 50 ' cm
        ''' <summary>
        ''' Converts a load value into a drawn ordinate height; computed by SetHeightFactor and
        ''' reset to 1 by Clear.
        ''' </summary>
        Protected m_HeightFactor As Double = 1
        ''' <summary>
        ''' Subtracted from load positions and applied by Move after drawing, so sampling works in
        ''' local coordinates starting at 0.
        ''' </summary>
        Protected m_xBase As Double
        Protected m_length As Double

        Protected m_loads As Contracts.HDBS.ILoadValues

        ''' <summary>
        ''' Counts AddValue calls since Clear; only the first label gets the near alignment.
        ''' </summary>
        Protected _LineCount As Integer = 0

        ''' <summary>
        ''' Tip, label and value of the previous ordinate, which AddValue uses to draw the line to
        ''' the next ordinate.
        ''' </summary>
        Protected _PreLine As vp_Line = Nothing
        Protected _PreText As vp_Text = Nothing
        Protected _PreValue As Double = 0


        ' Colors for Force Path Cut
        Protected mnLineColor As Color = Color.Red
        ''' <summary>
        ''' DXF colour paired with mnLineColor for negative ordinates, as mpDXFColor is paired with
        ''' mpLineColor for positive ones.
        ''' </summary>
        Protected mnDXFColor As Byte = 1
        Protected mpLineColor As Color = Color.Blue
        Protected mpDXFColor As Byte = 5

        Protected VerticalAlignmentFar As StringAlignment = StringAlignment.Far 'oben
        Protected VerticalAlignmentNear As StringAlignment = StringAlignment.Near 'Unten



        ''' <summary>
        ''' When True, values are shown per metre of effective width; otherwise they are shown as
        ''' totals over Beff.
        ''' </summary>
        Protected m_isLineLoad As Boolean


        '******************************************************************** 
        Public Sub New(ByVal _Viewport As vp_Viewport, ByVal serviceContainer As IApplicationService, ByVal isLineLoad As Boolean)

            MyBase.New(_Viewport, serviceContainer)

            m_isLineLoad = isLineLoad

        End Sub

        Public ReadOnly Property maxHeight As Double
            Get
                Return m_maxHeight
            End Get
        End Property
        '******************************************************************** 
        Public Overrides Sub Clear()

            ' Resets the drawing state so the next AddValue sequence starts without a previous
            ' tip; _PreText is only read while _PreLine is set.
            MyBase.Clear()

            m_HeightFactor = 1
            _LineCount = 0
            _PreLine = Nothing
            _PreValue = 0

        End Sub
        '******************************************************************** 
        Public Overrides Sub Init(ByRef position As Contracts.HDBS.IPositionHDBS)
            _pos = position
            RefreshPath()
        End Sub
        '******************************************************************** 
        Public Overrides Sub InitPrinting(ByVal specification As String)

            RefreshPath()

        End Sub

        '******************************************************************** 
        Public Overrides Sub Modify(ByVal changedProperty As String)
            ' Any change redraws everything; changedProperty is not inspected.
            RefreshPath()
        End Sub
        '******************************************************************** 
        Protected Overridable Sub RefreshPath()

            Dim x As Double = 0
            ' x runs from 0 to m_length in m_ntel equal steps.
            Dim dx As Double = m_length / m_ntel

            ' Double.MaxValue means there is no concentrated load, so the distance test below
            ' always passes and no step is inserted.
            Dim DstPort As Double = Double.MaxValue
            Dim DstPortValue As Double = 0

            ' Only slab types other than Slab and Composite get a step from a line or point load;
            ' the load position is shifted by half the support width and by m_xBase into the local
            ' frame.
            Dim isDistributed As Boolean = _pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Slab Or _pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite
            If isDistributed = False Then
                If m_loads.LoadOption = ELoadOption.Line AndAlso m_loads.LineGdQd.Value(Lineload.kN_m) <> 0 Then
                    DstPort = m_loads.LineA.Value(Linear.cm) + _pos.Geometry.Support.T.Value(Linear.cm) / 2 - m_xBase
                End If
                If m_loads.LoadOption = ELoadOption.Point AndAlso m_loads.PointGdQd.Value(Pointload.kN) <> 0 Then
                    DstPort = m_loads.PointA.Value(Linear.cm) + _pos.Geometry.Support.T.Value(Linear.cm) / 2 - m_xBase
                End If
            End If

            ' Start value at x = 0: design shear per metre times effective width.
            Dim base As Double = m_loads.VEd.Value(Lineload.kN_m) * _pos.Geometry.Slab.Beff.Value(Linear.m)

            For i As Integer = 0 To m_ntel
                ' q in kN/m² times x/100 in m times Beff in m lowers the start value linearly, and
                ' DstPortValue stays 0 until the load position is passed. Example: base 100, q 10,
                ' Beff 1, x 50 gives 100 - 5 = 95.
                Dim v As Double = base - m_loads.DistributedGdQd.Value(Distributedload.kN_m2) * x / 100 * _pos.Geometry.Slab.Beff.Value(Linear.m) - DstPortValue

                ' Example: with length 100 and DstPort 35, samples are drawn at 0, 10, 20 and 50
                ' to 100; 30 and 40 lie exactly 5 away and are skipped, and the step points at 35
                ' take their place.
                If Math.Abs(x - DstPort) > m_minLineDistance Then
                    'linial oder parabolisch !!
                    AddValue(x, v)
                End If

                If isDistributed = False Then
                    ' When the load position falls within the current interval, two values are
                    ' added at the same X, one before and one after subtracting the load. They are
                    ' added after the sample at x, so points stay ordered by X.
                    If (m_loads.LoadOption = ELoadOption.Line AndAlso x <= DstPort) And (DstPort <= x + dx) Then
                        AddValue(DstPort, base - m_loads.DistributedGdQd.Value(Distributedload.kN_m2) * DstPort / 100 * _pos.Geometry.Slab.Beff.Value(Linear.m) - DstPortValue)
                        ' A line load times Beff gives a total, matching the units of base.
                        DstPortValue = m_loads.LineGdQd.Value(Lineload.kN_m) * _pos.Geometry.Slab.Beff.Value(Linear.m)
                        AddValue(DstPort, base - m_loads.DistributedGdQd.Value(Distributedload.kN_m2) * DstPort / 100 * _pos.Geometry.Slab.Beff.Value(Linear.m) - DstPortValue)
                    End If
                    If (m_loads.LoadOption = ELoadOption.Point AndAlso x <= DstPort) And (DstPort <= x + dx) Then
                        AddValue(DstPort, base - m_loads.DistributedGdQd.Value(Distributedload.kN_m2) * DstPort / 100 * _pos.Geometry.Slab.Beff.Value(Linear.m) - DstPortValue)
                        ' The point load is already a total force, so it is not multiplied by
                        ' Beff.
                        DstPortValue = m_loads.PointGdQd.Value(Pointload.kN)
                        AddValue(DstPort, base - m_loads.DistributedGdQd.Value(Distributedload.kN_m2) * DstPort / 100 * _pos.Geometry.Slab.Beff.Value(Linear.m) - DstPortValue)
                    End If

                End If

                x += dx

            Next

            ' Pushes the label of the last point to the far side.
            If _PreText IsNot Nothing Then
                _PreText.VerticalAlignment = VerticalAlignmentFar
            End If

            ' Shifts the drawn item by m_xBase along X; only ShearForcePathCutRight sets a
            ' non-zero offset, for intermediate supports.
            Me.Move(m_xBase, 0)

        End Sub
        '******************************************************************** 
        Protected Sub SetHeightFactor()
            Dim slabTop As Double
            Dim slabCriticalSection As Double
            Dim slabBottom As Double

            SlabHelper.GetSlabPartsLength(ServiceContainer, _pos, slabTop, slabCriticalSection, slabBottom)

            ' Same length as ShearForcePathCutRight uses, so the distributed-load drop is scaled
            ' over the drawn span.
            Dim length As Double = slabCriticalSection + _pos.Geometry.Support.T.Value(Linear.cm) / 2
            If _pos.Common.SupportType = Contracts.HDBS.ESupportType.IntermediatesSupports Then
                length = slabCriticalSection + _pos.Geometry.Support.T.Value(Linear.cm) / 3
            End If

            ' The right loads give the first factor. Unless the support is intermediate, the left
            ' loads over slabTop plus half the support width give a second one, and the smaller is
            ' kept, so both sides are drawn at one scale.
            Dim loads As Contracts.HDBS.ILoadValues = _pos.Loads.Right
            SetHeightFactor(loads, length)
            'set heightsettings for left part of beam when beam is not integrated
            If _pos.Common.SupportType <> Contracts.HDBS.ESupportType.IntermediatesSupports Then
                length = slabTop + _pos.Geometry.Support.T.Value(Linear.cm) / 2
                loads = _pos.Loads.Left
                ' The right-side factor is saved because the private overload overwrites
                ' m_HeightFactor.
                Dim HeightFactor As Double = m_HeightFactor
                SetHeightFactor(loads, length)
                m_HeightFactor = Math.Min(m_HeightFactor, HeightFactor)
            End If
        End Sub

        ''' <summary>
        ''' Each nonzero load component gives maxHeight divided by its magnitude, and the smallest
        ''' result wins. Example in line-load mode: VEd 100 gives 0.5, and q 10 over 200 gives a
        ''' drop of 20 and 2.5, so the result stays 0.5 and 100 is drawn 50 high. If VEd is 0, the
        ''' starting value of 1 also caps the factor.
        ''' </summary>
        Private Sub SetHeightFactor(ByVal loads As Contracts.HDBS.ILoadValues, ByVal length As Double)
            m_HeightFactor = 1
            If loads.VEd.Value(Lineload.kN_m) <> 0 Then
                ' Magnitudes are taken in the unit AddValue will draw: per metre in line-load
                ' mode, times Beff otherwise.
                If m_isLineLoad Then
                    m_HeightFactor = m_maxHeight / Math.Abs(loads.VEd.Value(Lineload.kN_m))
                Else
                    m_HeightFactor = m_maxHeight / Math.Abs(loads.VEd.Value(Lineload.kN_m) * _pos.Geometry.Slab.Beff.Value(Linear.m))
                End If
            End If

            If loads.DistributedGdQd.Value(Distributedload.kN_m2) <> 0 Then
                If m_isLineLoad Then
                    m_HeightFactor = Math.Min(m_HeightFactor, m_maxHeight / (Math.Abs(loads.DistributedGdQd.Value(Distributedload.kN_m2)) * length / 100))
                Else
                    m_HeightFactor = Math.Min(m_HeightFactor, m_maxHeight / (Math.Abs(loads.DistributedGdQd.Value(Distributedload.kN_m2)) * length / 100 * _pos.Geometry.Slab.Beff.Value(Linear.m)))
                End If

            End If

            If loads.LoadOption = ELoadOption.Line AndAlso loads.LineGdQd.Value(Lineload.kN_m) <> 0 Then
                If m_isLineLoad Then
                    m_HeightFactor = Math.Min(m_HeightFactor, m_maxHeight / Math.Abs(loads.LineGdQd.Value(Lineload.kN_m)))
                Else
                    m_HeightFactor = Math.Min(m_HeightFactor, m_maxHeight / (Math.Abs(loads.LineGdQd.Value(Lineload.kN_m)) * _pos.Geometry.Slab.Beff.Value(Linear.m)))
                End If

            End If

            If loads.LoadOption = ELoadOption.Point AndAlso loads.PointGdQd.Value(Pointload.kN) <> 0 Then
                If m_isLineLoad Then
                    ' In line-load mode the point load is spread over Beff.
                    m_HeightFactor = Math.Min(m_HeightFactor, m_maxHeight / (Math.Abs(loads.PointGdQd.Value(Pointload.kN) / _pos.Geometry.Slab.Beff.Value(Linear.m))))
                Else
                    m_HeightFactor = Math.Min(m_HeightFactor, m_maxHeight / (Math.Abs(loads.PointGdQd.Value(Pointload.kN))))
                End If

            End If
        End Sub


        '******************************************************************** 
        Protected Overridable Sub AddValue(ByVal X As Double, ByVal value As Double) ' (N1y, etc. )

            _LineCount += 1

            ' Fill shaded diagram area
            Dim p_Line As New vp_Line
            Me.Add(p_Line)

            ' Ordinates and the connecting lines below are drawn at twice the default width on
            ' screen and in print.
            p_Line.LineWidth.Screen *= 2
            p_Line.LineWidth.Printer *= 2

            Dim pX As Double = X
            If m_isLineLoad Then
                ' RefreshPath delivers totals over Beff; dividing by Beff returns the per-metre
                ' value, which is what is labelled and stored as _PreValue.
                value /= _pos.Geometry.Slab.Beff.Value(Linear.m)
            End If

            ' Vertical ordinate from the axis to the scaled value, up or down by sign.
            p_Line.SetValue(pX, 0, X, m_HeightFactor * value)

            If value < 0 Then
                p_Line.LineColor = mnLineColor
                p_Line.DXFColor = mnDXFColor
            Else
                p_Line.LineColor = mpLineColor
                p_Line.DXFColor = mpDXFColor
            End If

            Dim p_Text As New vp_Text

            Me.Add(p_Text)

            ' Label at the tip, formatted with two decimals.
            p_Text.SetValue(p_Line.EndPoint.X, p_Line.EndPoint.Y, p_Line.EndPoint.Z, value.ToString("N2"))

            p_Text.Angle = Math.PI / 2
            p_Text.Color = p_Line.LineColor


            p_Text.VerticalAlignment = StringAlignment.Center
            If _LineCount = 1 Then
                p_Text.VerticalAlignment = VerticalAlignmentNear
            End If
            ' Chosen by sign, so labels of downward and upward ordinates are anchored at opposite
            ' ends.
            If value < 0 Then
                p_Text.HorizontalAlignment = StringAlignment.Far
            Else
                p_Text.HorizontalAlignment = StringAlignment.Near
            End If


            ' end(value=0) means next point has to start with 0 
            If _PreLine IsNot Nothing Then
                ' Tips at the same X, within 0.001, are the step pair from RefreshPath; they get
                ' no connecting line, and their labels are moved apart instead.
                If (Math.Abs(_PreLine.EndPoint.X - p_Line.EndPoint.X) > 0.001) Then
                    ' Zero counts as either sign, so a zero value joins its neighbour with a
                    ' single line in the current colour.
                    If (value >= 0 And _PreValue >= 0) Or (value <= 0 And _PreValue <= 0) Then
                        ' same direction

                        Dim p_PreLine As New vp_Line

                        Me.Add(p_PreLine)

                        p_PreLine.LineWidth.Screen *= 2
                        p_PreLine.LineWidth.Printer *= 2
                        p_PreLine.SetValue(_PreLine.EndPoint.X, _PreLine.EndPoint.Y, _PreLine.EndPoint.Z, _
                                                p_Line.EndPoint.X, p_Line.EndPoint.Y, p_Line.EndPoint.Z)

                        p_PreLine.LineColor = p_Line.LineColor
                        p_PreLine.DXFColor = p_Line.DXFColor

                    Else
                        ' other direction

                        Dim p_PreLine As New vp_Line

                        Me.Add(p_PreLine)

                        p_PreLine.LineWidth.Screen *= 2
                        p_PreLine.LineWidth.Printer *= 2

                        ' Linear interpolation finds the zero crossing; the signs are strictly
                        ' opposite here, so the divisor is never 0. Example: previous 30 at X 0
                        ' and current -10 at X 40 give a fraction of 0.75, so m = 30 and n = 0, on
                        ' the axis.
                        Dim m As Double = _PreLine.EndPoint.X + Math.Abs(_PreValue) / (Math.Abs(_PreValue) + Math.Abs(value)) * (p_Line.EndPoint.X - _PreLine.EndPoint.X)
                        Dim n As Double = _PreLine.EndPoint.Y + Math.Abs(_PreValue) / (Math.Abs(_PreValue) + Math.Abs(value)) * (p_Line.EndPoint.Y - _PreLine.EndPoint.Y)
                        p_PreLine.SetValue(_PreLine.EndPoint.X, _PreLine.EndPoint.Y, _PreLine.EndPoint.Z, _
                                           m, n, 0)

                        ' Each half takes the colour of the value at its own end.
                        If _PreValue < 0 Then
                            p_PreLine.LineColor = mnLineColor
                            p_PreLine.DXFColor = mnDXFColor
                        Else
                            p_PreLine.LineColor = mpLineColor
                            p_PreLine.DXFColor = mpDXFColor
                        End If

                        p_PreLine = New vp_Line

                        Me.Add(p_PreLine)

                        p_PreLine.LineWidth.Screen *= 2
                        p_PreLine.LineWidth.Printer *= 2
                        p_PreLine.SetValue(m, n, 0, _
                                                p_Line.EndPoint.X, p_Line.EndPoint.Y, p_Line.EndPoint.Z)

                        If value < 0 Then
                            p_PreLine.LineColor = mnLineColor
                            p_PreLine.DXFColor = mnDXFColor
                        Else
                            p_PreLine.LineColor = mpLineColor
                            p_PreLine.DXFColor = mpDXFColor
                        End If

                    End If
                Else
                    ' Puts the two labels at a step on opposite sides so they don't overlap.
                    _PreText.VerticalAlignment = VerticalAlignmentFar
                    p_Text.VerticalAlignment = VerticalAlignmentNear
                End If
            End If

            ' The current tip becomes the previous one for the next call.
            _PreLine = p_Line
            _PreText = p_Text
            _PreValue = value

        End Sub

    End Class

    '******************************************************************** 
    Public Class ShearForcePathCutLeft
        Inherits ShearForcePathCut

        Public Sub New(ByVal _Viewport As vp_Viewport, ByVal serviceContainer As IApplicationService, ByVal isLineLoad As Boolean)
            MyBase.New(_Viewport, serviceContainer, isLineLoad)

            ' Alignments are swapped because AddValue mirrors every point of this diagram.
            VerticalAlignmentFar = StringAlignment.Near  '^
            VerticalAlignmentNear = StringAlignment.Far '|
        End Sub
        '******************************************************************** 
        Protected Overrides Sub RefreshPath()

            ' Shown only for end supports, but rebuilt in every case.
            Visible = _pos.Common.SupportType = Contracts.HDBS.ESupportType.EndSupport

            ' Init
            Clear()

            Dim slabTop As Double
            Dim slabCriticalSection As Double
            Dim slabBottom As Double

            SlabHelper.GetSlabPartsLength(ServiceContainer, _pos, slabTop, slabCriticalSection, slabBottom)

            m_xBase = 0
            ' Left span: the slab top part plus half the support width.
            m_length = slabTop + _pos.Geometry.Support.T.Value(Linear.cm) / 2


            m_loads = _pos.Loads.Left

            ' Set before MyBase.RefreshPath because AddValue scales each ordinate with it.
            SetHeightFactor()

            Dim line As New vp_Line
            Me.Add(line)
            ' Axis to the left of the origin; the base samples positive X, and AddValue mirrors
            ' those points onto this axis.
            line.SetValue(0, 0, -m_length, 0)

            MyBase.RefreshPath()

        End Sub

        Protected Overrides Sub AddValue(ByVal X As Double, ByVal value As Double)
            ' Mirrors each point about the origin: X 30 with value 12 becomes X -30 with -12,
            ' which also gives the ordinate the negative colour.
            MyBase.AddValue(-X, -value)
        End Sub
    End Class

    '******************************************************************** 
    Public Class ShearForcePathCutRight
        Inherits ShearForcePathCut

        Public Sub New(ByVal _Viewport As vp_Viewport, ByVal serviceContainer As IApplicationService, ByVal isLineLoad As Boolean)
            MyBase.New(_Viewport, serviceContainer, isLineLoad)
        End Sub
        '******************************************************************** 
        Protected Overrides Sub RefreshPath()

            ' Shown for every support type.
            Visible = True

            ' Init
            Clear()

            Dim slabTop As Double
            Dim slabCriticalSection As Double
            Dim slabBottom As Double

            SlabHelper.GetSlabPartsLength(ServiceContainer, _pos, slabTop, slabCriticalSection, slabBottom)

            m_xBase = 0
            m_length = slabCriticalSection + _pos.Geometry.Support.T.Value(Linear.cm) / 2
            If _pos.Common.SupportType = Contracts.HDBS.ESupportType.IntermediatesSupports Then
                ' For intermediate supports the diagram is shifted by T/6 and covers the critical
                ' section plus a third of the support width.
                m_xBase = _pos.Geometry.Support.T.Value(Linear.cm) / 6
                m_length = slabCriticalSection + _pos.Geometry.Support.T.Value(Linear.cm) / 3
            End If

            m_loads = _pos.Loads.Right

            SetHeightFactor()


            Dim line As New vp_Line
            Me.Add(line)
            ' Axis along positive X over the sampled length.
            line.SetValue(0, 0, m_length, 0)

            Dim p_Text As New vp_Text

            Me.Add(p_Text)

            If m_isLineLoad Then
                ' Unit caption placed 20 past the axis end, in the same unit AddValue draws.
                p_Text.SetValue(m_length + 20, 0, "VRd [kN/m]")
            Else
                p_Text.SetValue(m_length + 20, 0, "VRd [kN]")
            End If


            MyBase.RefreshPath()

        End Sub
    End Class

End Namespace
