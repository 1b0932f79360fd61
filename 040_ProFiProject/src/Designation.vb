''' <summary>
''' Holds the inside, outside and between designation texts and a count, with change notification
''' and an XML round trip. Setters raise PropertyChanged only when the value actually changes, using
''' names prefixed by the runtime type name. GetXMLValues writes one value element per field.
''' SetXMLValues reads them back under the same element names and assigns the fields directly, so
''' loading raises no events.
''' </summary>
<Serializable()>
Public Class Designation
    Implements SellaVia.Common.IModel
    Implements SellaVia.Data.IDataXMLValues

#Region "Field"
    ''' <summary>
    ''' The text fields start as empty strings rather than Nothing, so a new instance writes empty
    ''' values to XML.
    ''' </summary>
    Private _inside As String = String.Empty
    Private _outside As String = String.Empty
    Private _between As String = String.Empty
    ''' <summary>
    ''' Defaults to 0, which is also the fallback SetXMLValues passes when reading NumBetween.
    ''' </summary>
    Private _NumBetween As Integer
#End Region

#Region "Properties"

    Public Property Inside() As String
        Get
            Return _inside
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and "" as equal, so switching between them
            ' raises no event.
            If _inside <> value Then
                _inside = value
                OnPropertyChanged("Inside")
            End If
        End Set
    End Property

    Public Property outside() As String
        Get
            Return _outside
        End Get
        Set(ByVal value As String)
            ' The event and XML element use the lower-case spelling "outside", and listeners must
            ' match that spelling exactly.
            If _outside <> value Then
                _outside = value
                OnPropertyChanged("outside")
            End If
        End Set
    End Property

    Public Property between() As String
        Get
            Return _between
        End Get
        Set(ByVal value As String)
            ' Like outside, this is reported as "between" in lower case, giving the event name
            ' "Designation.between".
            If _between <> value Then
                _between = value
                OnPropertyChanged("between")
            End If
        End Set
    End Property

    Public Property NumBetween() As Integer
        Get
            Return _NumBetween
        End Get
        Set(ByVal value As Integer)
            If _NumBetween <> value Then
                _NumBetween = value
                OnPropertyChanged("NumBetween")
            End If
        End Set
    End Property

#End Region

#Region "Eventhandler"

    ''' <summary>
    '''  Event to informa auf property changes
    ''' </summary>
    ''' <param name="info">information about the changed property</param>
    ''' <remarks></remarks>
    Public Event PropertyChanged(Sender As System.Object, e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub OnPropertyChanged(ByVal info As String)
        ' For example, setting NumBetween to 3 on a Designation raises "Designation.NumBetween".
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, info)))
    End Sub


    ''' <summary>
    ''' Event to inform auf prpperty changes
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">event handler args</param>
    ''' <remarks></remarks>
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        ' Passes an event from another object on unchanged, keeping its original sender.
        RaiseEvent PropertyChanged(sender, e)
    End Sub

#End Region

#Region "Interface"
    ''' <summary>
    ''' interface get all values in the XML form
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
        Dim xmlout As String = String.Empty

        ' Element names here must match those read in SetXMLValues, or values will not survive a
        ' save and reload.
        xmlout = xmlout & Sellavia.XML.ValueString("Inside", _inside)
        xmlout = xmlout & Sellavia.XML.ValueString("outside", _outside)
        xmlout = xmlout & Sellavia.XML.ValueString("between", _between)
        ' The count is written as text through ToString and read back as Integer.
        xmlout = xmlout & Sellavia.XML.ValueString("NumBetween", _NumBetween.ToString())

        Return xmlout
    End Function

    ''' <summary>
    ''' interface to set all values in the XML form
    ''' </summary>
    ''' <param name="xmlNode">xml node</param>
    ''' <remarks></remarks>
    Public Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues
        ' A Nothing node leaves every field unchanged.
        If xmlNode IsNot Nothing Then

            ' Fields are assigned directly instead of through the properties, so no
            ' PropertyChanged event fires while loading.
            _inside = SellaVia.XML.GetAttributes(Of String)(xmlNode.SelectSingleNode("Inside"), "value", "")
            _outside = SellaVia.XML.GetAttributes(Of String)(xmlNode.SelectSingleNode("outside"), "value", "")
            _between = SellaVia.XML.GetAttributes(Of String)(xmlNode.SelectSingleNode("between"), "value", "")
            _NumBetween = SellaVia.XML.GetAttributes(Of Integer)(xmlNode.SelectSingleNode("NumBetween"), "value", 0)

        End If
        Return
    End Sub

#End Region

End Class
