' Gives a reinforcement ratio computed from entered steel areas per direction. Each area setter
' and RohCalculation in the inherited base class work together. Any real change to asX or asY
' raises a change event and recomputes the X, Y and combined ratios. The effective depths come
' from the base class.
Imports ProFi.Contracts
Imports SellaVia.XML
Imports SellaVia.Common
Imports SellaVia.Measurement

<Serializable()>
Public Class reinfArea
    Inherits RhoCalculationBase
    Implements IModel

    ''' <summary>
    ''' Both areas start at 10 cm², which is 1000 mm².
    ''' </summary>
    Private _asX As Surface = MeasurementBase(Of Surface, MeasurementUnit(Of Surface)).Create(10, Surface.cm2)
    Private _asY As Surface = MeasurementBase(Of Surface, MeasurementUnit(Of Surface)).Create(10, Surface.cm2)

#Region "Measurements"
#Region "asX"
    Public Property asX(unit As MeasurementUnit(Of Surface)) As Double
        Get
            Return _asX.Value(unit)
        End Get
        Set(value As Double)
            ' The comparison is made in the caller's unit. Only a real change triggers a
            ' notification and a recalculation.
            If _asX.Value(unit) <> value Then
                _asX.Value(unit) = value
                OnPropertyChanged("asX")
                RohCalculation()
            End If
        End Set
    End Property

#End Region 'asX
#Region "asY"
    Public Property asY(unit As MeasurementUnit(Of Surface)) As Double
        Get
            Return _asY.Value(unit)
        End Get
        Set(value As Double)
            If _asY.Value(unit) <> value Then
                _asY.Value(unit) = value
                OnPropertyChanged("asY")
                RohCalculation()
            End If
        End Set
    End Property

#End Region 'asY
#End Region 'Measurements

    Public Overrides Function GetXMLValues() As String
        ' Areas are stored in mm², matching the unit read back in SetXMLValues.
        Return String.Concat("<ReinfArea>", ValueString("asX", _asX.Value(Surface.mm2).ToString()), ValueString("asY", _asY.Value(Surface.mm2).ToString()), "</ReinfArea>").ToString()
    End Function

    Public Overrides Sub SetXMLValues(xmlNode As Xml.XmlNode)
        xmlNode = xmlNode.SelectSingleNode("ReinfArea")
        If xmlNode IsNot Nothing Then
            ' A missing element falls back to 20 mm². Loading does not call RohCalculation, so the
            ' ratios stay stale until a later recalculation.
            _asX.Value(Surface.mm2) = GetAttributes(Of Double)(xmlNode.SelectSingleNode("asX"), "value", 20)
            _asY.Value(Surface.mm2) = GetAttributes(Of Double)(xmlNode.SelectSingleNode("asY"), "value", 20)
        End If
    End Sub

    Public Overrides Sub RohCalculation()
        Dim dm As Double = m_dm.Value(Linear.mm)
        Dim dmY As Double = m_dmY.Value(Linear.mm)

        ' The result equals the area in cm² divided by the depth in cm. For example, 1000 mm² /
        ' 200 mm / 10 = 0.5. A zero depth gives Infinity, or NaN if the area is also zero.
        m_RohX = _asX.Value(Surface.mm2) / dm / 10
        m_RohY = _asY.Value(Surface.mm2) / dmY / 10
        ' The combined ratio is the geometric mean. For example, X = 0.5 and Y = 0.32 give
        ' sqrt(0.16) = 0.4.
        m_Roh = Math.Sqrt(m_RohX * m_RohY)
        OnPropertyChanged("Roh")
        OnPropertyChanged("RohX")
        OnPropertyChanged("RohY")
    End Sub
End Class
