Imports ProFi.Contracts

''' <summary>
''' The registration of the report bodies of the Solrito design codes; SpecificPrintingFactory collects it
''' with the HdbSpecificPrintingAttribute it derives from.
''' </summary>
<AttributeUsage(AttributeTargets.Class, AllowMultiple:=False, Inherited:=False)>
Public Class SolritoSpecificPrintingAttribute
    Inherits HdbSpecificPrintingAttribute

    Public Sub New(ByVal range As Integer, ByVal geometryCases As String, ByVal designCodes As String, ByVal isLongPrinting As Boolean, ByVal product As EProduct)
        MyBase.New(range, geometryCases, designCodes, isLongPrinting, product)
    End Sub

End Class
