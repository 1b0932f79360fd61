' Draws the plan view of an HN-type steel shear head as five filled rectangles: a central strip
' and four plates. It answers the base class's opening queries with a circle position just outside
' the column face. setGraphic must run first, because it resets the shared orientation flag and
' sets the radius that the four tryGetOpeningData methods return. The first successful top or
' bottom query fixes a rotated orientation, while a first left or right query fixes an unrotated
' one; after that, queries on the other axis fail. SteelShearHeadOpening builds the
' circle-and-notch figure placed at such a position.
Imports System.Drawing
Imports ProFi.Project
Imports FentaVan.ViewGraphic
Imports Hardcodet.Util.Dependencies
Imports FentaVan.Extensions

''' <summary>
''' HN作用面レーザー関連の図面オブジェクトの定義です。
''' </summary>
''' <remarks></remarks>
Public Class SteelShearHeadHN2DPlan
    Inherits ASteelShearHeadPlan

#Region "##### Variables #####"
    ''' <summary>
    ''' Half of profile.B, set in setGraphic. It stays 0 until then, so an opening queried earlier
    ''' gets a zero radius.
    ''' </summary>
    Private m_openingRadius As Double
    ''' <summary>
    ''' Orientation fixed by the first successful opening query: Nothing until then, True after a
    ''' top or bottom query, False after a left or right query.
    ''' </summary>
    Private m_isRotated As Boolean?
#End Region ' Variables

