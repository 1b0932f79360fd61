' Holds one Boolean option, IsSoilPressureIterative, and persists it in two ways. GetXMLValues and
' SetXMLValues write and read it as XML, and GetObjectData and the protected constructor write and
' read it by property name in binary serialization.
Imports ProFi.Contracts
Imports SellaVia

<[Option]("ETASWE", "ETAA", "ETANOR", "ETAD", "ETA")>
<Serializable>
Public Class ETAOption
  Inherits NotifyPropertyChanged
  Implements IBaseOption
  Implements System.Runtime.Serialization.ISerializable

  Sub New()
    MyBase.New
  End Sub

  Protected Sub New(info As Runtime.Serialization.SerializationInfo, context As Runtime.Serialization.StreamingContext)
    MyBase.New
    Me.IsSoilPressureIterative = Me.GetValue(Of Boolean)(info, NameOf(Me.IsSoilPressureIterative))
  End Sub

  Private m_IsSoilPressureIterative As Boolean = False

  Public Property IsSoilPressureIterative As Boolean
    Get
      Return m_IsSoilPressureIterative
    End Get
    Set(value As Boolean)
      If value <> m_IsSoilPressureIterative Then
        Dim O As Boolean = m_IsSoilPressureIterative
        m_IsSoilPressureIterative = value
        Me.firePropertyChanged(NameOf(Me.IsSoilPressureIterative), O, m_IsSoilPressureIterative)
      End If
    End Set
  End Property

  Public Function GetXMLValues() As String Implements IBaseOption.GetXMLValues
    Dim SavingString As String = String.Empty

    SavingString &= XML.ValueString(NameOf(Me.IsSoilPressureIterative), Me.IsSoilPressureIterative.ToString)

    Return SavingString
  End Function

  Public Sub SetXMLValues(xmlNode As System.Xml.XmlNode) Implements IBaseOption.SetXMLValues
    If xmlNode Is Nothing Then Return
    ' If the node or its Current child is missing, the option keeps its present value. That value
    ' is also passed as the fallback when the attribute is read.
    xmlNode = xmlNode.SelectSingleNode("Current")
    If xmlNode Is Nothing Then Return
    Me.IsSoilPressureIterative = XML.GetAttributes(xmlNode.SelectSingleNode(NameOf(Me.IsSoilPressureIterative)), "value", Me.IsSoilPressureIterative)

  End Sub

  Private Sub OnPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
    Me.firePropertyChanged(e.PropertyName, e)
  End Sub

  Public Sub GetObjectData(info As Runtime.Serialization.SerializationInfo, context As Runtime.Serialization.StreamingContext) Implements Runtime.Serialization.ISerializable.GetObjectData
    ' SetType records the runtime type, so deserialization calls the protected constructor of that
    ' type.
    info.SetType(Me.GetType())
    info.AddValue(NameOf(Me.IsSoilPressureIterative), Me.IsSoilPressureIterative)
  End Sub
End Class
