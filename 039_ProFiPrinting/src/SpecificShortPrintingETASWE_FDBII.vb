Imports FentaVan.Formula.Core

Imports ProFi.Contracts

''' <summary>
''' Adds no members to SpecificShortPrintingETA_FDBII; only its attribute, with the "ETASWE"
''' argument, sets it apart.
''' </summary>
<HdbSpecificPrinting(0, "1,2,3,4,5,6,7,8,9,10", "ETASWE", False, EProduct.Pririra)> Public Class SpecificShortPrintingETASWE_FDBII
    Inherits SpecificShortPrintingETA_FDBII

End Class
