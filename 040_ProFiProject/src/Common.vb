' Holds the general settings of a ProFi project (count, comment, design code, geometry case,
' support type, shear reinforcement input mode and product) and reports each change through
' PropertyChanged. Every setter writes only when the value differs and then calls
' OnPropertyChanged. That method clears the name from the inherited missing-property list and
' raises the event with the class name as prefix. GetXMLValues and SetXMLValues write and read the
' same fields; the reader assigns fields directly, so no events fire while loading.
' FillComponentList goes through the UnitCase setter, so a reset it makes is reported like any
' other change.
Imports SellaVia
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Contracts.HDBS

<Serializable()> _
Public Class Common
    Inherits AMissingPropertyBase
    Implements ProFi.Contracts.IBaseCommon, ProFi.Contracts.ICommon, ProFi.Contracts.HDBS.ICommon

    Public Sub New()

    End Sub

#Region "Interface IBaseCommon"
    ''' <summary>
    ''' Marked NonSerialized so that subscribed handlers are not written out along with the object
    ''' when it is serialized.
    ''' </summary>
    <NonSerialized()>
    Public Event PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Implements ProFi.Contracts.IBaseCommon.PropertyChanged

    ''' <summary>
    ''' Starts at 1; like the other backing fields it is written directly by SetXMLValues, bypassing
    ''' the setter and its notification.
    ''' </summary>
    Private _Count As Integer = 1
    Public Property Count As System.Int32 Implements Contracts.IBaseCommon.Count
        Get
            Return _Count
        End Get
        Set(value As System.Int32)
            If _Count <> value Then
                _Count = value
                OnPropertyChanged("Count")
            End If
        End Set
    End Property

    Private _Comment As String = String.Empty
    Public Property Comment As String Implements Contracts.IBaseCommon.Comment
        Get
            Return _Comment
        End Get
        Set(value As String)
            If _Comment <> value Then
                _Comment = value
                OnPropertyChanged("Comment")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The initial value is read from the Calculation/DesignCode setting once per instance at
    ''' construction, with ETAD passed as the fallback value.
    ''' </summary>
    Private _DesignCode As String = SellaVia.Setting.GetValue(Of String)("Calculation", "DesignCode", "ETAD")
    Public Property DesignCode As String Implements Contracts.IBaseCommon.DesignCode
        Get
            Return _DesignCode
        End Get
        Set(value As String)
            If _DesignCode <> value Then
                ' Raised while the old code is still stored, so handlers can read the value being
                ' replaced before the DesignCode notification follows.
                OnPropertyChanged("BeforeDesignCodeChanging")
                _DesignCode = value
                OnPropertyChanged("DesignCode")
            End If
        End Set
    End Property

    Private _Case As Integer = 1
    ''' <summary>
    ''' Geometry
    ''' </summary>
    Public Property UnitCase As System.Int32 Implements Contracts.IBaseCommon.UnitCase
        Get
            Return _Case
        End Get
        Set(value As System.Int32)
            If _Case <> value Then
                ' Three notifications bracket the change in this order: the Before one sees the
                ' old case, while UnitCase and AfterUnitCaseChanging see the new one.
                OnPropertyChanged("BeforeUnitCaseChanging")
                _Case = value
                OnPropertyChanged("UnitCase")
                OnPropertyChanged("AfterUnitCaseChanging")
            End If
        End Set
    End Property

#End Region

    Private m_supportType As ESupportType

    ''' <summary>
    ''' Doch oder flex oder beides
    ''' </summary>
    Public Property SupportType As ESupportType Implements ProFi.Contracts.HDBS.ICommon.SupportType
        Get
            Return m_supportType
        End Get
        Set(value As ESupportType)
            If m_supportType <> value Then
                m_supportType = value
                OnPropertyChanged("SupportType")
            End If
        End Set
    End Property


    ''' <summary>
    ''' shear
    ''' </summary>
    Public Property ShearReinforcementInputType() As EShearReinforcementInputType Implements ProFi.Contracts.HDBS.ICommon.ShearReinforcementInputType
        <DebuggerStepThrough()>
        Get
            Return m_shearReinforcementInputType
        End Get
        Set(value As EShearReinforcementInputType)
            If m_shearReinforcementInputType <> value Then
                m_shearReinforcementInputType = value
                OnPropertyChanged("ShearReinforcementInputType")
            End If
        End Set
    End Property

#Region "Locals"
    Private m_shearReinforcementInputType As EShearReinforcementInputType
    Private m_Product As EProduct = EProduct.ProFi
#End Region

#Region "Interface IProFiCommon"
    ''' <summary>
    ''' ProFi or FusionPlate
    ''' </summary>
    Public Property Product As ProFi.Contracts.EProduct Implements ProFi.Contracts.ICommon.Product
        Get
            Return m_Product
        End Get
        Set(ByVal value As ProFi.Contracts.EProduct)
            If m_Product <> value Then
                m_Product = value
                OnPropertyChanged("Product")
            End If
        End Set
    End Property

    Public Function GetXMLValues() As String Implements Contracts.IBaseCommon.GetXMLValues

        ' Concatenates one element per field through SellaVia.XML.ValueString, with enums written
        ' by name via ToString; the names here must match the ones SetXMLValues looks up.
        Dim val As String = String.Empty
        val &= SellaVia.XML.ValueString("Comment", _Comment)
        val &= SellaVia.XML.ValueString("DesignCode", _DesignCode)
        val &= SellaVia.XML.ValueString("Count", _Count.ToString)
        val &= SellaVia.XML.ValueString("UnitCase", _Case.ToString)
        val &= SellaVia.XML.ValueString("Product", m_Product.ToString)
        val &= SellaVia.XML.ValueString("SupportType", m_supportType.ToString)
        val &= SellaVia.XML.ValueString("ShearReinforcementInputType", m_shearReinforcementInputType.ToString)
        Return val
    End Function

    Public Sub SetXMLValues(xmlNode As System.Xml.XmlNode) Implements Contracts.IBaseCommon.SetXMLValues
        If xmlNode IsNot Nothing Then
            Dim success As Boolean = False
            ' Each read passes the current field as the fallback, so an attribute missing from the
            ' node leaves that value as it was.
            _Comment = Me.GetXMLAttribut(Of String)(xmlNode, "Comment", _Comment, success)
            _DesignCode = Me.GetXMLAttribut(Of String)(xmlNode, "DesignCode", _DesignCode, success)
            _Count = Me.GetXMLAttribut(Of Integer)(xmlNode, "Count", _Count, success)
            _Case = Me.GetXMLAttribut(Of Integer)(xmlNode, "UnitCase", _Case, success)
            ' Product is not read from the node; loading always sets it to ProFi, whatever
            ' GetXMLValues wrote.
            m_Product = EProduct.ProFi

            ' These two enums are read from the value attribute of child elements rather than
            ' through GetXMLAttribut, and fall back to EndSupport and Calculation instead of the
            ' current values.
            m_supportType = SellaVia.XML.ParseEnum(Of ESupportType)(xmlNode.SelectSingleNode("SupportType"), "value", ESupportType.EndSupport)
            m_shearReinforcementInputType = SellaVia.XML.ParseEnum(Of EShearReinforcementInputType)(xmlNode.SelectSingleNode("ShearReinforcementInputType"), "value", EShearReinforcementInputType.Calculation)

        End If
    End Sub

    ''' <summary>
    ''' Compares the values with a given Common.
    ''' </summary>
    Public Function Equals(ByVal common As ProFi.Contracts.ICommon) As Boolean Implements ProFi.Contracts.ICommon.Equals
        ' With Nothing the function falls through and returns the Boolean default False. Product
        ' is not part of the comparison, and the last two fields are read after casting the
        ' argument to this concrete class.
        If common IsNot Nothing Then
            Return (Count = common.Count AndAlso Comment = common.Comment AndAlso DesignCode = common.DesignCode AndAlso UnitCase = common.UnitCase AndAlso SupportType = CType(common, ProFi.Project.Common).SupportType AndAlso ShearReinforcementInputType = CType(common, ProFi.Project.Common).ShearReinforcementInputType)
        End If
    End Function

    Protected Sub OnPropertyChanged(info As String)
        ' Every raised name passes through here, so the Before and After pseudo-names are also
        ' removed if they are listed.
        If m_missingProperties.Contains(info) Then
            m_missingProperties.Remove(info)
        End If

        ' Copies the delegate to a local before the null check, so a handler removed between the
        ' check and the call cannot leave a null to invoke.
        Dim propertyChangedHandler As System.ComponentModel.PropertyChangedEventHandler = PropertyChangedEvent
        If propertyChangedHandler IsNot Nothing Then
            ' Listeners receive a qualified name such as Common.UnitCase, not the bare property
            ' name.
            propertyChangedHandler.Invoke(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, info)))
        End If
    End Sub

    ''' <summary>
    ''' Relays an event from another object unchanged, keeping its sender and name, and does not
    ''' touch the missing-property list.
    ''' </summary>
    Protected Sub OnPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        Dim propertyChangedHandler As System.ComponentModel.PropertyChangedEventHandler = PropertyChangedEvent
        If propertyChangedHandler IsNot Nothing Then
            propertyChangedHandler.Invoke(sender, e)
        End If
    End Sub

    Public Sub FillComponentList(designCode As String, geometryCase As Integer)
        ' Falls back to geometry case 1 when the case is not offered for the code. Case 10 is kept
        ' for the four SIA 262 spellings and for any code containing ETA. Case 101 is kept only
        ' for SIA 262, SIA 262:2013 and codes containing EC2D or ETA. For example, SIA 262 03
        ' keeps case 10 but resets case 101 to 1.
        If (geometryCase = 10 AndAlso (designCode <> "SIA 262" And designCode <> "SIA 262 03" And designCode <> "SIA 262:2013" And designCode <> "SIA 262:2013 03" And Not designCode.Contains("ETA"))) Or
            (geometryCase = 101 AndAlso designCode <> "SIA 262" AndAlso designCode <> "SIA 262:2013" AndAlso Not designCode.Contains("EC2D") AndAlso Not designCode.Contains("ETA") AndAlso Not designCode.Contains("ETANOR") AndAlso Not designCode.Contains("ETAA") AndAlso Not designCode.Contains("ETASWE") AndAlso Not designCode.Contains("ETAD")) Then
            ' Goes through the property, so listeners receive the three UnitCase notifications.
            UnitCase = 1
        End If
    End Sub

#End Region

End Class
