Imports System.ComponentModel
Imports FentaVan.Extensions
Imports SellaVia.XML
Imports ProFi.Contracts
Imports System.Xml

''' <summary>
''' SWE Beiwerte für Bemessung
''' </summary>
<Serializable()>
<HDBMaterialOption(0, "All", "SWE")>
Public Class SWEMaterialOptions
    Inherits MaterialOptionBase

#Region "Fields"

    ''' <summary>
    ''' Safety class 3 is the default, and the same value is the fallback when loading XML.
    ''' </summary>
    Private _safetyClass As Integer = 3
#End Region 'Fields

#Region "Properties"

    ''' <summary>
    ''' Property Changed Args
    ''' </summary>
    Private Shared ReadOnly m_safetyClassArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of SWEMaterialOptions)(Function(o) o.SafetyClass)

    Public Property SafetyClass() As Integer
        Get
            Return _safetyClass
        End Get
        Set(value As Integer)
            ' An unchanged value raises no PropertyChanged.
            If _safetyClass = value Then Exit Property
            _safetyClass = value
            firePropertyChangedEvent(m_safetyClassArgs)
        End Set
    End Property



#End Region 'Properties

#Region "Methods"

    ''' <summary>
    ''' Hole alle Werte für XML daten
    ''' </summary>
    Public Overrides Function GetXMLValues() As String
        Dim sResult As String = String.Empty

        sResult += ValueString("SafetyClass", _safetyClass.ToString)

        Return sResult
    End Function

    ''' <summary>
    ''' Setzen der XML Daten
    ''' </summary>
    Public Overrides Sub SetXMLValues(xmlNode As XmlNode)
        If Not IsNothing(xmlNode) Then
            ' Writes the field directly, so loading raises no PropertyChanged. A missing
            ' SafetyClass element or attribute gives 3.
            _safetyClass = SellaVia.XML.GetAttributes(Of Integer)(xmlNode.SelectSingleNode("SafetyClass"), "value", 3)
        End If
    End Sub

    ''' <summary>
    ''' Fügt den Werten einer Bemessung einem Dictionary hinzu.
    ''' </summary>
    Public Overrides Sub getValues(ByRef dictionary As System.Collections.IDictionary)
        ' The key uses this class's name even for derived types. An existing entry is removed
        ' so that Add cannot hit a duplicate key.
        If dictionary.Contains(String.Concat(GetType(SWEMaterialOptions).ToString, ".", "SafetyClass")) Then
            dictionary.Remove(String.Concat(GetType(SWEMaterialOptions).ToString, ".", "SafetyClass"))
        End If
        dictionary.Add(String.Concat(GetType(SWEMaterialOptions).ToString, ".", "SafetyClass"), _safetyClass)
    End Sub

    ''' <summary>
    ''' Ließt die Werte aus einem Dictionary aus.
    ''' </summary>
    Public Overrides Sub setValues(ByVal dictionary As System.Collections.IDictionary)
        If dictionary.Contains(String.Concat(GetType(SWEMaterialOptions).ToString, ".", "SafetyClass")) Then
            ' Bypasses the property, so no PropertyChanged is raised. A missing key keeps the
            ' current value.
            _safetyClass = dictionary(String.Concat(GetType(SWEMaterialOptions).ToString, ".", "SafetyClass"))
        End If
    End Sub

#End Region 'Methods

End Class
