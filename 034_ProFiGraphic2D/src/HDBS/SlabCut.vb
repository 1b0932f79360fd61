' Draws the cross-section of a slab in centimetre coordinates: a semi-transparent rectangle whose
' length and offset come from SlabHelper, four edge lines laid over its bounds, and, when shear is
' entered as VEd values, coloured load arrows with labels. Init stores the position, and every
' later Modify or InitPrinting rebuilds from that stored position, so Init must run first. The
' rectangle and edge lines are created once and updated in place on each rebuild until Clear drops
' them, while the arrows are removed and recreated on every rebuild. CO and CU expose the slab's
' Co and Cu covers.
Option Strict On
Option Explicit On
Imports ProFi.Graphic2D
Imports SellaVia.Measurement

Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS
Imports ProFi.Project
Imports ProFi.Project.HDBS

Imports vp = FentaVan.ViewGraphic

Namespace HDBS
    Public Class SlabCut
        Inherits AGraphicItemHDBS


        Sub New(_Viewport As vp.vp_Viewport, serviceContainer As ProFi.Contracts.IApplicationService)
            MyBase.New(_Viewport, serviceContainer)
        End Sub

        ''' <summary>
        ''' Kept across rebuilds so InitSlab updates one rectangle instead of adding a new one on
        ''' each call.
        ''' </summary>
        Dim rectangle As vp.vp_Rectangle = Nothing
        ''' <summary>
        ''' Set only by Init; InitSlab and SetVdArrows read geometry, support type and loads from
        ''' it.
        ''' </summary>
        Dim pos As IPositionHDBS = Nothing

        ''' <summary>
        ''' Unit in which every length is read, so all drawing coordinates are centimetres.
        ''' </summary>
        Protected ReadOnly m_measurementUnit As MeasurementUnit(Of Linear) = Linear.cm

        ''' <summary>
        ''' Refreshed from the slab on every InitSlab, so CO and CU report the covers of the latest
        ''' geometry.
        ''' </summary>
        Private _cu As IMeasurementProperty(Of Linear)
        Private _co As IMeasurementProperty(Of Linear)
        Public ReadOnly Property CO As IMeasurementProperty(Of Linear)
            Get
                Return _co
            End Get
        End Property

        Public ReadOnly Property CU As IMeasurementProperty(Of Linear)
            Get
                Return _cu
            End Get
        End Property

        Public Overrides Sub Init(ByRef position As IPositionHDBS)
            pos = position
            Me.InitSlab()
            Me.setColorsAndBindings()
        End Sub
        ''' <summary>
        ''' Like Modify, rebuilds everything from the position stored by Init.
        ''' </summary>
        Public Overrides Sub InitPrinting(ByVal specification As String)
            Me.InitSlab()
            Me.setColorsAndBindings()
        End Sub
        Public Overrides Sub Modify(ByVal changedProperty As String)
            Me.InitSlab()
            Me.setColorsAndBindings()
        End Sub

        ''' <summary>
        ''' Lays out the slab outline and then the VEd arrows; the rectangle must be set before the
        ''' lines because each line is taken from its bounds.
        ''' </summary>
        Private Sub InitSlab()
            Dim slab = pos.Geometry.Slab

            Me._co = slab.Co
            Me._cu = slab.Cu

            If rectangle Is Nothing Then
                rectangle = New vp.vp_Rectangle()
                rectangle.Transparent = 150
                MyBase.Add(rectangle)
            End If

            Dim LeftEndLength As Double
            Dim RightEndLength As Double
            Dim LengthToInsertPoint As Double

            ' Returns the total drawn length and is handed the variables for the left end length,
            ' right end length and length to the insert point, which are used below.
            Dim CurrentLength = SlabHelper.GetSlabPartsLength(Me.ServiceContainer, pos, LeftEndLength, RightEndLength, LengthToInsertPoint)

            ' The rectangle starts half the insert-point length plus the left end length left of
            ' the origin and runs the full length. With LengthToInsertPoint 40, LeftEndLength 10
            ' and CurrentLength 100 it spans x -30 to 70, and y from 0 to the slab height.
            rectangle.SetValue(-LengthToInsertPoint / 2 - LeftEndLength, 0.0, (-LengthToInsertPoint / 2 - LeftEndLength + CurrentLength), slab.H.Value(Me.m_measurementUnit))

            If leftLine Is Nothing Then
                leftLine = New vp.vp_Line()
                MyBase.Add(leftLine)
            End If
            leftLine.SetValue(rectangle.Bounds.X, rectangle.Bounds.Y, rectangle.Bounds.X, rectangle.Bounds.Y + rectangle.Bounds.Height)
            ' The left edge is dashed at an end support and solid otherwise; the empty pattern
            ' resets a dash set by an earlier rebuild.
            If pos.Common.SupportType = ESupportType.EndSupport Then
                leftLine.LineDashPattern = New Single() {5, 5}
            Else
                leftLine.LineDashPattern = New Single() {}
            End If

            If topLine Is Nothing Then
                topLine = New vp.vp_Line()
                MyBase.Add(topLine)
            End If
            topLine.SetValue(rectangle.Bounds.X, rectangle.Bounds.Y + rectangle.Bounds.Height, rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y + rectangle.Bounds.Height)

            If rightLine Is Nothing Then
                rightLine = New vp.vp_Line()
                MyBase.Add(rightLine)
            End If
            ' The right edge is dashed whatever the support type.
            rightLine.LineDashPattern = New Single() {5, 5}
            rightLine.SetValue(rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y + rectangle.Bounds.Height, rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y)

            If bottomLine Is Nothing Then
                bottomLine = New vp.vp_Line()
                MyBase.Add(bottomLine)
            End If
            bottomLine.SetValue(rectangle.Bounds.X + rectangle.Bounds.Width, rectangle.Bounds.Y, rectangle.Bounds.X, rectangle.Bounds.Y)

            SetVdArrows()
        End Sub

        ''' <summary>
        ''' Besides the base clear, drops the outline references so the next InitSlab creates and
        ''' adds new shapes rather than updating ones from before the clear.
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
        ''' Removes the arrows and labels of the previous call, then draws new ones only when shear
        ''' is entered as VEd; otherwise the slab is left without arrows.
        ''' </summary>
        Protected Sub SetVdArrows()
            'remove old elements
            Dim l = Function(element As vp.vp_ViewBase)
                        ' The Contains check skips references that were never drawn or are not in
                        ' the collection, such as the left arrow after a rebuild at an
                        ' intermediate support.
                        If element IsNot Nothing AndAlso Collection.Contains(element) Then Return True
                        Return False
                    End Function

            Dim ne = New Action(Of vp.vp_ViewBase)(Sub(element)
                                                       If l(element) Then
                                                           Me.Remove(element)
                                                       End If
                                                   End Sub)

            ne(Me.leftVdArrow)
            ne(Me.leftVdArrowText)
            ne(Me.rightVdArrow)
            ne(Me.rightVdArrowText)

            'only show the VEd arrows when the VEd are shown.
            If pos.Common.ShearReinforcementInputType.Equals(EShearReinforcementInputType.InputVd) Then

                Dim slab = pos.Geometry.Slab
                Dim support = pos.Geometry.Support

                Dim VEdUnit = ServiceContainer.GetService(Of IMeasurementService).LineloadUnit

                Dim arrowstartpoint As Double = 0
                ' Arrow geometry in cm: the right arrow starts at H minus Co, the left at Cu, and
                ' the longest arrow spans H - Co - Cu. With H 30, Co 3 and Cu 3 these are 27, 3
                ' and 24.
                Dim arrowHiehgt As Double = slab.H.Value(Me.m_measurementUnit) - slab.Co.Value(Me.m_measurementUnit)
                Dim rigthEndHight As Double = slab.Cu.Value(Me.m_measurementUnit)
                Dim arrowmaxheight = arrowHiehgt - slab.Cu.Value(Me.m_measurementUnit)
                Dim VEdSum = pos.Loads.Left.VEd.Value(VEdUnit) + pos.Loads.Right.VEd.Value(VEdUnit)
                ' Scale from load to length, so the two arrows share the free height in proportion
                ' to their VEd; a zero sum gives scale 0, which the clamp below lifts to the
                ' minimum.
                Dim VEdMiddle = If(VEdSum = 0, 0.0, arrowmaxheight / VEdSum)

                ' Scaled lengths are kept between 10 % and 90 % of the free height. With 24 cm
                ' free, VEd 100 on the left and 300 on the right give scale 0.06, so 6 and 18,
                ' both within 2.4 to 21.6.
                Dim vEdMaxHight = arrowmaxheight * 0.9
                Dim vEdMinHight = arrowmaxheight * 0.1

                'Right Vd
                Dim arrow As vp.vp_PolygonArrow = New vp.vp_PolygonArrow(Me.Viewport)
                MyBase.Add(arrow)
                arrow.LineColor = Color.Blue
                ' At intermediate supports the right arrow sits at a sixth of the support's T,
                ' spans the full free height unscaled, and is the only arrow drawn.
                If pos.Common.SupportType = ESupportType.IntermediatesSupports Then
                    arrowstartpoint = support.T.Value(Me.m_measurementUnit) / 6
                    arrow.SetValue(arrowstartpoint, arrowHiehgt, arrowmaxheight, 1, 0.1, -90)
                Else
                    Dim vEdValue = VEdMiddle * pos.Loads.Right.VEd.Value(VEdUnit)

                    vEdValue = Math.Max(vEdValue, vEdMinHight)
                    vEdValue = Math.Min(vEdValue, vEdMaxHight)

                    arrow.SetValue(arrowstartpoint, arrowHiehgt, vEdValue, 1, 0.1, -90)
                End If
                ' Stored so the next call can remove it.
                Me.rightVdArrow = arrow


                'Right Text
                Dim txt As vp.vp_Text = New vp.vp_Text()
                Dim VarNameService As IVarNameService = ServiceContainer.GetService(Of IVarNameService)()
                MyBase.Add(txt)
                txt.Color = arrow.LineColor
                ' The label starts at the arrow's right edge at half its height and shows name,
                ' index, value and unit taken from the variable-name and measurement services.
                txt.SetValue(arrow.Bounds.Right, arrow.Bounds.Bottom - arrow.Bounds.Height / 2, $"{VarNameService.Items("HDBS.Loads.VEd").Name}{VarNameService.Items("HDBS.Loads.VEd").Index} = {pos.Loads.Right.VEd.Value(VEdUnit)} {VEdUnit.Symbol}")
                Me.rightVdArrowText = txt

                'left Vd text
                If Not pos.Common.SupportType = ESupportType.IntermediatesSupports Then
                    'Left Vd
                    arrow = New vp.vp_PolygonArrow(Me.Viewport)
                    ' The red arrow is drawn from height Cu at angle 90, against the right arrow's
                    ' -90, from the same start x of 0.
                    MyBase.Add(arrow)
                    arrow.LineColor = Color.Red
                    Dim vEdValue = VEdMiddle * pos.Loads.Left.VEd.Value(VEdUnit)

                    vEdValue = Math.Max(vEdValue, vEdMinHight)
                    vEdValue = Math.Min(vEdValue, vEdMaxHight)

                    arrow.SetValue(arrowstartpoint, rigthEndHight, vEdValue, 1, 0.1, 90)
                    Me.leftVdArrow = arrow

                    'Left Text
                    txt = New vp.vp_Text()
                    MyBase.Add(txt)
                    txt.Color = arrow.LineColor
                    ' Right-aligned so the mirrored label ends at the arrow's left edge.
                    txt.HorizontalAlignment = Drawing.StringAlignment.Far
                    txt.SetValue(arrow.Bounds.Left, arrow.Bounds.Bottom - arrow.Bounds.Height / 2, $"{pos.Loads.Left.VEd.Value(VEdUnit)} {VEdUnit.Symbol} = {VarNameService.Items("HDBS.Loads.VEd").Name}{VarNameService.Items("HDBS.Loads.VEd").Index}")
                    Me.leftVdArrowText = txt
                End If
            End If
        End Sub

        ''' <summary>
        ''' Applies the slab colour to fill and outline now and adds one-way bindings so later
        ''' changes of SlabColor follow. The rectangle must already exist, which InitSlab ensures
        ''' before every call from this class.
        ''' </summary>
        Protected Overrides Sub setColorsAndBindings(colorController As ColorProxyController)
            rectangle.FillColor = colorController.SlabColor
            rectangle.LineColor = colorController.SlabColor

            m_bindings.Add(Hardcodet.Util.Dependencies.LambdaBinding.BindOneWay(Function() colorController.SlabColor, Function() rectangle.FillColor))
            m_bindings.Add(Hardcodet.Util.Dependencies.LambdaBinding.BindOneWay(Function() colorController.SlabColor, Function() rectangle.LineColor))
        End Sub

        ''' <summary>
        ''' Arrow and label references are held so SetVdArrows can remove them on the next rebuild.
        ''' </summary>
        Private leftVdArrow As vp.vp_PolygonArrow

        Private leftVdArrowText As vp.vp_Text

        Private rightVdArrow As vp.vp_PolygonArrow

        Private rightVdArrowText As vp.vp_Text

        ''' <summary>
        ''' Edge lines drawn over the rectangle bounds; Clear decides when they are recreated.
        ''' </summary>
        Private leftLine As vp.vp_Line
        Private rightLine As vp.vp_Line
        Private topLine As vp.vp_Line
        Private bottomLine As vp.vp_Line
    End Class
End Namespace
