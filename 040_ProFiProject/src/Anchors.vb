' Holds three anchor dimensions (diameter, head diameter and height), each as a Linear quantity
' that can be read or written in any linear unit. A PropertyChanged event is raised only when a
' written value actually differs from the stored one. GetXMLValues and SetXMLValues persist the
' three values in millimetres, so what one writes the other reads back in the same unit.
Imports SellaVia
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports System.Xml

<Serializable()> _
Public Class Anchors
    Implements IModel
    Implements IDataXMLValues
#Region "Fields"
    ''' <summary>
    ''' Each dimension lives in a Linear object, and the properties convert through its Value(unit)
    ''' indexer, so the same field answers in mm or in any other unit passed in.
    ''' </summary>
    Private _Diameter As Linear = Linear.Create
    Private _HeadDiameter As Linear = Linear.Create
    Private _Height As Linear = Linear.Create
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Initialisiert ein neue instanz der <see cref="Anchors"></see> klasse.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' This is the default property, so indexing an instance with a unit, as in anchor(Linear.mm),
    ''' reads or writes the diameter. The setter's test parses as (current = value) = False, so
    ''' writing 8 when the diameter is already 8 in that unit changes nothing and raises no event.
    ''' </summary>
    Default Public Property Diameter(ByVal unit As MeasurementUnit(Of Linear)) As Double
        Get
            Return Me._Diameter.Value(unit)
        End Get
        Set(ByVal value As Double)
            If Me._Diameter.Value(unit) = value = False Then
                Me._Diameter.Value(unit) = value
                OnPropertyChanged("Diameter")
            End If
        End Set
    End Property

    Public Property HeadDiameter(ByVal unit As MeasurementUnit(Of Linear)) As Double
        Get
            Return Me._HeadDiameter.Value(unit)
        End Get
        Set(ByVal value As Double)
            If Me._HeadDiameter.Value(unit) = value = False Then
                Me._HeadDiameter.Value(unit) = value
                OnPropertyChanged("HeadDiameter")
            End If
        End Set
    End Property

    Public Property Height(ByVal unit As MeasurementUnit(Of Linear)) As Double
        Get
            Return Me._Height.Value(unit)
        End Get
        Set(ByVal value As Double)
            If Me._Height.Value(unit) = value = False Then
                Me._Height.Value(unit) = value
                OnPropertyChanged("Height")
            End If
        End Set
    End Property
#End Region

#Region "Events"
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements IModel.PropertyChanged
    Protected Sub OnPropertyChanged(ByVal info As String)
        ' The event name is prefixed with the runtime type name, so a diameter change is reported
        ' as "Anchors.Diameter".
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType.Name, info)))
    End Sub
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub
#End Region

#Region "Methods"
    Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues
        Dim strbd As String = String.Empty

        strbd = strbd & XML.ValueString("Diameter", Me._Diameter.Value(Linear.mm).ToString)
        strbd = strbd & XML.ValueString("HeadDiameter", Me._HeadDiameter.Value(Linear.mm).ToString)
        strbd = strbd & XML.ValueString("Height", Me._Height.Value(Linear.mm).ToString)

        Return strbd
    End Function

    Public Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements IDataXMLValues.SetXMLValues
        If xmlNode Is Nothing = False Then
            ' Values are read in millimetres to match GetXMLValues. A null node leaves all three
            ' values untouched.
            Me._Diameter.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("Diameter"), "value", 8)
            Me._HeadDiameter.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("HeadDiameter"), "value", 12)
            Me._Height.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("Height"), "value", 120)
        End If
    End Sub
#End Region

End Class
