' Holds one anchor layout: three length measurements (Da, Sa, Sb), the input option flags, the
' alignment and a maximum anchor count. Each setter raises a property-change notification, and
' changes inside the three measurements are re-raised through OnPropertyChanged. State is
' persisted in two ways: binary serialization, where the constructor reads the keys GetObjectData
' writes, and XML, where GetXMLValues and SetXMLValues exchange lengths in millimetres. Equality
' compares the XML strings, so both XML methods must stay in step.
Option Strict On


Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Text
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS
Imports SellaVia

Namespace HDBS


  <Serializable()>
  Public Class AnchorConfig
    Inherits NotifyPropertyChanged
    Implements Contracts.HDBS.IAnchorConfig, ISerializable

#Region "Constructors"

    ''' <summary>
    ''' Restores state from the keys written by GetObjectData, so any renamed key must change in
    ''' both places. Assigning through the properties rather than the fields runs the same setter
    ''' logic as normal construction.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

      ' The private setter hands the restored measurement to ChangePropertyChangeAttachment with
      ' OnPropertyChanged, so its later changes are reported like those of a freshly built one.
      Da = Me.GetValue(Of IMeasurementProperty(Of Linear))(info, "Da")
      Sa = Me.GetValue(Of IMeasurementProperty(Of Linear))(info, "Sa")
      Sb = Me.GetValue(Of IMeasurementProperty(Of Linear))(info, "Sb")
      InputOptions = Me.GetValue(Of EAnchorInputOption)(info, "InputOptions")
      Alignment = Me.GetValue(Of EAnchorAlignment)(info, "Alignment")
      ' GetInt32 throws a SerializationException when the key is absent, so data without
      ' MaxAnchorCount cannot be loaded.
      MaxAnchorCount = info.GetInt32("MaxAnchorCount")

    End Sub

    Public Sub New()
      MyBase.New()

      ' Each measurement is created with its own name and passes through the private setter. Only
      ' Da is then set to NaN, which marks it as not yet entered; Sa and Sb keep the measurement's
      ' own default.
      Da = New MeasurementProperty(Of Linear)("Da")
      Sa = New MeasurementProperty(Of Linear)("Sa")
      Sb = New MeasurementProperty(Of Linear)("Sb")

      'Set default values
      Da.Value(Linear.cm) = Double.NaN

    End Sub

#End Region


    ''' <summary>
    ''' The explicit interface members return the same instances as the public properties, so
    ''' callers through IAnchorConfig share state with direct callers.
    ''' </summary>
    Private ReadOnly Property IAnchorConfig_Da As IMeasurementProperty(Of Linear) Implements IAnchorConfig.Da
      <DebuggerStepThrough()>
      Get
        Return Da
      End Get
    End Property

    Private ReadOnly Property IAnchorConfig_Sa As IMeasurementProperty(Of Linear) Implements IAnchorConfig.Sa
      <DebuggerStepThrough()>
      Get
        Return Sa
      End Get
    End Property

    Private ReadOnly Property IAnchorConfig_Sb As IMeasurementProperty(Of Linear) Implements IAnchorConfig.Sb
      <DebuggerStepThrough()>
      Get
        Return Sb
      End Get
    End Property

    Public Property InputOptions As EAnchorInputOption Implements IAnchorConfig.InputOptions
      <DebuggerStepThrough()>
      Get
        Return m_inputOptions
      End Get
      Set(ByVal value As EAnchorInputOption)
        ' A notification fires only when the value differs. Setting InputOptions to its current
        ' value does nothing, so reloading unchanged XML raises no events.
        If value <> InputOptions Then
          Dim oldValue As EAnchorInputOption = InputOptions
          Dim newValue As EAnchorInputOption = value
          m_inputOptions = newValue
          firePropertyChanged("InputOptions", oldValue, newValue)
        End If
      End Set
    End Property

    Public Property Alignment As EAnchorAlignment Implements IAnchorConfig.Alignment
      <DebuggerStepThrough()>
      Get
        Return m_alignment
      End Get
      Set(ByVal value As EAnchorAlignment)
        If value <> Alignment Then
          Dim oldValue As EAnchorAlignment = Alignment
          Dim newValue As EAnchorAlignment = value
          m_alignment = newValue
          firePropertyChanged("Alignment", oldValue, newValue)
        End If
      End Set
    End Property

    ''' <summary>
    ''' No range is enforced; zero or negative counts are stored and notified like any other value.
    ''' </summary>
    Public Property MaxAnchorCount As Integer Implements IAnchorConfig.MaxAnchorCount
      <DebuggerStepThrough()>
      Get
        Return m_maxAnchorCount
      End Get
      Set(ByVal value As Integer)
        If value <> MaxAnchorCount Then
          Dim oldValue As Integer = MaxAnchorCount
          Dim newValue As Integer = value
          m_maxAnchorCount = newValue
          firePropertyChanged("MaxAnchorCount", oldValue, newValue)
        End If
      End Set
    End Property


    ''' <summary>
    ''' Distance in the direction of the support from the last/outer location of the entire anchorage structure to the first/inner layer of anchors. It may have negative value to indicate the first layer of anchors is located inside the slab. These anchors can be utilized if there is a geometric limitation. ACI 318-11 17.8.4.2
    ''' </summary>
    Public Property Da As IMeasurementProperty(Of Linear)
      <DebuggerStepThrough()>
      Get
        Return m_da
      End Get
      Private Set(ByVal value As IMeasurementProperty(Of Linear))
        ' ChangePropertyChangeAttachment is the only place that assigns m_da. It receives the
        ' field, the new value, the name and OnPropertyChanged.
        Me.ChangePropertyChangeAttachment(m_da, value, "Da", AddressOf OnPropertyChanged)
      End Set
    End Property


    ''' <summary>
    ''' Distance from edge of support to center of first anchor available for stud rail
    ''' </summary>
    Public Property Sa As IMeasurementProperty(Of Linear)
      <DebuggerStepThrough()>
      Get
        Return m_sa
      End Get
      Private Set(ByVal value As IMeasurementProperty(Of Linear))
        Me.ChangePropertyChangeAttachment(m_sa, value, "Sa", AddressOf OnPropertyChanged)
      End Set
    End Property

    ''' <summary>
    ''' Distance between adjacent anchors for stud rail
    ''' </summary>
    Public Property Sb As IMeasurementProperty(Of Linear)
      <DebuggerStepThrough()>
      Get
        Return m_sb
      End Get
      Private Set(ByVal value As IMeasurementProperty(Of Linear))
        Me.ChangePropertyChangeAttachment(m_sb, value, "Sb", AddressOf OnPropertyChanged)
      End Set
    End Property


