' Gives a reinforcement ratio that is entered directly rather than computed, with separate values
' Rho and RhoY, both starting at 1. The IRho getters return these values unchanged to the
' calculation code. GetXMLValues and SetXMLValues round-trip them inside a Reinf_rho element. The
' property setters raise PropertyChanged only when a value actually changes.
Imports System.ComponentModel
Imports SellaVia.XML
Imports SellaVia.Data
Imports ProFi.Contracts

<Serializable()>
Public Class rhoSimple
    Implements IRho
    Implements IDataXMLValues

#Region "_Rho"
#Region "Rho"
    ''' <summary>
    ''' Both ratios start at 1, the same value used as the load fallback.
    ''' </summary>
    Private _rho As Double = 1

#End Region 'Rho
#Region "RhoY"
    Private _rhoY As Double = 1

    Public Property Rho As Double
        Get
            Return _rho
        End Get
        Set(value As Double)
            ' Only a real change raises the event; assigning the same value is ignored.
            If _rho <> value Then
                _rho = value
                OnPropertyChanged("Rho")
            End If
        End Set
    End Property

    Public Property RhoY As Double
        Get
            Return _rhoY
        End Get
        Set(value As Double)
            If _rhoY <> value Then
                _rhoY = value
                OnPropertyChanged("RhoY")
            End If
        End Set
    End Property

#End Region 'RhoY
#End Region '_Rho


#Region "implement INotifyPropertyChanged"
    <NonSerialized()>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' procs to notify properties changed
    ''' </summary>
    ''' <param name="info">Name of property</param>
    Protected Sub OnPropertyChanged(ByVal info As String)
        ' Event names carry the runtime type prefix, for example "rhoSimple.Rho".
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Format("{0}.{1}", MyBase.GetType().Name, info)))
    End Sub

    ''' <summary>
    ''' procs to notify properties changed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub

#End Region 'implement INotifyPropertyChanged
#Region "implement IDataXMLValues"
    Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues
        ' Mixing + and a comma separator gives the same string, with both values wrapped in one
        ' Reinf_rho element.
        Return String.Concat("<Reinf_rho>" + ValueString("Rho", _rho.ToString()), ValueString("RhoY", _rhoY.ToString()), "</Reinf_rho>").ToString
    End Function

    Public Sub SetXMLValues(xmlNode As Xml.XmlNode) Implements IDataXMLValues.SetXMLValues
        ' Reads from a Reinf_rho child of the given node. If that child is absent, both values
        ' stay unchanged.
        xmlNode = xmlNode.SelectSingleNode("Reinf_rho")
        If xmlNode IsNot Nothing Then
            ' A missing Rho or RhoY element falls back to 1.
            _rho = GetAttributes(Of Double)(xmlNode.SelectSingleNode("Rho"), "value", 1)
            _rhoY = GetAttributes(Of Double)(xmlNode.SelectSingleNode("RhoY"), "value", 1)
        End If
    End Sub
#End Region 'implement IDataXMLValues
#Region "implement IRho"
    ''' <summary>
    ''' Unlike RhoCalculationBase, these getters return the stored value unrounded.
    ''' </summary>
    Public Function GetRoh() As Double Implements IRho.GetRoh
        Return _rho
    End Function

    ''' <summary>
    ''' The X ratio is the same as Rho; only the Y direction has its own value.
    ''' </summary>
    Public Function GetRohX() As Double Implements IRho.GetRohX
        Return _rho
    End Function

    Public Function GetRohY() As Double Implements IRho.GetRohY
        Return _rhoY
    End Function

#End Region 'implement IRho

End Class
