' Prints the short punching-shear report for one position in two parts. The input block lists
' loads, slab, column, cover, material, reinforcement and openings in a fixed order. The
' calculation block shows the control-perimeter and outer-perimeter results. Pos.Results holds
' either a single result or a bundle of static, seismic and dynamic results; the three Get…Results
' functions unwrap it, and IsShowGraphic and the printing methods read results only through them.
' Output goes row by row to _PageFrame, so the order of calls is the order on the page. A failed
' check prints the not-realised message and ends the calculation block early.
Imports ProFi.Contracts
Imports SellaVia
Imports SellaVia.Measurement
Imports ProFi.Project
Imports FentaVan.Formula.Core
Imports Pririra.Contracts
Imports System.Text.RegularExpressions

''' <summary>
''' Extends SpecificShortPrintingETA, replacing the header, input, loads, calculation and
''' reinforcement output while inheriting the remaining sections called from PrintInput.
''' </summary>
<HdbSpecificPrinting(0, "1,2,3,4,5,6,7,8,9,10", "ETA, ETAD", False, EProduct.Pririra)>
Public Class SpecificShortPrintingETA_FDBII
	Inherits SpecificShortPrintingETA

	''' <summary>
	''' Appended to a variable's subscript so that seismic values print with the same symbol and
	''' index as the static ones plus ",E".
	''' </summary>
	Private _seismicAddon As String = ",E"
	''' <summary>
	''' Shows one to three decimals in the fatigue ratio rows, e.g. 1.2 as "1.2" and 1.23456 as
	''' "1.235".
	''' </summary>
	Private FatigueDesign_NumberFormat As String = "0.0##"

	Public Overrides ReadOnly Property IsShowGraphic As Boolean
		Get
			' Both result sets are read even when the static one already decides the answer, since
			' the condition below evaluates both halves with And.
			Dim rstatic = GetStaticResults()
			Dim rseismic = GetSeismicResults()

			' Each side reads as "absent, or (no reinforcement required and no extra CAD
			' girders)"; Not binds tighter than And. The graphic is hidden only when both the
			' static and the seismic side pass, so either one needing reinforcement or carrying
			' extra girders shows it.
			If (rstatic Is Nothing OrElse Not rstatic.IsReinforcementRequired And rstatic.AdditionalCADExportGirders Is Nothing) And
			   (rseismic Is Nothing OrElse Not rseismic.IsReinforcementRequired And rseismic.AdditionalCADExportGirders Is Nothing) Then
				Return False
			End If
			Return True
		End Get
	End Property

	''' <summary>
	''' Returns the static result: Pos.Results itself when it is a single result, or the
	''' StaticResults of a bundle. Returns Nothing when Pos or its results are missing or of another
	''' type.
	''' </summary>
	Protected Function GetStaticResults() As IETAResults
		If ((Not Pos Is Nothing) AndAlso (Not Pos.Results Is Nothing)) Then

			' The single-result test comes first, so an object implementing both interfaces is
			' treated as a single result.
			If TypeOf (Pos.Results) Is IETAResults Then
				Return CType(Pos.Results, IETAResults)
			ElseIf TypeOf Pos.Results Is IETAMultipleResults Then
				Return CType(Pos.Results, IETAMultipleResults).StaticResults
			End If
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Seismic results exist only inside a bundle; a single result or no result gives Nothing.
	''' </summary>
	Protected Function GetSeismicResults() As IETAResults
		If ((Not Pos Is Nothing) AndAlso (Not Pos.Results Is Nothing)) AndAlso (TypeOf Pos.Results Is IETAMultipleResults) Then
			Return CType(Pos.Results, IETAMultipleResults).SeismicResults
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Dynamic results feed the fatigue rows in PrintCalculation and also come only from a bundle.
	''' </summary>
	Protected Function GetDynamicResults() As IETAResults
		If ((Not Pos Is Nothing) AndAlso (Not Pos.Results Is Nothing)) AndAlso (TypeOf Pos.Results Is IETAMultipleResults) Then
			Return CType(Pos.Results, IETAMultipleResults).DynamicResults
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Overridden with an empty body and no base call, so this report prints no header of its own.
	''' </summary>
	Public Overrides Sub PrintHeader(g As System.Drawing.Graphics, Page As Integer)

	End Sub

	Public Overrides Sub PrintInput(g As System.Drawing.Graphics, Page As Integer)
		With Me._PageFrame
			' An exception in a section prints its message, and the sections after it are skipped.
			' The closing LineRow still prints. Wrong RhoProvider casts and a missing static
			' result in PrintReinforcement end up here.
			Try

				.OutTextRowf(g, B(My.Resources.InputRessource.SpecificPrintingETA_FDBII_PrintInput_Systemdata))
				Me.PrintCaseDescription(g, Me.Pos.Common.UnitCase)
				Me.PrintLoads(g)
				Me.PrintSlab(g)
				Me.PrintColumn(g)
				Me.PrintConcretCover(g)
				Me.PrintMaterial(g)
				Me.PrintReinforcement(g)
				Me.PrintOpenings(g)
			Catch ex As Exception
				.OutTextRow(g, ex.Message)
			End Try

			.LineRow(g)
		End With
	End Sub

	Protected Overrides Sub PrintLoads(ByRef g As System.Drawing.Graphics)
		' Local helper that prints the static soil pressure Sigma0 in the distributed-load unit;
		' it is used only for damp-proof slabs below.
		Dim PrintPrunchingArea = Sub(ByRef graphic As System.Drawing.Graphics)
			Dim sigmaValue As String
			Dim sigmaUnit As String
			sigmaValue = Me.Pos.Loads.StaticLoad.Sigma0(locAppMeasureUnit.DistributedloadUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.DistributedloadUnit))
			sigmaUnit = locAppMeasureUnit.DistributedloadUnit.Symbol
			Me.PrintLine(graphic, My.Resources.InputRessource.SoilPressure, locVarNameService.Items("StaticLoad.Sigma0").Name, locVarNameService.Items("StaticLoad.Sigma0").Index, sigmaValue, sigmaUnit)
		End Sub

		Dim svalue As String
		Dim sunit As String

		' The static punching load VEd is converted to the app's point-load unit and formatted
		' with that unit's own format.
		svalue = Me.Pos.Loads.StaticLoad.VEd.Value(locAppMeasureUnit.PointloadUnit()).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit))
		sunit = locAppMeasureUnit.PointloadUnit.Symbol
		Me.PrintLine(g, My.Resources.InputRessource.PiercingLoad, locVarNameService.Items("StaticLoad.VEd").Name, locVarNameService.Items("StaticLoad.VEd").Index, svalue, sunit)
		' With fatigue design on, an extra row shows the min and max fatigue loads side by side,
		' e.g. "min V / max V = 120 kN / 300 kN".
		If (Me.Pos.Pririra.IsFatigueDesign) Then
			Dim min, max As String
			min = Me.Pos.Pririra.FatigueDesign.Min.Value(locAppMeasureUnit.PointloadUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit))
			max = Me.Pos.Pririra.FatigueDesign.Max.Value(locAppMeasureUnit.PointloadUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit))
			sunit = locAppMeasureUnit.PointloadUnit.Symbol
			' The fatigue label carries a fixed factor: the value 1 is formatted with "0.0",
			' giving "1.0".
			Dim sBetaFat As String = String.Format(" ({0}  </SYM/g/></BOT/f/> ={1:0.0})", My.Resources.InputRessource.Fatique, 1)

			Me._PageFrame.OutTextRowf(g, String.Format("{0} {1}</TAB/{2}/>{3} / {4} = {5} {6} / {7} {8}", My.Resources.InputRessource.PiercingLoad, sBetaFat, Me.tabDescription, Me.V("min V", "Ed,fat"),
																	   Me.V("max V", "Ed,fat"), min, sunit, max, sunit))
			svalue = Me.Pos.Pririra.FatigueDesign.NumberOfLoadCycles.ToString("N0")
			' Only two design cases print a load-cycle row. Manual prints the entered cycle count,
			' and Case2_2Directions prints a fixed 1,000,000 formatted with N0, whose separators
			' follow the current culture. Other cases print no cycle row.
			Select Case Me.Pos.Pririra.FatigueDesign.DesignCase
				'Falls beides maßgebend ist. 
				Case EFatigueLoadingCase.Manual
					Me.PrintLine(g, My.Resources.InputRessource.LoadAlternationCount, "n", String.Empty, String.Format("{0:N0}", Me.Pos.Pririra.FatigueDesign.NumberOfLoadCycles), String.Empty)
				Case EFatigueLoadingCase.Case2_2Directions
					Me.PrintLine(g, String.Concat(My.Resources.InputRessource.LoadAlternationCount, My.Resources.InputRessource.DamageEquivalentWorkingStroke, " n"), "", String.Empty, String.Format("{0:N0}", 1000000), String.Empty)
			End Select
		End If

		Dim rstatic = GetStaticResults()
		' Turns the percentage into a factor: 10 % gives 1 + 10 / 100 = 1.10, shown as "1.10".
		' VB's / is floating division, so whole-number percentages still give fractions.
		svalue = (1 + Me.Pos.Loads.StaticLoad.LoadIncreasePercent / 100).ToString("0.00")
		sunit = String.Empty
		Me.PrintLine(g, My.Resources.InputRessource.LoadIncrease, locVarNameService.Items("StaticLoad.LoadIncreasePercent").Name, locVarNameService.Items("StaticLoad.LoadIncreasePercent").Index, svalue, sunit)

		' The dynamic load increase is printed only when the dynamic maximum load in newtons is
		' above 0.001, i.e. practically non-zero.
		If (Me.Pos.Loads.DynamicLoad.VEdMax(SellaVia.Measurement.Pointload.N) > 0.001) Then
			svalue = (1 + (Me.Pos.Loads.DynamicLoad.dynLoadIncreasePercent() / 100)).ToString("0.00")
			sunit = String.Empty
			Me.PrintLine(g, My.Resources.InputRessource.LoadIncrease, locVarNameService.Items("DynamicLoads.dynLoadIncreasePercent").Name, locVarNameService.Items("DynamicLoads.dynLoadIncreasePercent").Index, svalue, sunit)
		End If
		' Damp-proof slabs get the soil pressure row from the helper above, followed by the
		' inherited punching-area rows.
		If (Me.Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.SlabDampProof) Then
			PrintPrunchingArea(g)
			Me.PrintPunchingArea(g)
		End If

		' For DIN 4149 seismic loading, a heading is followed by the earthquake punching load,
		' printed under the VEd symbol with the ",E" index.
		If Me.Pos.Loads.StaticLoad.IsLoadDin4149 Then
			Me.PageFrame.OutTextRow(g, My.Resources.InputRessource.StructuralPunchingShearReinforcementAccToDIN4149SeismicDesign)
			Dim rseismic = GetSeismicResults()

			svalue = Me.Pos.Loads.StaticLoad.PunchingShearforceEarthquake.Value(locAppMeasureUnit.PointloadUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit))
			sunit = locAppMeasureUnit.PointloadUnit.Symbol
			Me.PrintLine(g, My.Resources.InputRessource.PiercingLoad & " " & My.Resources.InputRessource.Seismic, locVarNameService.Items("StaticLoad.VEd").Name, locVarNameService.Items("StaticLoad.VEd").Index & _seismicAddon, svalue, sunit)

			' Or evaluates both sides. The seismic soil pressure is printed for every damp-proof
			' slab, but for console slabs only when Sigma0 was entered manually rather than
			' computed automatically.
			If Me.Pos.Geometry.Slab.SlabType.Equals(EnumDictionary.SlabTyp.SlabDampProof) Or (Me.Pos.Geometry.Slab.SlabType.Equals(EnumDictionary.SlabTyp.SlabConsole) And Not Me.Pos.Loads.StaticLoad.IsSigma0Auto) Then
				Dim sig0value, sig0unit As String
				sig0value = Me.Pos.Loads.StaticLoad.Sigma0Earthquake(locAppMeasureUnit.DistributedloadUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.DistributedloadUnit))
				sig0unit = locAppMeasureUnit.DistributedloadUnit.Symbol
				Me.PrintLine(g, My.Resources.InputRessource.SoilPressure & " " & My.Resources.InputRessource.Seismic, locVarNameService.Items("StaticLoad.Sigma0").Name, locVarNameService.Items("StaticLoad.Sigma0").Index & _seismicAddon, sig0value, sig0unit)
			End If
		End If
	End Sub

	''' <summary>
	''' Returns True and prints the comment plus the not-realised message when the minimum ratio,
	''' rounded to two decimals, exceeds Rho by more than 0.0001. For example, a minimum of 0.504
	''' rounds to 0.50, so Rho 0.50 passes and Rho 0.49 fails. Only the minimum is rounded, and the
	''' caller skips its whole result block when True is returned.
	''' </summary>
	Protected Overridable Function PrintRoh_LT_MinRoh(g As System.Drawing.Graphics, results As IReinforcementRatioResult) As Boolean
		If System.Math.Round(results.MinRhoMoments(), 2) > results.Rho + 0.0001 Then
			With Me._PageFrame
				Me.PrintComment10529(g, results)

				.OutTextRow()
				.LineRow(g)
				.OutTextRowf(g, My.Resources.InputRessource.ProofOfPunchingShearResistanceNotRealised)
				.LineRow(g)
			End With
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' Both values are rounded to three decimals before comparing, so 1.2344 and 1.2341 both become
	''' 1.234 and give "=". The final Return is reached only when the difference is NaN and yields
	''' the Char default, Chr(0).
	''' </summary>
	Protected Function GetCompareChar(value1 As Double, value2 As Double) As Char
		Dim value = System.Math.Round(value1, 3) - System.Math.Round(value2, 3)

		If value < 0 Then
			Return "<"c
		ElseIf value > 0 Then
			Return ">"c
		ElseIf value = 0 Then
			Return "="c
		End If

		Return Nothing
	End Function

	Public Overrides Sub PrintCalculation(g As System.Drawing.Graphics, Page As Integer)
		' TypeOf is False for Nothing, so a position without a static result prints no calculation
		' block at all.
		If ((Not Pos.Results Is Nothing) AndAlso (TypeOf GetStaticResults() Is IETAResults)) Then
			Dim result = CType(Me.GetStaticResults(), IETAResults)
			Dim compareChar As Char = " "c

			Dim svalue, sunit As String
			With Me._PageFrame
				' Here MaxRho is rounded to two decimals and compared with Rho less 0.0001. MaxRho
				' 1.999 becomes 2.00, so Rho 2.00 passes and Rho 2.01 stops the block with the
				' exceeded-ratio message.
				If (System.Math.Round(result.MaxRho, 2) < result.Rho - 0.0001) Then
					.OutTextRow()
					.OutTextRowf(g, String.Format(My.Resources.InputRessource.ExistingReinforcementRatioIsLargerThanTheMaxPermitted, result.Rho, result.MaxRho))

					.OutTextRow()
					.LineRow(g)
					.OutTextRowf(g, My.Resources.InputRessource.ProofOfPunchingShearResistanceNotRealised)
					.LineRow(g)
					Exit Sub
				End If

				' When the minimum-ratio check fails, everything after it is skipped, including
				' the bound-proof summary at the end.
				If Not PrintRoh_LT_MinRoh(g, result) Then
					.OutTextRow()
					.OutTextRowf(g, B(String.Format("{0} {1}", My.Resources.InputRessource.Results, My.Resources.InputRessource.AtTheControlPerimeter)))

					svalue = result.InnerPerimeter.u1().ToString(locAppMeasureUnit.Format(locAppMeasureUnit.MainLinearUnit))
					sunit = locAppMeasureUnit.MainLinearUnit.Symbol
					' The control perimeter is printed as plain "u" for damp-proof and console
					' slabs, and as "u1" for all other slab types.
					If Me.Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.SlabDampProof Or Me.Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.SlabConsole Then
						Me.PrintLine(g, My.Resources.InputRessource.LengthOfPerimeter, "u", "", svalue, sunit)
					Else
						Me.PrintLine(g, My.Resources.InputRessource.LengthOfPerimeter, "u", "1", svalue, sunit)
					End If

					' The design effect is the load scaled by BetaFactor: β = 1.1 and VEd = 500 kN
					' print 550 kN.
					svalue = (result.BetaFactor * Me.Pos.Loads.StaticLoad.VEd.Value(locAppMeasureUnit.PointloadUnit)).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit))
					sunit = locAppMeasureUnit.PointloadUnit.Symbol
					Me.PrintLine(g, My.Resources.InputRessource.DesignActionEffect, "ß" & Dot & locVarNameService.Items("StaticLoad.VEd").Name, locVarNameService.Items("StaticLoad.VEd").Index, svalue, sunit)
					svalue = result.VRdc.ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit))
					Me.PrintLine(g, My.Resources.InputRessource.PunchingResistanceWithoutPunchingShearReinforcement, "V", "Rd,c", svalue, locAppMeasureUnit.PointloadUnit.Symbol)

					svalue = result.VRdc_max.ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit))
					Me.PrintLine(g, My.Resources.InputRessource.MaximumLoad, "V", "Rd,max", svalue, locAppMeasureUnit.PointloadUnit.Symbol)

					Dim fatResults As IETAfatResults = Nothing
					' Fatigue rows appear only when fatigue design is on and dynamic results
					' exist. Without dynamic results, fatResults stays Nothing and all later
					' fatigue output is skipped.
					If Me.Pos.Pririra.IsFatigueDesign Then
						fatResults = Me.GetDynamicResults
						If (Not fatResults Is Nothing) Then

							' When the fatigue check needs no reinforcement, the load ratio is
							' compared against VRd,c; otherwise it is compared against VRd,max.
							' The comparison sign comes from GetCompareChar on the same two
							' numbers that are printed.
							If Not fatResults.Is_As_necessary_fat Then
								compareChar = GetCompareChar(fatResults.beta_x_max_Ved_Div_VRdc, fatResults.k_Add_045_x_beta_x_minVed_Div_VRdc)

								.OutTextRowf(g, "</Sym/b/> " & Dot & " " & V("V", "Ed,max,fat") & " / " & V("V", "Rd,c,1") & " = " & fatResults.beta_x_max_Ved_Div_VRdc.ToString(Me.FatigueDesign_NumberFormat) & " " &
								  compareChar & " " & fatResults.k_Add_045_x_beta_x_minVed_Div_VRdc.ToString(Me.FatigueDesign_NumberFormat) & " = " &
								  V("k", "fat,c") & " + 0,45 * </Sym/b/> * " & V("V", "Ed,min.fat") & " / " & V("V", "Rd,c,1"))

							Else
								compareChar = GetCompareChar(fatResults.beta_x_max_Ved_Div_VRdmax, fatResults.k_Add_045_x_beta_x_minVed_Div_VRdmax)

								.OutTextRowf(g, "</Sym/b/> " & Dot & " " & V("V", "Ed,max,fat") & " / " & V("V", "Rd,max") & " = " & fatResults.beta_x_max_Ved_Div_VRdmax.ToString(Me.FatigueDesign_NumberFormat) & " " &
								  compareChar & " " & fatResults.k_Add_045_x_beta_x_minVed_Div_VRdmax.ToString(Me.FatigueDesign_NumberFormat) & " = " &
								  V("k", "fat,c") & " + 0,45 * </Sym/b/> * " & V("V", "Ed,min.fat") & " / " & V("V", "Rd,max"))

							End If

							' The stop test uses the VRd,max ratio whichever branch printed above,
							' together with the result's error code. Exit Sub ends the block
							' before the static reinforcement results and the bound-proof summary.
							If fatResults.beta_x_max_Ved_Div_VRdmax > fatResults.k_Add_045_x_beta_x_minVed_Div_VRdmax Or CType(fatResults, IETAResults).ErrorID <> EMPunchingShear.NO_PUNCHINGSHEAR Then
								.OutTextRow()
								.LineRow(g)
								.OutTextRowf(g, My.Resources.InputRessource.ProofOfPunchingShearResistanceNotRealised)
								.LineRow(g)

								Exit Sub
							End If
						End If

					End If

					.OutTextRow()

					' The no-reinforcement message needs both conditions: no reinforcement
					' required and no error code. Any error falls into the Else branch, where it
					' triggers the not-realised message.
					If Not result.IsReinforcementRequired And result.ErrorID = EMPunchingShear.NO_PUNCHINGSHEAR Then
						.LineRow(g)
						.OutTextRow(g, My.Resources.InputRessource.NoShearReinforcementRequired)
						.LineRow(g)
					Else
						' Anonymous-type properties declared without Key can be changed, so the
						' count set below is visible inside the lambda that builds the type list.
						Dim init As New With {.LatticeGirderCount = 0}
						' The check fails when β·VEd exceeds VRd,max or when an error code is set;
						' otherwise the outer-perimeter results follow.
						If Me.Pos.Loads.StaticLoad.VEd.Value(locAppMeasureUnit.PointloadUnit) * result.BetaFactor > result.VRdc_max Or result.ErrorID <> EMPunchingShear.NO_PUNCHINGSHEAR Then
							.OutTextRow()
							.LineRow(g)
							.OutTextRowf(g, My.Resources.InputRessource.ProofOfPunchingShearResistanceNotRealised)
							.LineRow(g)

							Exit Sub
						Else

							.OutTextRowf(g, B(String.Format("{0} {1}", My.Resources.InputRessource.Results, My.Resources.InputRessource.AtTheOuterPerimeter)))
							' Required and available lengths share one row in the main linear
							' unit, e.g. "45.0 / 60.0".
							svalue = result.OuterPerimeter.LsReq.ToString(locAppMeasureUnit.Format(locAppMeasureUnit.MainLinearUnit)) & " / " & result.OuterPerimeter.LsAvailable.ToString(locAppMeasureUnit.Format(locAppMeasureUnit.MainLinearUnit))
							sunit = locAppMeasureUnit.MainLinearUnit.Symbol
							Me.PrintLine(g, My.Resources.InputRessource.LengthOfRail & " (" & My.Resources.InputRessource.Required & " / " & My.Resources.InputRessource.Available & ")", "l", "s", svalue, sunit)

							svalue = result.OuterPerimeter.UReq.ToString(locAppMeasureUnit.Format(locAppMeasureUnit.MainLinearUnit)) & " / " & result.OuterPerimeter.UAvailable.ToString(locAppMeasureUnit.Format(locAppMeasureUnit.MainLinearUnit))
							Me.PrintLine(g, My.Resources.InputRessource.LengthOfPerimeter & " (" & My.Resources.InputRessource.Required & " / " & My.Resources.InputRessource.Available & ")", "u", "out", svalue, sunit)

							svalue = result.OuterPerimeter.VRdc_aAddDeltaVEd.ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit))
							Me.PrintLine(g, My.Resources.InputRessource.PunchingResistanceWithoutPunchingShearReinforcement, "V", "Rd,c,out", svalue, locAppMeasureUnit.PointloadUnit.Symbol)

							' The outer-perimeter fatigue row appears only when fatigue results
							' exist and reinforcement is necessary for fatigue, mirroring the
							' VRd,max branch above.
							If (Not fatResults Is Nothing AndAlso fatResults.Is_As_necessary_fat) Then
								compareChar = GetCompareChar(fatResults.betaRed_x_max_Ved_Div_VRdc_out, fatResults.k_Add_045_x_betaRed_x_minVed_Div_VRdc_out)

								.OutTextRowf(g, "</Sym/b/> " & Dot & " " & V("V", "Ed,max,fat") & " / " & V("V", "Rd,c,out,1") & " = " & fatResults.betaRed_x_max_Ved_Div_VRdc_out.ToString(Me.FatigueDesign_NumberFormat) & " " &
								  compareChar & " " & fatResults.k_Add_045_x_betaRed_x_minVed_Div_VRdc_out.ToString(Me.FatigueDesign_NumberFormat) & " = " &
								  V("k", "fat,c") & " + 0,45 * </Sym/b/> * " & V("V", "Ed,min.fat") & " / " & V("V", "Rd,c,out,1"))
							End If

							.LineRow(g)
							.OutTextRow()
							' Counts the lattice girders whose length lies within 0.001 of 200;
							' the footnote below depends on this count.
							init.LatticeGirderCount = result.Arrangement.LatticeGirders.Where(Function(n) System.Math.Abs(n.Length - 200) < 0.001).Count
							' Each GirdersCount entry prints as "count x key", and entries are
							' joined with "; ". Aggregate without a seed throws on an empty
							' sequence, so this line needs at least one entry.
							.OutTextMultiRowf(g, My.Resources.InputRessource.TypeChosen & ": " & result.GirdersCount.Select(Function(n)
																												  ' The pattern matches keys ending in "- 40" or "-
																												  ' 400", e.g. "A - 400". Those entries get the
																												  ' footnote marker "1)" only when such girders were
																												  ' counted.
																												  If init.LatticeGirderCount > 0 AndAlso Regex.IsMatch(n.Key, "- 400?\z") Then
																													  Return String.Format("{0} x {1}</TOP/1)/>", n.Value.ToString, n.Key.ToString)
																												  Else
																													  Return String.Format("{0} x {1}", n.Value.ToString, n.Key.ToString)
																												  End If
																											  End Function).Aggregate(Function(current, [next]) current & "; " & [next]))
							If init.LatticeGirderCount > 0 Then
								' The footnote shows the counted girders and a length of 20 cm
								' converted to the main linear unit, e.g. 0.2 for metres or 200
								' for millimetres.
								.OutTextRowf(g, String.Format("</TOP/1)/> {0} x {1}", init.LatticeGirderCount, String.Format(My.Resources.InputRessource.CutElementOn01, SellaVia.Measurement.MeasurementBase(Of SellaVia.Measurement.Linear, SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear)).Convert(20.0, SellaVia.Measurement.Linear.cm, locAppMeasureUnit.MainLinearUnit), locAppMeasureUnit.MainLinearUnit.Symbol)))
							End If

							.OutTextRow()
						End If
					End If

					'Printing the BoundProofAgainstShear
					If Not String.IsNullOrEmpty(result.BoundProofLatticeGirderAgainstShearSummary) Then
						' Reached only after the minimum-ratio check passed and no earlier Exit
						' Sub ran.
						.OutTextMultiRowf(g, result.BoundProofLatticeGirderAgainstShearSummary)
						.OutTextRow()
					End If
				End If

			End With
		End If

	End Sub

	Protected Overrides Sub PrintReinforcement(ByRef g As System.Drawing.Graphics)
		' May be Nothing; in that case the ratio rows print without the comparison to MaxRho.
		Dim result = GetStaticResults()

		' Compares after rounding both values to two decimals, so 1.996 against 2.0 gives 2.00 =
		' 2.00 and returns " = ".
		Dim PrintRelation As Func(Of Double, Double, String) =
			Function(value1, value2)
				Dim value As Double = System.Math.Round(value1, 2)
				If value < System.Math.Round(value2, 2) Then
					Return " < "
				ElseIf value > System.Math.Round(value2, 2) Then
					Return " > "
				Else
					Return " = "
				End If
			End Function

		Dim svalue, sRelation, sunit As String
		' Each input option casts RhoProvider to its matching class, so the option index and the
		' provider's type must agree.
		Select Case Me.Pos.Geometry.Slab.ReinforcementInputOptionIndex
			Case Project.EInputOptionsReinforcement.Area
				svalue = CType(Me.Pos.Geometry.Slab.RhoProvider, reinfArea).asX(locAppMeasureUnit.AsSurfaceUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.AsSurfaceUnit))
				sunit = locAppMeasureUnit.AsSurfaceUnit.Symbol & "/m"
				' Each direction's area row carries that direction's ratio as a percentage label
				' with two decimals.
				Dim sLabel = "(" & Me.V(locVarNameService.Items("rhoSimple.RhoX")) & " = " & Me.F(Me.Pos.Geometry.Slab.RhoProvider.GetRohX, "0.00") & " %)"
				Me.PrintLine(g, My.Resources.InputRessource.AreaOfReinforcement, locVarNameService.Items("reinfArea.asX").Name, locVarNameService.Items("reinfArea.asX").Index, svalue, sunit & " " & sLabel)

				svalue = CType(Me.Pos.Geometry.Slab.RhoProvider, reinfArea).asY(locAppMeasureUnit.AsSurfaceUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.AsSurfaceUnit))
				sLabel = "(" & Me.V(locVarNameService.Items("rhoSimple.RhoY")) & " = " & Me.F(Me.Pos.Geometry.Slab.RhoProvider.GetRohY, "0.00") & " %)"
				Me.PrintLine(g, My.Resources.InputRessource.AreaOfReinforcement, locVarNameService.Items("reinfArea.asY").Name, locVarNameService.Items("reinfArea.asY").Index, svalue, sunit & " " & sLabel)

				svalue = Me.F(Me.Pos.Geometry.Slab.RhoProvider.GetRoh, "0.00")
				sunit = "%"
				' With a result, the unit becomes e.g. "% < 2.00 %": the relation followed by
				' MaxRho.
				If Not result Is Nothing Then sunit &= PrintRelation(Me.Pos.Geometry.Slab.RhoProvider.GetRoh, result.MaxRho) & F(result.MaxRho, "0.00") & " %"
				Me.PrintLine(g, My.Resources.InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, svalue, sunit)

			Case Project.EInputOptionsReinforcement.BarCountAndDiameter
				' The row shows the bar count, a symbol, then the bar diameter in the slab linear
				' unit.
				svalue = CType(Me.Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).BarCountX.ToString & " </SYM/#198/>" & CType(Me.Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).DiameterX(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit))
				sunit = String.Empty
				Dim sLabel = "(" & Me.V(locVarNameService.Items("rhoSimple.RhoX")) & " = " & Me.F(Me.Pos.Geometry.Slab.RhoProvider.GetRohX, "0.00") & " %)"
				Me.PrintLine(g, My.Resources.InputRessource.CountXY & " x " & My.Resources.InputRessource.DiameterXY & " " & My.Resources.InputRessource.InTheXDirection, String.Empty, String.Empty, svalue, sunit & " " & sLabel)

				svalue = CType(Me.Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).BarcountY.ToString & " </SYM/#198/>" & CType(Me.Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).DiameterY(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit))
				sLabel = "(" & Me.V(locVarNameService.Items("rhoSimple.RhoY")) & " = " & Me.F(Me.Pos.Geometry.Slab.RhoProvider.GetRohY, "0.00") & " %)"
				Me.PrintLine(g, My.Resources.InputRessource.CountXY & " x " & My.Resources.InputRessource.DiameterXY & " " & My.Resources.InputRessource.InTheYDirection, String.Empty, String.Empty, svalue, sunit & " " & sLabel)

				svalue = Me.F(Me.Pos.Geometry.Slab.RhoProvider.GetRoh, "0.00")
				sunit = "%"
				If Not result Is Nothing Then sunit &= PrintRelation(Me.Pos.Geometry.Slab.RhoProvider.GetRoh, result.MaxRho) & F(result.MaxRho, "0.00") & " %"
				Me.PrintLine(g, My.Resources.InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, svalue, sunit)

			Case Project.EInputOptionsReinforcement.BarDistanceAndDiameter
				' The row shows a symbol, the bar diameter, then the spacing, both in the slab
				' linear unit.
				svalue = "</SYM/#198/>" & CType(Me.Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).DiameterX(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit)) &
				   " / " & CType(Me.Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).BarDistanceX(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit))
				sunit = locAppMeasureUnit.SlabLinearUnit.Symbol
				Dim sLabel = "(" & Me.V(locVarNameService.Items("rhoSimple.RhoX")) & " = " & Me.F(Me.Pos.Geometry.Slab.RhoProvider.GetRohX, "0.00") & " %)"
				Me.PrintLine(g, My.Resources.InputRessource.DiameterXY & " / " & My.Resources.InputRessource.DistanceXY, String.Empty, String.Empty, svalue, sunit & " " & sLabel)

				svalue = "</SYM/#198/>" & CType(Me.Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).DiameterY(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit)) &
				   " / " & CType(Me.Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).BarDistanceY(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit))
				sLabel = "(" & Me.V(locVarNameService.Items("rhoSimple.RhoY")) & " = " & Me.F(Me.Pos.Geometry.Slab.RhoProvider.GetRohY, "0.00") & " %)"
				Me.PrintLine(g, My.Resources.InputRessource.DiameterXY & " / " & My.Resources.InputRessource.DistanceXY, String.Empty, String.Empty, svalue, sunit & " " & sLabel)

				svalue = Me.F(Me.Pos.Geometry.Slab.RhoProvider.GetRoh, "0.00")
				sunit = "%"
				If Not result Is Nothing Then sunit &= PrintRelation(Me.Pos.Geometry.Slab.RhoProvider.GetRoh, result.MaxRho) & F(result.MaxRho, "0.00") & " %"
				Me.PrintLine(g, My.Resources.InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, svalue, sunit)

			Case Project.EInputOptionsReinforcement.Ratio
				' In this option the entered ratio itself is printed, with one to three decimals.
				svalue = CType(Me.Pos.Geometry.Slab.RhoProvider, rhoSimple).Rho.ToString("0.0##")
				' With rho in percent, rho times d in cm equals cm² per metre: 0.5 × 20 = 10,
				' since 0.005 × 20 cm × 100 cm gives 10 cm². That value is converted to the area
				' unit and labelled as both asX and asY, using the x-ratio for both.
				Dim sLabel = "(" & String.Format("{0}</bot/{1}/> = {2}</bot/{3}/> = {4} {5}/m", locVarNameService.Items("reinfArea.asX").Name, locVarNameService.Items("reinfArea.asX").Index, locVarNameService.Items("reinfArea.asY").Name, locVarNameService.Items("reinfArea.asY").Index,
									  F(SellaVia.Measurement.MeasurementBase(Of SellaVia.Measurement.Surface, SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Surface)).Convert(Me.Pos.Geometry.Slab.RhoProvider.GetRohX * Me.Pos.Geometry.Slab.dm.Value(SellaVia.Measurement.Linear.cm), SellaVia.Measurement.Surface.cm2, locAppMeasureUnit.AsSurfaceUnit), locAppMeasureUnit.Format(locAppMeasureUnit.AsSurfaceUnit)), locAppMeasureUnit.AsSurfaceUnit.Symbol) & ")"
				sunit = "%"
				' Placeholder 8 puts the relation and MaxRho in parentheses after the symbol,
				' e.g. "(< 2.0 %)", and is empty without a result. Here MaxRho uses "0.0##",
				' while the other input options use "0.00".
				Me._PageFrame.OutTextRowf(g, String.Format("{3}</TAB/{0}/>{4}</BOT/{5}/>{8}</TAB/{1}/>=</TAB/{2}/>{6} {7}", Me.tabDescription, Me.tabVarname, Me.tabEquals, My.Resources.InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index,
											  svalue, sunit & " " & sLabel, If(result Is Nothing, "", " (" & PrintRelation(Me.Pos.Geometry.Slab.RhoProvider.GetRoh, result.MaxRho) & result.MaxRho.ToString("0.0##") & " %)")))

		End Select

	End Sub

End Class
