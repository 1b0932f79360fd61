' Prints the punching-shear input and result pages for the ETAD code, extending the ETA printout
' with seismic (DIN 4149) values. PrintLoads writes loads, fatigue data and load-increase factors,
' then a seismic block. The inner and outer perimeter overrides call the base printout first and
' then append seismic results from GetSeismicResults. PrintUReq and PrintLsReq tell seismic
' perimeters from static ones by reference and tag their labels. The shared _seismicAddon suffix
' marks every seismic symbol index.
Imports Pririra.Contracts
Imports ProFi.Project
Imports ProFi.Contracts
Imports SellaVia.Measurement

<SolritoSpecificPrinting(0, "1,2,3,4,5,6,7,8,9,10", "ETAD", True, EProduct.Pririra)>
Public Class SpecificPrintingETAD_FDBII : Inherits SpecificPrintingETA_FDBII

  ''' <summary>
  ''' Suffix added to symbol indices and labels to mark seismic values; for example, the VEd index
  ''' is printed followed by ",E".
  ''' </summary>
  Private _seismicAddon As String
  Public Sub New()
    _seismicAddon = ",E"
  End Sub

  ''' <summary>
  ''' Does not call the base PrintLoads; the order is punching force, optional fatigue rows, static
  ''' and dynamic increase factors, damp-proof extras, then the seismic block.
  ''' </summary>
  Protected Overrides Sub PrintLoads(ByRef g As Drawing.Graphics)

    ' Shared with the DefineAdditionalContent lambda, which assigns these captured locals, so
    ' after that lambda runs they hold the soil-pressure text and unit.
    Dim locStr As String
    Dim locUnit As String
    ''' <summary>
    ''' Space for additional definition for ETAD. 
    ''' </summary>
    ''' <remarks></remarks>
    Dim DefineAdditionalContent = _
      Sub(ByRef graphic As Drawing.Graphics)
        'this code will be inserted (as special size) after the soil pressure output 
        'in ETAD 
        'Print soil pressure
        locStr = Pos.Loads.StaticLoad.Sigma0(locAppMeasureUnit.DistributedloadUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.DistributedloadUnit))
        ' Runs only when invoked for damp-proof slabs, so the soil-pressure row appears just
        ' before the punching area there.
        locUnit = locAppMeasureUnit.DistributedloadUnit.Symbol
        PrintLine(graphic, My.Resources.InputRessource.SoilPressure, locVarNameService.Items("StaticLoad.Sigma0").Name, locVarNameService.Items("StaticLoad.Sigma0").Index, locStr, locUnit)
      End Sub

    'Punching shear force
    locStr = Pos.Loads.StaticLoad.VEd.Value(locAppMeasureUnit.PointloadUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit))
    locUnit = locAppMeasureUnit.PointloadUnit.Symbol
    PrintLine(g, My.Resources.InputRessource.PiercingLoad, locVarNameService.Items("StaticLoad.VEd").Name, _
          locVarNameService.Items("StaticLoad.VEd").Index, locStr, locUnit)

    ' Fatigue rows appear only for fatigue design: one row with the min/max fatigue shear, then
    ' the load-cycle count chosen by design case.
    If Pos.Pririra.IsFatigueDesign Then
      Dim locFatString As String
      Dim locFatMin As String
      Dim locFatMax As String

      ' The partial factor in the label is the constant 1, which the "0.0" format prints as "1.0".
      locFatString = String.Format(" ({0}  </SYM/g/></BOT/f/> ={1:0.0})", My.Resources.InputRessource.Fatique, 1)
      locFatMin = Pos.Pririra.FatigueDesign.Min.Value(locAppMeasureUnit.PointloadUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit))
      locFatMax = Pos.Pririra.FatigueDesign.Max.Value(locAppMeasureUnit.PointloadUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit))

      locUnit = locAppMeasureUnit.PointloadUnit.Symbol
      ' Min and max are each followed by the point-load unit symbol, giving "min / max = a unit /
      ' b unit".
      _PageFrame.OutTextRowf(g, String.Format("{0} {1}</TAB/{2}/>{3} / {4} = {5} {6} / {7} {8}", _
                  My.Resources.InputRessource.PiercingLoad, locFatString, tabDescription, _
                  V("min V", "Ed,fat"), _
                  V("max V", "Ed,fat"), locFatMin, locUnit, locFatMax, locUnit))

      'define number of load cycles
      locStr = Pos.Pririra.FatigueDesign.NumberOfLoadCycles.ToString("N0")

      ' Only the Manual and Case2_2Directions cases print a row; any other case prints no
      ' load-cycle line. Manual shows the stored cycle count, while Case2_2Directions always shows
      ' the fixed count 1000000 formatted with group separators.
      Select Case Pos.Pririra.FatigueDesign.DesignCase
        Case EFatigueLoadingCase.Manual
          PrintLine(g, My.Resources.InputRessource.LoadAlternationCount, "n", String.Empty, _
                    String.Format("{0:N0}", Pos.Pririra.FatigueDesign.NumberOfLoadCycles), String.Empty)
        Case EFatigueLoadingCase.Case2_2Directions
          PrintLine(g, My.Resources.InputRessource.LoadAlternationCount & My.Resources.InputRessource.DamageEquivalentWorkingStroke & " n", "", _
                    String.Empty, String.Format("{0:N0}", 1000000), String.Empty)

      End Select
    End If

    GetStaticResults()
    ' Converts the percentage to a factor: 10 % gives 1 + 10/100 = 1.10, and 0 % gives 1.00.
    locStr = (1 + Pos.Loads.StaticLoad.LoadIncreasePercent / 100).ToString("0.00")
    locUnit = String.Empty
    PrintLine(g, My.Resources.InputRessource.LoadIncrease, locVarNameService.Items("StaticLoad.LoadIncreasePercent").Name, locVarNameService.Items("StaticLoad.LoadIncreasePercent").Index, locStr, locUnit)

    ' The dynamic increase factor is shown only when the maximum dynamic shear exceeds 0.001 N, so
    ' a zero dynamic load prints no row.
    If Pos.Loads.DynamicLoad.VEdMax(Pointload.N) > 0.001 Then
      locStr = (1 + Pos.Loads.DynamicLoad.dynLoadIncreasePercent / 100).ToString("0.00")
      locUnit = String.Empty
      PrintLine(g, My.Resources.InputRessource.LoadIncrease, locVarNameService.Items("DynamicLoads.dynLoadIncreasePercent").Name, locVarNameService.Items("DynamicLoads.dynLoadIncreasePercent").Index, locStr, locUnit)
    End If

    ' Damp-proof slabs get the soil-pressure row from the lambda, followed by the punching area.
    If Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.SlabDampProof Then
      DefineAdditionalContent(g)
      PrintPunchingArea(g)
    End If

    ' Seismic block: a heading, then seismic shear and, where applicable, seismic soil pressure,
    ' each with the ",E" index.
    If Pos.Loads.StaticLoad.IsLoadDin4149 Then
      PageFrame.OutTextRow(g, My.Resources.InputRessource.StructuralPunchingShearReinforcementAccToDIN4149SeismicDesign)
      GetSeismicResults()

      'Punching shear force
      locStr = Pos.Loads.StaticLoad.PunchingShearforceEarthquake.Value(locAppMeasureUnit.PointloadUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit))
      locUnit = locAppMeasureUnit.PointloadUnit.Symbol
      PrintLine(g, My.Resources.InputRessource.PiercingLoad & " " & My.Resources.InputRessource.Seismic, locVarNameService.Items("StaticLoad.VEd").Name, _
            locVarNameService.Items("StaticLoad.VEd").Index & _seismicAddon, locStr, locUnit)

      ' Seismic soil pressure is printed for damp-proof slabs, and for console slabs only when
      ' Sigma0 is not determined automatically.
      If Pos.Geometry.Slab.SlabType.Equals(EnumDictionary.SlabTyp.SlabDampProof) _
            Or (Pos.Geometry.Slab.SlabType.Equals(EnumDictionary.SlabTyp.SlabConsole) And _
         Not Pos.Loads.StaticLoad.IsSigma0Auto) Then

        Dim locStr2 As String = Pos.Loads.StaticLoad.Sigma0Earthquake(locAppMeasureUnit.DistributedloadUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.DistributedloadUnit))
        Dim locUnit2 As String = locAppMeasureUnit.DistributedloadUnit.Symbol
        PrintLine(g, My.Resources.InputRessource.SoilPressure & " " & My.Resources.InputRessource.Seismic, locVarNameService.Items("StaticLoad.Sigma0").Name, _
              locVarNameService.Items("StaticLoad.Sigma0").Index & _seismicAddon, locStr2, locUnit2)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Returns False when the proof fails; the base result is kept unless the seismic check fails.
  ''' </summary>
  Protected Overrides Function printInnerPerimeterCalculation(ByRef g As Drawing.Graphics, results As IETAResults) As Boolean

    Dim locRet As Boolean
    locRet = MyBase.printInnerPerimeterCalculation(g, results)

    ' Stops early only when the base proof failed and no seismic results exist; otherwise output
    ' continues so seismic rows or the failure banner can be printed.
    If locRet = False AndAlso GetSeismicResults() Is Nothing Then Return False
    PageFrame.OutTextRow()
    With PageFrame

      If Pos.Loads.StaticLoad.IsLoadDin4149 Then
        Dim locSeismicResult As IETAResults = GetSeismicResults()
        Dim locChar As Char = " "c
        Dim locLeftStr As String = String.Empty
        Dim locRightStr As String = String.Empty
        ' Seismic design shear used for the comparisons below: the earthquake punching force in
        ' point-load units times the seismic beta factor.
        Dim locVEd As Double = Pos.Loads.StaticLoad.PunchingShearforceEarthquake.Value(locAppMeasureUnit.PointloadUnit) * locSeismicResult.BetaFactor

        .OutTextRowf(g, U(My.Resources.InputRessource.AtTheControlPerimeterSeismic))

        ' With a critical-perimeter distance above 0.1, the distance, the enclosed area and the
        ' perimeter at that distance are printed; otherwise only the basic perimeter u1 is shown.
        If locSeismicResult.InnerPerimeter.ls_ACrit > 0.1 Then
          PrintLine(g, String.Format("{0} {1}", My.Resources.InputRessource.DistanceToTheControlPerimeter, "a</bot/crit/>" & _seismicAddon), String.Empty, _
                V(locSeismicResult.InnerPerimeter.ls_ACrit, locAppMeasureUnit.MainLinearUnit, True), True)
          PrintLine(g, String.Format("{0} {1}", My.Resources.InputRessource.AreaInsideTheCriticalPerimeter, "A</bot/crit/>" & _seismicAddon), String.Empty, _
                V(locSeismicResult.InnerPerimeter.ACrit, locAppMeasureUnit.SoilPressureSurfaceUnit, True, "0.00##"), True)
          PrintLine(g, String.Format(V("u", UIndex) & " ({0})" & _seismicAddon, V(locSeismicResult.InnerPerimeter.ls_ACrit, locAppMeasureUnit.MainLinearUnit, True)), String.Empty, _
                V(locSeismicResult.InnerPerimeter.ucrit_ls_ACrit, locAppMeasureUnit.MainLinearUnit, True), True)
        Else
          PrintLine(g, V("u", UIndex & _seismicAddon), String.Empty, V(locSeismicResult.InnerPerimeter.u1, locAppMeasureUnit.MainLinearUnit, True), True)
        End If

        If locSeismicResult.IsReinforcementRequired Then
          locChar = GetCompareChar(locSeismicResult.VRdc_max, locSeismicResult.VEd_x_BetaFactor)

          ' Starting factor is 1.96, or 1.5 for damp-proof and console slabs, capped at 1.4 under
          ' seismic load. Inside this block the seismic condition always holds, so both values
          ' reduce to 1.4.
          Dim locFactor As Double = 1.96
          If Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.SlabDampProof OrElse Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.SlabConsole Then
            locFactor = 1.5
          End If
          If Pos.Loads.StaticLoad.IsLoadDin4149 Then
            locFactor = System.Math.Min(locFactor, 1.4)
          End If

          Select Case Pos.Geometry.Slab.SlabType
            Case EnumDictionary.SlabTyp.SlabDampProof
              If Pos.Common.DesignCode = "ETAD" Then
                PrintLine(g, String.Format(My.Resources.InputRessource.PrefactorForX0ToETA120454X1, "V</bot/Rd,max,E/>", "C</bot/Rd,c/>"), String.Empty, (0.12).ToString("0.00"), True)
              End If
              ' Replaces the comparison made above, comparing against the beta-scaled seismic
              ' shear locVEd instead of VEd_x_BetaFactor.
              locChar = GetCompareChar(locSeismicResult.VRdc_max, locVEd)
              ' Iterative soil pressure prints the full A_crit·σ0 term; otherwise the formula
              ' shows the extra 0.5 factor.
              If CType(Pos.Options.Current, ETAOption).IsSoilPressureIterative Then
                locLeftStr = String.Format("V</bot/Rd,max,E/>+ " & S("b") & Dot & "</SYM/D/>V</BOT/Ed/> = " & Format(locFactor, "0.0") & Dot & V("V", "Rd,c") & "+ " & _
                      S("b") & Dot & V("A", "crit") & Dot & _
                      V(locVarNameService.Items("StaticLoad.Sigma0").Name, locVarNameService.Items("StaticLoad.Sigma0").Index) & " = " & _
                      V(locSeismicResult.VRdc_max, locAppMeasureUnit.PointloadUnit, True))
              Else
                locLeftStr = String.Format("V</bot/Rd,max,E/>+ " & S("b") & Dot & "</SYM/D/>V</BOT/Ed/> = " & Format(locFactor, "0.0") & Dot & V("V", "Rd,c") & "+ " & _
                      S("b") & Dot & (0.5).ToString("0.0") & Dot & V("A", "crit") & Dot & _
                      V(locVarNameService.Items("StaticLoad.Sigma0").Name, locVarNameService.Items("StaticLoad.Sigma0").Index) & " = " & _
                      V(locSeismicResult.VRdc_max, locAppMeasureUnit.PointloadUnit, True))
              End If
            ' Console slabs build no left-hand formula, so the comparison row starts with an empty
            ' string.
            Case EnumDictionary.SlabTyp.SlabConsole
            Case Else
              ' When the two C coefficients differ by more than 0.0001, VRd,c is rescaled for
              ' display: VRdc 500, CRdc 0.12 and CRdc_VRdMax 0.15 give 500/0.12·0.15 = 625.
              If Pos.Common.DesignCode = "ETAD" AndAlso System.Math.Abs(locSeismicResult.InnerPerimeter.CRdc - locSeismicResult.InnerPerimeter.CRdc_VRdMax) > 0.0001 Then
                locLeftStr = String.Format("V</bot/Rd,max,E/> = " & Format(locFactor, "0.0#") & Dot & V("V", "Rd,c,ETA") & " = " & Format(locFactor, "0.0#") & Dot & _
                      V(locSeismicResult.InnerPerimeter.VRdc / locSeismicResult.InnerPerimeter.CRdc * locSeismicResult.InnerPerimeter.CRdc_VRdMax, locAppMeasureUnit.PointloadUnit, True) & " = " & _
                      V(locSeismicResult.VRdc_max, locAppMeasureUnit.PointloadUnit, True))
              Else
                locLeftStr = String.Format("V</bot/Rd,max,E/> = " & Format(locFactor, "0.0#") & Dot & V("V", "Rd,c") & " = " & _
                      V(locSeismicResult.VRdc_max, locAppMeasureUnit.PointloadUnit, True))
              End If
          End Select

          locRightStr = String.Format(V(locVEd, locAppMeasureUnit.PointloadUnit, True) & " = " & V("V", "Ed,E") & Dot & S("b"))

          ' Adds an explanatory paragraph only for the ETA code, when the u0 resistance is below
          ' the beta-scaled seismic shear while VRd,c still covers VEd·β.
          If (Pos.Common.DesignCode = "ETA" AndAlso locSeismicResult.VRdmax_u0 < locSeismicResult.BetaFactor * Pos.Loads.StaticLoad.PunchingShearforceEarthquake.Value(locAppMeasureUnit.PointloadUnit)) _
              And locSeismicResult.VRdc >= locSeismicResult.VEd_x_BetaFactor Then
            .OutTextRow()
            .OutTextMultiRowf(g, String.Format(My.Resources.InputRessource.ThePunchingShearResistanceWithoutShearRein, _
                  locSeismicResult.VRdmax_u0.ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit)), locAppMeasureUnit.PointloadUnit.Symbol))
            .OutTextRow()
          End If

          PrintLine(g, locLeftStr, locChar, locRightStr)
        End If

        ' Seismic proof fails when the beta-scaled shear exceeds VRd,max or the seismic result
        ' carries an error ID.
        If locVEd > locSeismicResult.VRdc_max Or locSeismicResult.ErrorID <> 0 Then
          locRet = False
        End If
      End If

      ' The failure banner sits between two rules and is followed by the error list of the static
      ' results passed in, not the seismic ones.
      If locRet = False Then
        .OutTextRow()
        .LineRow(g)
        .OutTextRowf(g, My.Resources.InputRessource.ProofOfPunchingShearResistanceNotRealised)
        .LineRow(g)
        PrintErrors(g, results)
        Return False
      End If
    End With
    Return locRet
  End Function

  ''' <summary>
  ''' Print the calculation of outer perimeter (ETA case)
  ''' </summary>
  ''' <param name="g">Graphics</param>
  ''' <param name="results">Optimize results</param>
  ''' <remarks></remarks>
  Protected Overrides Sub printOuterPerimeterCalculation(ByRef g As Drawing.Graphics, results As IETAResults)
    ' The base outer-perimeter output comes first; the seismic section is appended only for DIN
    ' 4149 loads.
    MyBase.printOuterPerimeterCalculation(g, results)

    If Pos.Loads.StaticLoad.IsLoadDin4149 Then
      Dim locSeismicResult As IETAResults = GetSeismicResults()

      Dim ta As Char = " "c
      Dim addOnStr As String = String.Empty
      Dim VaulueString As String = String.Empty
      ' The outer perimeter uses the reduced factor BetaRed, unlike the inner perimeter, which
      ' uses BetaFactor.
      Dim locVEd As Double = Pos.Loads.StaticLoad.PunchingShearforceEarthquake.Value(locAppMeasureUnit.PointloadUnit) * locSeismicResult.BetaRed

      With PageFrame
        'Output Seismic
        .OutTextRowf(g, U(My.Resources.InputRessource.AtTheOuterPerimeterSeismic) & V(" u", "out"))
        PrintUReq(g, locSeismicResult.OuterPerimeter)
        .OutTextRow()
        PrintLsReq(g, locSeismicResult.OuterPerimeter)
        PrintBetaRed(g, locSeismicResult)
        ' Builds the β_red symbol markup used on the right-hand side of the comparison.
        addOnStr = "</sym/b/>"
        addOnStr = addOnStr & "</bot/red/>"

        ' Compares the outer-perimeter seismic resistance with the reduced seismic shear to choose
        ' the relation sign.
        ta = GetCompareChar(locSeismicResult.OuterPerimeter.VRdc_aAddDeltaVEd, locVEd)
        VaulueString = String.Format(V(locVEd, locAppMeasureUnit.PointloadUnit, True) & " = " & V("V", "Ed,E") & Dot & addOnStr)

        PrintLine(g, V("V", "Rd,c,out,E") & " = </ITA/max/> {" & V("v", "Rd,c,out,1") & "; " & V("v", "Rd,c,out,2") & "} " & _
              Dot & V("u", "out, prov") & Dot & "d = " & V(locSeismicResult.OuterPerimeter.VRdc_aAddDeltaVEd, _
              locAppMeasureUnit.PointloadUnit, True), ta, VaulueString)

        .OutTextRow()
      End With

    End If

  End Sub

  ''' <summary>
  ''' A perimeter that is not the same object as the static results' outer perimeter is treated as
  ''' seismic and gets ",E" on the required-length label. GetStaticResults is called on every
  ''' invocation for this reference check.
  ''' </summary>
  Protected Overrides Sub PrintUReq(ByRef g As Drawing.Graphics, ByRef perimeter As Contracts.Calculation.Perimeter.IOuterPerimeterResultEC2(Of Contracts.EnumDictionary.PerimeterType))
    Dim locChar As Char = GetCompareChar(perimeter.UReq, perimeter.UAvailable)

    Dim locStr As String = V("u", "out, req") & " = " & V(perimeter.UReq, locAppMeasureUnit.MainLinearUnit, True)
    Dim locStr2 As String = V(perimeter.UAvailable, locAppMeasureUnit.MainLinearUnit, True) & " = " & V("u", "out, prov")
    If perimeter IsNot GetStaticResults.OuterPerimeter Then
      locStr = V("u", "out, req,E") & " = " & V(perimeter.UReq, locAppMeasureUnit.MainLinearUnit, True)
      locStr2 = V(perimeter.UAvailable, locAppMeasureUnit.MainLinearUnit, True) & " = " & V("u", "out, prov")
    End If
    Me._PageFrame.OutTextRowf(g, String.Format("{0} {1} {2}", locStr, locChar, locStr2), False)
  End Sub

  ''' <summary>
  ''' Same reference test as PrintUReq, applied to the required and provided stud-row lengths ls.
  ''' </summary>
  Protected Overrides Sub PrintLsReq(ByRef g As Drawing.Graphics, ByRef perimeter As Contracts.Calculation.Perimeter.IOuterPerimeterResultEC2(Of Contracts.EnumDictionary.PerimeterType))
    Dim locChar As Char = GetCompareChar(perimeter.LsReq, perimeter.LsAvailable)

    Dim locStr As String = V("l", "s, req") & " = " & V(perimeter.LsReq, locAppMeasureUnit.MainLinearUnit, True)
    Dim locStr2 As String = V(perimeter.LsAvailable, locAppMeasureUnit.MainLinearUnit, True) & " = " & V("l", "s, prov")
    If perimeter IsNot GetStaticResults.OuterPerimeter Then
      locStr = V("l", "s, req,E") & " = " & V(perimeter.LsReq, locAppMeasureUnit.MainLinearUnit, True)
      locStr2 = V(perimeter.LsAvailable, locAppMeasureUnit.MainLinearUnit, True) & " = " & V("l", "s, prov")
    End If
    PrintLine(g, locStr, locChar, locStr2)
  End Sub

  ''' <summary>
  ''' Returns True after printing the note and the failure banner when the minimum ratio, rounded to
  ''' 2 decimals, exceeds Rho by more than 0.0001. For example, 0.456 rounds to 0.46, which exceeds
  ''' 0.45 + 0.0001 and fails, while a Rho of 0.46 passes.
  ''' </summary>
  Protected Overrides Function PrintRoh_LT_MinRoh(ByVal g As Drawing.Graphics, ByVal results As Contracts.IReinforcementRatioResult) As Boolean
    If System.Math.Round(results.MinRhoMoments, 2) > results.Rho + 0.0001 Then
      PrintComment10529(g, results)
      With Me._PageFrame
        .OutTextRow()
        .LineRow(g)
        .OutTextRowf(g, My.Resources.InputRessource.ProofOfPunchingShearResistanceNotRealised)
        .LineRow(g)
      End With

      Return True
    End If
    Return False
  End Function

End Class
