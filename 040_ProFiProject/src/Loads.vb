' Groups a static load, a set of dynamic loads and a Common object, forwarding each
' PropertyChanged event they raise unchanged, with the child as sender, through its own
' PropertyChanged event. Handlers are attached in the constructor and again after binary
' deserialization, because the event is marked NonSerialized. The XML form nests the static and
' dynamic parts under a Loads element and leaves out the Common part.
Imports SellaVia.Common
Imports SellaVia.Data
Imports ProFi.Contracts
Imports System.Xml
Imports System.Runtime.Serialization

<Serializable()> _
Public Class Loads
    Implements IModel
    Implements IDataXMLValues
    Implements ILoads

#Region "Fields"
    ''' <summary>
    ''' Created in the constructor from the design code and unit case; the other two parts are built
    ''' by their field initializers.
    ''' </summary>
    Private _staticLoad As StaticLoad
    Private _dynamicLoad As New DynamicLoads
    Private _Common As New Common
#End Region

#Region "Constructor"
    Public Sub New(ByVal DesignCode As String, ByVal UnitCase As Integer)
        Me._staticLoad = New StaticLoad(DesignCode, UnitCase)
        '   Registrierung der Listen von Lasten -> alle Property ändernungen der Objekte werden dann als property changed event gesendet
        AddHandler Me._staticLoad.PropertyChanged, AddressOf Loads_PropertyChanged
        AddHandler Me._dynamicLoad.PropertyChanged, AddressOf Loads_PropertyChanged
        AddHandler Me._Common.PropertyChanged, AddressOf Loads_PropertyChanged
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Subscribers are not written with the object. OnDeserialized reattaches only the child
    ''' handlers, so outside subscribers must subscribe again.
    ''' </summary>
    <NonSerialized()> _
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements IModel.PropertyChanged

    Private Sub Loads_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        Me.OnPropertyChanged(sender, e)
    End Sub
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' Passes the design code and geometry case on to both load parts; the Common part gets no such
    ''' call.
    ''' </summary>
    Public Sub FillComponentList(designCode As String, geometryCase As Integer)

        Me._staticLoad.FillComponentList(designCode, geometryCase)
        Me._dynamicLoad.FillComponentList(designCode, geometryCase)
    End Sub


#End Region

#Region "Properties"
    Public ReadOnly Property DynamicLoad() As DynamicLoads
        Get
            Return Me._dynamicLoad
        End Get
    End Property

    Public ReadOnly Property StaticLoad() As StaticLoad
        Get
            Return Me._staticLoad
        End Get
    End Property
#End Region

#Region "IDataXMLValues Implementation"
    Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues
        Dim sb As New System.Text.StringBuilder
        sb.Append("<Loads>")
        sb.Append("<Static>")
        sb.Append(Me.StaticLoad.GetXMLValues)
        sb.Append("</Static>")
        sb.Append("<Dynamic>")
        sb.Append(Me.DynamicLoad.GetXMLValues)
        sb.Append("</Dynamic>")
        sb.Append("</Loads>")
        Return sb.ToString
    End Function

    Public Sub SetXMLValues(xmlNode As XmlNode) Implements IDataXMLValues.SetXMLValues
        If xmlNode Is Nothing Then Exit Sub
        ' Expects the node that contains the Loads element, not the Loads element itself, matching
        ' the wrapper GetXMLValues writes.
        Dim childNode As XmlNode = xmlNode.SelectSingleNode("Loads")
        Me._staticLoad.SetXMLValues(childNode.SelectSingleNode("Static"))
        Me.DynamicLoad.SetXMLValues(childNode.SelectSingleNode("Dynamic"))
    End Sub
    ''' <summary>
    ''' Two load sets are equal when their full XML text matches, so equality covers the static and
    ''' dynamic parts but not Common. The argument must also implement IDataXMLValues for the cast
    ''' to succeed.
    ''' </summary>
    Public Overloads Function Equals(ByVal loads As ILoads) As Boolean
        If Not loads Is Nothing Then
            Return String.Equals(Me.GetXMLValues, DirectCast(loads, IDataXMLValues).GetXMLValues)
        End If
        Return False
    End Function

#End Region

#Region "Deserialisation"

    ''' <summary>
    ''' Nach der Deserialisation die Handles der EventHandler neu zuweisen.
    ''' </summary>
    <OnDeserialized()> _
    Private Sub OnDeserialized(ByVal context As StreamingContext)
        ' Each child is checked on its own, so a null part does not stop the others from being
        ' reconnected.
        If Not Object.ReferenceEquals(Me._staticLoad, Nothing) Then
            AddHandler Me._staticLoad.PropertyChanged, AddressOf Loads_PropertyChanged
        End If

        If Not Object.ReferenceEquals(Me._dynamicLoad, Nothing) Then
            AddHandler Me._dynamicLoad.PropertyChanged, AddressOf Loads_PropertyChanged
        End If

        If Not Object.ReferenceEquals(Me._Common, Nothing) Then
            AddHandler Me._Common.PropertyChanged, AddressOf Loads_PropertyChanged
        End If

    End Sub
#End Region

End Class
