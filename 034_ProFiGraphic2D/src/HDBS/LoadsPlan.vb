' Draws the loads next to the support in plan view. Each nonzero line or point load on the right,
' and on the left only with intermediate supports, becomes a gray rectangle 15 cm wide with
' dimension lines labelled from the variable name service. Init stores the position and then runs
' InitLoads and setColorsAndBindings. InitPrinting and Modify repeat those two steps on the stored
' position, so Init must come first. InitLoads clears the item and rebuilds loads only when shear
' reinforcement is entered as InputAswReq. Coordinates are in cm, with x = 0 at the support centre
' and positive x to the right.
Imports System.Drawing
Imports FentaVan.ViewGraphic
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS


Namespace HDBS

    Public Class LoadsPlan
        Inherits AGraphicItemHDBS

#Region "Fields"

        ''' <summary>
        ''' Set only by Init and dereferenced by InitLoads, so it is Nothing and unusable until Init
        ''' has run.
        ''' </summary>
        Private _pos As IPositionHDBS = Nothing

        ''' <summary>
        ''' A load rectangle field is Nothing whenever its load is not shown, and the
        ''' create-or-remove branches below test these fields to decide what to do.
        ''' </summary>
        Private _lineLoadRight As vp_Rectangle
        Private _pointLoadRight As vp_Rectangle
        Private _lineLoadLeft As vp_Rectangle
        Private _pointLoadLeft As vp_Rectangle

        ''' <summary>
        ''' Dimension lines for the point load distance (A) and extent (B). Clear does not reset
        ''' them; they are replaced whenever their rectangle is created again.
        ''' </summary>
        Private _dimPointLoadARight As vp_Dimensional_Line
        Private _dimPointLoadBRight As vp_Dimensional_Line

        Private _dimPointLoadALeft As vp_Dimensional_Line
        Private _dimPointLoadBLeft As vp_Dimensional_Line

        Private _dimLineLoadRight As vp_Dimensional_Line
        Private _dimLineLoadLeft As vp_Dimensional_Line

        ''' <summary>
        ''' Supplies the Name and Index that are joined with " = " to form every dimension label.
        ''' </summary>
        Private _varNameService As IVarNameService = Nothing

        ''' <summary>
        ''' Units used to read values. Load values only decide whether a load is drawn, while
        ''' lengths become drawing coordinates in cm.
        ''' </summary>
        Protected ReadOnly _lineLoadUnit As MeasurementUnit(Of Lineload) = Lineload.kN_m
        Protected ReadOnly _linearUnit As MeasurementUnit(Of Linear) = Linear.cm
        Protected ReadOnly _pointLoadUnit As MeasurementUnit(Of Pointload) = Pointload.kN

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Resolves the variable name service once, because the labels built in ResetLineLoad and
        ''' ResetPointLoad depend on it.
        ''' </summary>
        Public Sub New(ByVal _Viewport As vp_Viewport, ByVal serviceContainer As IApplicationService)

            MyBase.New(_Viewport, serviceContainer)

            '// Get reference 
            _varNameService = serviceContainer.GetService(Of IVarNameService)()

        End Sub

#End Region

#Region "Overrides"

        ''' <summary>
        ''' The order matters: InitLoads needs _pos, and colours and bindings are applied only after
        ''' the shapes exist.
        ''' </summary>
        Public Overrides Sub Init(ByRef position As IPositionHDBS)

            _pos = position

            '//  Draw item
            InitLoads()

            '//  Set colors and binding
            setColorsAndBindings()

        End Sub

        Public Overrides Sub InitPrinting(ByVal specification As String)

            '//  Draw item
            InitLoads()

            '//  Set colors and binding
            setColorsAndBindings()


        End Sub

        Public Overrides Sub Modify(ByVal changedProperty As String)

            InitLoads()

            '//  Set colors and binding
            setColorsAndBindings()

        End Sub

        ''' <summary>
        ''' Clear runs first and sets the four rectangle fields to Nothing. Every load that passes
        ''' its test below is therefore built fresh, and the removal branches find nothing left to
        ''' remove. With any other shear input type the item stays empty.
        ''' </summary>
        Private Sub InitLoads()

            '// Delete all
            Clear()

            ' Ist There a reinforcement?
            If _pos.Common.ShearReinforcementInputType.Equals(EShearReinforcementInputType.InputAswReq) Then

                ' Reset Line Loads
                ResetLineLoad()

                ' Reset Point Loads
                ResetPointLoad()

            End If

        End Sub

        ''' <summary>
        ''' Draws line loads as strips across the full slab width, at distance LineA from the
        ''' support face.
        ''' </summary>
        Private Sub ResetLineLoad()
            Dim lineLoadRight As Double
            Dim lineLoadLeft As Double
            Dim slabWidth As Double

            lineLoadRight = _pos.Loads.Right.LineGdQd.Value(_lineLoadUnit)
            lineLoadLeft = _pos.Loads.Left.LineGdQd.Value(_lineLoadUnit)
            ' Uses the same helper SlabPlan uses for its width, so each strip spans the drawn slab
            ' exactly.
            slabWidth = SlabHelper.GetSlabWidth(ServiceContainer, _pos)

            ' A line load is shown only when its value is nonzero, of either sign, and the right
            ' side is set to Line.
            If (lineLoadRight <> 0 And _pos.Loads.Right.LoadOption.Equals(ELoadOption.Line)) Then


                If _lineLoadRight Is Nothing Then
                    _lineLoadRight = New vp_Rectangle
                    Me.Add(_lineLoadRight)
                    _lineLoadRight.FillColor = Color.Gray
                    _lineLoadRight.Transparent = 120

                    ' LineA
                    _dimLineLoadRight = New vp_Dimensional_Line(Viewport)
                    Me.Add(_dimLineLoadRight)

                End If

                ' The strip is centred at T/2 + LineA and extends 7.5 cm each way. With T = 30 and
                ' LineA = 50 it spans x = 57.5 to 72.5 and y = +slabWidth/2 to -slabWidth/2. The
                ' dimension below runs along the lower slab edge from the support face at 15 to
                ' the strip centre at 65.
                _lineLoadRight.SetValue( _pos.Geometry.Support.T.Value(_linearUnit) / 2 + _pos.Loads.Right.LineA.Value(_linearUnit) - 7.5, slabWidth / 2, _pos.Geometry.Support.T.Value(_linearUnit) / 2 + _pos.Loads.Right.LineA.Value(_linearUnit) + 7.5, -slabWidth / 2)
                _lineLoadRight.Reset()


                ' Dimension line LineA
                _dimLineLoadRight.SetValue(_pos.Geometry.Support.T.Value(_linearUnit) / 2, -slabWidth / 2, _pos.Geometry.Support.T.Value(_linearUnit) / 2 + _pos.Loads.Right.LineA.Value(_linearUnit), -slabWidth / 2, _varNameService.Items("HDBS.Loads.LineA").Name & _varNameService.Items("HDBS.Loads.LineA").Index & " = ")

            Else
                ' Reached when the load is zero or the side is not set to Line. It removes the
                ' dimension and then the strip, and drops both references so a later redraw
                ' creates them again.
                If Not _lineLoadRight Is Nothing Then

                    ' LineA
                    Me.Remove(_dimLineLoadRight)
                    _dimLineLoadRight.Clear()
                    _dimLineLoadRight = Nothing

                    Me.Remove(_lineLoadRight)
                    _lineLoadRight.Clear()
                    _lineLoadRight = Nothing

                End If

            End If

            ' The left side is drawn only with intermediate supports; it mirrors the right side
            ' with negated x.
            If (lineLoadLeft <> 0 And _pos.Loads.Left.LoadOption.Equals(ELoadOption.Line) And _pos.Common.SupportType.Equals(ESupportType.IntermediatesSupports)) Then

                If _lineLoadLeft Is Nothing Then
                    _lineLoadLeft = New vp_Rectangle
                    Me.Add(_lineLoadLeft)
                    _lineLoadLeft.FillColor = Color.Gray
                    _lineLoadLeft.Transparent = 120

                    _dimLineLoadLeft = New vp_Dimensional_Line(Viewport)
                    Me.Add(_dimLineLoadLeft)
                End If

                ' Mirrored example: with T = 30 and LineA = 50 the strip runs from x = -57.5 to
                ' -72.5. The dimension goes from the strip centre at -65 to the support face at
                ' -15.
                _lineLoadLeft.SetValue(-_pos.Geometry.Support.T.Value(_linearUnit) / 2 - _pos.Loads.Left.LineA.Value(_linearUnit) + 7.5, slabWidth / 2, -_pos.Geometry.Support.T.Value(_linearUnit) / 2 - _pos.Loads.Left.LineA.Value(_linearUnit) - 7.5, -slabWidth / 2)
                _lineLoadLeft.Reset()


                ' Dimension Line LineA
                _dimLineLoadLeft.SetValue(-_pos.Geometry.Support.T.Value(_linearUnit) / 2 - _pos.Loads.Left.LineA.Value(_linearUnit), -slabWidth / 2, -_pos.Geometry.Support.T.Value(_linearUnit) / 2, -slabWidth / 2, _varNameService.Items("HDBS.Loads.LineA").Name & _varNameService.Items("HDBS.Loads.LineA").Index & " = ")
            Else
                If Not _lineLoadLeft Is Nothing Then

                    ' LineA
                    Me.Remove(_dimLineLoadLeft)
                    _dimLineLoadLeft.Clear()
                    _dimLineLoadLeft = Nothing

                    Me.Remove(_lineLoadLeft)
                    _lineLoadLeft.Clear()
                    _lineLoadLeft = Nothing

                End If

            End If

        End Sub

        ''' <summary>
        ''' Draws point loads as patches PointB wide across the slab, centred on y = 0 at distance
        ''' PointA from the support face, each with an A and a B dimension.
        ''' </summary>
        Private Sub ResetPointLoad()

            Dim pointLoadRight As Double
            Dim pointLoadLeft As Double

            pointLoadRight = _pos.Loads.Right.PointGdQd.Value(_pointLoadUnit)
            pointLoadLeft = _pos.Loads.Left.PointGdQd.Value(_pointLoadUnit)

            ' Same rule as for line loads: the value is nonzero and the side is set to Point. A
            ' side's LoadOption cannot equal both Line and Point, so at most one load shape
            ' appears per side.
            If (pointLoadRight <> 0 And _pos.Loads.Right.LoadOption.Equals(ELoadOption.Point)) Then

                If _pointLoadRight Is Nothing Then
                    _pointLoadRight = New vp_Rectangle
                    Me.Add(_pointLoadRight)
                    _pointLoadRight.FillColor = Color.Gray
                    _pointLoadRight.Transparent = 120


                    ' PointA
                    _dimPointLoadARight = New vp_Dimensional_Line(Viewport)
                    Me.Add(_dimPointLoadARight)

                    ' PointB
                    _dimPointLoadBRight = New vp_Dimensional_Line(Viewport)
                    Me.Add(_dimPointLoadBRight)

                End If

                ' Example: T = 30, PointA = 40 and PointB = 60 give x = 47.5 to 62.5 and y = -30
                ' to 30.
                _pointLoadRight.SetValue(_pos.Geometry.Support.T.Value(_linearUnit) / 2 + _pos.Loads.Right.PointA.Value(_linearUnit) - 7.5, -_pos.Loads.Right.PointB.Value(_linearUnit) / 2, _pos.Geometry.Support.T.Value(_linearUnit) / 2 + _pos.Loads.Right.PointA.Value(_linearUnit) + 7.5, _pos.Loads.Right.PointB.Value(_linearUnit) / 2)
                ' The A dimension runs along y = -Beff/2, the effective width, not the slab width
                ' used for line loads. The B dimension reads the rectangle's Bounds, so it must
                ' follow SetValue; it sits on the right edge from Bounds.Y to Bounds.Y + Height.
                _pointLoadRight.Reset()

                ' Dimension Line PointA
                _dimPointLoadARight.SetValue(_pos.Geometry.Support.T.Value(_linearUnit) / 2, -_pos.Geometry.Slab.Beff.Value(_linearUnit) / 2, _pos.Geometry.Support.T.Value(_linearUnit) / 2 + _pos.Loads.Right.PointA.Value(_linearUnit), -_pos.Geometry.Slab.Beff.Value(_linearUnit) / 2, _varNameService.Items("HDBS.Loads.PointA").Name & _varNameService.Items("HDBS.Loads.PointA").Index & " = ")

                ' Dimension Line PointB
                _dimPointLoadBRight.SetValue(_pointLoadRight.Bounds.X + _pointLoadRight.Bounds.Width, _pointLoadRight.Bounds.Y, _pointLoadRight.Bounds.X + _pointLoadRight.Bounds.Width, _pointLoadRight.Bounds.Y + _pointLoadRight.Bounds.Height, _varNameService.Items("HDBS.Loads.PointB").Name & _varNameService.Items("HDBS.Loads.PointB").Index & " = ")

            Else
                ' Removes the dimensions before the rectangle, B then A, which is the reverse of
                ' the order of creation.
                If Not _pointLoadRight Is Nothing Then

                    ' PointB
                    Me.Remove(_dimPointLoadBRight)
                    _dimPointLoadBRight.Clear()
                    _dimPointLoadBRight = Nothing

                    ' PointA
                    Me.Remove(_dimPointLoadARight)
                    _dimPointLoadARight.Clear()
                    _dimPointLoadARight = Nothing

                    Me.Remove(_pointLoadRight)
                    _pointLoadRight.Clear()
                    _pointLoadRight = Nothing

                End If

            End If

            ' The left point load is likewise drawn only with intermediate supports.
            If (pointLoadLeft <> 0 And _pos.Loads.Left.LoadOption.Equals(ELoadOption.Point) And _pos.Common.SupportType.Equals(ESupportType.IntermediatesSupports)) Then

                If _pointLoadLeft Is Nothing Then
                    _pointLoadLeft = New vp_Rectangle
                    Me.Add(_pointLoadLeft)
                    _pointLoadLeft.FillColor = Color.Gray
                    _pointLoadLeft.Transparent = 120


                    ' PointA
                    _dimPointLoadALeft = New vp_Dimensional_Line(Viewport)
                    Me.Add(_dimPointLoadALeft)

                    ' PointB
                    _dimPointLoadBLeft = New vp_Dimensional_Line(Viewport)
                    Me.Add(_dimPointLoadBLeft)
                End If

                ' Mirror of the right side: T = 30, PointA = 40 and PointB = 60 give x = -47.5 to
                ' -62.5 and y = -30 to 30. The A dimension runs from -55 to -15.
                _pointLoadLeft.SetValue(-_pos.Geometry.Support.T.Value(_linearUnit) / 2 - _pos.Loads.Left.PointA.Value(_linearUnit) + 7.5, -_pos.Loads.Left.PointB.Value(_linearUnit) / 2, -_pos.Geometry.Support.T.Value(_linearUnit) / 2 - _pos.Loads.Left.PointA.Value(_linearUnit) - 7.5, _pos.Loads.Left.PointB.Value(_linearUnit) / 2)
                ' The left B dimension sits on the rectangle's left edge, Bounds.X, and runs from
                ' Bounds.Y + Height down to Bounds.Y, the opposite direction to the right side.
                _pointLoadLeft.Reset()

                ' Dimension Line PointA
                _dimPointLoadALeft.SetValue(-_pos.Geometry.Support.T.Value(_linearUnit) / 2 - _pos.Loads.Left.PointA.Value(_linearUnit), -_pos.Geometry.Slab.Beff.Value(_linearUnit) / 2, -_pos.Geometry.Support.T.Value(_linearUnit) / 2, -_pos.Geometry.Slab.Beff.Value(_linearUnit) / 2, _varNameService.Items("HDBS.Loads.PointA").Name & _varNameService.Items("HDBS.Loads.PointA").Index & " = ")

                ' Dimension Line PointB
                _dimPointLoadBLeft.SetValue(_pointLoadLeft.Bounds.X, _pointLoadLeft.Bounds.Y + _pointLoadLeft.Bounds.Height, _pointLoadLeft.Bounds.X, _pointLoadLeft.Bounds.Y, _varNameService.Items("HDBS.Loads.PointB").Name & _varNameService.Items("HDBS.Loads.PointB").Index & " = ")


            Else
                If Not _pointLoadLeft Is Nothing Then

                    ' PointB
                    Me.Remove(_dimPointLoadBLeft)
                    _dimPointLoadBLeft.Clear()
                    _dimPointLoadBLeft = Nothing

                    ' PointA
                    Me.Remove(_dimPointLoadALeft)
                    _dimPointLoadALeft.Clear()
                    _dimPointLoadALeft = Nothing

                    Me.Remove(_pointLoadLeft)
                    _pointLoadLeft.Clear()
                    _pointLoadLeft = Nothing

                End If

            End If

        End Sub

        ''' <summary>
        ''' After the base clear, only the four rectangle fields are reset. The dimension fields
        ''' keep their old objects until the matching rectangle is next created and they are
        ''' replaced.
        ''' </summary>
        Public Overrides Sub Clear()
            MyBase.Clear()

            _lineLoadRight = Nothing
            _pointLoadRight = Nothing
            _lineLoadLeft = Nothing
            _pointLoadLeft = Nothing

        End Sub

#End Region

        ''' <summary>
        ''' 15 cm, the same width that the ±7.5 offsets above give each load rectangle.
        ''' </summary>
        Private Const LOADWIDTH As Double = 15

    End Class
End Namespace
