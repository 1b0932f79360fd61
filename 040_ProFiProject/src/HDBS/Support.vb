' Holds a single linear measurement T for a support, defaulting to 25 cm, and carries it through
' binary serialization, an XML child element and property-change notification in the same way as
' the slab measurements. Changes inside T are relayed with T's own property name.
Imports SellaVia
Imports SellaVia.Data
Imports SellaVia.Measurement

Imports System.Runtime.Serialization
Imports System.Text

Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS

Namespace HDBS
    <Serializable>
    Public Class Support
        Inherits NotifyPropertyChanged
        Implements ISupport, ISerializable


        Public Sub New()
            T = New MeasurementProperty(Of Linear)(NameOf(T))
            ' The unit-aware property stores 25 cm, so GetXMLValues writes it as 250 in
            ' millimetres.
            T.Value(Linear.cm) = 25.0
        End Sub

        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            T = GetValue(Of IMeasurementProperty(Of Linear))(info, "T")
        End Sub

#Region "properties"

        Private ReadOnly Property ISupport_T As IMeasurementProperty(Of Linear) Implements ISupport.T
            <DebuggerStepThrough>
            Get
                Return T
            End Get
        End Property

        Public Property T As IMeasurementProperty(Of Linear)
            <DebuggerStepThrough>
            Get
                Return m_t
            End Get
            Private Set(value As IMeasurementProperty(Of Linear))
                ' The setter is private and used only by the constructors; OnPropertyChanged is
                ' passed so value changes inside T are relayed.
                ChangePropertyChangeAttachment(m_t, value, NameOf(T), AddressOf OnPropertyChanged)
            End Set
        End Property
        Private m_t As IMeasurementProperty(Of Linear) = Nothing

#End Region

#Region "SerializationInfo"

        Public Sub GetObjectData(info As SerializationInfo, context As StreamingContext) Implements ISerializable.GetObjectData
            ' Records the runtime type; the key "T" matches the one read by the protected
            ' constructor.
            info.SetType(Me.GetType)
            info.AddValue(NameOf(T), T)
        End Sub

#End Region

#Region "XML"

        Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues
            Dim sb As New StringBuilder
            sb.Append(XML.ValueString(NameOf(T), T.Value(Linear.mm).ToString))
            Return sb.ToString
        End Function

        Public Sub SetXMLValues(xmlNode As System.Xml.XmlNode) Implements IDataXMLValues.SetXMLValues

            If xmlNode Is Nothing Then Return

            ' Reads millimetres, the unit GetXMLValues writes, with the current value as the
            ' fallback.
            T.Value(Linear.mm) = XML.GetAttributes(xmlNode(NameOf(T)), "value", T.Value(Linear.mm))

        End Sub

#End Region

#Region "Eventhandling"

        Private Sub OnPropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs)
            firePropertyChanged(e.PropertyName, e)
        End Sub

#End Region

    End Class

End Namespace
