' Draws the side view of one anchor as a filled 12-point polygon, with horizontal lines where the
' head meets the taper and where the taper meets the shaft. Sizes come from the anchor's
' millimetre dimensions, converted to centimetres. The constructor does all the geometry once,
' laid out around y = 0. DK-type anchors get only a top head, so their bottom lines are neither
' added nor set and four polygon points collapse onto point 4. BarCut places each anchor through
' MoveTo, Height and Distance.
Imports FentaVan.ViewGraphic
Imports ProFi.Contracts
Imports SellaVia.Measurement
Imports System.Drawing

Public Class AnchorCut
    Inherits vp_PartPicture

#Region "ATTRIBUTES"

    Private m_topEnd As vp_Line = New vp_Line
    Private m_topCyl As vp_Line = New vp_Line
    Private m_polygon As vp_Polygon = New vp_Polygon
    Private m_bottomCyl As vp_Line = New vp_Line
    Private m_bottomEnd As vp_Line = New vp_Line
    Private m_fillColor As Color
    Private m_h As Double
    Private m_d0k As Double
    Private m_d0A As Double
    Private m_rCyl As Double
    Private m_rPin As Double
    Private m_distance As Double = 0
    Private m_isRISSAnchor As Boolean = False

    ''' <summary>
    ''' Head thickness and the height of the taper between head and shaft; in the cm unit these read
    ''' 0.25 and 0.5.
    ''' </summary>
    Private Shared ReadOnly m_hEnd As Linear = Linear.Create(2.5, Linear.mm)
    Private Shared ReadOnly m_hPin As Linear = Linear.Create(5, Linear.mm)

#End Region

#Region "ATTRIBUTES"

    Public Shared ReadOnly measurementUnit As MeasurementUnit(Of Linear) = Linear.cm

#End Region

