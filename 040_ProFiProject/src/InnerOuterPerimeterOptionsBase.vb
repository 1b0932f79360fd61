' Generic base that holds one inner and one outer perimeter option, each an enum chosen by the
' subclass. It also holds per-class fallback values and the lists of allowed values, all filled in
' by subclass constructors. Values move out and back in through a dictionary keyed by
' CalcOptionBase's name, or through the XML elements InnerOptions and OuterOptions. The
' non-generic IPerimeterOption members expose the same state as integers and untyped lists. Their
' writes go through the typed properties, so change notifications still fire.
Imports SellaVia
Imports ProFi.Contracts

<Serializable()> Public Class InnerOuterPerimeterOptionsBase(Of InnerPerimeterOptions As Structure, OuterPerimeterOptions As Structure)
    Inherits CalcOptionBase
    Implements IPerimeterOption


#Region "Member"

    ''' <summary>
    ''' These are the current selections. Without a subclass constructor, they hold the enum's zero
    ''' member.
    ''' </summary>
    Protected m_innerOptions As InnerPerimeterOptions
    Protected m_outerOptions As OuterPerimeterOptions

    Protected m_innerOptionsDefaultValue As InnerPerimeterOptions
    Protected m_outerOptionsDefaultValue As OuterPerimeterOptions

    ''' <summary>
    ''' The allowed values are set by subclass constructors and stay unset when a subclass declares
    ''' none.
    ''' </summary>
    Protected m_allowInnerPerimeterOptions As List(Of InnerPerimeterOptions)
    Protected m_allowOuterPerimeterOptions As List(Of OuterPerimeterOptions)

#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns the instance's own list, not a copy, so changes made by callers show up here.
    ''' </summary>
    Public ReadOnly Property AllowInnerPerimeterOptions As IList(Of InnerPerimeterOptions)
        Get
            Return m_allowInnerPerimeterOptions
        End Get
    End Property

    Public ReadOnly Property AllowOuterPerimeterOptions As IList(Of OuterPerimeterOptions)
        Get
            Return m_allowOuterPerimeterOptions
        End Get
    End Property

    Public Property InnerOptions As InnerPerimeterOptions
        Get
            Return m_innerOptions
        End Get
        Set(ByVal Value As InnerPerimeterOptions)
            ' Compares before assigning, so "<ClassName>.InnerOptions" is raised only on a real
            ' change.
            If Not m_innerOptions.Equals(Value) Then
                m_innerOptions = Value
                OnPropertyChanged("InnerOptions")
            End If
        End Set
    End Property

    Public Property OuterOptions As OuterPerimeterOptions
        Get
            Return m_outerOptions
        End Get
        Set(ByVal Value As OuterPerimeterOptions)
            If Not m_outerOptions.Equals(Value) Then
                m_outerOptions = Value
                OnPropertyChanged("OuterOptions")
            End If
        End Set
    End Property

#End Region

#Region "New"

    Public Sub New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Keys use CalcOptionBase's full type name rather than the concrete class, so every subclass
    ''' writes the same two keys. An existing key is removed first, so Add never meets a duplicate.
    ''' </summary>
    Public Overrides Sub getValues(ByRef dictionary As System.Collections.IDictionary)
        If (dictionary.Contains(GetType(CalcOptionBase).ToString & ".InnerOptions")) Then
            dictionary.Remove(GetType(CalcOptionBase).ToString & ".InnerOptions")
        End If
        If (dictionary.Contains(GetType(CalcOptionBase).ToString & ".OuterOptions")) Then
            dictionary.Remove(GetType(CalcOptionBase).ToString & ".OuterOptions")
        End If
        ' The values are stored as the enum itself, not as an integer or a name.
        dictionary.Add(GetType(CalcOptionBase).ToString & ".InnerOptions", m_innerOptions)
        dictionary.Add(GetType(CalcOptionBase).ToString & ".OuterOptions", m_outerOptions)

    End Sub

    Public Overrides Function GetXMLValues() As String
        Dim strXML As String = String.Empty
        ' Enum members are passed by name, for example "InputLoadIncreaseFactor".
        strXML &= XML.ValueString("InnerOptions", m_innerOptions.ToString)
        strXML &= XML.ValueString("OuterOptions", m_outerOptions.ToString)
        Return strXML
    End Function

    Public Overrides Sub setValues(ByVal dictionary As System.Collections.IDictionary)
        If (dictionary.Contains(GetType(CalcOptionBase).ToString & ".InnerOptions")) Then
            ' Going through the property raises PropertyChanged only when the value differs. A
            ' missing key keeps the current value.
            InnerOptions = CType(dictionary.Item(GetType(CalcOptionBase).ToString & ".InnerOptions"), InnerPerimeterOptions)
        End If
        If (dictionary.Contains(GetType(CalcOptionBase).ToString & ".OuterOptions")) Then
            OuterOptions = CType(dictionary.Item(GetType(CalcOptionBase).ToString & ".OuterOptions"), OuterPerimeterOptions)
        End If
    End Sub

    Public Overrides Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode)
        ' A null node leaves both options as they are.
        If xmlNode Is Nothing Then Return
        ' Writes the fields directly, so no change notification is raised here. The subclass
        ' fallback value is passed along for parsing.
        m_innerOptions = XML.ParseEnum(Of InnerPerimeterOptions)(xmlNode.SelectSingleNode("InnerOptions"), "value", m_innerOptionsDefaultValue)
        m_outerOptions = XML.ParseEnum(Of OuterPerimeterOptions)(xmlNode.SelectSingleNode("OuterOptions"), "value", m_outerOptionsDefaultValue)
    End Sub


#Region "IPerimeterOption"

    ''' <summary>
    ''' The interface sees the same list objects as the typed Allow properties.
    ''' </summary>
    Private ReadOnly Property AllowInnerPerimeterOptions1 As System.Collections.IList Implements IPerimeterOption.AllowInnerPerimeterOptions
        Get
            Return m_allowInnerPerimeterOptions
        End Get
    End Property

    Private ReadOnly Property AllowOuterPerimeterOptions1 As System.Collections.IList Implements IPerimeterOption.AllowOuterPerimeterOptions
        Get
            Return m_allowOuterPerimeterOptions
        End Get
    End Property

    Private Property InnerOptions1 As Integer Implements IPerimeterOption.InnerOptions
        Get
            ' Boxing and then CInt yields the member's number. For example, HDBApproval in
            ' HbdDAU_CalcOption gives 1.
            Return CInt(CObj(m_innerOptions))
        End Get
        Set(ByVal Value As Integer)
            ' The number becomes the enum member with that value; for example, 1 becomes
            ' HDBApproval in HbdDAU_CalcOption. It is not checked against
            ' AllowInnerPerimeterOptions.
            InnerOptions = CType(CObj(Value), InnerPerimeterOptions)
        End Set
    End Property

    Private Property OuterOptions1 As Integer Implements IPerimeterOption.OuterOptions
        Get
            Return CInt(CObj(m_outerOptions))
        End Get
        Set(ByVal Value As Integer)
            ' The same mapping applies to the outer enum, and the write goes through OuterOptions
            ' so PropertyChanged fires on a real change.
            OuterOptions = CType(CObj(Value), OuterPerimeterOptions)
        End Set
    End Property

#End Region

#End Region


End Class
