Imports System.Drawing

Imports FentaVan.Formula.Core

Imports ProFi.Contracts
Imports SellaVia.Common
Imports ProFi.Project

Partial Public Class SpecificShortPrintingETAA_FDBII
    Inherits SpecificShortPrintingETA_FDBII

    ''' <summary>
    ''' Always returns False without drawing on g or reading results, so whatever the base class
    ''' prints at this point is skipped; the ETANOR class overrides it the same way.
    ''' </summary>
    Protected Overrides Function PrintRoh_LT_MinRoh(g As Graphics, results As IReinforcementRatioResult) As Boolean
        Return False
    End Function


End Class
