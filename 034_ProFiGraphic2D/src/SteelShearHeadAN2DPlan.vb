' Supplies the inner part of the steel shear head plan for this profile. It draws a cross of three
' rectangles that fills the frame's square opening of side E, using the base class's cm
' coordinates. It reports no opening on any side, so AddOpenings only removes existing openings
' for this profile.
Imports FentaVan.Extensions
Imports FentaVan.ViewGraphic
Imports Hardcodet.Util.Dependencies
Imports Hardcodet.Util.Dependencies.LambdaBinding
Imports SellaVia
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Project

''' <summary>
''' Stahlkopfbolzenprofil gemäß ETA Z-10.3-846
''' </summary>
Public Class SteelShearHeadAN2DPlan : Inherits ASteelShearHeadPlan



    Public Sub New(viewPort As vp_Viewport, serviceContainer As IApplicationService, profile As SteelShearHeadProfile, uProfile As SteelShearHeadUProfile)
        MyBase.New(viewPort, serviceContainer, profile, uProfile)
    End Sub

    Public Sub New(viewPort As vp_Viewport, serviceContainer As IApplicationService, profile As SteelShearHeadProfile, uProfile As SteelShearHeadUProfile, showDimensionLines As Boolean)
        MyBase.New(viewPort, serviceContainer, profile, uProfile, showDimensionLines)
    End Sub


    ''' <summary>
    ''' The central rectangle is D1 wide and E tall. The two side pieces are restA wide and D1 tall,
    ''' shifted left and right to meet its edges. Together they give a cross whose arms are D1 wide
    ''' and span E in both directions.
    ''' </summary>
    Protected Overrides Sub setGraphic(profile As SteelShearHeadProfile, uProfile As SteelShearHeadUProfile)

        Dim A = profile.A.Value(m_measurementUnit)
        Dim E = profile.E.Value(m_measurementUnit)
        Dim D1 = profile.D1.Value(m_measurementUnit)

        Dim colorProxy = m_serviceProvider.GetService(Of ColorProxyController)()

        With New vp_Rectangle
            Me.Add(.Self)

            If Not colorProxy Is Nothing Then
                .FillColor = colorProxy.SteelShearHeadColor
                m_bindings.Add(BindOneWay(Function() colorProxy.SteelShearHeadColor, Function() .FillColor))
            End If

            .SetValue(-D1 / 2, -E / 2, D1 / 2, E / 2)
        End With


        ' Example with E = 10 and D1 = 4: restA = 3, and the centre covers x -2..2, y -5..5. Each
        ' side piece spans x -1.5..1.5 and moves by (3 + 4) / 2 = 3.5, so the pieces cover x
        ' -5..-2 and 2..5 at y -2..2. The cross therefore ends flush with the frame's inner edge
        ' at ±5.
        Dim restA = (E - D1) / 2


        With New vp_Rectangle
            Me.Add(.Self)

            If Not colorProxy Is Nothing Then
                .FillColor = colorProxy.SteelShearHeadColor
                m_bindings.Add(BindOneWay(Function() colorProxy.SteelShearHeadColor, Function() .FillColor))
            End If

            .SetValue(-restA / 2, -D1 / 2, restA / 2, D1 / 2)
            .Move(-(restA + D1) / 2, 0)
        End With

        With New vp_Rectangle
            Me.Add(.Self)

            If Not colorProxy Is Nothing Then
                .FillColor = colorProxy.SteelShearHeadColor
                m_bindings.Add(BindOneWay(Function() colorProxy.SteelShearHeadColor, Function() .FillColor))
            End If

            .SetValue(-restA / 2, -D1 / 2, restA / 2, D1 / 2)
            .Move((restA + D1) / 2, 0)
        End With

    End Sub


    ''' <summary>
    ''' All four sides return False without touching r or p, so AddOpenings never calls addOpening
    ''' for this profile.
    ''' </summary>
    Protected Overrides Function tryGetOpeningDataBottom(position As HDBPosition, ByRef r As Double, ByRef p As vp_Point) As Boolean
        Return False
    End Function


    Protected Overrides Function tryGetOpeningDataLeft(position As HDBPosition, ByRef r As Double, ByRef p As vp_Point) As Boolean
        Return False
    End Function


    Protected Overrides Function tryGetOpeningDataRight(position As HDBPosition, ByRef r As Double, ByRef p As vp_Point) As Boolean
        Return False
    End Function


    Protected Overrides Function tryGetOpeningDataTop(position As HDBPosition, ByRef r As Double, ByRef p As vp_Point) As Boolean
        Return False
    End Function


End Class
