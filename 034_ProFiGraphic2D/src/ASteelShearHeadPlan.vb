' Draws the plan view of a steel shear head as filled rectangles. This class builds a square frame
' with outer side A and inner side E, and a derived class adds the inner part through setGraphic.
' Construction runs init, which clears the picture, adds the frame, calls setGraphic and then
' SetBounds. The overload with dimension lines then uses those bounds to place the E and A lines.
' AddOpenings can be called later; it asks the four side-specific try methods for each opening's
' radius and centre.
Imports FentaVan.Extensions
Imports FentaVan.ViewGraphic
Imports Hardcodet.Util.Dependencies.LambdaBinding
Imports SellaVia
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Project


''' <summary>
''' Stahlkopfbolzenprofil gemäß ETA Z-10.3-846
''' </summary>
Public MustInherit Class ASteelShearHeadPlan : Inherits AbstractBindingPartPicture

    ''' <summary>
    ''' Every profile and column length is converted to centimetres with this unit, so all drawing
    ''' coordinates here are in cm. VB runs this initializer after MyBase.New and before init, so
    ''' the unit is already set when the constructor draws.
    ''' </summary>
    Protected ReadOnly m_measurementUnit As MeasurementUnit(Of Linear) = Linear.cm
    ''' <summary>
    ''' Created only by the init overload when showDimensionLines is True and a profile is given;
    ''' otherwise these fields stay Nothing.
    ''' </summary>
    Protected m_dimLineA As vp_Dimensional_Line
    Protected m_dimLineE As vp_Dimensional_Line


    ''' <summary>
    ''' Called from init after the frame is drawn and before SetBounds, so its shapes count toward
    ''' the bounds. It runs inside the base constructor, so an override must not rely on fields its
    ''' own class sets in its constructor.
    ''' </summary>
    Protected MustOverride Sub setGraphic(profile As SteelShearHeadProfile, uProfile As SteelShearHeadUProfile)


    ''' <summary>
    ''' Each try method returns True and fills r and p for an opening on that side. AddOpenings
    ''' passes the same variables to all four, so a method that returns True must set both rather
    ''' than rely on values left by an earlier call.
    ''' </summary>
    Protected MustOverride Function tryGetOpeningDataTop(position As HDBPosition, ByRef r As Double, ByRef p As vp_Point) As Boolean

    Protected MustOverride Function tryGetOpeningDataLeft(position As HDBPosition, ByRef r As Double, ByRef p As vp_Point) As Boolean

    Protected MustOverride Function tryGetOpeningDataBottom(position As HDBPosition, ByRef r As Double, ByRef p As vp_Point) As Boolean

    Protected MustOverride Function tryGetOpeningDataRight(position As HDBPosition, ByRef r As Double, ByRef p As vp_Point) As Boolean


    Public Sub New(viewPort As vp_Viewport, serviceContainer As IApplicationService, profile As SteelShearHeadProfile, uProfile As SteelShearHeadUProfile)
        MyBase.New(viewPort, serviceContainer)
        init(serviceContainer, profile, uProfile)
    End Sub

    Public Sub New(viewPort As vp_Viewport, serviceContainer As IApplicationService, profile As SteelShearHeadProfile, uProfile As SteelShearHeadUProfile, showDimensionLines As Boolean)
        MyBase.New(viewPort, serviceContainer)
        init(serviceContainer, profile, uProfile, showDimensionLines)
    End Sub


    Protected Overridable Overloads Sub init(serviceContainer As IApplicationService, profile As SteelShearHeadProfile, uProfile As SteelShearHeadUProfile)

        ' Clear runs even when the guard below fails, so a Nothing viewport, profile or uProfile
        ' leaves an empty picture.
        Clear()


        Dim colorProxy = m_serviceProvider.GetService(Of ColorProxyController)()

        If Me.Viewport IsNot Nothing AndAlso profile IsNot Nothing AndAlso uProfile IsNot Nothing Then

            Dim A = profile.A.Value(m_measurementUnit)
            Dim E = profile.E.Value(m_measurementUnit)

            ' restA is the frame's wall thickness and restB the length of each wall piece. With A
            ' = 20 and E = 10, restA = 5 and restB = 15. The first rectangle spans x -2.5..2.5, y
            ' -7.5..7.5 and, after Move by (-7.5, -2.5), covers x -10..-5, y -10..5. The other
            ' three, traced the same way, cover x -5..10, y -10..-5; then x 5..10, y -5..10; then
            ' x -10..5, y 5..10. Together they form a pinwheel with no overlap around the open
            ' square -5..5 of side E.
            Dim restA = (A - E) / 2
            Dim restB = A - restA

            With New vp_Rectangle
                Me.Add(.Self)

                ' The colour is set once and then bound one-way, so a later change of
                ' SteelShearHeadColor on the proxy updates this fill. Without a proxy, the
                ' rectangle keeps its default fill.
                If Not colorProxy Is Nothing Then
                    .FillColor = colorProxy.SteelShearHeadColor
                    m_bindings.Add(BindOneWay(Function() colorProxy.SteelShearHeadColor, Function() .FillColor))
                End If

                .SetValue(-restA / 2, -restB / 2, restA / 2, restB / 2)
                .Move(-System.Math.Abs(A - restA) / 2, -restA / 2)
            End With


            With New vp_Rectangle
                Me.Add(.Self)

                If Not colorProxy Is Nothing Then
                    .FillColor = colorProxy.SteelShearHeadColor
                    m_bindings.Add(BindOneWay(Function() colorProxy.SteelShearHeadColor, Function() .FillColor))
                End If


                .SetValue(-restB / 2, -restA / 2, restB / 2, restA / 2)
                .Move(restA / 2, -System.Math.Abs(A - restA) / 2)
            End With

            With New vp_Rectangle
                Me.Add(.Self)

                If Not colorProxy Is Nothing Then
                    .FillColor = colorProxy.SteelShearHeadColor
                    m_bindings.Add(BindOneWay(Function() colorProxy.SteelShearHeadColor, Function() .FillColor))
                End If


                .SetValue(-restA / 2, -restB / 2, restA / 2, restB / 2)
                .Move(System.Math.Abs(A - restA) / 2, restA / 2)
            End With

            With New vp_Rectangle
                Me.Add(.Self)

                If Not colorProxy Is Nothing Then
                    .FillColor = colorProxy.SteelShearHeadColor
                    m_bindings.Add(BindOneWay(Function() colorProxy.SteelShearHeadColor, Function() .FillColor))
                End If


                .SetValue(-restB / 2, -restA / 2, restB / 2, restA / 2)
                .Move(-restA / 2, System.Math.Abs(A - restA) / 2)
            End With

            setGraphic(profile, uProfile)

            SetBounds()
        End If

    End Sub

    ''' <summary>
    ''' Draws the profile first so that Bounds is current. It then places the E line at Bounds.Top
    ''' and the A line shifted by the E line's height, so the two stacked lines do not overlap.
    ''' SetBounds is called again so the bounds include the lines.
    ''' </summary>
    Protected Overridable Overloads Sub init(serviceContainer As IApplicationService, profile As SteelShearHeadProfile, uProfile As SteelShearHeadUProfile, showDimensionLines As Boolean)

        init(serviceContainer, profile, uProfile)

        If showDimensionLines AndAlso profile IsNot Nothing Then

            Dim A = profile.A.Value(m_measurementUnit)
            Dim E = profile.E.Value(m_measurementUnit)

            Dim colorProxy = m_serviceProvider.GetService(Of ColorProxyController)()

            m_dimLineE = New vp_Dimensional_Line(Me.Viewport)
            If colorProxy IsNot Nothing Then
                m_dimLineE.LineColor = colorProxy.DimensionLineColor
                m_bindings.Add(BindOneWay(Function() colorProxy.DimensionLineColor, Function() m_dimLineE.LineColor))
            End If
            Me.Add(m_dimLineE)
            m_dimLineE.SetValue(-E / 2, Me.Bounds.Top, E / 2, Me.Bounds.Top, "E = ")

            m_dimLineA = New vp_Dimensional_Line(Me.Viewport)
            If colorProxy IsNot Nothing Then
                m_dimLineA.LineColor = colorProxy.DimensionLineColor
                m_bindings.Add(BindOneWay(Function() colorProxy.DimensionLineColor, Function() m_dimLineA.LineColor))
            End If
            Me.Add(m_dimLineA)
            m_dimLineA.SetValue(-A / 2, Me.Bounds.Top - m_dimLineE.Height, A / 2, Me.Bounds.Top - m_dimLineE.Height, "A = ")

            SetBounds()
        End If

    End Sub


    ''' <summary>
    ''' Column width in cm, always taken from Column.a regardless of UnitCase.
    ''' </summary>
    Protected Function getColumnWidth(position As HDBPosition) As Double
        Return position.Geometry.Column.a.Value(m_measurementUnit)
    End Function


    ''' <summary>
    ''' Picks the column dimension by UnitCase. Cases 1 to 4, 9 and 10 use Column.b. Cases 5 to 7
    ''' use Column.a, so height equals width. Any other case, such as 8 or 0, gives 0.
    ''' </summary>
    Protected Function getColumnHeight(position As HDBPosition) As Double

        Dim columnHeight As Double

        Select Case position.Common.UnitCase
            Case 1 _
                 , 2 _
                 , 3 _
                 , 4 _
                 , 9 _
                 , 10

                columnHeight = position.Geometry.Column.b.Value(m_measurementUnit)

            Case 5 _
                 , 6 _
                 , 7

                columnHeight = position.Geometry.Column.a.Value(m_measurementUnit)

            Case Else
                columnHeight = 0
        End Select

        Return columnHeight

    End Function

    Protected Sub addOpening(r As Double, p As vp_Point)
        Me.Add(New SteelShearHeadOpening(Me.Viewport, r, p))
    End Sub

    ''' <summary>
    ''' Does nothing for a Nothing position. Earlier openings are removed first, so repeated calls
    ''' replace them instead of stacking. AndAlso skips a side's try method when that side's flag is
    ''' False.
    ''' </summary>
    Public Sub AddOpenings(position As HDBPosition)

        If Not position Is Nothing Then
            Me.Clear(Of SteelShearHeadOpening)()

            Dim r As Double
            Dim p As vp_Point = Nothing

            If position.StealShearHead.IsOpeningTop AndAlso tryGetOpeningDataTop(position, r, p) Then
                addOpening(r, p)
            End If

            If position.StealShearHead.IsOpeningBottom AndAlso tryGetOpeningDataBottom(position, r, p) Then
                addOpening(r, p)
            End If

            If position.StealShearHead.IsOpeningLeft AndAlso tryGetOpeningDataLeft(position, r, p) Then
                addOpening(r, p)
            End If

            If position.StealShearHead.IsOpeningRight AndAlso tryGetOpeningDataRight(position, r, p) Then
                addOpening(r, p)
            End If

        End If
    End Sub


    ''' <summary>
    ''' Removes every child whose runtime type is T or derives from T, leaving other shapes such as
    ''' the frame rectangles in place.
    ''' </summary>
    Protected Overloads Sub Clear(Of T As vp_ViewBase)()

        For Each vp As vp_ViewBase In Me.Collection
            If TypeOf vp Is T Then
                Me.Remove(vp)
            End If
        Next

    End Sub


End Class
