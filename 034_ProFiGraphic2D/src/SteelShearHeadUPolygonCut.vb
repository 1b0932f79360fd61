Imports System.Math

Imports FentaVan.ViewGraphic

Imports SellaVia.Measurement
Imports SellaVia.Math


Public Class SteelShearHeadUPolygonCut
    Inherits vp_Polygon

#Region "Fields"

#Region "Protected"

    ''' <summary>
    ''' Every profile dimension is read in centimetres, so all polygon coordinates are in
    ''' centimetres.
    ''' </summary>
    Protected ReadOnly m_measurementUnit As MeasurementUnit(Of Linear) = Linear.cm

#End Region

#End Region

#Region "Propeties"

    ''' <summary>
    ''' Sets the profile.
    ''' </summary>
    Public WriteOnly Property Profile As SteelShearHeadUProfile
        Set(ByVal value As SteelShearHeadUProfile)
            ' Each assignment rebuilds the polygon from scratch.
            init(value)
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Initializes a new instance of the <see cref="SteelShearHeadUPolygonCut"/> class.
    ''' </summary>
    ''' <param name="viewPort">The view port.</param>
    ''' <param name="profile">The profile.</param>
    Public Sub New(ByVal viewPort As vp_Viewport, ByVal profile As SteelShearHeadUProfile)
        MyBase.New(viewPort)

        ' Set through the property so the outline is built only after the base class has stored
        ' the viewport.
        Me.Profile = profile


    End Sub

#End Region

#Region "Methods"

#Region "Private"

    ''' <summary>
    ''' Initializes the specified viewport.
    ''' </summary>
    ''' <param name="profile">The profile.</param>
    Private Sub init(ByVal profile As SteelShearHeadUProfile)

        ' Clears before the check, so a missing viewport or a Nothing profile leaves an empty
        ' polygon rather than the previous outline.
        Clear() ' Clear all data.

        If Me.Viewport Is Nothing OrElse profile Is Nothing Then Exit Sub

        Dim _b As Double = profile.B.Value(m_measurementUnit)
        Dim _h As Double = profile.H.Value(m_measurementUnit)

        Dim _s As Double = profile.S.Value(m_measurementUnit)
        Dim _t As Double = profile.T.Value(m_measurementUnit)

        Dim _r1 As Double = profile.R1.Value(m_measurementUnit)
        Dim _r2 As Double = profile.R2.Value(m_measurementUnit)

        Dim _h1 As Double = profile.H1.Value(m_measurementUnit)

        Dim _alfa = profile.Alfa

        ' Convert to radiant angle.
        Dim rad As Double = profile.Alfa * PI / 180.0

        ' Add first point of the polygon.
        NewPoint(0.0, 0.0)

        ' The mold is U.

        ' Left bottom.
        NewPointDelta(-_h / 2.0, 0.0)
        ' Left up.
        NewPointDelta(0.0, _b)

        ' Left call.
        CreateCurve(0.0, -_r2, _alfa - 90.0, getRad(_alfa, -90.0))

        ' Left volumetric point.
        Dim p As New vp_Point(-_h / 2.0 + (_r2 * Cos(rad)) + (((_r2 * Sin(rad)) + _b - _r2 - _s - _r1) * Tan(rad)) + (Tan(rad) * _r1 * Sin(rad)), _s + _r1 - (_r1 * Sin(rad)))
        ' Add left pont.
        NewPoint(p)

        ' Left cell.
        CreateCurve(Cos(rad) * _r1, Sin(rad) * _r1, 90.0 - _alfa, getRad(180.0 + _alfa, 270))

        ' Right bottom.
        NewPointDelta(Abs(Point(mPoint.Count - 1).X) * 2.0, 0.0)
        ' Right cell.
        CreateCurve(0.0, _r1, 90.0 - _alfa, getRad(180.0 + _alfa, 270))

        ' Right point.
        p = New vp_Point(_h / 2.0 - (_r2 * Cos(rad)), _b - _r2 + (_r2 * Sin(rad)))
        ' Right volumetric point.
        NewPoint(p)

        ' Right call.
        CreateCurve(Cos(rad) * _r2, -Sin(rad) * _r2, -(90.0 - _alfa), getRad(180.0 + _alfa, 90.0))

        ' Up right.
        NewPointDelta(0.0, -_b)

        ' Align.
        Move(0.0, -_b / 2.0)

        ' Runs after the outline is closed and centred by Move, so it acts on the finished shape.
        Drive(New vp_Point, -90)

        ' Recomputed last so the bounds cover the final, moved outline.
        SetBounds()

    End Sub

    ''' <summary>
    ''' Gets the rad number, one every 9°.
    ''' </summary>
    ''' <param name="startArc">The start arc.</param>
    ''' <param name="endArc">The end arc.</param>
    ''' <returns>Integer.</returns>
    Private Function getRad(ByVal startArc As Double, ByVal endArc As Double) As Integer
        ' Ceiling is taken before dividing by 9, and CInt then rounds to nearest, with ties going
        ' to even. For example, alfa 10 gives 190 to 270: 80 / 9 = 8.89, which becomes 9. Alfa 10
        ' with 0 to -90 gives 100 / 9 = 11.11, which becomes 11, so the segment count is not
        ' always rounded up.
        Return CInt(Math.Ceiling(Math.Abs(endArc - startArc)) / 9.0)
    End Function

#End Region

#End Region

End Class