#Region "ISerialization"

    ''' <summary>
    ''' Writes the same six keys the serialization constructor reads. The enums are stored as Int32
    ''' and converted back on load.
    ''' </summary>
    Public Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData

      ' SetType records the runtime type, so a derived class is recreated as itself on
      ' deserialization.
      info.SetType(Me.GetType)

      info.AddValue("Da", Da)
      info.AddValue("Sa", Sa)
      info.AddValue("Sb", Sb)

      info.AddValue("InputOptions", CInt(InputOptions))
      info.AddValue("Alignment", CInt(Alignment))
      info.AddValue("MaxAnchorCount", MaxAnchorCount)


    End Sub


#End Region


#Region "Methods"

    ''' <summary>
    ''' Returns XML-tagged values
    ''' </summary>
    ''' <returns>Xml String</returns>
    Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues


      ' Lengths are always written in mm, whatever unit they were entered in. Equals compares this
      ' string character by character, so the order of elements and their number formatting decide
      ' equality.
      Dim strBuilder As New System.Text.StringBuilder

      strBuilder.Append(SellaVia.XML.ValueString("Da", Da.Value(Linear.mm).ToString))
      strBuilder.Append(SellaVia.XML.ValueString("Sa", Sa.Value(Linear.mm).ToString))
      strBuilder.Append(SellaVia.XML.ValueString("Sb", Sb.Value(Linear.mm).ToString))

      ' Enums are written by name here, unlike the integer form used in binary serialization.
      strBuilder.Append(SellaVia.XML.ValueString("InputOptions", InputOptions.ToString))
      strBuilder.Append(SellaVia.XML.ValueString("Alignment", Alignment.ToString))
      strBuilder.Append(SellaVia.XML.ValueString("MaxAnchorCount", MaxAnchorCount.ToString))

      Return strBuilder.ToString

    End Function

    ''' <summary>
    ''' Sets XML-tagged values
    ''' </summary>
    ''' <param name="xmlNode">Xml</param>
    Public Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements IDataXMLValues.SetXMLValues

      ' A missing node leaves every value unchanged.
      If xmlNode Is Nothing Then Exit Sub


      ' The current value is passed as the fallback, so an absent child element keeps the existing
      ' length. Values are read as mm to match GetXMLValues.
      Da.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode("Da"), "value", Da.Value(Linear.mm))
      Sa.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode("Sa"), "value", Sa.Value(Linear.mm))
      Sb.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode("Sb"), "value", Sb.Value(Linear.mm))

      ' Assigning through the properties means only values that actually differ raise
      ' notifications.
      InputOptions = SellaVia.XML.ParseEnum(Of EAnchorInputOption)(xmlNode("InputOptions"), "value", InputOptions)
      Alignment = SellaVia.XML.ParseEnum(Of EAnchorAlignment)(xmlNode("Alignment"), "value", Alignment)
      MaxAnchorCount = SellaVia.XML.GetAttributes(Of Integer)(xmlNode("MaxAnchorCount"), "value", MaxAnchorCount)

    End Sub

    ''' <summary>
    ''' Compares AnchorConfig to equatable object
    ''' </summary>
    Public Overloads Function Equals(ByVal anchorConfig As IAnchorConfig) As Boolean Implements IAnchorConfig.Equals
      'Implementation by comparing XML string
      ' XML(me) to XML(parameter)
        Return (anchorConfig IsNot Nothing AndAlso String.Equals(Me.GetXMLValues, CType(anchorConfig, IDataXMLValues).GetXMLValues))
    End Function

#End Region

#Region "Eventhandling"

    ''' <summary>
    ''' Handles OnPropertyChanged events.
    ''' </summary>
    ''' <param name="sender">The sender object.</param>
    ''' <param name="e">The <see cref="PropertyChangedEventArgs"/> instance containing the event data.</param>
    Private Sub OnPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
      ' Re-raises a measurement's change under the name carried in its event args, without adding
      ' a prefix.
      firePropertyChanged(e.PropertyName, e)
    End Sub

#End Region

#Region "Fields"

    ''' <summary>
    ''' These start as Nothing but both constructors assign all three before the object is used.
    ''' </summary>
    Private m_da As IMeasurementProperty(Of Linear) = Nothing
    Private m_sa As IMeasurementProperty(Of Linear) = Nothing
    Private m_sb As IMeasurementProperty(Of Linear) = Nothing
    ''' <summary>
    ''' The default combines both AutoA and AutoB flags.
    ''' </summary>
    Private m_inputOptions As EAnchorInputOption = EAnchorInputOption.AutoA Or EAnchorInputOption.AutoB
    Private m_alignment As EAnchorAlignment = EAnchorAlignment.Plumb
    Private m_maxAnchorCount As Integer = 6

#End Region

  End Class


End Namespace
