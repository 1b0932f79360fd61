Imports System.ComponentModel
Imports ProFi.Contracts
Imports SellaVia.Common
Imports SellaVia.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Text

''' <summary>
''' Systemgeometrie
''' </summary>
''' <remarks>
''' Direkter Zugriff auf Decke, Stütze, Öffnungsliste und Lastliste.
''' </remarks>
<Serializable()> Public Class Geometry
    Implements IModel, IGeometry
    Implements IDataXMLValues
#Region "Member Variables"

    ''' <summary>
    ''' Created inline so the constructor can subscribe to them. The fields are never
    ''' reassigned, so the subscriptions stay valid.
    ''' </summary>
    Private _slab As New Slab               ' Decke
    Private _column As New Column       ' Stütze
    Private _openingsList As New Project.OpeningList       ' Liste der Öffnungen

#End Region

#Region "PropertyChangedEvent"

    ''' <summary>
    ''' The event field is excluded from serialization, so subscribers are not written out. The
    ''' handlers to the children are attached again in OnDeserialized.
    ''' </summary>
    <NonSerialized()>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Subscribes to every child so that any change in the slab, the column or an opening
    ''' reaches this object's listeners.
    ''' </summary>
    Public Sub New()
        AddHandler Me._column.PropertyChanged, New PropertyChangedEventHandler(AddressOf Me.Geometry_PropertyChanged)
        AddHandler Me._openingsList.PropertyChanged, New PropertyChangedEventHandler(AddressOf Me.Geometry_PropertyChanged)
        AddHandler Me._slab.PropertyChanged, New PropertyChangedEventHandler(AddressOf Me.Geometry_PropertyChanged)
    End Sub

    ''' <summary>
    ''' Only the column and the slab get component lists. The openings are not involved.
    ''' </summary>
    Public Sub FillComponentList(designCode As String, geometryCase As Integer) Implements IGeometry.FillComponentList

        _column.FillComponentList(designCode, geometryCase)
        _slab.FillComponentList(designCode, geometryCase)

    End Sub

    ''' <summary>
    ''' A property of the object has changed.
    ''' </summary>
    ''' <param name="sender">The sender object.</param>
    ''' <param name="e">The change event argument.</param>
    Protected Sub Geometry_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)

        ' Passes the child's sender and arguments on unchanged, so listeners see names such as
        ' "Opening.dx" rather than a Geometry name.
        OnPropertyChanged(sender, e)

    End Sub

    ''' <summary>
    ''' Send a PropertyChange notification.
    ''' </summary>
    ''' <param name="info">The name of the property that has changed.</param>
    Protected Sub OnPropertyChanged(info As String)

        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType.Name, info)))

    End Sub

    ''' <summary>
    ''' Send a PropertyChange notification.
    ''' </summary>
    ''' <param name="sender">The sender object.</param>
    ''' <param name="e">The change event argument.</param>
    Protected Sub OnPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)

        RaiseEvent PropertyChanged(sender, e)

    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Ordered list of openings.
    ''' </summary>
    ''' <value>A list of all openings. Items are sorted by their index.</value>
    ''' <returns>A list of all openings. Items are sorted by their index.</returns>
    ''' <remarks>Exists as property to provide legacy versions of the system.</remarks>
    Public ReadOnly Property OpeningsList As Project.OpeningList
        Get
            Return _openingsList

        End Get
    End Property

    ''' <summary>
    ''' Die einzelne Stütze
    ''' </summary>
    ''' <value>Die einzelne Stütze.</value>
    ''' <returns>Die einzelne Stütze.</returns>
    Public ReadOnly Property Column As Project.Column
        Get
            Return _column

        End Get
    End Property

    ''' <summary>
    ''' Die einzelne Decke
    ''' </summary>
    ''' <value>Die einzelne Decke</value>
    ''' <returns>Die einzelne Decke</returns>
    Public ReadOnly Property Slab As Project.Slab
        Get
            Return _slab

        End Get
    End Property

    Private ReadOnly Property ContractSlab As ISlab Implements IGeometry.Slab
        Get
            Return _slab
        End Get
    End Property

    Private ReadOnly Property BaseSlab As IBaseSlab Implements IBaseGeometry.Slab
        Get
            Return _slab
        End Get
    End Property

#End Region

#Region "Data handling"

    ''' <summary>
    ''' Get the Geometry values as xml string.
    ''' </summary>
    ''' <returns>Geometry values</returns>
    Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues
        ' The wrapper names written here must match those that SetXMLValues selects. Equals
        ' compares this text, so the element order is part of equality.
        Dim sb As New StringBuilder
        sb.Append("<Geometry>")
        sb.Append("<Slab>")
        sb.Append(_slab.GetXMLValues)
        sb.Append("</Slab>")
        sb.Append("<Column>")
        sb.Append(_column.GetXMLValues)
        sb.Append("</Column>")
        sb.Append("<Openings>")
        sb.Append(_openingsList.GetXMLValues)
        sb.Append("</Openings>")
        sb.Append("</Geometry>")

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Set the Geometry values from the xmlNode.
    ''' </summary>
    ''' <param name="xmlNode">Geometry values</param>
    Public Sub SetXMLValues(xmlNode As XmlNode) Implements IDataXMLValues.SetXMLValues
        If Not xmlNode Is Nothing Then
            ' Expects the parent of the Geometry element, not the element itself. If there is
            ' no Geometry child, node is Nothing and the next line throws.
            Dim node As XmlNode = xmlNode.SelectSingleNode("Geometry")
            ' Slab and Column receive their wrapper element and read their own content from
            ' inside it.
            _slab.SetXMLValues(node.SelectSingleNode("Slab"))
            _column.SetXMLValues(node.SelectSingleNode("Column"))
            If Not xmlNode Is Nothing Then
                ' The Openings element is optional. Without it the current openings stay as
                ' they are.
                Dim listNode As XmlNode = node.SelectSingleNode("Openings")
                If Not listNode Is Nothing Then
                    ' Loaded openings are appended to the existing list, which is not cleared
                    ' here.
                    _openingsList.SetXMLValues(listNode)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Equality is based on the serialized text. Values count in millimetres as formatted
    ''' strings, and openings must appear in the same order. Nothing returns False.
    ''' </summary>
    Public Overloads Function Equals(geometry As IGeometry) As Boolean Implements IGeometry.Equals
        If Not geometry Is Nothing AndAlso String.Equals(GetXMLValues, DirectCast(geometry, IDataXMLValues).GetXMLValues) Then
            Return True
        Else
            Return False
        End If

    End Function

#End Region

#Region "Serialize"

    ''' <summary>
    ''' Equip after serialization.
    ''' </summary>
    ''' <param name="context">The streaming context.</param>
    <OnDeserialized()> Private Sub OnDeserialized(context As StreamingContext)

        ' Deserialization skips the constructor, so the child handlers are attached again
        ' here. The null checks cover fields missing from the stream.
        If Not _column Is Nothing Then
            AddHandler _column.PropertyChanged, New PropertyChangedEventHandler(AddressOf Me.Geometry_PropertyChanged)
        End If

        If Not _slab Is Nothing Then
            AddHandler _slab.PropertyChanged, New PropertyChangedEventHandler(AddressOf Me.Geometry_PropertyChanged)
        End If

        If Not _openingsList Is Nothing Then
            AddHandler _openingsList.PropertyChanged, New PropertyChangedEventHandler(AddressOf Me.Geometry_PropertyChanged)
        End If

    End Sub

#End Region

End Class
