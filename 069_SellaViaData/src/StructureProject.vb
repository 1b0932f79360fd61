Imports System.Text
Imports System.Xml
Imports SellaVia.Data.Internal

''' <summary>
''' The project header of a document: three building-project lines, a project number and three
''' notes, written as the Project element of the HEADER.
''' </summary>
Public Class StructureProject
    Inherits DataElement
    Implements IDataXMLValues
    Implements SellaVia.IStructureProject

    Private ReadOnly m_bp() As String = {String.Empty, String.Empty, String.Empty}

    Public Property PrNr As String = String.Empty Implements SellaVia.IStructureProject.PrNr
    Public Property Memo1 As String = String.Empty
    Public Property Memo2 As String = String.Empty
    Public Property Memo3 As String = String.Empty

    ''' <summary>
    ''' Building-project line 0 to 2.
    ''' </summary>
    Public Property BP(ByVal index As Byte) As String Implements SellaVia.IStructureProject.BP
        Get
            Return m_bp(index)
        End Get
        Set(ByVal value As String)
            m_bp(index) = value
        End Set
    End Property

    Public Overridable Sub Clear()
        For i = 0 To m_bp.Length - 1
            m_bp(i) = String.Empty
        Next
        PrNr = String.Empty
        Memo1 = String.Empty
        Memo2 = String.Empty
        Memo3 = String.Empty
    End Sub

    ''' <summary>
    ''' The Project element written into the header.
    ''' </summary>
    Public Overridable Function GetXML() As String
        Return GetXMLValues()
    End Function

    Public Overridable Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues
        Dim xml As New StringBuilder("<Project>")
        For i = 0 To m_bp.Length - 1
            xml.Append(ValueString("BP_" & i, m_bp(i)))
        Next
        xml.Append(ValueString("PrNr", PrNr))
        xml.Append(ValueString("Memo1", Memo1)).Append(ValueString("Memo2", Memo2)).Append(ValueString("Memo3", Memo3))
        Return xml.Append("</Project>").ToString()
    End Function

    ''' <summary>
    ''' Reads the Project element; Nothing leaves the project empty.
    ''' </summary>
    Public Overridable Sub SetXMLValues(ByVal xmlNode As XmlNode) Implements IDataXMLValues.SetXMLValues
        Clear()
        If xmlNode Is Nothing Then Return
        For i = 0 To m_bp.Length - 1
            m_bp(i) = ReadValue(xmlNode, "BP_" & i)
        Next
        PrNr = ReadValue(xmlNode, "PrNr")
        Memo1 = ReadValue(xmlNode, "Memo1")
        Memo2 = ReadValue(xmlNode, "Memo2")
        Memo3 = ReadValue(xmlNode, "Memo3")
    End Sub
End Class
