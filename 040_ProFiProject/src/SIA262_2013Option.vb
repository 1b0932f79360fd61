Option Strict On


Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports SellaVia
Imports ProFi.Contracts


''' <summary>
''' Both codes in the Option attribute are registered by OptionProvider against one shared
''' instance of this class.
''' </summary>
<Serializable()>
<ProFi.Project.Option("SIA 262:2013", "SIA 262:2013 03")>
Public Class SIA262_2013Option
  Inherits NotifyPropertyChanged
  Implements ProFi.Contracts.IBaseOption
  Implements ISerializable

  ''' <summary>
  ''' Measurement properties are created through the protected setters so their changes are
  ''' relayed. The other settings keep their field defaults.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    MsdX = New MeasurementProperty(Of LineMoment)("MsdX")
    MsdY = New MeasurementProperty(Of LineMoment)("MsdY")
    RsX = New MeasurementProperty(Of Linear)("RsX")
    RsY = New MeasurementProperty(Of Linear)("RsY")

  End Sub

  ''' <summary>
  ''' Entry names must match those written in GetObjectData, and the order of reading does not
  ''' matter.
  ''' </summary>
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    MyBase.New()


    IsReinforcementToEnsureTheDeformationCapacity = Me.GetValue(Of Boolean)(info, "IsReinforcementToEnsureTheDeformationCapacity")


    ApproximationLevel = Me.GetValue(Of Integer)(info, "ApproximationLevel")

    MsdX = Me.GetValue(Of IMeasurementProperty(Of LineMoment))(info, "MsdX")

    MsdY = Me.GetValue(Of IMeasurementProperty(Of LineMoment))(info, "MsdY")

    RsX = Me.GetValue(Of IMeasurementProperty(Of Linear))(info, "RsX")

    RsY = Me.GetValue(Of IMeasurementProperty(Of Linear))(info, "RsY")



  End Sub
  ''' <summary>
  ''' Gets or sets a value indicating whether [is reinforcement to ensure the deformation capacity].
  ''' </summary>
  ''' <value>
  '''   <c>true</c> if [is reinforcement to ensure the deformation capacity]; otherwise, <c>false</c>.
  ''' </value>
  Public Property IsReinforcementToEnsureTheDeformationCapacity As Boolean
    <DebuggerStepThrough()>
    Get
      Return m_IsReinforcementToEnsureTheDeformationCapacity
    End Get
    Set(ByVal value As Boolean)
      ' An event is raised only when the value actually changes.
      If value <> m_IsReinforcementToEnsureTheDeformationCapacity Then
        Dim oldValue As Boolean = m_IsReinforcementToEnsureTheDeformationCapacity
        m_IsReinforcementToEnsureTheDeformationCapacity = value
        firePropertyChanged("IsReinforcementToEnsureTheDeformationCapacity", oldValue, value)
      End If
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets the approximation value for huellkuvre
  ''' </summary>
  ''' <value>
  ''' The approximation level.
  ''' </value>
  Public Property ApproximationLevel As Integer
    <DebuggerStepThrough()>
    Get
      Return m_approximationLevel
    End Get
    Set(ByVal value As Integer)
      If value <> m_approximationLevel Then
        Dim oldValue As Integer = m_approximationLevel
        m_approximationLevel = value
        firePropertyChanged("ApproximationLevel", oldValue, value)
      End If
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets the moment of the edge shape line of the disturbed zone for the x direction (${m_{Rd}_x^b}$ SIA 262:2013)
  ''' </summary>
  ''' <value>
  ''' The line moment for the disturbed zone in x direction.
  ''' </value>
  Public Property MsdX As IMeasurementProperty(Of LineMoment)
    <DebuggerStepThrough()>
    Get
      Return m_msdX
    End Get
    Protected Set(ByVal value As IMeasurementProperty(Of LineMoment))
      ' The instance can be replaced only from this class or a subclass, and the setter attaches
      ' the change handler.
      Me.ChangePropertyChangeAttachment(m_msdX, value, "MsdX", AddressOf OnPropertyChanged)
    End Set
  End Property


  ''' <summary>
  ''' Gets or sets the moment of the edge shape line of the disturbed zone for the y direction (${m_{Rd}_y^b}$ SIA 262:2013)
  ''' </summary>
  ''' <value>
  ''' The line moment for the disturbed zone in y direction.
  ''' </value>
  Public Property MsdY As IMeasurementProperty(Of LineMoment)
    <DebuggerStepThrough()>
    Get
      Return m_msdY
    End Get
    Protected Set(ByVal value As IMeasurementProperty(Of LineMoment))
      Me.ChangePropertyChangeAttachment(m_msdY, value, "MsdY", AddressOf OnPropertyChanged)
    End Set
  End Property


  ''' <summary>
  ''' Gets the rs X.
  ''' </summary>
  ''' <value>
  ''' The rs X.
  ''' </value>
  Public Property RsX As IMeasurementProperty(Of Linear)
    <DebuggerStepThrough()>
    Get
      Return m_rsX
    End Get
    Protected Set(ByVal value As IMeasurementProperty(Of Linear))
      Me.ChangePropertyChangeAttachment(m_rsX, value, "RsX", AddressOf OnPropertyChanged)
    End Set
  End Property

  ''' <summary>
  ''' Gets the rs Y.
  ''' </summary>
  ''' <value>
  ''' The rs Y.
  ''' </value>
  Public Property RsY As IMeasurementProperty(Of Linear)
    <DebuggerStepThrough()>
    Get
      Return m_rsY
    End Get
    Protected Set(ByVal value As IMeasurementProperty(Of Linear))
      Me.ChangePropertyChangeAttachment(m_rsY, value, "RsY", AddressOf OnPropertyChanged)
    End Set
  End Property

#Region "ISerializable Members"

  ''' <summary>
  ''' Populates a <see cref="T:System.Runtime.Serialization.SerializationInfo"></see> with the data needed to serialize the target object. 
  ''' </summary>
  ''' <param name="info">The <see cref="T:System.Runtime.Serialization.SerializationInfo"></see> to populate with data.</param>
  ''' <param name="context">The destination (<see cref="T:System.Runtime.Serialization.StreamingContext"></see>) for this serialization. This parameter is unused.</param>
  Public Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData

    info.SetType(Me.GetType())
    ' The entry names are what the deserialization constructor reads, so renaming one breaks
    ' loading of earlier saved data.
    info.AddValue("IsReinforcementToEnsureTheDeformationCapacity", Me.IsReinforcementToEnsureTheDeformationCapacity)
    info.AddValue("ApproximationLevel", Me.ApproximationLevel)
    info.AddValue("RsX", Me.RsX)
    info.AddValue("RsY", Me.RsY)

    info.AddValue("MsdX", Me.MsdX)
    info.AddValue("MsdY", Me.MsdY)
  End Sub