#Region "CONSTRUCTOR"


    Public Sub New(ByRef anchor As IAnchor, ByVal _Viewport As vp_Viewport, ByVal color As Color)
        MyBase.New(_Viewport)

        FillColor = color

        m_isRISSAnchor = isRISS(anchor.Type)

        MyBase.Add(m_polygon)
        MyBase.Add(m_topEnd)
        MyBase.Add(m_topCyl)
        If (Not m_isRISSAnchor) Then
            MyBase.Add(m_bottomCyl)
            MyBase.Add(m_bottomEnd)
        End If

        m_d0k = ConvertLinear(anchor.dk).Value(measurementUnit)
        m_d0A = ConvertLinear(anchor.da).Value(measurementUnit)
        ' Shaft length is ha minus one head-plus-taper (0.75 cm) per head: ha = 125 mm gives 12.5
        ' − 2 × 0.75 = 11.0 cm for a two-headed anchor and 11.75 cm for DK.
        m_h = ConvertLinear(anchor.ha).Value(measurementUnit) - CInt(IIf(m_isRISSAnchor, 1, 2)) * (m_hEnd.Value(measurementUnit) + m_hPin.Value(measurementUnit))

        m_rCyl = m_d0k / 2.0
        m_rPin = m_d0A / 2.0

        ' Points 1–11 are offsets from the previous point, going down the left side, across the
        ' bottom and up the right. In both branches they sum to (d0k, 0), so point 11 lands at the
        ' top-right corner and the outline closes back to point 0.
        m_polygon.CreatePoints(12)

        ' Point 0 is the top-left corner of the head: half the full height above 0 and one head
        ' radius left of the axis.
        m_polygon.SetPoint(0, -m_rCyl, (m_h + 2 * m_hEnd.Value(measurementUnit) + 2 * m_hPin.Value(measurementUnit)) / 2)
        m_polygon.SetPointDelta(1, 0, -m_hEnd.Value(measurementUnit))
        m_polygon.SetPointDelta(2, m_rCyl - m_rPin, -m_hPin.Value(measurementUnit))
        m_polygon.SetPointDelta(3, 0, -m_h)
        If (m_isRISSAnchor) Then
            m_polygon.SetPointDelta(4, 2 * m_rPin, 0)
            ' Zero offsets put points 5–8 on top of point 4, so a DK anchor ends flat at shaft
            ' width while the point count stays 12.
            m_polygon.SetPointDelta(5, 0, 0)
            m_polygon.SetPointDelta(6, 0, 0)
            m_polygon.SetPointDelta(7, 0, 0)
            m_polygon.SetPointDelta(8, 0, 0)
        Else
            m_polygon.SetPointDelta(4, -m_rCyl + m_rPin, -m_hPin.Value(measurementUnit))
            m_polygon.SetPointDelta(5, 0, -m_hEnd.Value(measurementUnit))
            m_polygon.SetPointDelta(6, m_d0k, 0)
            m_polygon.SetPointDelta(7, 0, m_hEnd.Value(measurementUnit))
            m_polygon.SetPointDelta(8, m_rPin - m_rCyl, m_hPin.Value(measurementUnit))
        End If
        m_polygon.SetPointDelta(9, 0, m_h)
        m_polygon.SetPointDelta(10, m_rCyl - m_rPin, m_hPin.Value(measurementUnit))
        m_polygon.SetPointDelta(11, 0, m_hEnd.Value(measurementUnit))

        ' The head-to-taper line sits hPin above the shaft top; the line at m_h/2 marks where the
        ' taper meets the shaft.
        m_topEnd.SetValue(-m_rCyl, m_h / 2 + m_hPin.Value(measurementUnit), m_rCyl, m_h / 2 + m_hPin.Value(measurementUnit))
        m_topCyl.SetValue(-m_rPin, m_h / 2, m_rPin, m_h / 2)
        If (Not m_isRISSAnchor) Then
            m_bottomCyl.SetValue(-m_rPin, -m_h / 2, m_rPin, -m_h / 2)
            m_bottomEnd.SetValue(-m_rCyl, -m_h / 2 - m_hPin.Value(measurementUnit), m_rCyl, -m_h / 2 - m_hPin.Value(measurementUnit))
        End If

        Reset()

    End Sub

    ''' <summary>
    ''' True only for the DK anchor type, which both classes treat as single-headed.
    ''' </summary>
    Private Function isRISS(ByVal art As EnumDictionary.HDBArt) As Boolean
        Return art = EnumDictionary.HDBArt.DK
    End Function

#End Region

#Region "METHODES"

    Private Function ConvertLinear(ByVal arg As Double) As Linear
        Return Linear.Create(arg, Linear.mm)
    End Function

    ''' <summary>
    ''' Shifts x left by the head radius before delegating, so the cumulative distance BarCut passes
    ''' is offset by half the head diameter.
    ''' </summary>
    Public Overrides Sub MoveTo(x As Double, y As Double)
        MyBase.MoveTo(x - m_rCyl, y)
    End Sub


#End Region

#Region "Properties"

    Public Property FillColor As Color
        Get
            Return m_fillColor
        End Get
        Set(value As Color)
            ' Only a changed colour is forwarded, and only to the polygon; the lines are not
            ' recoloured here.
            If (Not value = m_fillColor) Then
                m_fillColor = value
                m_polygon.FillColor = m_fillColor
            End If
        End Set
    End Property

    Public ReadOnly Property Height() As Double
        Get
            ' Adds back what the constructor subtracted, so a two-headed anchor reports ha in cm
            ' (12.5 for ha = 125 mm).
            Return m_h + CInt(IIf(m_isRISSAnchor, 1, 2)) * (m_hEnd.Value(measurementUnit) + m_hPin.Value(measurementUnit))
        End Get
    End Property

    ''' <summary>
    ''' Gap from the previous anchor, set by BarCut and summed there to place anchors along the bar.
    ''' </summary>
    Public Property Distance() As Double
        Get
            Return m_distance
        End Get
        Set(value As Double)
            m_distance = value
        End Set
    End Property

#End Region




End Class
