Imports Pririra.Contracts
Imports ProFi.Project
Imports ProFi.Contracts

<SolritoSpecificPrinting(0, "1,2,3,4,5,6,7,8,9,10", "ETANOR", True, EProduct.Pririra)>
Public Class SpecificPrintingETANOR_FDBII : Inherits SpecificPrintingETA_FDBII

  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Print the material and special NOR materials (norwegian code)
  ''' </summary>
  ''' <param name="g"></param>
  ''' <remarks></remarks>
  Protected Overrides Sub PrintMaterial(ByRef g As Drawing.Graphics)
    MyBase.PrintMaterial(g)

    ' When no NOR option set exists, only the base material rows appear.
    Dim norMatOptions As NORMaterialOptions = Pos.Geometry.Slab.MaterialOptions.GetMaterialOption(Of NORMaterialOptions)()

    If norMatOptions IsNot Nothing Then
      With norMatOptions
        ' Each aggregate flag adds its own independent row, so any combination of the three can
        ' print.
        If .IsMaximumAggregateSizeD_maxLittle16mm Then _PageFrame.OutTextRowf(g, String.Format(My.Resources.InputRessource.MaximumAggregateSizeDMax16Mm, "D</BOT/max/>"))
        If .IsCourseAggregateAmountLittle50Procent Then _PageFrame.OutTextRow(g, My.Resources.InputRessource.CourseAggregateAmount50)
        If .IsSoftRockAsCoarseAggregate Then _PageFrame.OutTextRow(g, My.Resources.InputRessource.SoftRockAsCoarseAggregate)
      End With
    End If
  End Sub


  ''' <summary>
  ''' Print Rho and minimal rho for flexural reinforcement. 
  ''' No output for norwegian code 
  ''' </summary>
  ''' <param name="g">The graphique element</param>
  ''' <param name="results">The calculation result</param>
  ''' <returns>True if an error occured</returns>
  ''' <remarks></remarks>
  Protected Overrides Function PrintRoh_LT_MinRoh(ByVal g As Drawing.Graphics, ByVal results As Contracts.IReinforcementRatioResult) As Boolean
    Return False
  End Function

End Class
