' Draws the design loads on the slab cut: a distributed-load band, a line-load arrow and a
' point-load arrow on the right side, and the same on the left only for intermediate supports.
' Init, Modify and InitPrinting all rebuild everything through InitLoads, which clears the item
' and draws nothing unless shear reinforcement is set to Calculation. Area loads are reset first
' because the line and point arrows are placed on top of the area band's bounds height. Band and
' arrow heights come from a shared scale factor that each load type recalculates before drawing.
Imports System.Drawing
Imports FentaVan.ViewGraphic
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS

Namespace HDBS
    Public Class LoadsCut
        Inherits AGraphicItemHDBS

        ''' <summary>
        ''' Resolves the variable-name service once. Every label reads symbol names and indices from
        ''' it, so the container must provide IVarNameService.
        ''' </summary>
        Sub New(_Viewport As vp_Viewport, serviceContainer as IApplicationService)
            MyBase.New(_Viewport, serviceContainer)

            _varNameService = serviceContainer.GetService(Of IVarNameService)()


        End Sub

        ''' <summary>
        ''' Position being drawn. Init sets it and every reset reads it, so Init must run before
        ''' Modify or InitPrinting.
        ''' </summary>
        Private _pos As IPositionHDBS = Nothing

        ''' <summary>
        ''' One graphic per side and load kind, where Nothing means that load is not drawn. Area
        ''' loads are bands (vp_LineLoad), while line and point loads are arrows (vp_PointLoad).
        ''' </summary>
        Private _areaLoadRight As vp_LineLoad
        Private _areaLoadLeft As vp_LineLoad
        Private _lineLoadRight As vp_PointLoad
        Private _lineLoadLeft As vp_PointLoad
        Private _pointLoadRight As vp_PointLoad
        Private _pointLoadLeft As vp_PointLoad

        ''' <summary>
        ''' Maps a load value to a drawing height. SetHeightFactor overwrites it at the start of
        ''' each Reset method, so it only applies to the load kind currently being drawn.
        ''' </summary>
        Private _heightFactor As Double = 1

        ''' <summary>
        ''' Ignores the specification and rebuilds the same loads as the screen view.
        ''' </summary>
        Public Overrides Sub InitPrinting(specification As String)
            InitLoads()
        End Sub

        ''' <summary>
        ''' Any property change rebuilds every load, because changedProperty is never inspected.
        ''' </summary>
        Public Overrides Sub Modify(changedProperty As String)
            InitLoads()
        End Sub

        Public Overrides Sub Init(ByRef position As IPositionHDBS)
            _pos = position
            InitLoads()
        End Sub

        Private Sub InitLoads()

            ' Clear sets all six fields to Nothing, so the resets below always create fresh
            ' graphics. After the early exit the fields stay Nothing.
            Clear()

            If Not _pos.Common.ShearReinforcementInputType.Equals(EShearReinforcementInputType.Calculation) Then
                Exit Sub
            End If

            ' Order matters here. The line and point arrows read the area bands' bounds heights,
            ' so the bands must be built first.
            ResetAreaLoad()
            ResetLineLoad()
            ResetPointLoad()

        End Sub

        ''' <summary>
        ''' After the base clear, the fields are set to Nothing so each reset treats every load as
        ''' absent.
        ''' </summary>
        Public Overrides Sub Clear()
            MyBase.Clear()

            _areaLoadRight = Nothing
            _pointLoadRight = Nothing
            _lineLoadRight = Nothing
            _areaLoadLeft = Nothing
            _pointLoadLeft = Nothing
            _lineLoadLeft = Nothing
        End Sub


        ''' <summary>
        ''' Gives the scaled height of a load graphic, ignoring the load's sign and clamped to
        ''' 1..15. With factor 0.5: wQ = -20 gives 10, wQ = 40 gives 20 clamped to 15, and wQ = 1
        ''' gives 0.5 raised to 1.
        ''' </summary>
        Private Function getHeight(wQ As Double) As Double
            Dim h As Double = Math.Abs(_heightFactor * wQ)
            If h < 1 Then h = 1
            If h > 15 Then h = 15
            Return h
        End Function

        ''' <summary>
        ''' Keeps the factor at 1 when the larger of the two loads is at most 15, so small loads
        ''' draw at their own value; otherwise the larger load is scaled to exactly 15. Example:
        ''' left 30 and right 10 give factor 0.5, so the heights are 15 and 5.
        ''' </summary>
        Private Sub SetHeightFactor(loadLeft As Double, loadRight As Double)
            _heightFactor = 1

            If Math.Max(loadLeft, loadRight) <= 15 Then
                Exit Sub
            End If

            _heightFactor = 15 / Math.Max(loadLeft, loadRight)
        End Sub

        Private Sub ResetAreaLoad()

            ' Both sides are read in kN/m2, and the labels show these same numbers.
            Dim loadAreaRight = _pos.Loads.Right.DistributedGdQd.Value(_distributedLoadUnit)
            Dim loadAreaLeft = _pos.Loads.Left.DistributedGdQd.Value(_distributedLoadUnit)

            SetHeightFactor(loadAreaLeft, loadAreaRight)

            ' Intermediate supports decide both the right band's extent and whether any left-side
            ' load is drawn.
            Dim isCalcSquaredSupportDetermined As Boolean = _pos.Common.SupportType.Equals(ESupportType.IntermediatesSupports)

            ' A zero load draws nothing and removes an existing band.
            If Not loadAreaRight = 0 Then
                Dim text = $"{_varNameService.Items("HDBS.Loads.DistributedGd").Name}{_varNameService.Items("HDBS.Loads.DistributedGd").Index} + {_varNameService.Items("HDBS.Loads.DistributedQd").Name}{_varNameService.Items("HDBS.Loads.DistributedQd").Index} = {loadAreaRight} {_distributedLoadUnit.Symbol}"

                ' Reuses an existing band when present, so it is added to the item only once.
                If _areaLoadRight Is Nothing Then
                    _areaLoadRight = New vp_LineLoad(Viewport)
                    MyBase.Add(_areaLoadRight)
                End If

                Dim AbstFESlab As Double
                Dim LF As Double
                Dim LK As Double

                ' LF and LK are the slab part lengths that the band extent is built from.
                SlabHelper.GetSlabPartsLength(ServiceContainer, _pos, AbstFESlab, LF, LK)

                ' With LF = 100 and LK = 20, intermediate supports give start 0 and extent 110 (LF
                ' + LK/2); otherwise the start is -10 and the extent is 120 (LF + LK). The start
                ' and end values are both the load, so the band is uniform.
                _areaLoadRight.SetValue(
                    IIf(isCalcSquaredSupportDetermined, 0, -LK / 2),
                    0,
                    IIf(isCalcSquaredSupportDetermined, LF + LK / 2, LF + LK),
                    getHeight(loadAreaRight),
                    0,
                    text,
                    loadAreaRight,
                    loadAreaRight)

                _areaLoadRight.Reset()

            ElseIf Not _areaLoadRight Is Nothing Then
                Remove(_areaLoadRight)
                _areaLoadRight.Clear()
                _areaLoadRight = Nothing
            End If

            ' The left band is drawn only for intermediate supports and mirrors the right one.
            ' With LF = 100 and LK = 20 it starts at -110 with extent 110.
            If Not loadAreaLeft = 0 AndAlso _pos.Common.SupportType.Equals(ESupportType.IntermediatesSupports) Then
                Dim text = $"{_varNameService.Items("HDBS.Loads.DistributedGd").Name}{_varNameService.Items("HDBS.Loads.DistributedGd").Index} + {_varNameService.Items("HDBS.Loads.DistributedQd").Name}{_varNameService.Items("HDBS.Loads.DistributedQd").Index} = {loadAreaLeft} {_distributedLoadUnit.Symbol}"

                If _areaLoadLeft Is Nothing Then
                    _areaLoadLeft = New vp_LineLoad(Viewport)
                    MyBase.Add(_areaLoadLeft)
                End If

                Dim AbstFESlab As Double
                Dim LF As Double
                Dim LK As Double

                SlabHelper.GetSlabPartsLength(ServiceContainer, _pos, AbstFESlab, LF, LK)

                _areaLoadLeft.SetValue(
                    -LF - (LK / 2),
                    0,
                    LF + (LK / 2),
                    getHeight(loadAreaLeft),
                    0,
                    text,
                    loadAreaLeft,
                    loadAreaLeft)

                _areaLoadLeft.Reset()
            ElseIf Not _areaLoadLeft Is Nothing Then
                Remove(_areaLoadLeft)
                _areaLoadLeft.Clear()
                _areaLoadLeft = Nothing
            End If
        End Sub

        Private Sub ResetLineLoad()

            ' Line loads are read in kN/m.
            Dim loadLineRight As Double = _pos.Loads.Right.LineGdQd.Value(_lineLoadUnit)
            Dim loadLineLeft As Double = _pos.Loads.Left.LineGdQd.Value(_lineLoadUnit)

            SetHeightFactor(loadLineLeft, loadLineRight)

            ' Unlike the area band, existing arrows are always discarded and recreated, so a
            ' changed load option or a zero value leaves no old arrow behind.
            If Not _lineLoadRight Is Nothing Then
                Remove(_lineLoadRight)
                _lineLoadRight.Clear()
                _lineLoadRight = Nothing
            End If

            If Not _lineLoadLeft Is Nothing Then
                Remove(_lineLoadLeft)
                _lineLoadLeft.Clear()
                _lineLoadLeft = Nothing
            End If

            ' Drawn only when the right side's load option is Line; the Point option is handled by
            ' ResetPointLoad.
            If Not loadLineRight = 0 AndAlso _pos.Loads.Right.LoadOption.Equals(ELoadOption.Line) Then
                Dim text = $"{_varNameService.Items("HDBS.Loads.LineQd").Name}{_varNameService.Items("HDBS.Loads.LineQd").Index};{_varNameService.Items("HDBS.Loads.LineGd").Name}{_varNameService.Items("HDBS.Loads.LineGd").Index} = {loadLineRight} {_lineLoadUnit.Symbol}"

                _lineLoadRight = New vp_PointLoad(Viewport)
                MyBase.Add(_lineLoadRight)

                ' The arrow base sits on top of the area band (its bounds height), or at 0 when no
                ' band is drawn.
                Dim h As Single = 0

                If Not _areaLoadRight Is Nothing Then
                    h = _areaLoadRight.Bounds.Height
                End If

                ' x is half the support width T plus the load distance LineA, both in cm, so T =
                ' 24 and LineA = 10 give x = 22. Angle 90 makes the arrow vertical.
                _lineLoadRight.SetValue(
                    _pos.Geometry.Support.T.Value(_linearUnit) / 2 + _pos.Loads.Right.LineA.Value(_linearUnit),
                    h,
                    getHeight(loadLineRight),
                    90,
                    text,
                    loadLineRight,
                    loadLineRight)

                ' Set after SetValue to keep the label horizontal with Near vertical alignment.
                _lineLoadRight.Text.Angle = 0
                _lineLoadRight.Text.VerticalAlignment = StringAlignment.Near


                _lineLoadRight.Reset()
            End If

            ' The left arrow needs a non-zero load, the Line option and intermediate supports. Its
            ' x mirrors the right side, giving -22 for the values above.
            If Not loadLineLeft = 0 AndAlso _pos.Loads.Left.LoadOption.Equals(ELoadOption.Line) AndAlso _pos.Common.SupportType.Equals(ESupportType.IntermediatesSupports) Then
                Dim text = $"{_varNameService.Items("HDBS.Loads.LineQd").Name}{_varNameService.Items("HDBS.Loads.LineQd").Index};{_varNameService.Items("HDBS.Loads.LineGd").Name}{_varNameService.Items("HDBS.Loads.LineGd").Index} = {loadLineLeft} {_lineLoadUnit.Symbol}"

                _lineLoadLeft = New vp_PointLoad(Viewport)
                MyBase.Add(_lineLoadLeft)

                Dim h As Single = 0

                If Not _areaLoadLeft Is Nothing Then
                    h = _areaLoadLeft.Bounds.Height
                End If

                _lineLoadLeft.SetValue(
                    -_pos.Geometry.Support.T.Value(_linearUnit) / 2 - _pos.Loads.Left.LineA.Value(_linearUnit),
                    h,
                    getHeight(loadLineLeft),
                    90,
                    text,
                    loadLineLeft,
                    loadLineLeft)

                _lineLoadLeft.Text.Angle = 0
                _lineLoadLeft.Text.VerticalAlignment = StringAlignment.Near

                _lineLoadLeft.Reset()
            End If
        End Sub

        Private Sub ResetPointLoad()
            ' Point loads are read in kN. Placement mirrors ResetLineLoad, with PointA as the
            ' distance.
            Dim loadPointRight As Double = _pos.Loads.Right.PointGdQd.Value(_pointLoadUnit)
            Dim loadPointLeft As Double = _pos.Loads.Left.PointGdQd.Value(_pointLoadUnit)

            SetHeightFactor(loadPointLeft, loadPointRight)

            If Not _pointLoadRight Is Nothing Then
                Remove(_pointLoadRight)
                _pointLoadRight.Clear()
                _pointLoadRight = Nothing
            End If

            If Not _pointLoadLeft Is Nothing Then
                Remove(_pointLoadLeft)
                _pointLoadLeft.Clear()
                _pointLoadLeft = Nothing
            End If

            ' Drawn only when the right side's load option is Point.
            If Not loadPointRight = 0 AndAlso _pos.Loads.Right.LoadOption.Equals(ELoadOption.Point) Then
                Dim text = $"({_varNameService.Items("HDBS.Loads.PointQd").Name}{_varNameService.Items("HDBS.Loads.PointQd").Index};{_varNameService.Items("HDBS.Loads.PointGd").Name}{_varNameService.Items("HDBS.Loads.PointGd").Index}) = {loadPointRight} {_pointLoadUnit.Symbol}"

                _pointLoadRight = New vp_PointLoad(Viewport)
                MyBase.Add(_pointLoadRight)

                Dim h As Single = 0

                ' Stacks on the area band like the line arrow, so the line and point arrows on one
                ' side share the same base height.
                If Not _areaLoadRight Is Nothing Then
                    h = _areaLoadRight.Bounds.Height
                End If

                _pointLoadRight.SetValue(
                    _pos.Geometry.Support.T.Value(_linearUnit) / 2 + _pos.Loads.Right.PointA.Value(_linearUnit),
                    h,
                    getHeight(loadPointRight),
                    90,
                    text,
                    loadPointRight,
                    loadPointRight)

                _pointLoadRight.Text.Angle = 0
                _pointLoadRight.Text.VerticalAlignment = StringAlignment.Near

                _pointLoadRight.Reset()
            End If

            ' Like all left-side loads, the left point arrow requires intermediate supports.
            If Not loadPointLeft = 0 AndAlso _pos.Loads.Left.LoadOption.Equals(ELoadOption.Point) AndAlso _pos.Common.SupportType.Equals(ESupportType.IntermediatesSupports) Then
                Dim text = $"({_varNameService.Items("HDBS.Loads.PointQd").Name}{_varNameService.Items("HDBS.Loads.PointQd").Index};{_varNameService.Items("HDBS.Loads.PointGd").Name}{_varNameService.Items("HDBS.Loads.PointGd").Index}) = {loadPointLeft} {_pointLoadUnit.Symbol}"

                _pointLoadLeft = New vp_PointLoad(Viewport)
                MyBase.Add(_pointLoadLeft)

                Dim h As Single = 0

                If Not _areaLoadLeft Is Nothing Then
                    h = _areaLoadLeft.Bounds.Height
                End If

                _pointLoadLeft.SetValue(
                    -_pos.Geometry.Support.T.Value(_linearUnit) / 2 - _pos.Loads.Left.PointA.Value(_linearUnit),
                    h,
                    getHeight(loadPointLeft),
                    90,
                    text,
                    loadPointLeft,
                    loadPointLeft)

                _pointLoadLeft.Text.Angle = 0
                _pointLoadLeft.Text.VerticalAlignment = StringAlignment.Near

                _pointLoadLeft.Reset()
            End If
        End Sub

#Region "Fields"

        ''' <summary>
        ''' Units for reading and labelling values. Position lengths are converted to cm, so x
        ''' positions are in cm.
        ''' </summary>
        Protected ReadOnly _distributedLoadUnit As MeasurementUnit(Of Distributedload) = Distributedload.kN_m2
        Protected ReadOnly _lineLoadUnit As MeasurementUnit(Of Lineload) = Lineload.kN_m
        Protected ReadOnly _pointLoadUnit As MeasurementUnit(Of Pointload) = Pointload.kN
        Protected ReadOnly _linearUnit As MeasurementUnit(Of Linear) = Linear.cm
        Private _varNameService As IVarNameService = Nothing

#End Region

    End Class
End Namespace
