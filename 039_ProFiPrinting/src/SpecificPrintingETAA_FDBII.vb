' Keeps all inherited printing except PrintRoh_LT_MinRoh, which returns False without drawing; the
' attribute tags the class with "ETAA".
Imports System.Drawing
Imports ProFi.Contracts
<HdbSpecificPrinting(0, "1,2,3,4,5,6,7,8,9,10", "ETAA", True, EProduct.Pririra)>
Public Class SpecificPrintingETAA_FDBII
    Inherits SpecificPrintingETA_FDBII

    Protected Overrides Function PrintRoh_LT_MinRoh(g As Graphics, results As IReinforcementRatioResult) As Boolean
        Return False
    End Function
End Class
