' Holds one anchor's dimensions, spacing and type, filled either from constructor arguments or
' from XML. The five-argument constructor stores its inputs and derives hk from da with a lookup
' table, and the four-argument one supplies dk as three times da. GetXMLValues and SetXMLValues
' round-trip Distance, da, dk and ha as child elements, but neither hk nor Type.
Imports SellaVia.Common
Imports ProFi.Contracts


<Serializable()> Public Class Anchor
    Implements IAnchor

#Region "Members"

    Private _da As Integer = 0
    Private _dk As Integer = 0
    Private _ha As Integer = 0
    Private _Distance As Double = 0
    Private _hk As Integer = 0
    ''' <summary>
    ''' Set only by the constructors; there is no setter, and SetXMLValues does not touch it.
    ''' </summary>
    Private _type As EnumDictionary.HDBArt

#End Region ' Members

#Region "Properties"

    Public ReadOnly Property Type() As ProFi.Contracts.EnumDictionary.HDBArt Implements IAnchor.Type
        Get
            Return _type
        End Get
    End Property

    Public Property da() As Integer Implements IAnchor.Da
        Get
            Return _da
        End Get
        Set(ByVal value As Integer)
            _da = value
        End Set
    End Property

    Public Property dk() As Integer Implements IAnchor.Dk
        Get
            Return _dk
        End Get
        Set(ByVal value As Integer)
            _dk = value
        End Set
    End Property

    Public Property hk() As Integer Implements IAnchor.Hk
        Get
            Return _hk
        End Get
        Set(ByVal value As Integer)
            _hk = value
        End Set
    End Property

    Public Property ha() As Integer Implements IAnchor.Ha
        Get
            Return _ha
        End Get
        Set(ByVal value As Integer)
            _ha = value
        End Set
    End Property

    Public Property Distance() As Double Implements IAnchor.Distance
        Get
            Return _Distance
        End Get
        Set(ByVal value As Double)
            _Distance = value
        End Set
    End Property

#End Region ' Properties

#Region "Constructor"

    ''' <summary>
    ''' Leaves every field at its initializer, so hk is 0 and Type is the enum's zero value until
    ''' the properties or SetXMLValues fill them; only code in this assembly can call it.
    ''' </summary>
    Friend Sub New()

    End Sub

    Public Sub New(ByVal da As Integer, ByVal ha As Integer, ByVal distance As Double, ByVal type As EnumDictionary.HDBArt)
        ' dk is derived as three times da, e.g. da 10 gives dk 30, and then the full constructor
        ' applies the hk table.
        Me.New(da, 3 * da, ha, distance, type)
    End Sub

    Public Sub New(ByVal da As Integer, ByVal dk As Integer, ByVal ha As Integer, ByVal distance As Double, ByVal type As EnumDictionary.HDBArt)

        _da = da
        _dk = dk
        _ha = ha
        _Distance = distance
        _type = type
        ' hk is looked up from da: da 16 gives 7 and da 24 or 25 gives 12, while any da not
        ' listed, such as 11, leaves hk at 0.
        Select Case da
            Case 10 : _hk = 5
            Case 12 : _hk = 6
            Case 14 : _hk = 7
            Case 16 : _hk = 7
            Case 18 : _hk = 9
            Case 20 : _hk = 9
            Case 24, 25 : _hk = 12
        End Select

    End Sub

#End Region ' Constructor

#Region "Public Methods"

    Public Function GetXMLValues() As String Implements IAnchor.GetXMLValues
        Dim xml As String = String.Empty
        ' Elements are appended in the order Distance, Diameter, HeadDiameter, Height;
        ' SetXMLValues reads the same element names back.
        xml += SellaVia.XML.ValueString("Distance", _Distance.ToString())
        xml += SellaVia.XML.ValueString("Diameter", _da.ToString())
        xml += SellaVia.XML.ValueString("HeadDiameter", _dk.ToString())
        xml += SellaVia.XML.ValueString("Height", _ha.ToString())
        Return xml
    End Function

    Public Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements IAnchor.SetXMLValues
        ' A Nothing node leaves all four values as they were; otherwise each child is found by
        ' name, and the last argument gives GetAttributes a default typed to match the field.
        If Not xmlNode Is Nothing Then
            _Distance = SellaVia.XML.GetAttributes(xmlNode.SelectSingleNode("Distance"), "value", 0.0R)
            _da = SellaVia.XML.GetAttributes(xmlNode.SelectSingleNode("Diameter"), "value", 0)
            _dk = SellaVia.XML.GetAttributes(xmlNode.SelectSingleNode("HeadDiameter"), "value", 0)
            _ha = SellaVia.XML.GetAttributes(xmlNode.SelectSingleNode("Height"), "value", 0)
        End If
    End Sub

#End Region ' Public Methods

End Class