#Region "##### New / Dispose #####"
    ''' <summary>
    ''' SteelShearHeadHN2DPlanクラスのインスタンスを生成します。
    ''' </summary>
    ''' <param name="viewPort"></param>
    ''' <param name="serviceContainer"></param>
    ''' <param name="profile"></param>
    ''' <param name="uProfile"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal viewPort As vp_Viewport, ByVal serviceContainer As Contracts.IApplicationService, ByVal profile As SteelShearHeadProfile, ByVal uProfile As SteelShearHeadUProfile)
        MyBase.New(viewPort, serviceContainer, profile, uProfile)
    End Sub

    ''' <summary>
    ''' SteelShearHeadHN2DPlanクラスのインスタンスを生成します。
    ''' </summary>
    ''' <param name="viewPort"></param>
    ''' <param name="serviceContainer"></param>
    ''' <param name="profile"></param>
    ''' <param name="uProfile"></param>
    ''' <param name="showDimensionLines">寸法線を表示する場合、Trueを指定します。</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal viewPort As vp_Viewport, ByVal serviceContainer As Contracts.IApplicationService, ByVal profile As SteelShearHeadProfile, ByVal uProfile As SteelShearHeadUProfile, ByVal showDimensionLines As Boolean)
        MyBase.New(viewPort, serviceContainer, profile, uProfile, showDimensionLines)
    End Sub

#End Region ' New / Dispose

#Region "### Painting ###"
    ''' <summary>
    ''' 図面を描画します。
    ''' </summary>
    ''' <param name="profile">オブジェクトのプロファイル</param>
    ''' <param name="uProfile">オブジェクトのプロファイル（U型）</param>
    ''' <remarks></remarks>
    Protected Overrides Sub setGraphic(ByVal profile As SteelShearHeadProfile, ByVal uProfile As SteelShearHeadUProfile)
        ' Each value is converted to the current measurement unit. The locals do not share names
        ' with the profile properties: E becomes B, B becomes d, D1 becomes wt and D2 becomes tft.
        Dim A As Double = profile.A.Value(m_measurementUnit)
        Dim B As Double = profile.E.Value(m_measurementUnit)
        Dim d As Double = profile.B.Value(m_measurementUnit)
        Dim wt As Double = profile.D1.Value(m_measurementUnit)
        Dim tft As Double = profile.D2.Value(m_measurementUnit)

        ' The color service is optional. Without it the rectangles keep their default fill and no
        ' bindings are added.
        Dim colors = m_serviceProvider.GetService(Of ColorProxyController)()
        Dim f As vp_Rectangle

        ' Clearing the flag on each redraw lets the next opening query choose the orientation
        ' again.
        m_isRotated = Nothing
        ' The opening diameter equals d, which is also the gap left between the upper and lower
        ' plates below.
        m_openingRadius = d / 2

        ' フランジ
        f = New vp_Rectangle
        Me.Add(f)
        If colors IsNot Nothing Then
            f.FillColor = colors.SteelShearHeadColor
            ' target is a new variable for each block, so each lambda keeps its own rectangle.
            ' Capturing f instead would bind every lambda to the last rectangle assigned to f.
            Dim target As vp_Rectangle = f
            m_bindings.Add(LambdaBinding.BindOneWay(Of Color)(Function() colors.SteelShearHeadColor, Function() target.FillColor))
        End If
        ' Central strip, wt wide and B tall, centered on the origin.
        f.SetValue(-wt / 2, -B / 2, wt / 2, B / 2)

        ' 水平リプ部プレートの長さから幅を計算
        Dim wa As Double = (B - wt) / 2
        f = New vp_Rectangle
        Me.Add(f)
        If colors IsNot Nothing Then
            f.FillColor = colors.SteelShearHeadColor
            Dim target As vp_Rectangle = f
            m_bindings.Add(LambdaBinding.BindOneWay(Of Color)(Function() colors.SteelShearHeadColor, Function() target.FillColor))
        End If
        f.SetValue(-wa / 2, -tft / 2, wa / 2, tft / 2)
        ' With the example numbers the center x is -(95+10)/2=-52.5, so the plate spans -100 to
        ' -5. With d=100 and tft=10 the center y is -55, spanning -60 to -50, just outside the
        ' d-high gap.
        f.Move(-(wa + wt) / 2, -d / 2 - tft / 2)
        f = New vp_Rectangle
        Me.Add(f)
        If colors IsNot Nothing Then
            f.FillColor = colors.SteelShearHeadColor
            Dim target As vp_Rectangle = f
            m_bindings.Add(LambdaBinding.BindOneWay(Of Color)(Function() colors.SteelShearHeadColor, Function() target.FillColor))
        End If
        f.SetValue(-wa / 2, -tft / 2, wa / 2, tft / 2)
        ' Mirror of the previous plate across the vertical axis.
        f.Move((wa + wt) / 2, -d / 2 - tft / 2)
        f = New vp_Rectangle
        Me.Add(f)
        If colors IsNot Nothing Then
            f.FillColor = colors.SteelShearHeadColor
            Dim target As vp_Rectangle = f
            m_bindings.Add(LambdaBinding.BindOneWay(Of Color)(Function() colors.SteelShearHeadColor, Function() target.FillColor))
        End If
        f.SetValue(-wa / 2, -tft / 2, wa / 2, tft / 2)
        ' The two plates on the other side of the gap, at +(d/2+tft/2).
        f.Move(-(wa + wt) / 2, d / 2 + tft / 2)
        f = New vp_Rectangle
        Me.Add(f)
        If colors IsNot Nothing Then
            f.FillColor = colors.SteelShearHeadColor
            Dim target As vp_Rectangle = f
            m_bindings.Add(LambdaBinding.BindOneWay(Of Color)(Function() colors.SteelShearHeadColor, Function() target.FillColor))
        End If
        f.SetValue(-wa / 2, -tft / 2, wa / 2, tft / 2)
        f.Move((wa + wt) / 2, d / 2 + tft / 2)
    End Sub
#End Region ' Painting

#Region "### Service ###"
    Protected Overrides Function tryGetOpeningDataBottom(ByVal position As HDBPosition, ByRef r As Double, ByRef p As vp_Point) As Boolean
        ' Half the column height, i.e. the distance from the center to the column face along this
        ' axis.
        Dim d As Double = Me.getColumnHeight(position) / 2
        ' Succeeds only for a positive column height while the orientation is unset or already
        ' rotated.
        Dim b = d > 0 AndAlso (Not m_isRotated.HasValue OrElse (m_isRotated.HasValue AndAlso m_isRotated.Value))
        If b Then
            If Not m_isRotated.HasValue Then
                m_isRotated = True
                ' Only the first successful top or bottom query calls Drive on the drawing, so the
                ' 90 is never applied twice.
                Me.Drive(New vp_Point(), 90)
            End If

            If m_isRotated.GetValueOrDefault Then    ' V2.3.0.3　＞ボルト穴の位置変更なし（図面確認：No.32)
                d = Me.getColumnHeight(position) / 2
            End If
            r = m_openingRadius
            ' The circle touches the column face. For example, a height of 400 gives d=200, and
            ' with r=50 the point is (0,-250), so the circle spans -300 to -200.
            p = New vp_Point(0, -(d + r))
        End If
        Return b
    End Function

    Protected Overrides Function tryGetOpeningDataLeft(ByVal position As HDBPosition, ByRef r As Double, ByRef p As vp_Point) As Boolean
        Dim d As Double = Me.getColumnWidth(position) / 2
        ' Left and right queries need a positive width and an orientation that is unset or
        ' unrotated. After a top or bottom query they return False.
        Dim b = d > 0 AndAlso (Not m_isRotated.HasValue OrElse (m_isRotated.HasValue AndAlso Not m_isRotated.Value))
        If b Then
            If Not m_isRotated.HasValue Then
                m_isRotated = False
            End If

            r = m_openingRadius
            ' Center placed so the circle touches the left face at -d.
            p = New vp_Point(-(d + r), 0)
        End If
        Return b
    End Function

    Protected Overrides Function tryGetOpeningDataRight(ByVal position As HDBPosition, ByRef r As Double, ByRef p As vp_Point) As Boolean
        Dim d As Double = Me.getColumnWidth(position) / 2
        Dim b = d > 0 AndAlso (Not m_isRotated.HasValue OrElse (m_isRotated.HasValue AndAlso Not m_isRotated.Value))
        If b Then
            If Not m_isRotated.HasValue Then
                m_isRotated = False
            End If

            r = m_openingRadius
            ' Same distance as the left opening, mirrored to the positive side.
            p = New vp_Point(d + r, 0)
        End If
        Return b
    End Function

    Protected Overrides Function tryGetOpeningDataTop(ByVal position As HDBPosition, ByRef r As Double, ByRef p As vp_Point) As Boolean
        Dim d As Double = Me.getColumnHeight(position) / 2
        Dim b = d > 0 AndAlso (Not m_isRotated.HasValue OrElse (m_isRotated.HasValue AndAlso m_isRotated.Value))
        If b Then
            If Not m_isRotated.HasValue Then
                m_isRotated = True
                Me.Drive(New vp_Point(), 90)
            End If

            r = m_openingRadius
            ' Same placement as the bottom opening, mirrored upward.
            p = New vp_Point(0, d + r)
        End If
        Return b
    End Function
#End Region ' Service
End Class

''' <summary>
''' 開口部の切り欠き部を定義します。
''' </summary>
''' <remarks></remarks>
Public Class SteelShearHeadOpening
    Inherits vp_PartPicture

    Public Sub New(ByVal viewport As vp_Viewport, ByVal r As Double, ByVal p As vp_Point)
        MyBase.New(viewport)

        ' init builds the shapes at the local origin, and Move then places them at p.
        init(r)
        Me.Move(p.X, p.Y)

    End Sub

#Region "### Properties ###"
    Private m_r As Double = 0.0
    ' 半径
    Public Property R() As Double
        Get
            Return m_r
        End Get
        Set(ByVal value As Double)
            ' Changing the radius rebuilds the whole figure; init also stores the new value.
            init(value)
        End Set
    End Property

    Private m_p As vp_Point = New vp_Point

    ''' <summary>
    ''' 中心座標を取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property P() As vp_Point
        Get
            ' Returns the stored point object itself, which Move keeps up to date.
            Return m_p
        End Get
        Set(ByVal value As vp_Point)
            If value IsNot Nothing Then
                Me.MoveTo(value.X, value.Y)
            End If
        End Set
    End Property
#End Region ' Properties

#Region "### Override Methods ###"
    ''' <summary>
    ''' オブジェクトを移動します。
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <remarks></remarks>
    Public Overrides Sub Move(ByVal x As Double, ByVal y As Double)
        ' The point recorded is the pair of arguments from the latest Move call.
        m_p.X = x
        m_p.Y = y

        MyBase.Move(x, y)
    End Sub
#End Region ' Override Methods

#Region "### Services ###"
    Private Sub init(ByVal r As Double)
        ' Removes earlier shapes, so repeated init calls replace the figure instead of stacking
        ' it.
        MyBase.Clear()
        m_r = r
        ' 開口を表す円
        Dim c As New vp_Circle
        MyBase.Add(c)
        c.SetValue(0, 0, r)
        If Me.Viewport IsNot Nothing AndAlso Me.Viewport.Cover IsNot Nothing Then
            ' The circle is filled with the viewport cover's background color, or white without a
            ' cover.
            c.FillColor = Me.Viewport.Cover.BackColor
        Else
            c.FillColor = Color.White
        End If
        ' 切り欠き部を表すポリゴン
        Dim pl As New vp_Polygon
        MyBase.Add(pl)
        Dim p0 As New PointF(0, 0)  ' 円の中心
        Dim pr As New PointF(1, -1)     ' 切り欠き部の中心
        Dim a As Double
        ' 円周部
        For a = 225 To 360 + 45
            pl.NewPoint(Math.Sin(a * (2 * Math.PI / 360)) * r + p0.X, Math.Cos(a * (2 * Math.PI / 360)) * r + p0.Y)
        Next a
        ' 切り欠き部の円周部
        For a = 45 - 16 To -120 Step -1
            Dim b As Double = Math.Abs(315 - a)
            pl.NewPoint(Math.Sin(a * (2 * Math.PI / 360)) * r + pr.X, Math.Cos(a * (2 * Math.PI / 360)) * r + pr.Y)
        Next a
        ' The band is filled black and sits over the background-colored circle, since it was added
        ' after it.
        pl.FillColor = Color.Black
    End Sub
#End Region ' Services
End Class
