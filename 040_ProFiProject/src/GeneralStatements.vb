' Holds the general design inputs (design code, concrete, fire protection and cutting type) and
' raises PropertyChanged only when a value actually changes. GetXMLValues writes them as one
' Parameter element, and SetXMLValues reads the same layout back, filling in defaults for missing
' entries. Loading writes the fields directly, so no change events fire during a load.
Option Explicit On
Option Strict On

#Region " Imports "

Imports System.ComponentModel
Imports System.Xml
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Services
Imports SellaVia.XML

#End Region

''' <summary>Represents a GeneralStatements class which contains the Calculate Design Code, Concrete, Fireprotection.</summary>
<Serializable, TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
Public Class GeneralStatements : Implements SellaVia.Data.IDataXMLValues, SellaVia.Common.IModel

#Region " Public Constants "

#End Region

#Region " Private Fields "

    Private _DesignCode As String = String.Empty
    Private _Concrete As Concrete = Nothing
    Private _FireProtection As FireProtectionType = FireProtectionType.None
    Private _CuttingType As CuttingType = CuttingType.II_MeterElements_Module

#End Region

#Region " Events "

    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements IModel.PropertyChanged

#End Region

#Region " Properties "

    ''' <summary> 
    ''' Gets Calculation Design Code (DesignCode). 
    ''' </summary>
    ''' <value>The design Code.</value>
    Public Property DesignCode() As String
        Get
            Return _DesignCode
        End Get
        Set(value As String)
            ' BeforeDesignCodeChanging is raised while the old code is still in place, so
            ' listeners can capture state tied to it before DesignCode is raised with the new
            ' value.
            If _DesignCode <> value Then
                OnPropertyChanged("BeforeDesignCodeChanging")
                _DesignCode = value
                OnPropertyChanged("DesignCode")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Concrete.
    ''' </summary>
    ''' <value>
    ''' The Concrete.
    ''' </value>
    Public Property Concrete() As Concrete
        Get
            Return _Concrete
        End Get
        Set(value As Concrete)
            ' With no current concrete, any assignment raises, even an assignment of Nothing.
            ' Otherwise ValueEquals decides: Nothing counts as a change. A material with the same
            ' name and a modulus within 0.001 keeps the old instance and raises nothing.
            If _Concrete Is Nothing Then
                _Concrete = value
                Call OnPropertyChanged("Concrete")
            Else
                If Not _Concrete.ValueEquals(value) Then
                    _Concrete = value
                    Call OnPropertyChanged("Concrete")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the FireProtection.
    ''' </summary>
    ''' <value>
    ''' The FireProtection.
    ''' </value>
    Public Property FireProtection() As FireProtectionType
        Get
            Return _FireProtection
        End Get
        Set(value As FireProtectionType)
            If _FireProtection <> value Then
                _FireProtection = value
                Call OnPropertyChanged("FireProtection")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the CuttingType.
    ''' </summary>
    ''' <value>
    ''' The CuttingType.
    ''' </value>
    Public Property CuttingType() As CuttingType
        Get
            Return _CuttingType
        End Get
        Set(value As CuttingType)
            If _CuttingType <> value Then
                _CuttingType = value
                Call OnPropertyChanged("CuttingType")
            End If
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>Gets the XML string of GeneralStatements</summary>
    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
        ' The concrete is written inline with its name and modulus. Without one, an empty name and
        ' a modulus of 0 are written, so the loader always finds a Concrete element.
        Dim xmlString As String = String.Empty
        xmlString &= "<Parameter>"
        xmlString &= ValueString("DesignCode", _DesignCode)
        If _Concrete IsNot Nothing Then
            xmlString &= String.Format("<Concrete value=""{0}"" EModul=""{1}""/>", _Concrete.Name, _Concrete.EModul.ToString())
        Else
            xmlString &= "<Concrete value="""" EModul=""0""/>"
        End If
        xmlString &= ValueString("FireProtection", _FireProtection.ToString())
        xmlString &= ValueString("CuttingType", _CuttingType.ToString())
        xmlString &= "</Parameter>"
        Return xmlString
    End Function

    ''' <summary>Sets the XML string of GeneralStatements</summary>
    Public Sub SetXMLValues(xmlNode As XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues

        ' Expects a node whose child is the Parameter element, as MapService builds by wrapping
        ' GetXMLValues output in a Node root. A missing Parameter child makes node Nothing, and
        ' the next line throws.
        If xmlNode Is Nothing Then Return

        Dim node As XmlNode = xmlNode.SelectSingleNode("Parameter")

        _DesignCode = GetAttributes(Of String)(node.SelectSingleNode("DesignCode"), "value", "DIN 1045-1 (2006)")

        ' Concrete is always recreated, so after loading it is never Nothing; a missing element
        ' gives an empty name and a modulus of 0.
        _Concrete = New Concrete(GetAttributes(Of String)(node.SelectSingleNode("Concrete"), "value", ""),
                              GetAttributes(Of Double)(node.SelectSingleNode("Concrete"), "EModul", 0))

        _FireProtection = ParseEnum(Of FireProtectionType)(node, "FireProtection", "value", FireProtectionType.None)

        ' The load fallback is I_MeterElements, which differs from the field initializer's
        ' II_MeterElements_Module.
        _CuttingType = ParseEnum(Of CuttingType)(node, "CuttingType", "value", CuttingType.I_MeterElements)

    End Sub

    ''' <summary>Raises the PropertyChanged event.</summary>
    ''' <param name="info">The name of the property that changed.</param>
    Protected Sub OnPropertyChanged(info As String)

        ' Event names are prefixed with the runtime type's short name, so DesignCode changes
        ' arrive as "GeneralStatements.DesignCode", and a subclass would use its own name.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, info)))
    End Sub

#End Region

End Class