#End Region

  ''' <summary>
  ''' Returns XML-tagged values
  ''' </summary>
  ''' <returns>Xml String</returns>
  Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues

    ' No "Current" wrapper is written here because OptionProvider adds it. Moments are stored in
    ' Nmm_mm and lengths in mm, which is what SetXMLValues expects.
    Return       String.Empty &
      SellaVia.XML.ValueString("ApproximationLevel", Me.ApproximationLevel.ToString) &
      SellaVia.XML.ValueString("IsReinforcementToEnsureTheDeformationCapacity", Me.IsReinforcementToEnsureTheDeformationCapacity.ToString) &
      SellaVia.XML.ValueString("MsdX", Me.MsdX.Value(LineMoment.Nmm_mm).ToString) &
      SellaVia.XML.ValueString("MsdY", Me.MsdY.Value(LineMoment.Nmm_mm).ToString) &
      SellaVia.XML.ValueString("RsX", Me.RsX.Value(Linear.mm).ToString) &
      SellaVia.XML.ValueString("RsY", Me.RsY.Value(Linear.mm).ToString)


  End Function

  ''' <summary>
  ''' Sets XML-tagged values
  ''' </summary>
  ''' <param name="xmlNode">Xml</param>
  Public Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues

    If xmlNode IsNot Nothing Then
      ' The node given is the parent written by OptionProvider, so this method descends into
      ' "Current" itself. If that child is missing, nothing changes.
      xmlNode = xmlNode.SelectSingleNode("Current")
      If xmlNode IsNot Nothing Then
        ' Each missing element falls back to the current value, so defaults such as
        ' ApproximationLevel = 2 survive a partial file.
        Me.ApproximationLevel = SellaVia.XML.GetAttributes(Of Integer)(xmlNode.SelectSingleNode("ApproximationLevel"), "value", Me.ApproximationLevel)
        Me.IsReinforcementToEnsureTheDeformationCapacity = SellaVia.XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsReinforcementToEnsureTheDeformationCapacity"), "value", Me.IsReinforcementToEnsureTheDeformationCapacity)
        Me.MsdX.Value(LineMoment.Nmm_mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("MsdX"), "value", Me.MsdX.Value(LineMoment.Nmm_mm))
        Me.MsdY.Value(LineMoment.Nmm_mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("MsdY"), "value", Me.MsdY.Value(LineMoment.Nmm_mm))
        Me.RsX.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("RsX"), "value", Me.RsX.Value(Linear.mm))
        Me.RsY.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("RsY"), "value", Me.RsY.Value(Linear.mm))
      End If
    End If

  End Sub

#Region "Eventhandling"

  ''' <summary>
  ''' Handles OnPropertyChanged events.
  ''' </summary>
  ''' <param name="sender">The sender object.</param>
  ''' <param name="e">The <see cref="PropertyChangedEventArgs"/> instance containing the event data.</param>
  Private Sub OnPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
    ' Forwarded without a prefix, and OptionProvider then adds "Current." in front.
    firePropertyChanged(e.PropertyName, e)
  End Sub

#End Region

#Region "Fields"

  Private m_IsReinforcementToEnsureTheDeformationCapacity As Boolean = False
  ''' <summary>
  ''' These defaults apply to new instances and serve as fallbacks in SetXMLValues.
  ''' Deserialization overwrites them.
  ''' </summary>
  Private m_approximationLevel As Integer = 2
  Private m_msdX As IMeasurementProperty(Of LineMoment) = Nothing
  Private m_msdY As IMeasurementProperty(Of LineMoment) = Nothing
  Private m_rsX As IMeasurementProperty(Of Linear) = Nothing
  Private m_rsY As IMeasurementProperty(Of Linear) = Nothing

#End Region

End Class
