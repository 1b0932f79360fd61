Option Strict On


Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports SellaVia.Data
Imports ProFi.Contracts

''' <summary>
''' Serializable object to persist IProvider(Of IOption) object
''' </summary>
<Serializable>
Public Class OptionProvider
  Inherits NotifyPropertyChanged
  Implements ProFi.Contracts.IProvider(Of ProFi.Contracts.IBaseOption)
  Implements ISerializable

  ''' <summary>
  ''' Entry names must match those written by GetObjectData. The dictionary is restored from its
  ''' "m_options" entry, so options cached for other design codes come back along with the
  ''' selected one.
  ''' </summary>
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    Current = DirectCast(info.GetValue("Current", GetType(IBaseOption)), IBaseOption)
    m_options = DirectCast(info.GetValue("m_options", GetType(Dictionary(Of String, IBaseOption))), Dictionary(Of String, IBaseOption))
  End Sub

  Public Sub New()
    MyBase.New()

    m_options = New Dictionary(Of String, IBaseOption)
  End Sub

  Private ReadOnly Property IProvider_Current() As IBaseOption Implements IProvider(Of IBaseOption).Current
    Get
      Return Me.Current
    End Get
  End Property

  ''' <summary>
  ''' Gets or sets the currently selected data.
  ''' </summary>
  ''' <value>The current data.</value>
  Public Property Current() As IBaseOption
    <DebuggerStepThrough()>
    Get
      Return m_current
    End Get
    Set(ByVal value As IBaseOption)
      ' The new option's change events are routed through OnCurrentChanged.
      Me.ChangePropertyChangeAttachment(m_current, value, "Current", AddressOf OnCurrentChanged)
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

    info.AddValue("Current", Me.Current)
    info.AddValue("m_options", m_options)

  End Sub

#End Region

  ''' <summary>
  ''' Returns XML-tagged values
  ''' </summary>
  ''' <returns>Xml String</returns>
  Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues

    Dim XMLstring As String = String.Empty

    ' An option registered under several codes is one shared instance, so the code written is
    ' the first matching key in dictionary order. If Current is Nothing or not held in
    ' m_options, FirstOrDefault yields a default pair whose Key is Nothing.
    XMLstring &= SellaVia.XML.ValueString("DesignCode", (From pair In m_options Where ReferenceEquals(pair.Value, Me.Current)).FirstOrDefault().Key)
    If Me.Current IsNot Nothing Then
      XMLstring &= "<Current>"
      ' Current must also implement IDataXMLValues, or DirectCast throws InvalidCastException.
      XMLstring &= DirectCast(Me.Current, IDataXMLValues).GetXMLValues
      XMLstring &= "</Current>"
    End If

    Return XMLstring

  End Function

  ''' <summary>
  ''' Sets XML-tagged values
  ''' </summary>
  ''' <param name="xmlNode">Xml</param>
  Public Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues


    ' The option must be selected before its values are read. The whole node is passed on, and
    ' the option finds its own "Current" child, which matches the wrapper GetXMLValues writes. A
    ' missing DesignCode yields Nothing, and TryGetValue throws ArgumentNullException on a
    ' Nothing key.
    SetCurrent(SellaVia.XML.GetAttributes(Of String)(xmlNode.SelectSingleNode("DesignCode"), "value", Nothing))
    If (Me.Current IsNot Nothing) Then
      DirectCast(Me.Current, IDataXMLValues).SetXMLValues(xmlNode)
    End If

  End Sub

#Region "Methods"

  ''' <summary>
  ''' Sets current value based on design code
  ''' </summary>
  ''' <param name="designCode">Design code as string</param>
  Friend Sub SetCurrent(ByVal designCode As String)
    Dim baseOption As IBaseOption = Nothing

    ' A cached instance is reused, so edits to an option survive switching to another code and
    ' back.
    If Not m_options.TryGetValue(designCode, baseOption) Then
      baseOption = (New OptionFactory).create(designCode)
      AddOptionForMultipleDesignCodes(baseOption, designCode)
    End If

    Me.Current = baseOption

  End Sub

#End Region

  ''' <summary>
  ''' Handles OnCurrentChanged events.
  ''' </summary>
  ''' <param name="sender">The sender object.</param>
  ''' <param name="e">The <see cref="PropertyChangedEventArgs"/> instance containing the event data.</param>
  Private Sub OnCurrentChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
    ' The "Current." prefix tells listeners the change came from the selected option rather than
    ' from this object.
    firePropertyChanged("Current." & e.PropertyName, e)
  End Sub

  ''' <summary>
  ''' Adds or obtains appropriate option based on designCode
  ''' </summary>
  ''' <param name="baseOption">Instance of requested option</param>
  ''' <param name="designCode">Design code as string</param>
  Private Sub AddOptionForMultipleDesignCodes(ByVal baseOption As IBaseOption, ByVal designCode As String)
    ' The Option attribute lists every code the option class serves. For example,
    ' SIA262_2013Option gives "SIA 262:2013" and "SIA 262:2013 03", and both keys map to one
    ' instance.
    Dim optionAttr As OptionAttribute = CType(TypeDescriptor.GetAttributes(baseOption)?.Cast(Of Object).Where(Function(attribute) TypeOf attribute Is OptionAttribute).FirstOrDefault(), OptionAttribute)
    If optionAttr IsNot Nothing Then
      ' Only the attribute's codes become keys, and designCode is not added on its own.
      ' Dictionary.Add throws ArgumentException if any listed code is already a key.
      optionAttr.DesignCodes.ToList.ForEach(Sub(code) m_options.Add(code, baseOption))
    Else
      m_options.Add(designCode, baseOption)
    End If
  End Sub

  ''' <summary>
  ''' collection to hold instance of each option
  ''' </summary>
  <NonSerialized()>
  Private m_options As Dictionary(Of String, IBaseOption)
  ''' <summary>
  ''' Option provided by this class
  ''' </summary>
  Private m_current As IBaseOption


End Class
