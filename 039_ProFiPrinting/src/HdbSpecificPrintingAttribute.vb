Imports ProFi.Contracts

''' <summary>
''' Registers a report body with SpecificPrintingFactory: its Range (the lower is picked first), the
''' geometry cases and design codes it prints ("All", a comma list, or exclusions after "\-"), whether it
''' is the long printout and the product.
''' </summary>
<AttributeUsage(AttributeTargets.Class, AllowMultiple:=False, Inherited:=False)>
Public Class HdbSpecificPrintingAttribute
    Inherits Attribute

    Public Sub New(ByVal range As Integer, ByVal geometryCases As String, ByVal designCodes As String)
        Me.New(range, geometryCases, designCodes, True, Nothing)
    End Sub

    Public Sub New(ByVal range As Integer, ByVal geometryCases As String, ByVal designCodes As String, ByVal isLongPrinting As Boolean)
        Me.New(range, geometryCases, designCodes, isLongPrinting, Nothing)
    End Sub

    Public Sub New(ByVal range As Integer, ByVal geometryCases As String, ByVal designCodes As String, ByVal isLongPrinting As Boolean, ByVal product As EProduct)
        Me.Range = range
        Me.GeometryCases = geometryCases
        Me.DesignCodes = designCodes
        Me.IsLongPrinting = isLongPrinting
        Me.Product = product
    End Sub

    Public ReadOnly Property Range As Integer
    Public ReadOnly Property GeometryCases As String
    Public ReadOnly Property DesignCodes As String
    Public ReadOnly Property IsLongPrinting As Boolean
    Public ReadOnly Property Product As EProduct

End Class
