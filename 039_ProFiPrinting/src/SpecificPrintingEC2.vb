Imports System.Drawing
Imports ProFi.Contracts
Imports ProFi.Contracts.Calculation.Perimeter

''' <summary>
''' The report body of the Eurocode 2 design codes: the outer control perimeter as required against
''' provided (u_out and the length ls of the punching reinforcement). The ETA reports build on it.
''' </summary>
Public MustInherit Class SpecificPrintingEC2
    Inherits SpecificPrintingBase

    Protected Overridable Sub PrintUReq(ByRef g As Graphics, ByRef perimeter As IOuterPerimeterResultEC2(Of EnumDictionary.PerimeterType))
        PrintLine(g, String.Empty, "u", "out, req", V(perimeter.UReq, locAppMeasureUnit.MainLinearUnit), String.Empty)
        PrintLine(g, String.Empty, "u", "out, prov", V(perimeter.UAvailable, locAppMeasureUnit.MainLinearUnit), String.Empty)
    End Sub

    Protected Overridable Sub PrintLsReq(ByRef g As Graphics, ByRef perimeter As IOuterPerimeterResultEC2(Of EnumDictionary.PerimeterType))
        PrintLine(g, String.Empty, "l", "s, req", V(perimeter.LsReq, locAppMeasureUnit.MainLinearUnit), String.Empty)
        PrintLine(g, String.Empty, "l", "s, prov", V(perimeter.LsAvailable, locAppMeasureUnit.MainLinearUnit), String.Empty)
    End Sub

End Class
