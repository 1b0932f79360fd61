Imports SellaVia.Common.Interfaces
Imports SellaVia.HdbIO
Imports SellaVia.Windows
Imports ProFi.Project

Imports FentaVan.Formula.Core
Imports FentaVan.Printing


Imports ProFi.Contracts
Imports SellaVia.Windows.Forms
Imports SellaVia.Common.Math
Imports SellaVia.Math
Imports SellaVia.Common
Imports SellaVia.HdbIO.Contracts
Imports ProFi_ETA_II
Imports SellaVia.Common.Tools


<HdbSpecificPrinting(0, "1,2,3,4,5,6,7,8,9,10", "ETAA", False, EProduct.Pririra)> Partial Public Class SpecificShortPrintingETAA_FDBII


    Inherits SpecificShortPrintingETA_FDBII
    ''' <summary>
    ''' The constructor only forwards to the base constructor, so all printing behaviour comes from
    ''' SpecificShortPrintingETA_FDBII. This class differs through its HdbSpecificPrinting
    ''' attribute, which carries "ETAA" and EProduct.Pririra, and through its overrides.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub


End Class
