' Holds the settings for a side notation: a prefix, a start number that defaults to 1, a suffix,
' an on/off flag that defaults to on, and a separator. Only the separator is persisted. The
' constructor reads it from the Print/PageNotationSeparator setting, and its setter writes every
' change back. The other values live only in the instance.
Imports ProFi.Contracts

Public Class PrintSideNotation
    Implements IPrintSideNotation

    Private _SidePreFix As String = String.Empty
    Private _SideStartNumber As Integer = 1
    Private _SideSuffix As String = String.Empty
    Private _Enabled As Boolean = True
    Private _Separator As String = String.Empty

    Public Sub New()
        ' Assigning through the property rather than the field means the value just read, or the
        ' empty default, is immediately written back to the settings store.
        Separator = SellaVia.Setting.GetValue(Of String)("Print", "PageNotationSeparator", String.Empty)
    End Sub


    Public Property SidePreFix As String Implements IPrintSideNotation.SidePreFix
        Get
            Return _SidePreFix
        End Get
        Set(value As String)
            _SidePreFix = value
        End Set
    End Property

    Public Property SideStartNumber As Integer Implements IPrintSideNotation.SideStartNumber
        Get
            Return _SideStartNumber
        End Get
        Set(value As Integer)
            _SideStartNumber = value
        End Set
    End Property

    Public Property SideSuffix As String Implements IPrintSideNotation.SideSuffix
        Get
            Return _SideSuffix
        End Get
        Set(value As String)
            _SideSuffix = value
        End Set
    End Property

    Public Property Separator As String Implements IPrintSideNotation.Separator
        Get
            Return _Separator
        End Get
        Set(value As String)
            _Separator = value
            ' Every assignment is saved at once, so changing the separator on one instance also
            ' changes what later instances load.
            SellaVia.Setting.SetValue("Print", "PageNotationSeparator", value)
        End Set
    End Property

    Public Property Enabled As Boolean Implements IPrintSideNotation.Enabled
        Get
            Return _Enabled
        End Get
        Set(value As Boolean)
            _Enabled = value
        End Set
    End Property
End Class
