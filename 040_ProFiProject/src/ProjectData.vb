' Holds project header data on top of the base structure project: three project lines in BP, plus
' editor, company, street, postal code and city, phone and website. It writes this data to a
' Project XML element and reads it back. Each property setter stores its field and then raises
' PropertyChanged with the property name. Loading calls Clear first, so children that are absent
' come back empty. GetXML and SetXMLValues use the same element names, so a saved project can be
' read back only while the two stay in step.
Imports System.ComponentModel
Imports System.Text
Imports SellaVia
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports ProFi.Contracts

Public Class ProjectData
    Inherits SellaVia.Data.StructureProject
    Implements INotifyPropertyChanged

#Region "Member"
    ''' <summary>
    ''' Raised by every header property setter and during Clear, with the changed property's name.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Private m_editor As String = String.Empty
    Private m_company As String = String.Empty
    Private m_street As String = String.Empty
    Private m_postalCodeAndCity As String = String.Empty
    Private m_phone As String = String.Empty
    Private m_website As String = String.Empty

#End Region

#Region "Properties"
    ''' <summary>
    ''' The setter raises PropertyChanged even when the new value equals the old one.
    ''' </summary>
    Public Property Editor As String
        Get
            Return m_editor
        End Get
        Set(ByVal value As String)
            m_editor = value
            Me.FirePropertyChanged("Editor")
        End Set
    End Property
    Public Property Company As String
        Get
            Return m_company
        End Get
        Set(ByVal value As String)
            m_company = value
            Me.FirePropertyChanged("Company")
        End Set
    End Property
    Public Property Street As String
        Get
            Return m_street
        End Get
        Set(ByVal value As String)
            m_street = value
            Me.FirePropertyChanged("Street")
        End Set
    End Property

    Public Property PostalCodeAndCity As String
        Get
            Return m_postalCodeAndCity
        End Get
        Set(ByVal value As String)
            m_postalCodeAndCity = value
            Me.FirePropertyChanged("PostalCodeAndCity")
        End Set
    End Property
    Public Property Phone As String
        Get
            Return m_phone
        End Get
        Set(ByVal value As String)
            m_phone = value
            Me.FirePropertyChanged("Phone")
        End Set
    End Property
    Public Property Website As String
        Get
            Return m_website
        End Get
        Set(ByVal value As String)
            m_website = value
            Me.FirePropertyChanged("Website")
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' The base data is cleared first, then the three BP entries (indexes 0 to 2). Then each header
    ''' property is cleared through its setter, so listeners receive six PropertyChanged
    ''' notifications.
    ''' </summary>
    Public Overrides Sub Clear()
        MyBase.Clear()
        For i As Byte = 0 To 2
            Me.BP(i) = String.Empty
        Next
        Editor = String.Empty
        Company = String.Empty
        Street = String.Empty
        PostalCodeAndCity = String.Empty
        Phone = String.Empty
        Website = String.Empty
    End Sub
    ''' <summary>
    ''' The output has a fixed order: Project_0, Project_1, Project_2, then the six header elements.
    ''' Each value is written with XML.ValueString.
    ''' </summary>
    Public Overrides Function GetXML() As String
        Dim builder As New StringBuilder
        builder.Append("<Project>")
        For i As Byte = 0 To 2
            builder.Append(XML.ValueString("Project_" & i.ToString(), Me.BP(i).ToString()))
        Next
        builder.Append(XML.ValueString("Editor", Me.m_editor))
        builder.Append(XML.ValueString("Company", Me.m_company))
        builder.Append(XML.ValueString("Street", Me.m_street))
        builder.Append(XML.ValueString("PostalCodeAndCity", Me.m_postalCodeAndCity))
        builder.Append(XML.ValueString("Phone", Me.m_phone))
        builder.Append(XML.ValueString("Website", Me.m_website))
        builder.Append("</Project>")

        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Clear runs first so that stale values never remain. A Nothing node therefore leaves the
    ''' project empty. Each value is read from the "value" attribute, with String.Empty as the
    ''' fallback. Fields are assigned directly, so the loaded values raise no PropertyChanged; only
    ''' the clearing step does.
    ''' </summary>
    Public Overrides Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode)
        Clear()
        If xmlNode Is Nothing Then Return

        For i As Byte = 0 To 2
            Me.BP(i) = XML.GetAttributes(Of String)(xmlNode.SelectSingleNode("Project_" & i.ToString()), "value", String.Empty)
        Next
        Me.m_editor = XML.GetAttributes(Of String)(xmlNode.SelectSingleNode("Editor"), "value", String.Empty)
        Me.m_company = XML.GetAttributes(Of String)(xmlNode.SelectSingleNode("Company"), "value", String.Empty)
        Me.m_street = XML.GetAttributes(Of String)(xmlNode.SelectSingleNode("Street"), "value", String.Empty)
        Me.m_postalCodeAndCity = XML.GetAttributes(Of String)(xmlNode.SelectSingleNode("PostalCodeAndCity"), "value", String.Empty)
        Me.m_phone = XML.GetAttributes(Of String)(xmlNode.SelectSingleNode("Phone"), "value", String.Empty)
        Me.m_website = XML.GetAttributes(Of String)(xmlNode.SelectSingleNode("Website"), "value", String.Empty)
    End Sub
#End Region

    ''' <summary>
    ''' Protected so that derived classes can raise change notifications for their own properties.
    ''' </summary>
    Protected Sub FirePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
