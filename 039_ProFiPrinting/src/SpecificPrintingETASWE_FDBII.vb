' Adds no members and inherits all printing; its attribute carries the text "ETASWE".
Imports ProFi.Contracts
<HdbSpecificPrinting(0, "1,2,3,4,5,6,7,8,9,10", "ETASWE", True, EProduct.Pririra)>
Public Class SpecificPrintingETASWE_FDBII
    Inherits SpecificPrintingETA_FDBII

End Class
