' Abstract base for reinforcement-ratio models. It holds the effective depths for both directions
' and the computed ratios, and exposes those ratios through IRho. Derived classes supply
' RohCalculation, which fills m_Roh, m_RohX and m_RohY, and the XML serialization. Derived classes
' also raise change events through the shared OnPropertyChanged helpers.
Imports System.ComponentModel
Imports SellaVia.Xml
Imports SellaVia.Data
Imports ProFi.Contracts
Imports SellaVia.Measurement

<Serializable()>
Public MustInherit Class RhoCalculationBase
    Implements IRho

    Public MustOverride Sub RohCalculation()
    Public MustOverride Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues
    Public MustOverride Sub SetXMLValues(xmlNode As Xml.XmlNode) Implements IDataXMLValues.SetXMLValues
#Region "Constructor"
    ''' <summary>
    ''' Both depth measurements are created here, before any derived-class field initializers or
    ''' setters use them.
    ''' </summary>
    Protected Sub New()
        m_dm = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
        m_dmY = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
    End Sub
#End Region

#Region "dm"
#Region "dm"
    Protected m_dm As Linear

    ''' <summary>
    ''' The depth setters neither raise PropertyChanged nor recompute. Code that changes dm or dmY
    ''' must call RohCalculation itself for the ratios to follow.
    ''' </summary>
    Public Property dm(unit As MeasurementUnit(Of Linear)) As Double
        Get
            Return m_dm.Value(unit)
        End Get
        Set(value As Double)
            If m_dm.Value(unit) <> value Then
                m_dm.Value(unit) = value
            End If
        End Set
    End Property


#End Region
#Region "dmY"
    Protected m_dmY As Linear

    Public Property dmY(unit As MeasurementUnit(Of Linear)) As Double
        Get
            Return m_dmY.Value(unit)
        End Get
        Set(value As Double)
            If m_dmY.Value(unit) <> value Then
                m_dmY.Value(unit) = value
            End If
        End Set
    End Property


#End Region
#Region "Roh"
    ''' <summary>
    ''' These values are written only by the derived RohCalculation. Until it runs, they stay 0.
    ''' </summary>
    Protected m_Roh As Double
    Protected m_RohX As Double
    Protected m_RohY As Double

#End Region
#End Region 'dm

#Region "IRoh"
    Public Function GetRoh() As Double Implements IRho.GetRoh
        ' Results are rounded to three decimals, so 0.12345 becomes 0.123. The stored field keeps
        ' full precision.
        Return Math.Round(m_Roh, 3)
    End Function

    Public Function GetRohX() As Double Implements IRho.GetRohX
        Return Math.Round(m_RohX, 3)
    End Function

    Public Function GetRohY() As Double Implements IRho.GetRohY
        Return Math.Round(m_RohY, 3)
    End Function
#End Region 'IRoh


#Region "implement INotifyPropertyChanged"
    ''' <summary>
    ''' The event is excluded from serialization, so subscribers are not serialized with the model.
    ''' </summary>
    <NonSerialized()>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' procs to notify properties changed
    ''' </summary>
    ''' <param name="info">Name of property</param>
    Protected Sub OnPropertyChanged(ByVal info As String)
        ' The property name is prefixed with the runtime type name. A reinfArea instance reports
        ' "reinfArea.Roh".
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Format("{0}.{1}", MyBase.GetType().Name, info)))
    End Sub

    ''' <summary>
    ''' procs to notify properties changed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        ' Forwards an event that came from another object, keeping the original sender and
        ' arguments.
        RaiseEvent PropertyChanged(sender, e)
    End Sub


#End Region 'implement INotifyPropertyChanged
End Class
