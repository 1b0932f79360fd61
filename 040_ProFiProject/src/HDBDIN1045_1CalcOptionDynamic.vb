''' <summary>
''' Dynamic variant for "HDB + DIN 1045-1". With no constructor, the options and defaults start at
''' None and the allowed-option lists stay unset.
''' </summary>
<Serializable(), HDBCalcOption(0, "All", "HDB + DIN 1045-1", True)> Public Class HDBDIN1045_1CalcOptionDynamic
    Inherits InnerOuterPerimeterOptionsBase(Of HDBDIN1045_1CalcOptionDynamic.InnerPerimeterOptions, HDBDIN1045_1CalcOptionDynamic.OuterPerimeterOptions)

#Region "Enums"
    Public Enum InnerPerimeterOptions
        None
    End Enum

    Public Enum OuterPerimeterOptions
        None
        Book525DAfStB
    End Enum
#End Region

End Class
