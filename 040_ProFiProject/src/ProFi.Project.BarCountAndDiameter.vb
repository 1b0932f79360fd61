' Computes reinforcement ratios from a bar count and a bar diameter in each of the X and Y
' directions. Each property setter ignores an unchanged value; otherwise it stores the value,
' raises a change notification for itself and calls RohCalculation. That keeps RohX, RohY and Roh
' current after every edit. RohCalculation reads the depths m_dm and m_dmY inherited from
' RhoCalculationBase and writes the inherited result fields. The XML form always stores diameters
' in millimetres.
Imports FentaVan.DataModel
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports SellaVia.XML
Imports System
Imports System.Xml
Imports FentaVan.Extensions


''' <summary>
''' Bestimmen Rho koeffizienten mit Anzahl und Durchmesser der Bewehrung
''' </summary>
<Serializable()>
Public Class BarCountAndDiameter
    Inherits RhoCalculationBase
    Implements IModel


#Region "Fields"

    ''' <summary>
    ''' New instances start at 10 bars and 12 mm per direction, but loading XML with a missing value
    ''' gives 0 bars and 8 mm instead.
    ''' </summary>
    Private _BarCountX As Integer = 10
    Private _BarcountY As Integer = 10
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
            ' The comparison is made in the caller's unit, so setting the value it already has
            ' does nothing, including no recalculation.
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

    Public Property BarCountX As Integer
        Get
            Return _BarCountX
        End Get
        Set(value As Integer)
            If _BarCountX = value Then Exit Property
            _BarCountX = value
            OnPropertyChanged("BarCountX")
            RohCalculation()
        End Set
    End Property

    Public Property BarcountY As Integer
        Get
            Return _BarcountY
        End Get
        Set(value As Integer)
            If _BarcountY = value Then Exit Property
            _BarcountY = value
            OnPropertyChanged("BarcountY")
            RohCalculation()
        End Set
    End Property

#End Region 'Properties

#Region "Methods"

    ''' <summary>
    ''' Hole alle Werte für XML daten
    ''' </summary>
    Public Overrides Function GetXMLValues() As String
        Dim sResult As String = "<ReinfBarCountAndDiameter>"

        sResult += ValueString("BarCountX", _BarCountX.ToString)
        sResult += ValueString("BarcountY", _BarcountY.ToString)
        sResult += ValueString("DiameterX", _DiameterX.Value(Linear.mm).ToString)
        sResult += ValueString("DiameterY", _DiameterY.Value(Linear.mm).ToString)
        sResult += "</ReinfBarCountAndDiameter>"

        Return sResult.ToString
    End Function

    ''' <summary>
    ''' Setzen der XML Daten
    ''' </summary>
    Public Overrides Sub SetXMLValues(xmlNode As XmlNode)
        Dim xmlNodeOld As XmlNode = xmlNode
        ' The element is looked up under its current name first and, failing that, under the
        ' spelling ReinfVarCountAndDiameter, so data saved under either name loads.
        xmlNode = xmlNode.SelectSingleNode("ReinfBarCountAndDiameter")
        If IsNothing(xmlNode) Then
            xmlNode = xmlNodeOld.SelectSingleNode("ReinfVarCountAndDiameter")
        End If

        ' Fields are assigned directly, so no change notification is raised and Rho is not
        ' recomputed here; without either element all four values stay as they were.
        If Not IsNothing(xmlNode) Then
            _BarCountX = SellaVia.XML.GetAttributes(Of Integer)(xmlNode.SelectSingleNode("BarCountX"), "value", 0)
            _BarcountY = SellaVia.XML.GetAttributes(Of Integer)(xmlNode.SelectSingleNode("BarcountY"), "value", 0)
            _DiameterX.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("DiameterX"), "value", 8)
            _DiameterY.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("DiameterY"), "value", 8)
        End If
    End Sub

    Public Overrides Sub RohCalculation()
        ' Abstand in [mm]
        Dim dm As Double = m_dm.Value(Linear.mm)
        Dim dmY As Double = m_dmY.Value(Linear.mm)

        ' Steel area in mm² is π/4·d²·n; with the defaults d = 12 and n = 10 this is 113.1 · 10 ≈
        ' 1131.
        Dim ASX As Double = Math.PI / 4 * _DiameterX.Value(Linear.mm) ^ 2 * _BarCountX
        Dim ASY As Double = Math.PI / 4 * _DiameterY.Value(Linear.mm) ^ 2 * _BarcountY

        ' Each ratio is area / depth / 10; for 1131 mm² and a 200 mm depth, RohX ≈ 0.565. A zero
        ' depth gives Infinity, or NaN when the area is also zero.
        m_RohX = ASX / dm / 10
        m_RohY = ASY / dmY / 10
        ' Roh is the geometric mean of both directions, so equal ratios return that same ratio.
        m_Roh = Math.Sqrt(m_RohX * m_RohY)

        OnPropertyChanged("Roh")
        OnPropertyChanged("RohX")
        OnPropertyChanged("RohY")
    End Sub

#End Region 'Methods

End Class
