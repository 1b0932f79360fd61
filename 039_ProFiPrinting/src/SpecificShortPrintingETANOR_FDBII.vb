Imports System.Drawing

Imports FentaVan.Formula.Core

Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.Common

<HdbSpecificPrinting(0, "1,2,3,4,5,6,7,8,9,10", "ETANOR", False, EProduct.Pririra)> Public Class SpecificShortPrintingETANOR_FDBII
    Inherits SpecificShortPrintingETA_FDBII

    ''' <summary>
    ''' Prints the base material block first, then adds one text row for each flag that is set on
    ''' the slab's NORMaterialOptions.
    ''' </summary>
    Protected Overrides Sub PrintMaterial(ByRef g As Graphics)
        MyBase.PrintMaterial(g)
        Dim mo As NORMaterialOptions = Pos.Geometry.Slab.MaterialOptions.GetMaterialOption(Of NORMaterialOptions)()
        ' If the slab has no NORMaterialOptions, only the base block is printed.
        If mo IsNot Nothing Then
            ' The resource text is formatted with the symbol string "D</BOT/max/>" and written
            ' with OutTextRowf, unlike the two plain rows below.
            If mo.IsMaximumAggregateSizeD_maxLittle16mm Then _PageFrame.OutTextRowf(g, String.Format(My.Resources.InputRessource.MaximumAggregateSizeDMax16Mm, "D</BOT/max/>"))
            If mo.IsCourseAggregateAmountLittle50Procent Then _PageFrame.OutTextRow(g, My.Resources.InputRessource.CourseAggregateAmount50)
            If mo.IsSoftRockAsCoarseAggregate Then _PageFrame.OutTextRow(g, My.Resources.InputRessource.SoftRockAsCoarseAggregate)
        End If
    End Sub

    ''' <summary>
    ''' Returns False and prints nothing, exactly like the ETAA override.
    ''' </summary>
    Protected Overrides Function PrintRoh_LT_MinRoh(g As Graphics, results As IReinforcementRatioResult) As Boolean
        Return False
    End Function

End Class
