' Draws the plan view of a steel shear head as filled rectangles centred on the origin, and
' reports where circular openings sit next to a column. setGraphic reads the profile dimensions in
' the current measurement unit and lays out two vertical strips and two horizontal strips with a
' b-wide gap between each pair. It also stores half of B as the opening radius. The four
' tryGetOpeningData overrides read that stored radius, so they see zero until setGraphic has run.
' When a ColorProxyController service is found, each rectangle's fill follows its
' SteelShearHeadColor through a one-way binding kept in m_bindings.
Imports System.Math
Imports FentaVan.Extensions
Imports FentaVan.ViewGraphic
Imports Hardcodet.Util.Dependencies
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Project


Public Class SteelShearHeadDN2DPlan
    Inherits ASteelShearHeadPlan

#Region "Fields"

    ''' <summary>
    ''' Radius of the openings placed beside the column, set by setGraphic to half of profile B and
    ''' read by every tryGetOpeningData override.
    ''' </summary>
    Private m_openingRadius As Double

#End Region

#Region "Constructor"

    Public Sub New(ByVal viewPort As vp_Viewport, ByVal serviceContainer As IApplicationService,
                   ByVal profile As SteelShearHeadProfile, ByVal uProfile As SteelShearHeadUProfile)
        MyBase.New(viewPort, serviceContainer, profile, uProfile)
    End Sub

    ''' <summary>
    ''' Same as the other constructor, but also passes showDimensionLines on to the base class.
    ''' </summary>
    Public Sub New(ByVal viewPort As vp_Viewport, ByVal serviceContainer As IApplicationService,
                   ByVal profile As SteelShearHeadProfile, ByVal uProfile As SteelShearHeadUProfile,
                   ByVal showDimensionLines As Boolean)
        MyBase.New(viewPort, serviceContainer, profile, uProfile, showDimensionLines)
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Builds the rectangles in a fixed order: the two full-height vertical strips, then the top
    ''' row and the bottom row, each made of three pieces. Vertical strips span x from b/2 to b/2+D1
    ''' on each side and y from -e/2 to e/2. Horizontal rows span y from b/2 to b/2+D1 on each side
    ''' and are split so they butt against the vertical strips rather than overlapping them.
    ''' </summary>
    Protected Overrides Sub setGraphic(ByVal profile As SteelShearHeadProfile,
                                       ByVal uProfile As SteelShearHeadUProfile)

        Dim d0 = Linear.Create(200.0, Linear.mm)
        Dim b As Double = profile.B.Value(m_measurementUnit)
        Dim a As Double = profile.A.Value(m_measurementUnit)
        Dim e As Double = profile.E.Value(m_measurementUnit)
        Dim D1 As Double = profile.D1.Value(m_measurementUnit)

        Dim controller = m_serviceProvider.GetService(Of ColorProxyController)()

        ' The opening diameter equals the clear gap b between the two parallel strips.
        m_openingRadius = b / 2
        Dim rect = New vp_Rectangle()
        Add(rect)
        ' Without a controller, the rectangle keeps its default fill and no binding is created.
        If (Not ReferenceEquals(controller, Nothing)) Then
            rect.FillColor = controller.SteelShearHeadColor
            Dim target As vp_Rectangle = rect
            m_bindings.Add(LambdaBinding.BindOneWay(Function() controller.SteelShearHeadColor, Function() _
                                                                                                       target.FillColor))
        End If
        ' Width D1 and height e centred on the origin, then shifted so its inner edge lies at x =
        ' -b/2.
        rect.SetValue(-D1 / 2, -e / 2, D1 / 2, e / 2)
        rect.Move(-(b + D1) / 2, 0)

        rect = New vp_Rectangle()
        Add(rect)
        If (Not ReferenceEquals(controller, Nothing)) Then
            rect.FillColor = controller.SteelShearHeadColor
            Dim target As vp_Rectangle = rect
            m_bindings.Add(LambdaBinding.BindOneWay(Function() controller.SteelShearHeadColor, Function() _
                                                                                                       target.FillColor))
        End If
        If (Not ReferenceEquals(controller, Nothing)) Then
            rect.FillColor = controller.SteelShearHeadColor
            Dim target As vp_Rectangle = rect
            m_bindings.Add(LambdaBinding.BindOneWay(Function() controller.SteelShearHeadColor, Function() _
                                                                                                       target.FillColor))
        End If
        rect.SetValue(-D1 / 2, -e / 2, D1 / 2, e / 2)
        rect.Move((b + D1) / 2, 0)


        ' Length of each outer horizontal piece, from the outer edge -e/2 to the outer face of a
        ' vertical strip. Example: e=400, b=100, D1=20 gives 150-20 = 130. The layout assumes e >=
        ' b + 2*D1, so this value is not negative.
        Dim d12 As Double = (e - b) / 2 - D1

        rect = New vp_Rectangle()
        Add(rect)
        If (Not ReferenceEquals(controller, Nothing)) Then
            rect.FillColor = controller.SteelShearHeadColor
            Dim target As vp_Rectangle = rect
            m_bindings.Add(LambdaBinding.BindOneWay(Function() controller.SteelShearHeadColor, Function() _
                                                                                                       target.FillColor))
        End If
        rect.SetValue(-d12 / 2, -D1 / 2, d12 / 2, D1 / 2)
        ' The centre offset (e-d12)/2 puts the left edge at -e/2 and the right edge at -b/2-D1.
        ' With the numbers above, the centre is at -135, so the piece spans -200 to -70.
        rect.Move(-Math.Abs(e - d12) / 2, (b + D1) / 2)

        rect = New vp_Rectangle()
        Add(rect)
        If (Not ReferenceEquals(controller, Nothing)) Then
            rect.FillColor = controller.SteelShearHeadColor
            Dim target As vp_Rectangle = rect
            m_bindings.Add(LambdaBinding.BindOneWay(Function() controller.SteelShearHeadColor, Function() _
                                                                                                       target.FillColor))
        End If
        ' The middle piece fills the gap between the two vertical strips, from -b/2 to b/2.
        rect.SetValue(-b / 2, -D1 / 2, b / 2, D1 / 2)
        rect.Move(0, (b + D1) / 2)

        rect = New vp_Rectangle()
        Add(rect)
        If (Not ReferenceEquals(controller, Nothing)) Then
            rect.FillColor = controller.SteelShearHeadColor
            Dim target As vp_Rectangle = rect
            m_bindings.Add(LambdaBinding.BindOneWay(Function() controller.SteelShearHeadColor, Function() _
                                                                                                       target.FillColor))
        End If
        rect.SetValue(-d12 / 2, -D1 / 2, d12 / 2, D1 / 2)
        rect.Move(Math.Abs(e - d12) / 2, (b + D1) / 2)


        rect = New vp_Rectangle()
        Add(rect)
        If (Not ReferenceEquals(controller, Nothing)) Then
            rect.FillColor = controller.SteelShearHeadColor
            Dim target As vp_Rectangle = rect
            m_bindings.Add(LambdaBinding.BindOneWay(Function() controller.SteelShearHeadColor, Function() _
                                                                                                       target.FillColor))
        End If
        rect.SetValue(-d12 / 2, -D1 / 2, d12 / 2, D1 / 2)
        ' Bottom row, which mirrors the top row about the x axis.
        rect.Move(-Math.Abs(e - d12) / 2, -(b + D1) / 2)


        rect = New vp_Rectangle()
        Add(rect)
        If (Not ReferenceEquals(controller, Nothing)) Then
            rect.FillColor = controller.SteelShearHeadColor
            Dim target As vp_Rectangle = rect
            m_bindings.Add(LambdaBinding.BindOneWay(Function() controller.SteelShearHeadColor, Function() _
                                                                                                       target.FillColor))
        End If
        rect.SetValue(-b / 2, -D1 / 2, b / 2, D1 / 2)
        rect.Move(0, -(b + D1) / 2)


        rect = New vp_Rectangle()
        Add(rect)
        If (Not ReferenceEquals(controller, Nothing)) Then
            rect.FillColor = controller.SteelShearHeadColor
            Dim target As vp_Rectangle = rect
            m_bindings.Add(LambdaBinding.BindOneWay(Function() controller.SteelShearHeadColor, Function() _
                                                                                                       target.FillColor))
        End If
        rect.SetValue(-d12 / 2, -D1 / 2, d12 / 2, D1 / 2)
        rect.Move(Math.Abs(e - d12) / 2, -(b + D1) / 2)

    End Sub

    ''' <summary>
    ''' Returns False and leaves r and p unchanged when the column height is not positive. Otherwise
    ''' it places the opening centre one radius below the column's bottom edge, so the circle
    ''' touches that edge. Example: height 300 and b=100 give h=150, r=50 and p=(0,-200).
    ''' </summary>
    Protected Overrides Function tryGetOpeningDataBottom(ByVal position As HDBPosition, ByRef r As Double,
                                                         ByRef p As vp_Point) As Boolean
        Dim h As Double = getColumnHeight(position) / 2
        Dim result As Boolean = h > 0
        If h > 0 Then
            r = m_openingRadius
            p = New vp_Point(0, -(h + r))
        End If
        Return result
    End Function

    Protected Overrides Function tryGetOpeningDataLeft(ByVal position As HDBPosition, ByRef r As Double,
                                                       ByRef p As vp_Point) As Boolean
        ' Same rule as the bottom opening, but along the x axis, using half the column width.
        Dim w As Double = getColumnWidth(position) / 2
        Dim result As Boolean = w > 0
        If w > 0 Then
            r = m_openingRadius
            p = New vp_Point(-(w + r), 0)
        End If
        Return result
    End Function

    Protected Overrides Function tryGetOpeningDataRight(ByVal position As HDBPosition, ByRef r As Double,
                                                        ByRef p As vp_Point) As Boolean
        Dim w As Double = getColumnWidth(position) / 2
        Dim result As Boolean = w > 0
        If w > 0 Then
            r = m_openingRadius
            p = New vp_Point(w + r, 0)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Mirrors tryGetOpeningDataBottom, placing the centre at +(h+r) on the y axis.
    ''' </summary>
    Protected Overrides Function tryGetOpeningDataTop(ByVal position As HDBPosition, ByRef r As Double,
                                                      ByRef p As vp_Point) As Boolean
        Dim h As Double = getColumnHeight(position) / 2
        Dim result As Boolean = h > 0
        If h > 0 Then
            r = m_openingRadius
            p = New vp_Point(0, h + r)
        End If
        Return result
    End Function

#End Region
End Class
