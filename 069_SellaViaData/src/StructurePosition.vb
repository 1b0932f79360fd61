Imports System.Xml

''' <summary>
''' A position: one calculation of the document, written under PositionTag.
''' </summary>
Public MustInherit Class StructurePosition
    Inherits StructureElement
    Implements IDataXMLValues

    ''' <summary>
    ''' Element name of a position in the document.
    ''' </summary>
    Public Shared Property PositionTag As String = "CALCULATION"

    ''' <summary>
    ''' The position number; not written to the document.
    ''' </summary>
    Public Property Position As String = String.Empty

    Public Overridable ReadOnly Property Status As PositionStatus
        Get
            Return PositionStatus.Stopped
        End Get
    End Property

    ''' <summary>
    ''' The values of the position; its text is written and read by the document.
    ''' </summary>
    Public MustOverride Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues
    Public MustOverride Sub SetXMLValues(ByVal xmlNode As XmlNode) Implements IDataXMLValues.SetXMLValues
End Class
