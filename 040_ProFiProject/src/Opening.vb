' Holds one rectangular opening as four lengths: a shift xs/ys and a size dx/dy, each kept in a
' Linear value that can be read or written in any length unit. Property setters raise
' PropertyChanged only when the value in the given unit differs, so an owner listening to the
' event sees real changes only. GetXMLValues and SetXMLValues round-trip the four values as
' millimetres. Loading writes the fields directly and raises no change events.
Imports ProFi.Contracts
Imports SellaVia
Imports SellaVia.Measurement
Imports SellaVia.Common
Imports SellaVia.Data
Imports System.Xml

''' <summary>
''' Definition von einer Öffnung
''' </summary>
<Serializable()> Public Class Opening
    Implements IModel
    Implements IDataXMLValues

#Region "Private Fields"

    ''' <summary>
    ''' Shifts xs, ys and sizes dx, dy. The unit is chosen on each access, while the XML form uses
    ''' millimetres in both directions.
    ''' </summary>
    Private _xs As Linear = Linear.Create()
    Private _ys As Linear = Linear.Create()
    Private _dx As Linear = Linear.Create()
    Private _dy As Linear = Linear.Create()

#End Region

#Region "Konstruktoren"

    ''' <summary>
    ''' Default opening of 20 cm by 20 cm, shifted 40 cm in x and 60 cm in y. GetXMLValues writes
    ''' these as dx=dy=200 and xs=400, ys=600 millimetres.
    ''' </summary>
    Public Sub New()
        _dx.Value(Linear.cm) = 20
        _dy.Value(Linear.cm) = 20
        _xs.Value(Linear.cm) = 40
        _ys.Value(Linear.cm) = 60
    End Sub

    ''' <summary>
    ''' Arguments come size first, then shift, while the fields list shift first. Swapping them at a
    ''' call site exchanges position and size without any error.
    ''' </summary>
    Public Sub New(ByVal DX As Linear,
                   ByVal DY As Linear,
                   ByVal ShiftX As Linear,
                   ByVal ShiftY As Linear)
        _dx = DX
        _dy = DY
        _xs = ShiftX
        _ys = ShiftY
    End Sub

#End Region

#Region "Öffentliche Eigenschaften"

    ''' <summary>
    ''' xs-Koordinate
    ''' </summary>
    ''' <param name="unit">Einheit für die Länge</param>
    ''' <value>[m]</value>
    ''' <returns>[m]</returns>
    Default Public Property xs(ByVal unit As MeasurementUnit(Of Linear)) As Double
        Get
            ' The property is marked Default, so opening(Linear.mm) reads this shift.
            Return _xs.Value(unit)

        End Get
        Set(ByVal value As Double)
            ' The comparison happens in the requested unit, so assigning the current value again
            ' raises no event. A real change raises PropertyChanged with a name such as
            ' Opening.xs.
            If _xs.Value(unit) <> value Then
                _xs.Value(unit) = value
                OnPropertyChanged("xs")

            End If
        End Set

    End Property

    ''' <summary>
    ''' ys-Koordinate
    ''' </summary>
    ''' <param name="unit">Einheit für die Länge</param>
    ''' <value>[m]</value>
    ''' <returns>[m]</returns>
    Public Property ys(ByVal unit As MeasurementUnit(Of Linear)) As Double
        Get
            Return _ys.Value(unit)

        End Get
        Set(ByVal value As Double)
            If _ys.Value(unit) <> value Then
                _ys.Value(unit) = value
                OnPropertyChanged("ys")

            End If
        End Set

    End Property

    ''' <summary>
    ''' Breite dx
    ''' </summary>
    ''' <param name="unit">Einheit für die Länge</param>
    ''' <value>[m]</value>
    ''' <returns>[m]</returns>
    Public Property dx(ByVal unit As MeasurementUnit(Of Linear)) As Double
        Get
            Return _dx.Value(unit)

        End Get
        Set(ByVal value As Double)
            If _dx.Value(unit) <> value Then
                _dx.Value(unit) = value
                OnPropertyChanged("dx")

            End If
        End Set

    End Property

    ''' <summary>
    ''' Höhe dy
    ''' </summary>
    ''' <param name="unit">Einheit für die Länge</param>
    ''' <value>[m]</value>
    ''' <returns>[m]</returns>
    Public Property dy(ByVal unit As MeasurementUnit(Of Linear)) As Double
        Get
            Return _dy.Value(unit)

        End Get
        Set(ByVal value As Double)
            If _dy.Value(unit) <> value Then
                _dy.Value(unit) = value
                OnPropertyChanged("dy")

            End If
        End Set

    End Property

#End Region

#Region "Data handling"

    ''' <summary>
    ''' Get the Opening values as xml string.
    ''' </summary>
    ''' <returns>Opening values</returns>
    Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues
        ' Values are passed to XML.ValueString as millimetres in the fixed order xs, ys, dx, dy. A
        ' 40 cm shift is written as 400 for xs.
        Dim s As String = String.Empty
        s = s & "<Opening>"
        s = s & XML.ValueString("xs", _xs.Value(Linear.mm).ToString)
        s = s & XML.ValueString("ys", _ys.Value(Linear.mm).ToString)
        s = s & XML.ValueString("dx", _dx.Value(Linear.mm).ToString)
        s = s & XML.ValueString("dy", _dy.Value(Linear.mm).ToString)
        s = s & "</Opening>"
        Return s

    End Function

    ''' <summary>
    ''' Set the Opening values from the xmlNode.
    ''' </summary>
    ''' <param name="xmlNode">Opening values</param>
    Public Sub SetXMLValues(xmlNode As XmlNode) Implements IDataXMLValues.SetXMLValues
        ' A Nothing node leaves all four values as they were.
        If Not xmlNode Is Nothing Then
            ' Each child element's value attribute is read as millimetres, with 0 as fallback, so
            ' a missing element gives a zero length. Fields are set directly rather than through
            ' the setters, so loading raises no PropertyChanged.
            _xs.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("xs"), "value", 0)
            _ys.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("ys"), "value", 0)
            _dx.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("dx"), "value", 0)
            _dy.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("dy"), "value", 0)
        End If

    End Sub

#End Region

#Region "PropertyChangedEvent"

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub OnPropertyChanged(ByVal info As String)
        ' The event name joins the runtime type name and the property, e.g. Opening.dx.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType.Name, info)))
    End Sub

    ''' <summary>
    ''' Re-raises an event with its original sender and arguments unchanged.
    ''' </summary>
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub

#End Region

End Class
