' Computes reinforcement ratios from bar spacing and bar diameter in the X and Y directions. Each
' setter returns early on an unchanged value; otherwise it stores the value, notifies for its own
' property and calls RohCalculation. RohCalculation then refreshes RohX, RohY and Roh using the
' depths m_dm and m_dmY inherited from RhoCalculationBase. Lengths are held as Linear values that
' can be read and written in any unit, but the XML form always uses millimetres.
Imports FentaVan.DataModel
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports SellaVia.XML
Imports System
Imports System.Xml
Imports FentaVan.Extensions

''' <summary>
''' Bestimmen Rho koeffizienten mit der Bewehrungsdichte und dem Durchmesser der Bewehrung
''' </summary>
<Serializable()>
Public Class BarDistanceAndDiameter
    Inherits RhoCalculationBase
    Implements IModel

#Region "Fields"

    ''' <summary>
    ''' New instances start at 150 mm spacing and 12 mm bars; loading XML with a missing value
    ''' yields 150 mm spacing but 8 mm bars.
    ''' </summary>
    Private _BarDistanceX As Linear = Linear.Create(150, Linear.mm)
    Private _BarDistanceY As Linear = Linear.Create(150, Linear.mm)
    Private _DiameterX As Linear = Linear.Create(12, Linear.mm)
    Private _DiameterY As Linear = Linear.Create(12, Linear.mm)

#End Region 'Fields

#Region "Properties"

    ''' <summary>
    ''' Durchmesser
    ''' </summary>
    Default Public Overloads Property DiameterX(unit As MeasurementUnit(Of Linear)) As Double
        Get
            Return _DiameterX.Value(unit)
        End Get
        Set(value As Double)
            ' Equality is tested in the unit given, so reassigning the current value neither
            ' notifies nor recalculates.
            If _DiameterX.Value(unit) = value Then Exit Property
            _DiameterX.Value(unit) = value
            OnPropertyChanged("DiameterX")
            RohCalculation()
        End Set
    End Property

    Public Overloads Property DiameterY(unit As MeasurementUnit(Of Linear)) As Double
        Get
            Return _DiameterY.Value(unit)
        End Get
        Set(value As Double)
            If _DiameterY.Value(unit) = value Then Exit Property
            _DiameterY.Value(unit) = value
            OnPropertyChanged("DiameterY")
            RohCalculation()
        End Set
    End Property


    ''' <summary>
    ''' Abstand der Bewehrung
    ''' </summary>
    Public Overloads Property BarDistanceX(unit As MeasurementUnit(Of Linear)) As Double
        Get
            Return _BarDistanceX.Value(unit)
        End Get
        Set(value As Double)
            If _BarDistanceX.Value(unit) = value Then Exit Property
            _BarDistanceX.Value(unit) = value
            OnPropertyChanged("BarDistanceX")
            RohCalculation()
        End Set
    End Property

    Public Overloads Property BarDistanceY(unit As MeasurementUnit(Of Linear)) As Double
        Get
            Return _BarDistanceY.Value(unit)
        End Get
        Set(value As Double)
            If _BarDistanceY.Value(unit) = value Then Exit Property
            _BarDistanceY.Value(unit) = value
            OnPropertyChanged("BarDistanceY")
            RohCalculation()
        End Set
    End Property
#End Region 'Properties

#Region "Methods"

    ''' <summary>
    ''' Hole alle Werte für XML daten
    ''' </summary>
    Public Overrides Function GetXMLValues() As String
        Dim sResult As String = "<ReinfBarDistanceAndDiameter>"

        sResult += ValueString("BarDistanceX", _BarDistanceX.Value(Linear.mm).ToString)
        sResult += ValueString("BarDistanceY", _BarDistanceY.Value(Linear.mm).ToString)
        sResult += ValueString("DiameterX", _DiameterX.Value(Linear.mm).ToString)
        sResult += ValueString("DiameterY", _DiameterY.Value(Linear.mm).ToString)
        sResult += "</ReinfBarDistanceAndDiameter>"

        Return sResult.ToString
    End Function

    ''' <summary>
    ''' Setzen der XML Daten
    ''' </summary>
    Public Overrides Sub SetXMLValues(xmlNode As XmlNode)
        ' Only this one element name is searched; if ReinfBarDistanceAndDiameter is absent,
        ' nothing changes.
        xmlNode = xmlNode.SelectSingleNode("ReinfBarDistanceAndDiameter")

        ' Values go straight into the fields, bypassing the setters, so loading triggers neither
        ' notifications nor RohCalculation.
        If Not IsNothing(xmlNode) Then
            _BarDistanceX.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("BarDistanceX"), "value", 150)
            _BarDistanceY.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("BarDistanceY"), "value", 150)
            _DiameterX.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("DiameterX"), "value", 8)
            _DiameterY.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("DiameterY"), "value", 8)

        End If
    End Sub

    Public Overrides Sub RohCalculation()
        ' Abstand in [mm]
        Dim dm As Double = m_dm.Value(Linear.mm)
        Dim dmY As Double = m_dmY.Value(Linear.mm)

        ' Spacing is taken in metres, so its reciprocal is bars per metre: 150 mm gives 1 / 0.15 ≈
        ' 6.667. A zero spacing makes this Infinity.
        Dim sx As Double = 1 / _BarDistanceX.Value(Linear.m)
        Dim sy As Double = 1 / _BarDistanceY.Value(Linear.m)

        ' Area in mm² per metre is π/4·d² times bars per metre; for 12 mm bars at 150 mm this is
        ' 113.1 · 6.667 ≈ 754.
        Dim ASX As Double = Math.PI / 4 * _DiameterX.Value(Linear.mm) ^ 2 * sx
        Dim ASY As Double = Math.PI / 4 * _DiameterY.Value(Linear.mm) ^ 2 * sy

        ' The ratio is area / depth / 10, so 754 mm² with a 200 mm depth gives RohX ≈ 0.377; a
        ' zero depth gives Infinity.
        m_RohX = ASX / dm / 10
        m_RohY = ASY / dmY / 10
        ' Roh is the geometric mean of both directions, so it is zero whenever either direction
        ' has no steel.
        m_Roh = Math.Sqrt(m_RohX * m_RohY)

        OnPropertyChanged("Roh")
        OnPropertyChanged("RohX")
        OnPropertyChanged("RohY")
    End Sub

#End Region 'Methods

End Class
