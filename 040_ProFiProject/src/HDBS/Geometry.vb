Option Strict On


Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports SellaVia.Data
Imports ProFi.Contracts.HDBS

Namespace HDBS

  ''' <summary>
  ''' Slab and support geometry. Changes in either part are relayed with a "Slab." or "Support."
  ''' prefix, and equality compares the XML text.
  ''' </summary>
  <Serializable()>
  Public Class Geometry
    Inherits NotifyPropertyChanged
    Implements Contracts.HDBS.IGeometry, ISerializable, IDataXMLValues
    Implements ProFi.Contracts.IBaseGeometry


#Region "Constructors"

    ''' <summary>
    ''' Entry names must match GetObjectData.
    ''' </summary>
    Protected Sub New(info As SerializationInfo, context As StreamingContext)
      MyBase.New()

      Me.Slab = Me.GetValue(Of ISlab)(info, "Slab")
      Me.Support = Me.GetValue(Of ISupport)(info, "Support")

    End Sub

    Public Sub New()
      ' The private setters attach the change handlers, so the parts are never assigned to the
      ' fields directly.
      Me.Slab = New Slab
      Me.Support = New Support
    End Sub

#End Region


    ''' <summary>
    ''' The same Slab instance is exposed through both IBaseGeometry and IGeometry.
    ''' </summary>
    Private ReadOnly Property IGeometry_Slab As IBaseSlab Implements IBaseGeometry.Slab
      <DebuggerStepThrough()>
      Get
        Return Slab
      End Get
    End Property

    Private ReadOnly Property IGeometry_SlabHD As ISlab Implements IGeometry.Slab
      <DebuggerStepThrough()>
      Get
        Return Slab
      End Get
    End Property

    Private ReadOnly Property IGeometry_Support As ISupport Implements IGeometry.Support
      <DebuggerStepThrough()>
      Get
        Return Support
      End Get
    End Property

    ''' <summary>
    ''' Geometry object that holds measured values for slab, i.e. slab width and thickness
    ''' </summary>
    Public Property Slab As ISlab
      <DebuggerStepThrough()>
      Get
        Return m_slab
      End Get
      Private Set(ByVal value As ISlab)
        Me.ChangePropertyChangeAttachment(m_slab, value, "Slab", AddressOf OnSlabChanged)
      End Set
    End Property

    ''' <summary>
    ''' Geometry object that holds measured values for load(s) and support
    ''' </summary>
    Public Property Support As ISupport
      <DebuggerStepThrough()>
      Get
        Return m_support
      End Get
      Private Set(ByVal value As ISupport)
        Me.ChangePropertyChangeAttachment(m_support, value, "Support", AddressOf OnSupportChanged)
      End Set
    End Property

#Region "Serialization"

    ''' <summary>
    ''' Populates a <see cref="T:System.Runtime.Serialization.SerializationInfo"></see> with the data needed to serialize the target object. 
    ''' </summary>
    ''' <param name="info">The <see cref="T:System.Runtime.Serialization.SerializationInfo"></see> to populate with data.</param>
    ''' <param name="context">The destination (<see cref="T:System.Runtime.Serialization.StreamingContext"></see>) for this serialization. This parameter is unused.</param>
    Public Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
      info.SetType(Me.GetType)
      info.AddValue("Slab", Me.Slab)
      info.AddValue("Support", Me.Support)

    End Sub

#End Region


    ''' <summary>
    ''' Returns XML-tagged values
    ''' </summary>
    ''' <returns>Xml String</returns>
    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues


      ' Each part is wrapped in its own element and left out when Nothing. SetXMLValues hands each
      ' part only its own child element.
      Dim strBuilder As New System.Text.StringBuilder
      'Slab
      If Me.Slab IsNot Nothing Then
        strBuilder.Append("<Slab>")
        ' The parts must implement IDataXMLValues, or DirectCast throws InvalidCastException.
        strBuilder.Append(DirectCast(Me.Slab, SellaVia.Data.IDataXMLValues).GetXMLValues)
        strBuilder.Append("</Slab>")
      End If

      'Supports
      If Me.Support IsNot Nothing Then
        strBuilder.Append("<Support>")
        strBuilder.Append(DirectCast(Me.Support, SellaVia.Data.IDataXMLValues).GetXMLValues)
        strBuilder.Append("</Support>")
      End If

      Return strBuilder.ToString

    End Function

    ''' <summary>
    ''' Sets XML-tagged values
    ''' </summary>
    ''' <param name="xmlNode">Xml</param>
    Public Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues

      ' A Nothing node leaves both parts unchanged.
      If xmlNode Is Nothing Then Exit Sub

      Dim subNode As System.Xml.XmlNode

      'Slab
      subNode = xmlNode("Slab")
      ' A missing element or a Nothing part is skipped, and the existing values are kept.
      If Me.Slab IsNot Nothing AndAlso subNode IsNot Nothing Then
        DirectCast(Me.Slab, SellaVia.Data.IDataXMLValues).SetXMLValues(subNode)
      End If

      'Supports
      subNode = xmlNode("Support")
      If Me.Support IsNot Nothing AndAlso subNode IsNot Nothing Then
        DirectCast(Me.Support, SellaVia.Data.IDataXMLValues).SetXMLValues(subNode)
      End If

    End Sub

    ''' <summary>
    ''' Compares Geometry to equatable object
    ''' </summary>
    ''' <param name="geometry">The equatable object.</param>
    ''' <returns>
    '''   <c>true</c> if this Geometry is equal to other
    ''' parameter; otherwise, <c>false</c>.
    ''' </returns>
    Public Overloads Function Equals(ByVal geometry As IGeometry) As Boolean Implements IGeometry.Equals
      'Implementation by comparing XML string
      ' XML(Me) to XML(parameter)
        Return (geometry IsNot Nothing AndAlso String.Equals(Me.GetXMLValues, CType(geometry, IDataXMLValues).GetXMLValues))

    End Function

#Region "Eventhandling"

    ''' <summary>
    ''' Handles OnSlabChanged events.
    ''' </summary>
    ''' <param name="sender">The sender object.</param>
    ''' <param name="e">The <see cref="PropertyChangedEventArgs"/> instance containing the event data.</param>
    Private Sub OnSlabChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
      ' The prefix shows listeners which part changed, for example "Slab." followed by the inner
      ' property name.
      firePropertyChanged("Slab." & e.PropertyName, e)
    End Sub
    ''' <summary>
    ''' Handles OnSupportChanged events.
    ''' </summary>
    ''' <param name="sender">The sender object.</param>
    ''' <param name="e">The <see cref="PropertyChangedEventArgs"/> instance containing the event data.</param>
    Private Sub OnSupportChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
      firePropertyChanged("Support." & e.PropertyName, e)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Handle to slab property
    ''' </summary>
    Private m_slab As ISlab = Nothing
    ''' <summary>
    ''' Handle to support property
    ''' </summary>
    Private m_support As ISupport = Nothing

#End Region

  End Class


End Namespace
