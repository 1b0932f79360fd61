' Prints a punching-shear verification report onto a page frame: the input summary, the load
' increase factor, the checks at the inner and outer control perimeters, optional fatigue checks,
' the shear reinforcement tables, the bond proof tables and the texts under the graphic.
' Pos.Results is handled as either a single result set or a container with static, seismic and
' dynamic parts. GetStaticResults, GetSeismicResults and GetDynamicResults unpack it for the
' printing methods. PrintCalculation sets the order: reinforcement ratio check, load increase
' factor, inner perimeter, and then, depending on the Boolean the inner check returns, either the
' failure and bond branch or the outer perimeter, table, quality marks and bond branch. The
' methods share the page frame's row cursor, and several of them step Row back to write onto a row
' that is already in use, so their calls must stay in this order.
Imports SellaVia.Common.SaveOption
Imports ProFi.Project
Imports SellaVia.Common
Imports SellaVia.Measurement

Imports ProFi.Contracts
Imports ProFi.Contracts.Calculation
Imports ProFi.Contracts.Calculation.Perimeter
Imports Pririra.Contracts
Imports System.Text.RegularExpressions


''' <summary>
''' Derives from SpecificPrintingETA and overrides its header, input, calculation, reinforcement and
''' graphic text output. It adds the perimeter, table, bond and fatigue printing that
''' PrintCalculation drives.
''' </summary>
<HdbSpecificPrinting(0, "1,2,3,4,5,6,7,8,9,10", "ETA", True, EProduct.Pririra)>
Public Class SpecificPrintingETA_FDBII
Inherits SpecificPrintingETA

    ''' <summary>
    ''' Number format for fatigue quotients and k factors: at least one and at most three decimals,
    ''' so 0.5 prints as "0.5", 2 as "2.0" and 0.12345 as "0.123".
    ''' </summary>
    Private FatigueDesign_NumberFormat As String = "0.0##"

#Region "Eigenschaften"

    ''' <summary>
    ''' True when the static or the seismic results exist and either require reinforcement or carry
    ''' additional CAD export girders. False when neither result set does, including when both are
    ''' Nothing. For a single result set in Pos.Results the seismic part is Nothing, so only the
    ''' static part decides.
    ''' </summary>
    Public Overrides ReadOnly Property IsShowGraphic As Boolean
        Get
            Dim staticResults As IETAResults
            Dim seismicResults As IETAResults
            staticResults = GetStaticResults()
            seismicResults = GetSeismicResults()
            ' OrElse keeps the member access away from a Nothing result. Inside the parentheses
            ' And evaluates both sides, but that part is reached only after the Nothing test has
            ' failed.
            If (staticResults Is Nothing OrElse (Not staticResults.IsReinforcementRequired And staticResults.AdditionalCADExportGirders Is Nothing)) And
               (seismicResults Is Nothing OrElse (Not seismicResults.IsReinforcementRequired And seismicResults.AdditionalCADExportGirders Is Nothing)) Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

#End Region

#Region "private functions"

    ''' <summary>
    ''' Pos.Results is tested first for the single-result interface and returned as it is, then for
    ''' the multiple-result container, whose StaticResults part is taken. Any other type, or a
    ''' missing Pos or Results, yields Nothing. Because the single-result test comes first, an
    ''' object implementing both interfaces is returned whole rather than its static part.
    ''' </summary>
    Protected Function GetStaticResults() As Pririra.Contracts.IETAResults
        If (Not Pos Is Nothing AndAlso Not Pos.Results Is Nothing) Then
            If TypeOf (Pos.Results) Is Pririra.Contracts.IETAResults Then
                Return CType(Pos.Results, Pririra.Contracts.IETAResults)
            ElseIf TypeOf (Pos.Results) Is Pririra.Contracts.IETAMultipleResults Then
                Return CType(Pos.Results, Pririra.Contracts.IETAMultipleResults).StaticResults
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Seismic results exist only inside the multiple-result container, so a single result set
    ''' gives Nothing. printInnerPerimeterCalculation uses this Nothing to decide its return value
    ''' when no reinforcement is needed. PrintCalculation passes the value to PrintComment_DIN4149,
    ''' which prints nothing for Nothing.
    ''' </summary>
    Protected Function GetSeismicResults() As Pririra.Contracts.IETAResults
        If (Not Pos Is Nothing AndAlso Not Pos.Results Is Nothing) Then
            If TypeOf (Pos.Results) Is Pririra.Contracts.IETAMultipleResults Then
                Return CType(Pos.Results, Pririra.Contracts.IETAMultipleResults).SeismicResults
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Same unpacking as GetSeismicResults, but for the dynamic part. Callers use it for the
    ''' fatigue output and, by comparing with Is, to tell whether PrintBoundProof is printing the
    ''' dynamic set. A Nothing here turns off the fatigue table and the second bond proof.
    ''' </summary>
    Protected Function GetDynamicResults() As Pririra.Contracts.IETAResults
        If (Not Pos Is Nothing AndAlso Not Pos.Results Is Nothing) Then
            If TypeOf (Pos.Results) Is Pririra.Contracts.IETAMultipleResults Then
                Return CType(Pos.Results, Pririra.Contracts.IETAMultipleResults).DynamicResults
            End If
        End If
        Return Nothing
    End Function

#End Region

#Region "Printing"

    ''' <summary>
    ''' Empty override, so this printing class writes no header of its own.
    ''' </summary>
    Public Overrides Sub PrintHeader(g As System.Drawing.Graphics, Page As Integer)
    End Sub

    ''' <summary>
    ''' If any section throws, its message is printed, the sections after it are skipped, and the
    ''' blank row below is still written.
    ''' </summary>
    Public Overrides Sub PrintInput(g As System.Drawing.Graphics, Page As Integer)
        ' Sections are written in a fixed order under the bold system data title.
        ' PrintReinforcement here is the override in this class, so the input part also compares
        ' the slab ratio with the static MaxRho whenever static results exist.
        With _PageFrame
            Try
                .OutTextRowf(g, B(My.Resources.InputRessource.SpecificPrintingETA_FDBII_PrintInput_Systemdata))
                PrintCaseDescription(g, Pos.Common.UnitCase)
                PrintLoads(g)
                PrintSlab(g)
                PrintColumn(g)
                PrintConcretCover(g)
                PrintMaterial(g)
                PrintReinforcement(g)
                PrintOpenings(g)

            Catch ex As System.Exception
                .OutTextRow(g, ex.Message)
            End Try
            .OutTextRow(False)
        End With
    End Sub


    ''' <summary>
    ''' Prints the load increase factor block only when the EC2 calculation option selects
    ''' PlasticLoadIncrease; otherwise it writes nothing. The block shows the eccentricities
    ''' (skipped for moment loads), the moments, kx and ky, W1x and W1y, and then the beta formula
    ''' with results.BetaFactor. results.LoadIncreaseResults is cast with DirectCast, so with this
    ''' option active it has to implement IEC2LoadIncreaseResults, or an InvalidCastException is
    ''' raised.
    ''' </summary>
    Protected Sub printPlasticLoadIncrease(ByRef g As Graphics, results As IETAResults)
        'Fließlastfaktor (Betafaktor) und Ausmitte (nur bei Momenten) ausgeben

        Dim u0XY As String
        ' Horizontal tab position for the second value pair of each two-column row written below.
        Dim tabPosition As Double
        With PageFrame
            If (Pos.Loads.StaticLoad.CalcOptions.GetCalcOption(Of EC2CalcOption).InnerOptions = EC2CalcOption.InnerPerimeterOptions.PlasticLoadIncrease) Then
                ' The nine placeholders are filled in order with u, kx, MEd,x, VEd, W1x, ky,
                ' MEd,y, VEd and W1y, giving 1 plus the root of the two squared terms. The u index
                ' is taken from UIndex as it stands now. printInnerPerimeterCalculation, which
                ' PrintCalculation calls after this method, is where UIndex is assigned.
                u0XY = String.Format("1 + {0} </sqr/2/>({1}" & Dot & "{2}/({3}" & Dot & "{4}))²+({5}" & Dot & "{6}/({7}" & Dot & "{8}))²</sqr/E/>",
                       V("u", UIndex),
                       V("StaticLoad.kx"),
                       V("M", "Ed, x"),
                       V("StaticLoad.VEd"),
                       V("StaticLoad.W1x"),
                       V("StaticLoad.ky"),
                       V("M", "Ed,y"),
                       V("StaticLoad.VEd"),
                       V("StaticLoad.W1y"))
                tabPosition = 50
                .OutTextRowf(g, String.Concat(U(My.Resources.InputRessource.DeterminationOfLoadIncreaseFactor), " ", S("b"), " ", My.Resources.InputRessource.EC2))
                .OutTextRow(False)
                ' Eccentricities are printed only for loads that are not moments. The label spells
                ' out Mx/VEd and My/VEd, but the numbers shown come from eOutOfCenter and
                ' eOutOfCenterY, not from a division done here.
                If Not Pos.Loads.StaticLoad.IsMoment Then
                    .OutTextRowf(g, String.Format("{0} = {1}" & T("{2} = {3}", tabPosition), V("StaticLoad.eOutOfCenter"), String.Concat(String.Format("{0}/{1} = ", V("StaticLoad.Mx"), V("StaticLoad.VEd")), V(Pos.Loads.StaticLoad.eOutOfCenter(locAppMeasureUnit.MainLinearUnit), locAppMeasureUnit.MainLinearUnit, True, "")), V("StaticLoad.eOutOfCenterY"), String.Concat(String.Format("{0}/{1} = ", V("StaticLoad.My"), V("StaticLoad.VEd")), V(Pos.Loads.StaticLoad.eOutOfCenterY.Value(locAppMeasureUnit.MainLinearUnit), locAppMeasureUnit.MainLinearUnit, True, ""))))
                End If
                ' Each of the next three rows pairs an x value with its y counterpart at
                ' tabPosition. kx and ky use "0.00##", so 0.6 prints as "0.60" and 0.61234 as
                ' "0.6123".
                .OutTextRowf(g, String.Format("{0} = {1}" & T("{2} = {3}", tabPosition), V("StaticLoad.Mx"), V(Pos.Loads.StaticLoad.Mx(locAppMeasureUnit.PointmomentUnit), locAppMeasureUnit.PointmomentUnit, True, ""), V("StaticLoad.My"), V(Pos.Loads.StaticLoad.M_Y(locAppMeasureUnit.PointmomentUnit), locAppMeasureUnit.PointmomentUnit, True, "")))
                .OutTextRowf(g, String.Format("{0} = {1}" & T("{2} = {3}", tabPosition), V("StaticLoad.kx"), DirectCast(results.LoadIncreaseResults, IEC2LoadIncreaseResults).kx.ToString("0.00##"), V("StaticLoad.ky"), DirectCast(results.LoadIncreaseResults, IEC2LoadIncreaseResults).ky.ToString("0.00##")))
                .OutTextRowf(g, String.Format("{0} = {1}" & T("{2} = {3}", tabPosition), V("StaticLoad.W1x"), V(DirectCast(results.LoadIncreaseResults, IEC2LoadIncreaseResults).W1x, locAppMeasureUnit.AsSurfaceUnit, True, ""), V("StaticLoad.W1y"), V(DirectCast(results.LoadIncreaseResults, IEC2LoadIncreaseResults).W1y, locAppMeasureUnit.AsSurfaceUnit, True, "")))
                .OutTextRow(False)
                ' The factor uses "0.0##", so 1.15 prints as "1.15" and 1.1 as "1.1".
                PrintLine(g, "ß", u0XY, results.BetaFactor.ToString("0.0##"), True)
                .OutTextRow(False)
            End If
        End With
    End Sub

    'Druck des Innerhen Nachweises im Druckprogramm. Gibt True zurück, wenn Bemessung okay ist, False wenn nicht.
    Protected Overridable Function printInnerPerimeterCalculation(ByRef g As Graphics, results As IETAResults) As Boolean
        ' compareS, formula and rhs are shared by several checks below. Each check assigns the
        ' ones it prints before printing them, so no value carries over from one check to the
        ' next.
        Dim compareS As Char = " "
        Dim formula As String = String.Empty
        Dim rhs As String = String.Empty

        With PageFrame
            ' UIndex is "1" for ordinary slabs and empty for damp-proof and console slabs, so the
            ' labels read u1 or a plain u. It is state of the printing object and is also read by
            ' printPlasticLoadIncrease.
            UIndex = "1"
            ' Design action used on the right side of the checks: VEd in the point load unit times
            ' BetaFactor. For example, 400 kN × 1.15 = 460 kN.
            Dim Ved As Double = Pos.Loads.StaticLoad.VEd.Value(locAppMeasureUnit.PointloadUnit) * results.BetaFactor
            If Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.SlabDampProof Or Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.SlabConsole Then
                UIndex = String.Empty
            End If

            ' Design code ETAD combined with a load flagged IsLoadDin4149 gets the heading variant
            ' for static loads; every other combination gets the plain heading.
            If Pos.Loads.StaticLoad.IsLoadDin4149 AndAlso Pos.Common.DesignCode = "ETAD" Then
                .OutTextRowf(g, String.Concat(U(My.Resources.InputRessource.AtTheControlPerimeterStatic), V(" u", UIndex)))
            Else
                .OutTextRowf(g, String.Concat(U(My.Resources.InputRessource.AtTheControlPerimeter), V(" u", UIndex)))
            End If
            ' When the inner perimeter was calculated with a different perimeter type from the
            ' overall result, a note naming that type follows the heading.
            If results.PerimeterType <> results.InnerPerimeter.PerimeterType Then
                .OutTextRowf(g, GetFormatCalculatedAsPerimeterTypeString(results.InnerPerimeter.PerimeterType))
            End If

            ' Damp-proof and console slabs print the applied column perimeter as u0 divided by
            ' d_crit; for example, u0 = 1.20 and d_crit = 0.20 give 6. The fraction in front is
            ' built as a formula operation from u with index 0 and the variable name and index
            ' registered for Slab.dm.
            Select Case Pos.Geometry.Slab.SlabType
                Case EnumDictionary.SlabTyp.SlabDampProof, EnumDictionary.SlabTyp.SlabConsole
                    Dim ls As String = F(results.InnerPerimeter.u0 / results.d_crit, locAppMeasureUnit.MainLinearUnit, False)
                    Dim ldminus As ProFi.Contracts.IVarNameWrapper = locVarNameService.Items("Slab.dm")
                    Dim frac As New FentaVan.Formula.Operation With {.Operand1 = New FentaVan.Formula.VarnameOperand With {.Name = "u", .Index = "0"}, .[Operator] = "/", .Operand2 = New FentaVan.Formula.VarnameOperand With {.Name = ldminus.Name, .Index = ldminus.Index}}

                    PrintLine(g, My.Resources.InputRessource.AppliedColumnPerimeter, frac, ls, True)

            End Select

            ' The effective height line appears only when the column penetration depth exceeds 0.1
            ' mm. It shows dm minus the penetration depth as text and d_crit as the value in the
            ' main linear unit.
            If Pos.Geometry.Column.PenetrationDepth.Value(Linear.mm) > 0.1 Then
                PrintLine(g, My.Resources.InputRessource.EffectiveStaticHeight, String.Format("{0} − {1}</BOT/{2}/>", locVarNameService.Items("Slab.dm").Name, locVarNameService.Items("Column.PenetrationDepth").Name, locVarNameService.Items("Column.PenetrationDepth").Index), "", results.d_crit.ToString(locAppMeasureUnit.Format(locAppMeasureUnit.MainLinearUnit)), locAppMeasureUnit.MainLinearUnit.Symbol)
            End If

            ' When ls_ACrit exceeds 0.1, the control perimeter lies at that distance, and three
            ' values are printed: the distance, the enclosed area ACrit and the perimeter at that
            ' distance. Otherwise only u1 is shown.
            If results.InnerPerimeter.ls_ACrit > 0.1 Then
                PrintLine(g, String.Format("{0} {1}", My.Resources.InputRessource.DistanceToTheControlPerimeter, "a</bot/crit/>"), String.Empty, V(results.InnerPerimeter.ls_ACrit, locAppMeasureUnit.MainLinearUnit, True, ""), True)
                PrintLine(g, String.Format("{0} {1}", My.Resources.InputRessource.AreaInsideTheCriticalPerimeter, "A</bot/crit/>"), String.Empty, V(results.InnerPerimeter.ACrit, locAppMeasureUnit.SoilPressureSurfaceUnit, True, "0.00##"), True)
                PrintLine(g, String.Format(V("u", UIndex) & " ({0})", V(results.InnerPerimeter.ls_ACrit, locAppMeasureUnit.MainLinearUnit, True, "")), String.Empty, V(results.InnerPerimeter.ucrit_ls_ACrit, locAppMeasureUnit.MainLinearUnit, True, ""), True)
            Else
                PrintLine(g, V("u", UIndex), String.Empty, V(results.InnerPerimeter.u1, locAppMeasureUnit.MainLinearUnit, True, ""), True)
            End If

            ' The size factor is printed with two decimals next to its capped formula; the number
            ' comes from results.kappa and is not evaluated here.
            PrintLine(g, "k", "</ITA/min/> { 1 + </sqr/2/>200/d[mm] </sqr/E/> ; 2 }", results.kappa.ToString("0.00"), True)

            ' ETAD uses the resource text for the national prefactor and other codes use the
            ' generic prefactor text. The printed number is CRdc in both cases.
            If Pos.Common.DesignCode = "ETAD" Then
                PrintLine(g, String.Format(My.Resources.InputRessource.PrefactorOfDINEN199211NA201304, V("v", "Rd,c,1")), "C", "Rd,c", results.InnerPerimeter.CRdc.ToString("0.00#"), String.Empty)
            Else
                PrintLine(g, String.Format(My.Resources.InputRessource.PrefactorFor_Format, V("v", "Rd,c,1")), "C", "Rd,c", results.InnerPerimeter.CRdc.ToString("0.00#"), String.Empty)
            End If


            ' Damp-proof and console slabs compare the resistance including the soil term
            ' (VRdcAddDeltaVEd) with Ved, and their vRd,c formulas carry the 2d/acrit factor. All
            ' other slabs compare VRdc alone. GetCompareChar receives the resistance first and Ved
            ' second, and its character is printed between the formula and rhs.
            Select Case Pos.Geometry.Slab.SlabType
                Case EnumDictionary.SlabTyp.SlabDampProof
                    PrintLine(g, V("v", "Rd,c,1"), String.Concat("C</bot/Rd,c/>", Dot, "k", Dot, "(100", Dot, "</sym/#114/></bot/l/>", Dot, "f</bot/ck/>)</top/1/3/>", Dot, "2d/a</bot/crit/>"), V(results.InnerPerimeter.vRdc1_m2, locAppMeasureUnit.DistributedloadUnit, True, ""), True)
                    PrintLine(g, V("v", "Rd,c,2"), String.Concat(V("v", "min"), String.Format(" = {0:0.0000}/", results.InnerPerimeter.vmin_Factor), V(S("g"), "C"), Dot, "k", T("3/2"), Dot, V("f", "ck"), T("1/2"), Dot, "2d/a</bot/crit/>"), V(results.InnerPerimeter.vmin_m2, locAppMeasureUnit.DistributedloadUnit, True, ""), True)
                    compareS = GetCompareChar(results.InnerPerimeter.VRdcAddDeltaVEd, Ved)
                    rhs = String.Format(V(Ved, locAppMeasureUnit.PointloadUnit, True, "") & " = " & V("V", "Ed") & Dot & S("b"))

                    ' For damp-proof slabs, IsSoilPressureIterative only chooses the formula text:
                    ' with it the soil term reads β·Acrit·σ0, without it a 0.5 factor is shown.
                    ' The printed value is VRdcAddDeltaVEd in both cases. Pos.Options.Current must
                    ' be an ETAOption, or the DirectCast throws.
                    If DirectCast(Pos.Options.Current, ProFi.Project.ETAOption).IsSoilPressureIterative Then
                        PrintLine(g, String.Concat(V("V", "Rd,c"), "+ ", S("b"), Dot, "</SYM/D/>V</BOT/Ed/> = </ITA/max/> {", V("v", "Rd,c,1"), "; ", V("v", "Rd,c,2"), "} ", Dot, V("u", UIndex), Dot, "d + ", S("b"), Dot, V("A", "crit"), Dot, V(locVarNameService.Items("StaticLoad.Sigma0").Name, locVarNameService.Items("StaticLoad.Sigma0").Index), " = ", V(results.InnerPerimeter.VRdcAddDeltaVEd, locAppMeasureUnit.PointloadUnit, True, "")), compareS, rhs)
                    Else
                        PrintLine(g, String.Concat(V("V", "Rd,c"), "+ ", S("b"), Dot, "</SYM/D/>V</BOT/Ed/> = </ITA/max/> {", V("v", "Rd,c,1"), "; ", V("v", "Rd,c,2"), "} ", Dot, V("u", UIndex), Dot, "d + ", S("b"), Dot, 0.5.ToString("0.0"), Dot, V("A", "crit"), Dot, V(locVarNameService.Items("StaticLoad.Sigma0").Name, locVarNameService.Items("StaticLoad.Sigma0").Index), " = ", V(results.InnerPerimeter.VRdcAddDeltaVEd, locAppMeasureUnit.PointloadUnit, True, "")), compareS, rhs)
                    End If

                Case EnumDictionary.SlabTyp.SlabConsole
                    PrintLine(g, V("v", "Rd,c,1"), String.Concat("C</bot/Rd,c/>", Dot, "k", Dot, "(100", Dot, "</sym/#114/></bot/l/>", Dot, "f</bot/ck/>)</top/1/3/>", Dot, "2d/a</bot/crit/>"), V(results.InnerPerimeter.vRdc1_m2, locAppMeasureUnit.DistributedloadUnit, True, ""), True)
                    PrintLine(g, V("v", "Rd,c,2"), String.Concat(V("v", "min"), String.Format(" = {0:0.0000}/", results.InnerPerimeter.vmin_Factor), V(S("g"), "C"), Dot, "k", T("3/2"), Dot, V("f", "ck"), T("1/2"), Dot, "2d/a</bot/crit/>"), V(results.InnerPerimeter.vmin_m2, locAppMeasureUnit.DistributedloadUnit, True, ""), True)
                    compareS = GetCompareChar(results.InnerPerimeter.VRdcAddDeltaVEd, Ved)
                    rhs = String.Format(V(Ved, locAppMeasureUnit.PointloadUnit, True, "") & " = " & V("V", "Ed") & Dot & S("b"))

                    ' Console slabs with an automatic σ0 show the resistance as max{vRd,c,1;
                    ' vRd,c,2}·u·d/(1 − Acrit/A) instead of the explicit soil term. The printed
                    ' number is the same VRdcAddDeltaVEd.
                    If Pos.Loads.StaticLoad.IsSigma0Auto Then
                        formula = String.Concat(V("V", "Rd,c"), "+ ", S("b"), Dot, "</SYM/D/>V</BOT/Ed/> = </ITA/max/> {", V("v", "Rd,c,1"), "; ", V("v", "Rd,c,2"), "} ", Dot, V("u", UIndex), Dot, "d / (1 − A</BOT/crit/>/A) = ", V(results.InnerPerimeter.VRdcAddDeltaVEd, locAppMeasureUnit.PointloadUnit, True, ""))
                    Else
                        formula = String.Concat(V("V", "Rd,c"), "+ ", S("b"), Dot, "</SYM/D/>V</BOT/Ed/> = </ITA/max/> {", V("v", "Rd,c,1"), "; ", V("v", "Rd,c,2"), "} ", Dot, V("u", UIndex), Dot, "d + ", S("b"), Dot, V("A", "crit"), Dot, V(locVarNameService.Items("StaticLoad.Sigma0").Name, locVarNameService.Items("StaticLoad.Sigma0").Index), " = ", V(results.InnerPerimeter.VRdcAddDeltaVEd, locAppMeasureUnit.PointloadUnit, True, ""))
                    End If
                    PrintLine(g, formula, compareS, rhs)

                Case Else
                    PrintLine(g, V("v", "Rd,c,1"), String.Concat("C</bot/Rd,c/>", Dot, "k", Dot, "(100", Dot, "</sym/#114/></bot/l/>", Dot, "f</bot/ck/>)</top/1/3/>"), V(results.InnerPerimeter.vRdc1_m2, locAppMeasureUnit.DistributedloadUnit, True, ""), True)
                    PrintLine(g, V("v", "Rd,c,2"), String.Concat(V("v", "min"), String.Format(" = {0:0.0000}/", results.InnerPerimeter.vmin_Factor), V(S("g"), "C"), Dot, "k", T("3/2"), Dot, V("f", "ck"), T("1/2")), V(results.InnerPerimeter.vmin_m2, locAppMeasureUnit.DistributedloadUnit, True, ""), True)
                    compareS = GetCompareChar(results.InnerPerimeter.VRdc, Ved)
                    rhs = String.Format(V(Ved, locAppMeasureUnit.PointloadUnit, True, "") & " = " & V("V", "Ed") & Dot & S("b"))

                    PrintLine(g, String.Concat(V("V", "Rd,c"), " = </ITA/max/> {", V("v", "Rd,c,1"), "; ", V("v", "Rd,c,2"), "} ", Dot, V("u", UIndex), Dot, "d = ", V(results.InnerPerimeter.VRdc, locAppMeasureUnit.PointloadUnit, True, "")), compareS, rhs)
            End Select


            ' The extra ETAD prefactor for VRd,max is printed only when it differs from CRdc by
            ' more than 0.0001, so values that are equal apart from floating noise produce no
            ' line. The same test in the VRd,max block below picks the matching formula text.
            If Pos.Common.DesignCode = "ETAD" AndAlso Math.Abs(results.InnerPerimeter.CRdc - results.InnerPerimeter.CRdc_VRdMax) > 0.0001 Then
                PrintLine(g, String.Format(My.Resources.InputRessource.PrefactorForX0ToETA120454X1, "V</bot/Rd,max/>", "C</bot/Rd,c/>"), String.Empty, results.InnerPerimeter.CRdc_VRdMax.ToString("0.00#"), True)
            End If

            ' The VRd,max check is printed only when shear reinforcement is required. Its
            ' comparison uses VRdc_max against the stored VEd_x_BetaFactor, not the local Ved.
            If results.IsReinforcementRequired Then
                'Formel A.6
                compareS = GetCompareChar(results.VRdc_max, results.VEd_x_BetaFactor)
                Dim VRdcMaxPreFactor As Double = results.VRdcMaxPreFactor
                If Pos.Common.DesignCode = "ETAD" AndAlso Math.Abs(results.InnerPerimeter.CRdc - results.InnerPerimeter.CRdc_VRdMax) > 0.0001 Then
                    ' With differing prefactors, the concrete resistance is rescaled to the
                    ' VRd,max prefactor before it is multiplied. For example, VRdc 300 kN / CRdc
                    ' 0.18 × 0.20 = 333.3 kN. The line then shows VRdcMaxPreFactor times that
                    ' value next to VRdc_max.
                    formula = String.Format("V</bot/Rd,max/> = " & Format(VRdcMaxPreFactor, "0.0#") & Dot & V("V", "Rd,c,ETA") & " = " & Format(VRdcMaxPreFactor, "0.0#") & Dot & V(results.InnerPerimeter.VRdc / results.InnerPerimeter.CRdc * results.InnerPerimeter.CRdc_VRdMax, locAppMeasureUnit.PointloadUnit, True, "") & " = " & V(results.VRdc_max, locAppMeasureUnit.PointloadUnit, True, ""))
                Else
                    formula = String.Format("V</bot/Rd,max/> = " & Format(VRdcMaxPreFactor, "0.0#") & Dot & V("V", "Rd,c") & " = " & V(results.VRdc_max, locAppMeasureUnit.PointloadUnit, True, ""))
                End If

                'With respect to loads deviating from the mentioned assumptions in the approval only punching shear after vertical
                'loading has to be considered (loads by shear loading has to be checked separately).
                rhs = String.Format(V(Ved, locAppMeasureUnit.PointloadUnit, True, "") & " = " & V("V", "Ed") & Dot & S("b"))

                ' Outside ETAD, an explanatory block with VRdmax_u0 is inserted before the VRd,max
                ' line when two conditions hold: the crushing limit at u0 is below β·VEd, and VRdc
                ' alone still reaches VEd_x_BetaFactor. The first part uses AndAlso, while the
                ' final And evaluates the VRdc test in every case.
                If (Pos.Common.DesignCode <> "ETAD" AndAlso results.VRdmax_u0 < results.BetaFactor * Pos.Loads.StaticLoad.VEd.Value(locAppMeasureUnit.PointloadUnit)) And results.VRdc >= results.VEd_x_BetaFactor Then
                    .OutTextRow(False)

                    PrintLine(g, results.VRdmax_u0_Formula, "", results.VRdmax_u0.ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit) & " " & locAppMeasureUnit.PointloadUnit.Symbol), True)
                    .OutTextMultiRowf(g, String.Format(My.Resources.InputRessource.ThePunchingShearResistanceWithoutShearRein, results.VRdmax_u0.ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit)), locAppMeasureUnit.PointloadUnit.Symbol))
                    .OutTextRow(False)
                End If

                PrintLine(g, formula, compareS, rhs)
            End If

            ' Fatigue output needs both the IsFatigueDesign flag and dynamic results.
            ' Is_As_necessary_fat picks the reference. When it is False, the quotient uses VRd,c,1
            ' and kfat,c = min{0.5; 1 − log n/14}. When it is True, the quotient uses VRd,max and
            ' kfat,c = 1 − log n/14. The limit printed on the right is kfat,c + 0.45·β·VEd,min
            ' divided by the same reference.
            If Pos.Pririra.IsFatigueDesign Then
                Dim fatResults As IETAfatResults = GetDynamicResults()
                If Not fatResults Is Nothing Then
                    .OutTextRow(False)
                    .OutTextRow(g, My.Resources.InputRessource.FatigueDesign)

                    If Not fatResults.Is_As_necessary_fat Then
                        PrintLine(g, V("k", "fat,c"), "</ITA/min/> {0.5; 1-log n/ 14}", fatResults.k_Fat_VRdc.ToString(FatigueDesign_NumberFormat), True)

                        'beta(Ved,fat+Ved,stat,fat)/(VRdc,fat)- VRdc / (VRd,max) <= k fat,c
                        'Type int: zulässige Beanspruchung
                        'Type out: Utilization
                        compareS = GetCompareChar(fatResults.beta_x_max_Ved_Div_VRdc, fatResults.k_Add_045_x_beta_x_minVed_Div_VRdc)
                        .OutTextRowf(g, "</Sym/b/> " & Dot & " " & V("V", "Ed,max,fat") & " / " & V("V", "Rd,c,1") & " = " & fatResults.beta_x_max_Ved_Div_VRdc.ToString(FatigueDesign_NumberFormat) & " " & compareS & " " & fatResults.k_Add_045_x_beta_x_minVed_Div_VRdc.ToString(FatigueDesign_NumberFormat) & " = " & V("k", "fat,c") &
                        " + 0,45 * </Sym/b/> * " & V("V", "Ed,min.fat") & " / " & V("V", "Rd,c,1"))
                    Else

                        PrintLine(g, V("k", "fat,c"), "1-log n/ 14", fatResults.k_Fat_VRdmax.ToString(FatigueDesign_NumberFormat), True)

                        'beta(Ved,fat+Ved,stat,fat)/(VRd,max,fat)- VRdc / (VRd,max) <= k fat,c
                        'Type int: zulässige Beanspruchung
                        'Type out: Utilization
                        compareS = GetCompareChar(fatResults.beta_x_max_Ved_Div_VRdmax, fatResults.k_Add_045_x_beta_x_minVed_Div_VRdmax)
                        .OutTextRowf(g, "</Sym/b/> " & Dot & " " & V("V", "Ed,max,fat") & " / " & V("V", "Rd,max") & " = " & fatResults.beta_x_max_Ved_Div_VRdmax.ToString(FatigueDesign_NumberFormat) & " " & compareS & " " & fatResults.k_Add_045_x_beta_x_minVed_Div_VRdmax.ToString(FatigueDesign_NumberFormat) & " = " & V("k", "fat,c") & " + 0,45 * </Sym/b/> * " & V("V", "Ed,min.fat") & " / " & V("V", "Rd,max"))

                    End If
                    ' The fatigue check fails when beta_x_max_Ved_Div_VRdmax exceeds
                    ' k_Add_045_x_beta_x_minVed_Div_VRdmax, or when the dynamic results carry a
                    ' nonzero ErrorID. The failure box and the errors of the static results are
                    ' then printed, and returning False here means the no-reinforcement and
                    ' VRd,max outcome blocks below are never reached.
                    If fatResults.beta_x_max_Ved_Div_VRdmax > fatResults.k_Add_045_x_beta_x_minVed_Div_VRdmax Or CType(fatResults, IETAResults).ErrorID <> 0 Then
                        'Problem dabei.
                        .OutTextRow(False)
                        .LineRow(g)
                        .OutTextRowf(g, My.Resources.InputRessource.ProofOfPunchingShearResistanceNotRealised)
                        .LineRow(g)
                        'Fehlermeldung ausgeben
                        PrintErrors(g, results)
                        Return False
                    End If
                End If
            End If

            ' This block runs when reinforcement is not required and there is no error. Non-ETAD
            ' codes first print the crushing limit at the load perimeter, then the boxed note that
            ' no shear reinforcement is needed, and an extra note when Rho exceeds MaxRho.
            If Not results.IsReinforcementRequired And results.ErrorID = 0 Then
                If Pos.Common.DesignCode <> "ETAD" Then
                    .OutTextRow(False)
                    .OutTextMultiRowf(g, My.Resources.InputRessource.MaximumAllowedPunchingShearWebCrushingLimi)
                    'Formel A.7:
                    'Sigma Ved = Sigma Ved,0 * beta / 1.05 = Ved / u0 = beta Ved / u0 <= vrd,max = vrd,c/1.05
                    'u0: O-Rand der Lasteinleitungsfläche
                    'Bei Deckenanwendung: kreisförmige Lasteinleitungsfläche => u0 = rs * Pi. und rs = dc,rand/2

                    PrintLine(g, results.VRdmax_u0_Formula, "", results.VRdmax_u0.ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit) & " " & locAppMeasureUnit.PointloadUnit.Symbol), True)
                End If

                .OutTextRow(False)
                .LineRow(g)
                .OutTextRow(g, My.Resources.InputRessource.NoShearReinforcementRequired)
                .LineRow(g)
                If results.Rho > results.MaxRho Then
                    .OutTextRow(g, My.Resources.InputRessource.FollowingApprovalZ151213AndBook525DAfStb1054)
                End If
                ' The return here is True only when seismic results exist. For a passing design
                ' without them it is False. In PrintCalculation, False selects the branch without
                ' the outer perimeter and table, which prints the bond proof when ErrorID is 0.
                Return GetSeismicResults() IsNot Nothing
            ElseIf Ved > results.VRdc_max Or results.ErrorID <> 0 Then
                'Problem dabei.
                .OutTextRow(False)
                ' Reached when reinforcement is required and Ved exceeds VRdc_max, or when ErrorID
                ' is nonzero. The failure is boxed between two lines, the errors are printed and
                ' False is returned.
                .LineRow(g)
                .OutTextRowf(g, My.Resources.InputRessource.ProofOfPunchingShearResistanceNotRealised)
                .LineRow(g)
                'Fehlermeldung ausgeben
                PrintErrors(g, results)
                Return False
            End If

        End With
        ' Reached only when reinforcement is required, Ved does not exceed VRdc_max, ErrorID is 0
        ' and no fatigue failure returned earlier. True sends PrintCalculation on to the outer
        ' perimeter, table and quality marks.
        Return True
    End Function


    ''' <summary>
    ''' Prints required against provided outer perimeter for fatigue on one row. It writes with the
    ''' extra False argument, and its caller then either writes an empty row or appends the
    ''' perimeter type note at .Current.X on the same .Row, so these two steps belong together.
    ''' </summary>
    Protected Sub PrintUReq_fat(ByRef g As Graphics, ByRef perimeter As IOuterPerimeterResultEC2(Of EnumDictionary.PerimeterType))
        Dim compareS As Char = " "
        compareS = GetCompareChar(perimeter.UReq, perimeter.UAvailable)
        Dim lhs As String = String.Concat(V("u", "out, req, fat"), " = ", V(perimeter.UReq, locAppMeasureUnit.MainLinearUnit, True, ""))
        Dim rhs As String = String.Concat(V(perimeter.UAvailable, locAppMeasureUnit.MainLinearUnit, True, ""), " = ", V("u", "out, prov, fat"))

        _PageFrame.OutTextRowf(g, String.Format("{0} {1} {2}", lhs, compareS, rhs), False)
    End Sub


    ''' <summary>
    ''' Prints required against provided ls for fatigue in the form used by PrintLsReq.
    ''' GetCompareChar compares LsReq with LsAvailable, in that order.
    ''' </summary>
    Protected Sub PrintLsReq_fat(ByRef g As Graphics, ByRef perimeter As IOuterPerimeterResultEC2(Of EnumDictionary.PerimeterType))
        Dim compareS As Char = " "
        compareS = GetCompareChar(perimeter.LsReq, perimeter.LsAvailable)
        Dim lhs As String = String.Concat(V("l", "s, req, fat"), " = ", V(perimeter.LsReq, locAppMeasureUnit.MainLinearUnit, True, ""))
        Dim rhs As String = String.Concat(V(perimeter.LsAvailable, locAppMeasureUnit.MainLinearUnit, True, ""), " = ", V("l", "s, prov, fat"))

        PrintLine(g, lhs, compareS, rhs)
    End Sub

    'Druck des äußeren Nachweises im Druckprogramm.
    Protected Overridable Sub printOuterPerimeterCalculation(ByRef g As Graphics, results As IETAResults)
        ' The outer perimeter action uses BetaRed instead of BetaFactor. For example, 400 kN ×
        ' 1.10 = 440 kN, and this Ved is what all outer resistances are compared with.
        Dim compareS As Char = " "
        Dim formula As String = String.Empty
        Dim rhs As String = String.Empty

        With PageFrame
            Dim Ved As Double = Pos.Loads.StaticLoad.VEd.Value(locAppMeasureUnit.PointloadUnit) * results.BetaRed
            ' Heading selection mirrors the inner check: ETAD with an IsLoadDin4149 load gets the
            ' static wording.
            If Pos.Loads.StaticLoad.IsLoadDin4149 AndAlso Pos.Common.DesignCode = "ETAD" Then
                .OutTextRowf(g, String.Concat(U(My.Resources.InputRessource.AtTheOuterPerimeterStatic), V(" u", "out")))
            Else
                .OutTextRowf(g, String.Concat(U(My.Resources.InputRessource.AtTheOuterPerimeter), V(" u", "out")))
            End If
            ' ErrorID 1020 prints the exceeded-tension message and leaves the method at once. None
            ' of the outer checks are printed, and the closing empty row is skipped too.
            If results.ErrorID = 1020 Then
                .OutTextRow(False)
                .OutTextRow(g, String.Format(My.Resources.InputRessource.Ls000DTheAllowableTensionInTheOuterPerimeterIsExceeded, 5.5))
                Exit Sub
            End If

            ' PrintUReq writes the required perimeter row. The row is then finished either with an
            ' empty row or, when the outer perimeter used another type, with the type note at the
            ' current position of the same row.
            PrintUReq(g, results.OuterPerimeter)

            If results.PerimeterType = results.OuterPerimeter.PerimeterType Then
                .OutTextRow(False)
            Else
                .OutTextRowf(g, .Current.X, .Row, ": " & GetFormatCalculatedAsPerimeterTypeString(results.OuterPerimeter.PerimeterType))
            End If

            PrintLsReq(g, results.OuterPerimeter)

            ' Alsw is printed only above 0.001, so a zero area produces no line.
            If results.OuterPerimeter.Acrit_lsw > 0.001 Then
                PrintLine(g, String.Format("{0} {1}", My.Resources.InputRessource.AreaInsideTheShearReinforcedZone, "A</bot/lsw/>"), String.Empty, V(results.OuterPerimeter.Acrit_lsw, locAppMeasureUnit.SoilPressureSurfaceUnit, True, "0.00##"), True)
            End If

            ' PrintBetaRed writes nothing for unit cases 1 and 5, so in those cases the βred used
            ' in rhs has no formula line.
            PrintBetaRed(g, results)

            ' Symbol text for βred, used in every rhs below as VEd·βred.
            Dim betaRedSymbol As String = "</sym/b/>"
            betaRedSymbol += "</bot/red/>"
            ' For ETAD the C symbol is joined into the description and the name and index
            ' arguments stay empty. Other codes pass C and Rd,c,out separately. The printed value
            ' is CRdc_a in both cases.
            If String.Equals(Pos.Common.DesignCode, "ETAD") Then
                PrintLine(g, String.Concat(String.Format(My.Resources.InputRessource.PrefactorOfDINEN199211NA201304, V("v", "Rd,c,out,1")), " ", V("C", "Rd,c,out")), String.Empty, String.Empty, results.OuterPerimeter.CRdc_a.ToString("0.00#"), String.Empty)
            Else
                PrintLine(g, String.Format(My.Resources.InputRessource.PrefactorFor_Format, V("v", "Rd,c,out,1")), "C", "Rd,c,out", results.OuterPerimeter.CRdc_a.ToString("0.00#"), String.Empty)
            End If


            ' Same slab split as the inner check. Damp-proof slabs add the Alsw·σ0 term. Console
            ' slabs choose by IsSigma0Auto between the 1 − Alsw/A form and the explicit term.
            ' Other slabs compare VRdc_a alone with Ved.
            Select Case Pos.Geometry.Slab.SlabType
                Case EnumDictionary.SlabTyp.SlabDampProof
                    PrintLine(g, V("v", "Rd,c,out 1"), String.Concat("C</bot/Rd,c,out/>", Dot, "k", Dot, "(100", Dot, "</sym/#114/></bot/l/>", Dot, "f</bot/ck/>)</top/1/3/>"), V(results.OuterPerimeter.vRdc_a_m2, locAppMeasureUnit.DistributedloadUnit, True, ""), True)
                    PrintLine(g, V("v", "Rd,c,out 2"), String.Concat(V("v", "min"), String.Format(" = {0:0.0000}/", results.InnerPerimeter.vmin_Factor), V(S("g"), "C"), Dot, "k", T("3/2"), Dot, V("f", "ck"), T("1/2")), V(results.OuterPerimeter.vmin_a_m2, locAppMeasureUnit.DistributedloadUnit, True, ""), True)
                    compareS = GetCompareChar(results.OuterPerimeter.VRdc_aAddDeltaVEd, Ved)
                    rhs = String.Format(V(Ved, locAppMeasureUnit.PointloadUnit, True, "") & " = " & V("V", "Ed") & Dot & betaRedSymbol)
                    PrintLine(g, String.Concat(V("V", "Rd,c,out"), "+ </SYM/D/>V</BOT/Ed,out/> = </ITA/max/> {", V("v", "Rd,c,out 1"), "; ", V("v", "Rd,c,out 2"), "} ", Dot, V("u", "out, prov"), Dot, "d + ", V("A", "lsw"), Dot, V(locVarNameService.Items("StaticLoad.Sigma0").Name, locVarNameService.Items("StaticLoad.Sigma0").Index), " = ", V(results.OuterPerimeter.VRdc_aAddDeltaVEd, locAppMeasureUnit.PointloadUnit, True, "")), compareS, rhs)

                Case EnumDictionary.SlabTyp.SlabConsole
                    PrintLine(g, V("v", "Rd,c,out 1"), String.Concat("C</bot/Rd,c,out/>", Dot, "k", Dot, "(100", Dot, "</sym/#114/></bot/l/>", Dot, "f</bot/ck/>)</top/1/3/>"), V(results.OuterPerimeter.vRdc_a_m2, locAppMeasureUnit.DistributedloadUnit, True, ""), True)
                    PrintLine(g, V("v", "Rd,c,out 2"), String.Concat(V("v", "min"), String.Format(" = {0:0.0000}/", results.InnerPerimeter.vmin_Factor), V(S("g"), "C"), Dot, "k", T("3/2"), Dot, V("f", "ck"), T("1/2")), V(results.OuterPerimeter.vmin_a_m2, locAppMeasureUnit.DistributedloadUnit, True, ""), True)
                    compareS = GetCompareChar(results.OuterPerimeter.VRdc_aAddDeltaVEd, Ved)
                    rhs = String.Format(V(Ved, locAppMeasureUnit.PointloadUnit, True, "") & " = " & V("V", "Ed") & Dot & betaRedSymbol)
                    If Pos.Loads.StaticLoad.IsSigma0Auto Then
                        formula = String.Concat(V("V", "Rd,c,out"), "+ </SYM/D/>V</BOT/Ed,out/> = </ITA/max/> {", V("v", "Rd,c,out,1"), "; ", V("v", "Rd,c,out,2"), "} ", Dot, V("u", "out, prov"), Dot, "d / (1 − A</BOT/lsw/>/A) = ", V(results.OuterPerimeter.VRdc_aAddDeltaVEd, locAppMeasureUnit.PointloadUnit, True, ""))
                    Else
                        formula = String.Concat(V("V", "Rd,c,out"), "+ </SYM/D/>V</BOT/Ed,out/> = </ITA/max/> {", V("v", "Rd,c,out,1"), "; ", V("v", "Rd,c,out,2"), "} ", Dot, V("u", "out, prov"), Dot, "d + ", V("A", "lsw"), Dot, V(locVarNameService.Items("StaticLoad.Sigma0").Name, locVarNameService.Items("StaticLoad.Sigma0").Index), " = ", V(results.OuterPerimeter.VRdc_aAddDeltaVEd, locAppMeasureUnit.PointloadUnit, True, ""))
                    End If
                    PrintLine(g, formula, compareS, rhs)
                Case Else
                    PrintLine(g, V("v", "Rd,c,out,1"), String.Concat("C</bot/Rd,c,out/>", Dot, "k", Dot, "(100", Dot, "</sym/#114/></bot/l/>", Dot, "f</bot/ck/>)</top/1/3/>"), V(results.OuterPerimeter.vRdc_a_m2, locAppMeasureUnit.DistributedloadUnit, True, ""), True)
                    PrintLine(g, V("v", "Rd,c,out,2"), String.Concat(V("v", "min"), String.Format(" = {0:0.0000}/", results.InnerPerimeter.vmin_Factor), V(S("g"), "C"), Dot, "k", T("3/2"), Dot, V("f", "ck"), T("1/2")), V(results.OuterPerimeter.vmin_a_m2, locAppMeasureUnit.DistributedloadUnit, True, ""), True)
                    compareS = GetCompareChar(results.OuterPerimeter.VRdc_a, Ved)
                    rhs = String.Format(V(Ved, locAppMeasureUnit.PointloadUnit, True, "") & " = " & V("V", "Ed") & Dot & betaRedSymbol)
                    PrintLine(g, String.Concat(V("V", "Rd,c,out"), " = </ITA/max/> {", V("v", "Rd,c,out,1"), "; ", V("v", "Rd,c,out,2"), "} ", Dot, V("u", "out, prov"), Dot, "d = ", V(results.OuterPerimeter.VRdc_a, locAppMeasureUnit.PointloadUnit, True, "")), compareS, rhs)
            End Select

            'Bemessung aus DIN4149 Seismisch oder Fatique nachweis
            If Pos.Pririra.IsFatigueDesign Then
                ' Both locals come from GetDynamicResults. The fatigue-typed one supplies the
                ' fatigue quotients and factors; the IETAResults one supplies OuterPerimeter and
                ' PerimeterType. The outer fatigue block is printed only when Is_As_necessary_fat
                ' is True.
                Dim fatResults As IETAfatResults = GetDynamicResults()
                Dim defResults As IETAResults = GetDynamicResults()
                If Not fatResults Is Nothing Then
                    If fatResults.Is_As_necessary_fat Then
                        .OutTextRow(False)
                        .OutTextRow(g, My.Resources.InputRessource.FatigueDesign)
                        PrintUReq_fat(g, defResults.OuterPerimeter)

                        If defResults.PerimeterType = defResults.OuterPerimeter.PerimeterType Then
                            .OutTextRow(False)
                        Else
                            .OutTextRowf(g, .Current.X, .Row, ": " & GetFormatCalculatedAsPerimeterTypeString(results.OuterPerimeter.PerimeterType))
                        End If

                        PrintLsReq_fat(g, defResults.OuterPerimeter)

                        'Bemessungswert des Punchmomentenwiederstands ohne Durchstanzbewehrung in Folge Aufreisen FATIQUE:
                        PrintLine(g, V("v", "Rd,c,out,1"), String.Concat("C</bot/Rd,c,out/>", Dot, "k", Dot, "(100", Dot, "</sym/#114/></bot/l/>", Dot, "f</bot/ck/>)</top/1/3/>", Dot, V("u", "out, prov, fat"), Dot, "d"), V(fatResults.VRdc_out_fat, locAppMeasureUnit.PointloadUnit, True, ""), True)

                        ' kfat,c is printed with its formula text for the one-direction case and
                        ' without formula text for two directions. Any other design case prints no
                        ' kfat,c line.
                        Select Case Pos.Pririra.FatigueDesign.DesignCase
                            Case EFatigueLoadingCase.Case1_1Directions
                                PrintLine(g, V("k", "fat,c"), "</ITA/min/> {0.5; 1-log n/ 14}", fatResults.k_Fat_VRdc_out.ToString(FatigueDesign_NumberFormat), True)
                            Case EFatigueLoadingCase.Case2_2Directions
                                PrintLine(g, V("k", "fat,c"), "", fatResults.k_Fat_VRdc_out.ToString(FatigueDesign_NumberFormat), True)
                        End Select

                        'beta(Ved,fat+Ved,stat,fat)/(VRdc,fat)- VRdc / (VRd,max) <= k fat,c
                        'Type int: zulässige Beanspruchung
                        'Type out: Utilization
                        compareS = GetCompareChar(fatResults.betaRed_x_max_Ved_Div_VRdc_out, fatResults.k_Add_045_x_betaRed_x_minVed_Div_VRdc_out)
                        ' Prints the quotient from betaRed_x_max_Ved_Div_VRdc_out, the comparison
                        ' character and the limit from k_Add_045_x_betaRed_x_minVed_Div_VRdc_out,
                        ' each with FatigueDesign_NumberFormat, followed by the limit formula
                        ' text.
                        .OutTextRowf(g, "</Sym/b/> " & Dot & " " & V("V", "Ed,max,fat") & " / " & V("V", "Rd,c,out,1") & " = " & fatResults.betaRed_x_max_Ved_Div_VRdc_out.ToString(FatigueDesign_NumberFormat) & " " & compareS & " " & fatResults.k_Add_045_x_betaRed_x_minVed_Div_VRdc_out.ToString(FatigueDesign_NumberFormat) & " = " & V("k", "fat,c") &
                        " + 0,45 * </Sym/b/> * " & V("V", "Ed,min.fat") & " / " & V("V", "Rd,c,out,1"))
                    End If
                End If
            End If
            ' Closing empty row, which the early exit for ErrorID 1020 skips.
            .OutTextRow(False)
        End With


    End Sub


    ''' <summary>
    ''' For unit cases other than 1 and 5, prints the βred formula. The divisor of β·ls,prov is 15·d
    ''' for cases 4 and 7, 20·d for cases 2, 3 and 6, and 40·d otherwise. The lower bound shown is
    ''' 1.1, except in the last group, where ETAD shows 1.1 and other codes 1.15. These numbers are
    ''' formula text only; the printed value is results.BetaRed with two decimals.
    ''' </summary>
    Protected Sub PrintBetaRed(ByRef g As Graphics, results As IETAResults)
        If Pos.Common.UnitCase <> 1 And Pos.Common.UnitCase <> 5 Then

            Select Case Pos.Common.UnitCase
                Case 4, 7
                    PrintLine(g, "</sym/b/></bot/red/>", "</ITA/max/> { </sym/b/> / (" & Format(1.2, "0.0") & " + </sym/b/>" & Dot & "l</bot/s, prov/>/(15" & Dot & "d)) ; " & Format(1.1, "0.0") & " }", results.BetaRed.ToString("0.00"), True)
                Case 2, 3, 6
                    PrintLine(g, "</sym/b/></bot/red/>", "</ITA/max/> { </sym/b/> / (" & Format(1.2, "0.0") & " + </sym/b/>" & Dot & "l</bot/s, prov/>/(20" & Dot & "d)) ; " & Format(1.1, "0.0") & " }", results.BetaRed.ToString("0.00"), True)
                Case Else
                    ' IIf evaluates both alternatives and returns Object, hence the conversion to
                    ' Double.
                    Dim bRed As Double = Convert.ToDouble(IIf(Pos.Common.DesignCode = "ETAD", 1.1, 1.15))
                    PrintLine(g, "</sym/b/></bot/red/>", "</ITA/max/> { </sym/b/> / (" & Format(1.2, "0.0") & " + </sym/b/>" & Dot & "l</bot/s, prov/>/(40" & Dot & "d)) ; " & Format(bRed, "0.0") & " }", results.BetaRed.ToString("0.00"), True)
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Hook for derived classes. If it returns True, PrintCalculation skips the load increase,
    ''' perimeter, table and bond output after the ratio check. This version prints nothing and
    ''' returns False.
    ''' </summary>
    Protected Overridable Function PrintRoh_LT_MinRoh(ByVal g As Graphics, results As IReinforcementRatioResult) As Boolean
        Return False
    End Function

    Public Overrides Sub PrintCalculation(g As System.Drawing.Graphics, Page As Integer)
        ' Exits when there are no results. The TypeOf test is also False when GetStaticResults
        ' returns Nothing, so the code below can use results without a null check.
        If Pos.Results Is Nothing OrElse Not TypeOf (GetStaticResults()) Is IETAResults Then Exit Sub

        Dim results As IETAResults = GetStaticResults()
        ' DesignCode is reassigned from DesignCodeService on each call that gets past the exit
        ' above, before its ID picks the title suffix.
        DesignCode = CType(DesignCodeService.Code, ProFi.Project.DesignCode)

        With _PageFrame
            Dim designCodeMaße As String = String.Empty
            ' Maps design code IDs to the suffix in the title. An unlisted ID leaves the suffix
            ' empty, and the title ends with "()".
            Select Case DesignCode.ID
                Case "ETAD" : designCodeMaße = "DE"
                Case "ETA" : designCodeMaße = "EU"
                Case "ETANOR" : designCodeMaße = "NOR"
                Case "ETAA" : designCodeMaße = "A"
                Case "ETASWE" : designCodeMaße = "SWE"
            End Select
            .OutTextRowf(g, B(String.Format("{0} ({1})", My.Resources.InputRessource.SpecificPrintingETA_FDBII_PrintCalculation_PRIRIRADurchstanzbewehrungFDBIIAccordingToETA13052113Juni2013, designCodeMaße)))

            ' Ratio check: MaxRho is rounded to two decimals, and Rho gets a 0.0001 tolerance.
            ' With MaxRho 1.50 and Rho 1.52, the test is 1.50 < 1.5199, so the report prints the
            ' failure box and stops. With Rho 1.50, the test is 1.50 < 1.4999, which is False, so
            ' the verifications continue.
            If Math.Round(results.MaxRho, 2) < results.Rho - 0.0001 Then
                'Fehler - Druckschreiben und Abbrechen:
                .OutTextRowf(g, String.Format(My.Resources.InputRessource.ExistingReinforcementRatioIsLargerThanTheMaxPermitted, results.Rho, results.MaxRho))
                .OutTextRow(False)
                .LineRow(g)
                .OutTextRowf(g, My.Resources.InputRessource.ProofOfPunchingShearResistanceNotRealised)
                .LineRow(g)
            Else
                ' The derived-class hook gets the first chance. Only when it returns False are the
                ' load increase, perimeter and table parts printed.
                If Not PrintRoh_LT_MinRoh(g, results) Then
                    'fließlastfaktor nachweis:
                    printPlasticLoadIncrease(g, results)

                    'Nachweis innerhalb er Bewehrung
                    If Not printInnerPerimeterCalculation(g, results) Then

                        ' False from printInnerPerimeterCalculation covers both a failed check and
                        ' a passing design without seismic results. For ETAD, the DIN4149 comment
                        ' and PrintFailureReinforcement are added in either case.
                        If Pos.Common.DesignCode = "ETAD" Then
                            'Bemessung aus DIN4149 Seismisch oder Biegebewehrung
                            If Pos.Loads.StaticLoad.IsLoadDin4149 Then PrintComment_DIN4149(g, GetSeismicResults())
                            PrintFailureReinforcement(g)
                        End If

                        'Verbundnachweis ?
                        'Wenn die Bewehrung nicht Versagt, dann kann der Verbund nachgewiesen werden.
                        'Druck des Verbundnachweises
                        If results.ErrorID = 0 AndAlso Pos.Geometry.Slab.SlabType = 1 Then
                            ' On this path the bond proof needs ErrorID 0 and SlabType 1. The
                            ' dynamic set follows the static one when it exists, and both get the
                            ' page number Page + 1.
                            PrintBoundProof(g, Page + 1, results.BoundProofList, results)
                            Dim dynamicResults As IETAResults = GetDynamicResults()
                            If Not dynamicResults Is Nothing Then
                                PrintBoundProof(g, Page + 1, dynamicResults.BoundProofList, dynamicResults)
                            End If
                        End If
                    Else
                        'Nachweis außerhalb der Bewehrung fahren.
                        printOuterPerimeterCalculation(g, results)

                        'Bemessung aus DIN4149 Seismisch oder Fatique nachweis
                        If Pos.Loads.StaticLoad.IsLoadDin4149 Or Pos.Loads.DynamicLoad.VEdMax(Pointload.kN) > 0.1 Then
                            'Druck des maßgeblichen Falls
                            If .RowDistanceToPageEnd < 7 Then .NewPage()
                            ' A DecisiveReinforcement value not listed here writes no decisive
                            ' case line, but the page check above has already run.
                            Select Case results.DecisiveReinforcement
                                Case EDecisiveCalculation.Static
                                    .OutTextRowf(g, My.Resources.InputRessource.DecisiveLoadcaseStaticLoads & " V</BOT/Ed/>")
                                Case EDecisiveCalculation.NonPredominantlyStatic
                                    .OutTextRowf(g, My.Resources.InputRessource.DecisiveLoadcaseNonPredominantlyStaticLoads & " V</BOT/Ed,dyn/>")
                                Case EDecisiveCalculation.Seismic 'Druck der Nachweise für DIN4149 Seismik
                                    .OutTextRowf(g, My.Resources.InputRessource.DecisiveLoadcaseLoadsDueToEarthquake & " V</BOT/Ed,E/>")
                                Case EDecisiveCalculation.MinReinf 'Druck der Nachweise für DIN4149 Seismik
                                    .OutTextRow(g, My.Resources.InputRessource.MinimumAmountOfShearReinforcementForEarthquakeAccording)
                            End Select
                        Else
                            If .RowDistanceToPageEnd < 6 Then .NewPage()
                        End If

                        'Bewehrungstabelle ausgeben
                        If Not Pos.Pririra.IsFatigueDesign OrElse GetDynamicResults() Is Nothing Then
                            ' The fatigue table needs both the fatigue flag and dynamic results;
                            ' without either, the plain table is printed.
                            PrintTable(g, results)
                        Else
                            PrintTableFatique(g, results)
                            .OutTextRow(False)
                            Dim fatResults As IETAfatResults = GetDynamicResults()
                            If Not fatResults Is Nothing Then
                                ' Footnote for the fatigue table: the stress range formula with
                                ' its fixed coefficients, and DeltaSigmaRsk formatted to one
                                ' decimal followed by the N/mm² unit text.
                                _PageFrame.OutTextRowf(g, String.Format("* {0} Δσ</Bot/Rsk/> = {1:0.00} + {2:0.00} * {3:0.000000000} ^ ((log n) ^ {4:0.000000000}) = {5:0.0 N/mm²}", My.Resources.InputRessource.With_, 66.86, 336.91, 0.999956911, 5.912631783, fatResults.DeltaSigmaRsk))
                            End If
                        End If

                        ' For ETAD, the seismic comment and failure reinforcement follow the table
                        ' here, in the same way as in the failing branch.
                        If Pos.Common.DesignCode = "ETAD" Then
                            'Bemessung aus DIN4149 Seismisch oder Biegebewehrung
                            If Pos.Loads.StaticLoad.IsLoadDin4149 Then PrintComment_DIN4149(g, GetSeismicResults())
                            PrintFailureReinforcement(g)
                        End If

                        ' PrintQualityMarks receives whether reinforcement is required, so it can
                        ' differ between the reinforced and unreinforced outcomes.
                        PrintQualityMarks(g, Page, results.IsReinforcementRequired)

                        'Verbundnachweis ?
                        'Wenn die Bewehrung nicht Versagt, dann kann der Verbund nachgewiesen werden.
                        'Druck des Verbundnachweises
                        If Pos.Geometry.Slab.SlabType = 1 Then
                            PrintBoundProof(g, Page + 1, results.BoundProofList, results)
                            Dim dynamicResults As IETAResults = GetDynamicResults()
                            If Not dynamicResults Is Nothing Then
                                PrintBoundProof(g, Page + 1, dynamicResults.BoundProofList, dynamicResults)
                            End If
                        End If

                    End If


                End If
            End If


        End With
    End Sub

    ''' <summary>
    ''' Writes one row per AsReq entry, with the ring range, the provided area and the required
    ''' area. Ranges are in multiples of d: startCm adds each ring width divided by d_crit converted
    ''' to mm. For example, d_crit 200 mm with widths 100 and 150 mm gives "0.000 d - 0.500 d" and
    ''' then "0.500 d - ls", because the last row ends at ls instead of at its own width.
    ''' CircularRingWidths and Arrangement.AsProv must have at least as many entries as AsReq.
    ''' </summary>
    Private Sub PrintTable(g As System.Drawing.Graphics, results As IETAResults)

        With _PageFrame

            .OutTextRowf(g, String.Format("</tab/{0}/>FDB - {1}", 0, String.Format(My.Resources.InputRessource.ShearReinforcementCrossSectionCm, locAppMeasureUnit.AsSurfaceUnit.Symbol)))
            Dim widths() As Double = New Double() {40, 30, 30}

            ' Header and data rows both use height 5, and the row count equals the AsReq count
            ' used by the loop below.
            Dim t As New FentaVan.Printing.Table.Table(.ClientBound.Left + 1, .Current.Y, 100, results.AsReq.Count, widths) With {
                .HeaderHeight = 5,
                .RowHeight = 5
            }

            Dim formatSTR As String = locAppMeasureUnit.Format(locAppMeasureUnit.AsSurfaceUnit)
            Dim startCm As Double = 0
            Dim dCm As Double = Linear.Convert(results.d_crit, locAppMeasureUnit.MainLinearUnit, Linear.mm)


            t.HeaderCells(0).Content = New FentaVan.Printing.Table.TableCells.TextCell(My.Resources.InputRessource.CircularRing, .Font)

            ' For tension loads, the Provided header carries the 1) marker explained by the
            ' footnote after the table. IIf returns Object, hence the ToString.
            t.HeaderCells(1).Content = New FentaVan.Printing.Table.TableCells.FormatCell(My.Resources.InputRessource.Provided & IIf(Pos.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension, "</TOP/1)/>", String.Empty).ToString(), .Font)

            t.HeaderCells(2).Content = New FentaVan.Printing.Table.TableCells.TextCell(My.Resources.InputRessource.RequiredWrittenOut, .Font)


            For i As Integer = 0 To results.AsReq.Count - 1
                Dim rowstart As String
                If i < results.AsReq.Count - 1 Then
                    rowstart = String.Format("{0:0.000} d - {1:0.000} d", startCm, startCm + results.CircularRingWidths(i) / dCm)
                Else
                    rowstart = String.Format("{0:0.000} d - l</BOT/s/>", startCm)

                End If

                t.Cells(i, 0).Content = New FentaVan.Printing.Table.TableCells.FormatCell(rowstart, PageFrame.Font)
                ' Areas are held in mm² and converted to the display surface unit before being
                ' formatted with that unit's format string.
                t.Cells(i, 1).Content = New FentaVan.Printing.Table.TableCells.TextCell(Surface.Convert(results.Arrangement.AsProv(i), Surface.mm2, locAppMeasureUnit.AsSurfaceUnit).ToString(formatSTR), PageFrame.Font)

                t.Cells(i, 2).Content = New FentaVan.Printing.Table.TableCells.TextCell(Surface.Convert(results.AsReq(i), Surface.mm2, locAppMeasureUnit.AsSurfaceUnit).ToString(formatSTR), PageFrame.Font)

                startCm += results.CircularRingWidths(i) / dCm
            Next

            ' After Draw, the row cursor is moved back one row for tension, where the footnote
            ' follows, and two rows otherwise. The next output starts from that adjusted row.
            t.Draw(g, PageFrame)

            If Pos.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension Then
                .Row -= 1
                .OutTextRowf(g, "</TOP/1)/>" & My.Resources.InputRessource.SpecificPrintingETA_FDBII_PrintCalculation_InCaseOfLoadDirectionDownOnlyApproximatelyVerticalBarsAreTakenIntoAccount)
            Else
                .Row -= 2
            End If

        End With
    End Sub


    ''' <summary>
    ''' Four columns: ring, provided, and two required columns, with the required header spanning
    ''' both. Column 2 reads the static AsReq and column 3 the dynamic AsReq. The row count is the
    ''' larger of the two counts, and a ring that one set lacks shows "-". For example, 3 static and
    ''' 4 dynamic entries give 4 rows, with "-" in column 2 of the last row. Ring labels and
    ''' provided areas come from the static results, so its CircularRingWidths and AsProv need
    ''' rowcount entries.
    ''' </summary>
    Private Sub PrintTableFatique(g As System.Drawing.Graphics, results As IETAResults)

        With _PageFrame

            .OutTextRowf(g, String.Format("</tab/{0}/>FDB - {1}", 0, String.Format(My.Resources.InputRessource.ShearReinforcementCrossSectionCm, locAppMeasureUnit.AsSurfaceUnit.Symbol)))
            Dim widths() As Double = New Double() {40, 30, 40, 40}
            ' The dynamic results are used without a Nothing test; PrintCalculation calls this
            ' method only after GetDynamicResults has returned a value.
            Dim fatResults As IETAResults = GetDynamicResults()
            Dim rowcount As Integer = Math.Max(results.AsReq.Count, fatResults.AsReq.Count)
            Dim t As New FentaVan.Printing.Table.Table(.ClientBound.Left + 1, .Current.Y, 150, rowcount, widths) With {
                .HeaderHeight = 11,
                .RowHeight = 5
            }

            Dim formatSTR As String = locAppMeasureUnit.Format(locAppMeasureUnit.AsSurfaceUnit)
            Dim startCm As Double = 0
            Dim dCm As Double = Linear.Convert(results.d_crit, locAppMeasureUnit.MainLinearUnit, Linear.mm)
            Dim fatiqueFactor As Double = 1
            ' γfat in the header is 1.2 for the two-direction case and 1 otherwise. It is
            ' formatted "0.0" and appears only in the header text, not in any value.
            If Pos.Pririra.FatigueDesign.DesignCase = EFatigueLoadingCase.Case2_2Directions Then fatiqueFactor = 1.2

            t.HeaderCells(0).Content = New FentaVan.Printing.Table.TableCells.TextCell(My.Resources.InputRessource.CircularRing, .Font)
            t.HeaderCells(1).Content = New FentaVan.Printing.Table.TableCells.FormatCell(My.Resources.InputRessource.Provided & IIf(Pos.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension, "</TOP/1)/>", String.Empty).ToString(), .Font)
            t.HeaderCells(2).Content = New ColumnSpan2Cell(.Font, My.Resources.InputRessource.RequiredWrittenOut, String.Format("{0} (</SYM/g/></BOT/fat/> = {1:0.0})*", My.Resources.InputRessource.Fatique, fatiqueFactor), My.Resources.InputRessource.AtRest)
            t.HeaderCells(2).ColumnSpan = 2

            For i As Integer = 0 To rowcount - 1
                Dim rowstart As String
                If i < rowcount - 1 Then
                    rowstart = String.Format("{0:0.000} d - {1:0.000} d", startCm, startCm + results.CircularRingWidths(i) / dCm)
                Else
                    rowstart = String.Format("{0:0.000} d - l</BOT/s/>", startCm)
                End If

                t.Cells(i, 0).Content = New FentaVan.Printing.Table.TableCells.FormatCell(rowstart, PageFrame.Font)
                t.Cells(i, 1).Content = New FentaVan.Printing.Table.TableCells.TextCell(Surface.Convert(results.Arrangement.AsProv(i), Surface.mm2, locAppMeasureUnit.AsSurfaceUnit).ToString(formatSTR), PageFrame.Font)
                t.Cells(i, 2).Content = New FentaVan.Printing.Table.TableCells.TextCell(If(i < results.AsReq.Count, Surface.Convert(results.AsReq(i), Surface.mm2, locAppMeasureUnit.AsSurfaceUnit).ToString(formatSTR), "-"), PageFrame.Font)
                t.Cells(i, 3).Content = New FentaVan.Printing.Table.TableCells.TextCell(If(i < fatResults.AsReq.Count, Surface.Convert(fatResults.AsReq(i), Surface.mm2, locAppMeasureUnit.AsSurfaceUnit).ToString(formatSTR), "-"), PageFrame.Font)
                startCm += results.CircularRingWidths(i) / dCm
            Next

            t.Draw(g, PageFrame)
            ' Same row stepping as PrintTable: back one row before the tension footnote, two rows
            ' otherwise.
            If Pos.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension Then
                .Row -= 1
                .OutTextRowf(g, "</TOP/1)/>" & My.Resources.InputRessource.SpecificPrintingETA_FDBII_PrintCalculation_InCaseOfLoadDirectionDownOnlyApproximatelyVerticalBarsAreTakenIntoAccount)
            Else
                .Row -= 2
            End If
        End With
    End Sub

    ''' <summary>
    ''' Prints the bond verification for one result set. It starts with a heading chosen by design
    ''' code and by whether mainresults is the static or the dynamic set, then the girder and joint
    ''' data, then tables of bond values per verification point, split into blocks that fit the page
    ''' width. The static or dynamic wording is decided by comparing with Is against fresh
    ''' GetStaticResults and GetDynamicResults calls. When results is Nothing nothing is printed;
    ''' when the list is empty, only the header data and a note are printed.
    ''' </summary>
    Protected Sub PrintBoundProof(ByRef g As Graphics, page As Integer, results As IList(Of IBondProofValues), mainresults As IETAResults)
        'Wenn verbundnachweis geführt wurde (müssen Kreisringe angeordnet sein, dann Nachweis je Kreisring ausgeben:
        ' Lu, z, u, V, Taus, ZT, S, MaxGTS etc

        With PageFrame
            If results IsNot Nothing Then
                Dim staticResults As IETAResults = GetStaticResults()
                Dim dynamicResults As IETAResults = GetDynamicResults()
                ' When reinforcement is required, an extra vRd,sy,FDB row is added further down.
                ' That is why the page break thresholds allow one more row when bIsShear is True.
                Dim bIsShear As Boolean = mainresults.IsReinforcementRequired

                ' Starts a new page when fewer than 10 rows remain, before the heading and the
                ' header data.
                If .RowDistanceToPageEnd < 10 Then .NewPage()

                ' Two-column layout: labels of the right column start at half the client width,
                ' and their values sit 50 further right. Values of the left column also sit at
                ' tabLeft.
                Dim tabStr As Double = _PageFrame.ClientBound.Width / 2
                Dim tabLeft As Double = 50
                .OutTextRow(False)
                If Pos.Common.DesignCode.Equals("ETAD") Then
                    ' Without dynamic results the general heading is used. With them, the heading
                    ' is the static variant when mainresults is the static set and the fatigue
                    ' variant otherwise.
                    If dynamicResults Is Nothing Then
                        .OutTextRowf(g, U(My.Resources.BondVerification.bj))
                    ElseIf mainresults Is staticResults Then
                        .OutTextRowf(g, U(My.Resources.BondVerification.BondProofAtZ151147AndZ15193Static))
                    Else
                        .OutTextRowf(g, U(My.Resources.BondVerification.BondProofAtZ15193Fatique))
                    End If
                Else
                    If dynamicResults Is Nothing Then
                        .OutTextRowf(g, U(My.Resources.BondVerification.BondVerification_EU))
                    ElseIf mainresults Is staticResults Then
                        .OutTextRowf(g, U(My.Resources.BondVerification.BondProofAt_EU_Static))
                    Else
                        .OutTextRowf(g, U(My.Resources.BondVerification.BondProofAt_EU_Fatique))
                    End If
                End If
                .OutTextRow(False)

                ' Girder type E uses the lattice girder label, other types use the truss assembly
                ' label. Both rows show the assembling girder (MT) on the left and the additional
                ' shear truss (ZT) on the right.
                If Pos.Pririra.BondProof.AssemblingLatticeGirderProperties.Type = ELatticeGirderType.E Then
                    .OutTextRowf(g, String.Concat(My.Resources.BondVerification.LatticeGirder, " (MT): ", T(Pos.Pririra.BondProof.AssemblingLatticeGirderProperties.Name, tabLeft), T(String.Concat(My.Resources.BondVerification.ShearTruss, "(ZT): "), tabStr), T(Pos.Pririra.BondProof.AdditionalLatticeGirderProperties.Name, tabStr + tabLeft)))
                Else
                    .OutTextRowf(g, String.Concat(My.Resources.BondVerification.TrussAssembly, "(MT): ", T(Pos.Pririra.BondProof.AssemblingLatticeGirderProperties.Name, tabLeft), T(String.Concat(My.Resources.BondVerification.ShearTruss, "(ZT): "), tabStr), T(Pos.Pririra.BondProof.AdditionalLatticeGirderProperties.Name, tabStr + tabLeft)))
                End If

                Dim ls As String = V(Pos.Pririra.BondProof.AssemblingGirderDistance.Value(locAppMeasureUnit.SlabLinearUnit), locAppMeasureUnit.SlabLinearUnit, True, "")
                .OutTextRowf(g, String.Concat(My.Resources.BondVerification.Distance, ":", T(ls, tabLeft)))
                ' Row is stepped back so the roughness entry shares the row of the distance, in
                ' the right half. The same pattern follows the deductible load and the load
                ' direction.
                .Row -= 1

                Select Case Pos.Pririra.SurfaceRoughness
                    Case ESurfaceRoughness.Rough
                        .OutTextRowf(g, String.Concat(T(String.Concat(My.Resources.BondVerification.JointForcesMay, ":"), tabStr), T(My.Resources.BondVerification.rough, tabStr + tabLeft)))
                    Case ESurfaceRoughness.Smooth
                        .OutTextRowf(g, String.Concat(T(String.Concat(My.Resources.BondVerification.JointForcesMay, ":"), tabStr), T(My.Resources.BondVerification.Smooth, tabStr + tabLeft)))
                    Case ESurfaceRoughness.verySmooth
                        .OutTextRowf(g, String.Concat(T(String.Concat(My.Resources.BondVerification.JointForcesMay, ":"), tabStr), T(My.Resources.BondVerification.VerySmooth, tabStr + tabLeft)))
                    Case ESurfaceRoughness.Indented
                        .OutTextRowf(g, String.Concat(T(String.Concat(My.Resources.BondVerification.JointForcesMay, ":"), tabStr), T(My.Resources.BondVerification.Indented, tabStr + tabLeft)))
                End Select
                Dim deductibleLoad As String = V(Pos.Pririra.BondProof.DeductibleLoad.Value(locAppMeasureUnit.DistributedloadUnit), locAppMeasureUnit.DistributedloadUnit, True, "")
                ' The dynamic set shows a deductible load of zero. For tension loads a minus sign
                ' is put in front of whichever value is shown.
                If mainresults Is dynamicResults Then
                    deductibleLoad = V(0.0, locAppMeasureUnit.DistributedloadUnit, True, "")
                End If
                If Pos.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension Then deductibleLoad = "-" & deductibleLoad
                .OutTextRowf(g, String.Concat(My.Resources.BondVerification.DeductibleLoad, ":", T(deductibleLoad, tabLeft)))
                .Row -= 1
                ' The factor shown is 1 + LoadIncreasePercent/100, raised to a minimum for some
                ' unit cases: 1.4 for cases 2, 3, 6 and 9, and 1.5 for cases 4, 7 and 8, marked
                ' "(Mindestwert)". For example, 25 % gives 1.25, which prints as 1.50
                ' (Mindestwert) in case 4 and 1.40 (Mindestwert) in case 2. The value is only
                ' printed here.
                Dim beta As Double = 1 + Pos.Loads.StaticLoad.LoadIncreasePercent / 100
                Dim strComeFromFD2 As String = String.Empty
                Select Case Pos.Common.UnitCase
                    Case 2, 3, 6, 9
                        'DIN: Sonderfall; Betafaktor muss mindestens 1,4 sein wenn von VF2 kommend:
                        If beta < 1.4 Then
                            beta = 1.4
                            strComeFromFD2 = " (Mindestwert)"
                        End If
                    Case 4, 7, 8
                        'CH: Sonderfall; Betafaktor muss mindestens 1,5 sein wenn von VF2 kommend:
                        If beta < 1.5 Then
                            beta = 1.5
                            strComeFromFD2 = " (Mindestwert)"
                        End If
                End Select

                .OutTextRowf(g, String.Concat(T(String.Concat(My.Resources.BondVerification.LoadFactorIncrease, ":"), tabStr), T(String.Concat(beta.ToString("0.00"), strComeFromFD2), tabStr + tabLeft)))
                Select Case Pos.Pririra.DirectionOfLoad
                    Case EDirectionOfLoad.Compression
                        .OutTextRowf(g, String.Concat(My.Resources.BondVerification.LoadFrom, ":", T(My.Resources.BondVerification.down, tabLeft)))
                    Case EDirectionOfLoad.Tension
                        .OutTextRowf(g, String.Concat(My.Resources.BondVerification.LoadFrom, ":", T(My.Resources.BondVerification.up, tabLeft)))
                End Select

                ' With no verification points, the tables are replaced by the note that the
                ' concrete contribution exceeds the applied shear.
                If results.Count > 0 Then

                    .Row -= 1
                    ' z of the first point is shown in mm in the right half of the load direction
                    ' row, after stepping back one row.
                    Dim z As String = V(results(0).z.Value(Linear.mm), Linear.mm, True, "")
                    .OutTextRowf(g, String.Concat(T(String.Concat(My.Resources.BondVerification.InternalLeverArmZ, ":"), tabStr), T(z, tabStr + tabLeft)))
                    .OutTextRow(False)
                    Dim lenghtUnit As MeasurementUnit(Of Linear) = Linear.cm
                    Dim loadUnit As MeasurementUnit(Of Distributedload) = Distributedload.N_mm2
                    Dim tabWidth As Double = 20
                    Dim tabLeftWidth As Double = 20
                    Dim helptabwith As Double = 15
                    'Nachweispunkte soviele Tabellen ausgeben, dass alles drauf steht.
                    Dim maxPointsPerColumn As Integer = SellaVia.Math.MathPlus.RoundDown(Of Integer)((.ClientBound.Width - (helptabwith + tabLeftWidth)) / tabWidth)
                    Dim index As Integer = Math.Min(maxPointsPerColumn, results.Count) - 1
                    Dim column As Integer
                    Dim device As Double
                    ' And binds tighter than Or. A new page starts when fewer than 19 rows remain
                    ' and reinforcement is required, or when fewer than 18 remain in any case.
                    If bIsShear And .RowDistanceToPageEnd < 19 Or .RowDistanceToPageEnd < 18 Then .NewPage()

                    .OutTextRowf(g, B(My.Resources.BondVerification.CaluclatedPerimeter))

                    ' The number of blocks is RoundUp(count / points per block). With 10 points
                    ' and 7 per block, block 1 covers points 0 to 6 and block 2 covers points 7 to
                    ' 9. Each value goes to x = 20 + 15 + 20·(i mod 7), so block 2 starts again at
                    ' column 0.
                    For row As Integer = 1 To CInt(SellaVia.Math.MathPlus.RoundUp(results.Count / maxPointsPerColumn))
                        Dim startPosition As Integer = maxPointsPerColumn * (row - 1)
                        Dim endPosition As Integer = Math.Min(startPosition + index, results.Count - 1)

                        If row = 1 Then
                            ' The first block uses thresholds 18 and 17. Later blocks either break
                            ' the page or leave an empty row, then add two more empty rows and a
                            ' continued heading.
                            If bIsShear And .RowDistanceToPageEnd < 18 Or .RowDistanceToPageEnd < 17 Then .NewPage()
                        Else
                            If bIsShear And .RowDistanceToPageEnd < 19 Or .RowDistanceToPageEnd < 18 Then .NewPage() Else .OutTextRow(False)

                            .OutTextRow(False)
                            .OutTextRow(False)
                            .OutTextRowf(g, String.Format("{0}   </bold/({1})/>", B(My.Resources.BondVerification.CaluclatedPerimeter), My.Resources.BondVerification.Continued))
                        End If

                        'lu
                        .OutTextRowf(g, String.Concat(V("l", "u"), T(String.Format("({0})", lenghtUnit.Symbol), tabLeftWidth)), False)
                        ' The label call passes False, and each value call passes True only for
                        ' the block's last value (column = index or the last point). A quantity's
                        ' label and values therefore share one row. The same pattern repeats for
                        ' every quantity below.
                        For i As Integer = startPosition To endPosition
                            Dim result As String = V(results(i).lu.Value(lenghtUnit), lenghtUnit, False, "")
                            column = i Mod maxPointsPerColumn
                            device = tabLeftWidth + helptabwith + tabWidth * column
                            .OutTextRowf(g, T(result, device), (column = index Or i = results.Count - 1))
                        Next

                        'z
                        .OutTextRowf(g, String.Concat("z", T(String.Format("({0})", lenghtUnit.Symbol), tabLeftWidth)), False)
                        For i As Integer = startPosition To endPosition
                            Dim result As String = V(results(i).z.Value(lenghtUnit), lenghtUnit, False, "")
                            column = i Mod maxPointsPerColumn
                            device = tabLeftWidth + helptabwith + tabWidth * column
                            .OutTextRowf(g, T(result, device), (column = index Or i = results.Count - 1))
                        Next

                        'u
                        .OutTextRowf(g, String.Concat(V("u", String.Empty), T(String.Format("({0})", lenghtUnit.Symbol), tabLeftWidth)), False)
                        For i As Integer = startPosition To endPosition
                            Dim result As String = V(results(i).u.Value(lenghtUnit), lenghtUnit, False, "")
                            column = i Mod maxPointsPerColumn
                            device = tabLeftWidth + helptabwith + tabWidth * column
                            .OutTextRowf(g, T(result, device), (column = index Or i = results.Count - 1))
                        Next

                        'Au
                        .OutTextRowf(g, String.Concat(V("A", "u"), T(String.Format("({0})", Surface.m2.Symbol), tabLeftWidth)), False)
                        For i As Integer = startPosition To endPosition
                            Dim result As String = V(results(i).Au.Value(Surface.m2), Surface.m2, False, "")
                            column = i Mod maxPointsPerColumn
                            device = tabLeftWidth + helptabwith + tabWidth * column
                            .OutTextRowf(g, T(result, device), (column = index Or i = results.Count - 1))
                        Next

                        'Vorhandene Querkraft
                        .OutTextRow(False)
                        .OutTextRowf(g, B(My.Resources.BondVerification.ActionEffect))

                        ' For the dynamic set the action label gets a Δ in front of vEd.
                        If mainresults Is dynamicResults Then
                            .OutTextRowf(g, String.Concat(S("D"), V("v", "Ed"), T(String.Format("({0})", loadUnit.Symbol), tabLeftWidth)), False)
                        Else
                            .OutTextRowf(g, String.Concat(V("v", "Ed"), T(String.Format("({0})", loadUnit.Symbol), tabLeftWidth)), False)
                        End If
                        For i As Integer = startPosition To endPosition
                            Dim result As String = V(results(i).ved.Value(loadUnit), loadUnit, False, "")
                            column = i Mod maxPointsPerColumn
                            device = tabLeftWidth + helptabwith + tabWidth * column
                            .OutTextRowf(g, T(result, device), (column = index Or i = results.Count - 1))
                        Next

                        'Nachgewiesene Querkraft / verhandene Querkraft
                        If mainresults Is staticResults Then
                            ' The static set labels this row vEd/vRdi,max. Other sets label it
                            ' utilisation with the 2) marker, which is explained by the second
                            ' footnote.
                            .OutTextRowf(g, String.Concat(V("v", "Ed"), "/", V("v", "Rdi,max"), T("(%)", tabLeftWidth)), False)
                        Else
                            .OutTextRowf(g, String.Concat(My.Resources.BondVerification.Utilisation, T("2)"), T("(%)", tabLeftWidth)), False)
                        End If
                        For i As Integer = startPosition To endPosition
                            ' Utilisation is in percent, rounded to whole numbers; for example,
                            ' 0.12 / 0.40 N/mm² gives 30. For the dynamic set each point is cast
                            ' to IBondProofValues_FatigueDesign and its utilisation_VRdimax is
                            ' used instead, so those entries must implement that interface.
                            Dim utilization As String = F(results(i).ved.Value(loadUnit) / results(i).vrd_max.Value(loadUnit) * 100, "0")
                            If mainresults Is dynamicResults Then
                                Dim fatiqueResults As IBondProofValues_FatigueDesign = CType(results(i), IBondProofValues_FatigueDesign)
                                utilization = F(fatiqueResults.utilisation_VRdimax * 100, "0")
                            End If

                            column = i Mod maxPointsPerColumn
                            device = tabLeftWidth + helptabwith + tabWidth * column
                            .OutTextRowf(g, T(utilization, device), (column = index Or i = results.Count - 1))
                        Next

                        'Bemessungswert des Verbundkraftwiderstands
                        .OutTextRow(False)
                        .OutTextRowf(g, B(My.Resources.BondVerification.Resistance))
                        .OutTextRowf(g, String.Concat(V("v", "Rd,c"), T(String.Format("({0})", loadUnit.Symbol), tabLeftWidth)), False)
                        For i As Integer = startPosition To endPosition
                            Dim result As String = V(results(i).vRd_c.Value(loadUnit), loadUnit, False, "")
                            column = i Mod maxPointsPerColumn
                            device = tabLeftWidth + helptabwith + tabWidth * column
                            .OutTextRowf(g, T(result, device), (column = index Or i = results.Count - 1))
                        Next

                        .OutTextRowf(g, String.Concat(V("v", "Rdi,max"), T("1)"), T(String.Format("({0})", loadUnit.Symbol), tabLeftWidth)), False)
                        For i As Integer = startPosition To endPosition
                            Dim result As String = V(results(i).vrd_max.Value(loadUnit), loadUnit, False, "")
                            column = i Mod maxPointsPerColumn
                            device = tabLeftWidth + helptabwith + tabWidth * column
                            .OutTextRowf(g, T(result, device), (column = index Or i = results.Count - 1))
                        Next

                        ' The FDB resistance row appears only when reinforcement is required,
                        ' matching the extra row allowed for in the page break thresholds.
                        If bIsShear Then
                            'verhandene Verbundkraft
                            .OutTextRowf(g, String.Concat(V("v", "Rd,sy,FDB"), T(String.Format("({0})", loadUnit.Symbol), tabLeftWidth)), False)
                            For i As Integer = startPosition To endPosition
                                Dim result As String = V(results(i).vRd_sy_HDB.Value(loadUnit), loadUnit, False, "")
                                column = i Mod maxPointsPerColumn
                                device = tabLeftWidth + helptabwith + tabWidth * column
                                .OutTextRowf(g, T(result, device), (column = index Or i = results.Count - 1))
                            Next
                        End If

                        'verhandene Verbundkraft
                        .OutTextRowf(g, String.Concat(V("v", "Rd,sy,MT"), T(String.Format("({0})", loadUnit.Symbol), tabLeftWidth)), False)
                        For i As Integer = startPosition To endPosition
                            Dim result As String = V(results(i).vRd_sy_MT.Value(loadUnit), loadUnit, False, "")
                            column = i Mod maxPointsPerColumn
                            device = tabLeftWidth + helptabwith + tabWidth * column
                            .OutTextRowf(g, T(result, device), (column = index Or i = results.Count - 1))
                        Next

                        .OutTextRowf(g, String.Concat(V(String.Concat(My.Resources.InputRessource.Available, " v"), "Rd,sy,ZT"), T(String.Format("({0})", loadUnit.Symbol), tabLeftWidth)), False)
                        For i As Integer = startPosition To endPosition
                            Dim result As String = V(results(i).vRd_sy_ZT.Value(loadUnit), loadUnit, False, "")
                            column = i Mod maxPointsPerColumn
                            device = tabLeftWidth + helptabwith + tabWidth * column
                            .OutTextRowf(g, T(result, device), (column = index Or i = results.Count - 1))
                        Next

                        .OutTextRowf(g, String.Concat(S("S"), V(" v", "Rd"), T(String.Format("({0})", loadUnit.Symbol), tabLeftWidth)), False)
                        For i As Integer = startPosition To endPosition
                            Dim result As String = V(results(i).S_vRd.Value(loadUnit), loadUnit, False, "")
                            column = i Mod maxPointsPerColumn
                            device = tabLeftWidth + helptabwith + tabWidth * column
                            .OutTextRowf(g, T(result, device), (column = index Or i = results.Count - 1))
                        Next
                        .OutTextRow(False)

                        'Max GTS
                        .OutTextRowf(g, B(My.Resources.BondVerification.MaxGTS))
                        .OutTextRowf(g, String.Concat(" s</bot/ZT/>", T(String.Format("({0})", lenghtUnit.Symbol), tabLeftWidth)), False)
                        For i As Integer = startPosition To endPosition
                            ' The required ZT spacing is the result of the table and is printed in
                            ' bold.
                            Dim result As String = B(V(results(i).req_Distance_ZT.Value(lenghtUnit), lenghtUnit, False, ""))
                            column = i Mod maxPointsPerColumn
                            device = tabLeftWidth + helptabwith + tabWidth * column
                            .OutTextRowf(g, T(result, device), (column = index Or i = results.Count - 1))
                        Next

                    Next

                    ' The lattice girder summary text is printed only when it is not empty.
                    If Not String.IsNullOrEmpty(mainresults.BoundProofLatticeGirderAgainstShearSummary) Then
                        .OutTextRow(False)
                        .OutTextMultiRowf(g, mainresults.BoundProofLatticeGirderAgainstShearSummary)
                    End If


                    .OutTextRow(False)
                    ' Footnote 1) is worded by design code. Footnote 2) is printed only for the
                    ' dynamic set, matching the 2) marker on the utilisation label.
                    If Pos.Common.DesignCode = "ETAD" Then
                        .OutTextMultiRowf(g, String.Concat(T("1) "), My.Resources.BondVerification.MaximumResistanceOfConcreteInterfaceWithinPunchingShearAreaLuLsAccordingToETA130521AndOutsidePunchingShearAreaLuLsAccordingToZ15193))
                    Else
                        .OutTextMultiRowf(g, String.Concat(T("1) "), My.Resources.BondVerification.MaximumResistanceOfConcreteInterfaceWithinPunchingShearAreaLuLsAccordingToETA130521AndOutsidePunchingShearAreaLuLsAccordingToEC2))
                    End If
                    If mainresults Is dynamicResults Then
                        .OutTextRow(False)
                        If Pos.Common.DesignCode = "ETAD" Then
                            .OutTextMultiRowf(g, String.Concat(T("2) "), My.Resources.BondVerification.UtilizationOfMaximumResistanceOfConcreteInterfaceWithinPunchingShearAreaLuLsAccordingToGoodmanETA130521AndOutsidePunchingShearAreaLuLsVEdVRdiMaxAccordingToZ15193))
                        Else
                            .OutTextMultiRowf(g, String.Concat(T("2) "), My.Resources.BondVerification.UtilizationOfMaximumResistanceOfConcreteInterfaceDueToFatiqueLoadingAccordingToGoodman))
                        End If
                    End If
                Else
                    .OutTextRow(False)
                    .OutTextMultiRowf(g, My.Resources.BondVerification.TheConcreteContributionIsGreaterThanTheAppliedShear)
                End If
            End If
        End With
    End Sub

    'Ausgabe des Maßgeblichen Nachweises für Biegebewehrung oder Beton. Geht davon aus, daß nur ein Nachweis vorliegen kann.
    Protected Sub PrintComment_DIN4149(ByRef g As Graphics, ByRef results As IETAResults)

        ' Prints nothing for Nothing. PrintCalculation passes GetSeismicResults(), which is
        ' Nothing for a single result set.
        If results IsNot Nothing Then
            Dim s1 As String = String.Empty

            With PageFrame
                .OutTextRow(False)
                .OutTextRow(g, My.Resources.InputRessource.StructuralPunchingShearReinforcementAccToDIN4149SeismicDesign)
                ' The comparison sign uses a 0.01 tolerance: "<" below −0.01, ">" above 0.01, and
                ' "=" when the difference is exactly zero. A difference in between, such as 1.005
                ' − 1.000 = 0.005, leaves s1 empty, and the line shows the two ratios without a
                ' sign.
                Dim diff As Double = results.vorhRohDIN4149 - results.minRohDIN4149
                If diff < -0.01 Then
                    s1 = " < "
                ElseIf diff > 0.01 Then
                    s1 = " > "
                ElseIf diff = 0 Then
                    s1 = " = "
                End If
                ' Both ratios are printed with two decimals and a per mille sign.
                .OutTextRowf(g, "</SYM/#114/></BOT/w,prov/> = A</BOT/sw,c,prov/>/(s</BOT/w,D/>" & Dot & "u</BOT/3.5 h/>) = " & Format(results.vorhRohDIN4149, "0.00") & " ‰ " & s1 & Format(results.minRohDIN4149, "0.00") & " ‰  = </SYM/#114/></BOT/w,E, min/>")
                .OutTextRow(False)
                .OutTextMultiRowf(g, My.Resources.InputRessource.ToCarryTheAlternatingMomentsAndToEnsure)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Prints the slab's longitudinal reinforcement in the form it was entered, chosen by
    ''' ReinforcementInputOptionIndex. Each form ends with the overall ratio, compared with the
    ''' static MaxRho when static results exist. RhoProvider is cast to the type that matches the
    ''' option, so option and provider must agree or the cast throws.
    ''' </summary>
    Protected Overrides Sub PrintReinforcement(ByRef g As Graphics)
        Dim asProv, rhoX, rho As String
        ''''''Bewehrung ausgeben. ''''''
        Dim results As IETAResults = GetStaticResults()
        ' Rounds both values to two decimals before comparing: 1.504 against 1.50 gives " = ", and
        ' 1.51 against 1.50 gives " > ". Math.Round without further arguments rounds midpoints to
        ' even.
        Dim compare As Func(Of Double, Double, String) = Function(ByVal value1 As Double, ByVal value2 As Double) As String
                                                             Dim calcChar As String
                                                             Select Case Math.Round(value1, 2)
                                                                 Case Is < Math.Round(value2, 2)
                                                                     calcChar = " < "
                                                                 Case Is > Math.Round(value2, 2)
                                                                     calcChar = " > "
                                                                 Case Else
                                                                     calcChar = " = "
                                                             End Select
                                                             Return calcChar
                                                         End Function

        Select Case Pos.Geometry.Slab.ReinforcementInputOptionIndex
            Case EInputOptionsReinforcement.Area
                ' Area input prints asX and asY with the surface unit per metre and ρx and ρy in
                ' percent. The ratio row then reuses asProv and rhoX for the percentage and the
                ' MaxRho comparison.
                asProv = CType(Pos.Geometry.Slab.RhoProvider, reinfArea).asX(locAppMeasureUnit.AsSurfaceUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.AsSurfaceUnit))
                rhoX = locAppMeasureUnit.AsSurfaceUnit.Symbol & "/m"
                rho = "(" & V(locVarNameService.Items("rhoSimple.RhoX")) & " = " & F(Pos.Geometry.Slab.RhoProvider.GetRohX, "0.00") & " %)"
                PrintLine(g, My.Resources.InputRessource.AreaOfReinforcement, locVarNameService.Items("reinfArea.asX").Name, locVarNameService.Items("reinfArea.asX").Index, asProv, rhoX & " " & rho)
                asProv = CType(Pos.Geometry.Slab.RhoProvider, reinfArea).asY(locAppMeasureUnit.AsSurfaceUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.AsSurfaceUnit))
                rho = "(" & V(locVarNameService.Items("rhoSimple.RhoY")) & " = " & F(Pos.Geometry.Slab.RhoProvider.GetRohY, "0.00") & " %)"
                PrintLine(g, My.Resources.InputRessource.AreaOfReinforcement, locVarNameService.Items("reinfArea.asY").Name, locVarNameService.Items("reinfArea.asY").Index, asProv, rhoX & " " & rho)
                asProv = F(Pos.Geometry.Slab.RhoProvider.GetRoh(), "0.00")
                rhoX = "%"
                If Not results Is Nothing Then rhoX &= compare(Pos.Geometry.Slab.RhoProvider.GetRoh(), results.MaxRho) & F(results.MaxRho, "0.00") & " %"
                PrintLine(g, My.Resources.InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, asProv, rhoX)

            Case EInputOptionsReinforcement.BarCountAndDiameter
                ' Bar count input shows "count Ø diameter" per direction. rhoX is empty here, so
                ' only the ρ text follows the value.
                asProv = CType(Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).BarCountX.ToString & " </SYM/#198/>" & CType(Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).DiameterX(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit))
                rhoX = String.Empty
                rho = "(" & V(locVarNameService.Items("rhoSimple.RhoX")) & " = " & F(Pos.Geometry.Slab.RhoProvider.GetRohX, "0.00") & " %)"
                PrintLine(g, String.Format("{0} x {1} {2}", My.Resources.InputRessource.CountXY, My.Resources.InputRessource.DiameterXY, My.Resources.InputRessource.InTheXDirection), String.Empty, String.Empty, asProv, rhoX & " " & rho)
                asProv = CType(Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).BarcountY.ToString & " </SYM/#198/>" & CType(Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).DiameterY(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit))
                rho = "(" & V(locVarNameService.Items("rhoSimple.RhoY")) & " = " & F(Pos.Geometry.Slab.RhoProvider.GetRohY, "0.00") & " %)"
                PrintLine(g, String.Format("{0} x {1} {2}", My.Resources.InputRessource.CountXY, My.Resources.InputRessource.DiameterXY, My.Resources.InputRessource.InTheYDirection), String.Empty, String.Empty, asProv, rhoX & " " & rho)
                asProv = F(Pos.Geometry.Slab.RhoProvider.GetRoh(), "0.00")
                rhoX = "%"
                If Not results Is Nothing Then rhoX &= compare(Pos.Geometry.Slab.RhoProvider.GetRoh(), results.MaxRho) & F(results.MaxRho, "0.00") & " %"
                PrintLine(g, My.Resources.InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, asProv, rhoX)

            Case EInputOptionsReinforcement.BarDistanceAndDiameter
                ' Diameter and spacing input. rhoX holds the slab linear unit symbol and is
                ' printed as the unit after the spacing. It is reset to "%" for the ratio row.
                asProv = "</SYM/#198/>" & CType(Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).DiameterX(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit)) & " / " & CType(Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).BarDistanceX(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit))
                rhoX = locAppMeasureUnit.SlabLinearUnit.Symbol
                rho = "(" & V(locVarNameService.Items("rhoSimple.RhoX")) & " = " & F(Pos.Geometry.Slab.RhoProvider.GetRohX, "0.00") & " %)"
                PrintLine(g, String.Format("{0} / {1}", My.Resources.InputRessource.DiameterXY, My.Resources.InputRessource.DistanceXY), String.Empty, String.Empty, asProv, rhoX & " " & rho)
                asProv = "</SYM/#198/>" & CType(Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).DiameterY(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit)) & " / " & CType(Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).BarDistanceY(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit))
                rho = "(" & V(locVarNameService.Items("rhoSimple.RhoY")) & " = " & F(Pos.Geometry.Slab.RhoProvider.GetRohY, "0.00") & " %)"
                PrintLine(g, String.Format("{0} / {1}", My.Resources.InputRessource.DiameterXY, My.Resources.InputRessource.DistanceXY), String.Empty, String.Empty, asProv, rhoX & " " & rho)
                asProv = F(Pos.Geometry.Slab.RhoProvider.GetRoh(), "0.00")
                rhoX = "%"
                If Not results Is Nothing Then rhoX &= compare(Pos.Geometry.Slab.RhoProvider.GetRoh(), results.MaxRho) & F(results.MaxRho, "0.00") & " %"
                PrintLine(g, My.Resources.InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, asProv, rhoX)

            Case EInputOptionsReinforcement.Ratio
                ' Ratio input derives the area shown for both directions as GetRohX × dm in cm,
                ' taken as cm² and converted; for example, 0.5 × 20 = 10 cm² before conversion.
                ' The row is written directly with the tab positions instead of PrintLine. The
                ' MaxRho comparison, with MaxRho in "0.0##", is placed after the variable index.
                asProv = CType(Pos.Geometry.Slab.RhoProvider, rhoSimple).Rho.ToString("0.0##")
                rho = (String.Format("({0}</bot/{1}/> = {2}</bot/{3}/> = {4} {5}/m)", locVarNameService.Items("reinfArea.asX").Name, locVarNameService.Items("reinfArea.asX").Index, locVarNameService.Items("reinfArea.asY").Name, locVarNameService.Items("reinfArea.asY").Index, F(Surface.Convert(Pos.Geometry.Slab.RhoProvider.GetRohX * Pos.Geometry.Slab.dm.Value(Linear.cm), Surface.cm2, locAppMeasureUnit.AsSurfaceUnit), locAppMeasureUnit.Format(locAppMeasureUnit.AsSurfaceUnit)), locAppMeasureUnit.AsSurfaceUnit.Symbol))
                rhoX = "%"
                _PageFrame.OutTextRowf(g, String.Format("{3}</TAB/{0}/>{4}</BOT/{5}/>{8}</TAB/{1}/>=</TAB/{2}/>{6} {7}", tabDescription, tabVarname, tabEquals, My.Resources.InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, asProv, rhoX & " " & rho, If(results Is Nothing, "", " (" & compare(Pos.Geometry.Slab.RhoProvider.GetRoh(), results.MaxRho) & results.MaxRho.ToString("0.0##") & " %)")))


        End Select
    End Sub

    ''' <summary>
    ''' Lists the chosen girders as "count x name". Girders whose Length is within 0.001 of 200 are
    ''' counted first. A name ending in "- 40" or "- 400" (the regex "- 400?\z") that belongs to
    ''' such a girder gets the 1) marker, and a footnote with that count follows the list.
    ''' </summary>
    Public Overrides Sub PrintGraphicCutInfoText(g As System.Drawing.Graphics, Page As Integer)
        With _PageFrame
            'Schreiben: Verwendeter Träger
            Dim results As IETAResults = GetStaticResults()
            Dim Traeger200Exist As Integer = 0
            If Not results Is Nothing AndAlso Not results.Arrangement Is Nothing AndAlso Not results.Arrangement.LatticeGirders Is Nothing Then

                Traeger200Exist = results.Arrangement.LatticeGirders.Where(Function(n) Math.Abs(n.Length - 200) < 0.001).Count
            End If

            ' With results Nothing, the null-conditional operator leaves girderLines as Nothing,
            ' and nothing is printed. Select is deferred, so the lambda runs once for Count and
            ' again in the For Each loop.
            Dim girderLines As IEnumerable(Of String) = results?.GirdersCount.Select(Function(n)
                                                                               If Traeger200Exist > 0 AndAlso Regex.IsMatch(n.Key, "- 400?\z") AndAlso results.Arrangement.LatticeGirders.Where(Function(m) n.Key = m.Name AndAlso Math.Abs(m.Length - 200) < 0.001).Any() Then
                                                                                   Return String.Format("{0} x {1}</TOP/1)/>", n.Value.ToString, n.Key.ToString)
                                                                               Else
                                                                                   Return String.Format("{0} x {1}", n.Value.ToString, n.Key.ToString)
                                                                               End If
                                                                           End Function)

            If Not girderLines Is Nothing AndAlso girderLines.Count > 0 Then

                ' The label width is measured in the page frame font and handed to T for each
                ' girder line. Row is stepped back so the first girder line shares the row of the
                ' label.
                Dim sz = g.MeasureString(My.Resources.InputRessource.TypeChosen & ": ", .Font)
                Dim column0Width As Double = sz.Width

                .OutTextRow(g, My.Resources.InputRessource.TypeChosen & ": ")
                .Row -= 1
                For Each A In girderLines
                    .OutTextRowf(g, T(column0Width) & A)
                Next

                If Traeger200Exist > 0 Then
                    .OutTextRowf(g, String.Format("</TOP/1)/> {0} x {1}", Traeger200Exist, String.Format(My.Resources.InputRessource.CutElementOn01, Linear.Convert(20, Linear.cm, locAppMeasureUnit.MainLinearUnit), locAppMeasureUnit.MainLinearUnit.Symbol)))
                End If
            End If
        End With
    End Sub


    ''' <summary>
    ''' Prints the minimum bar length formulas, then the italic note, passing True as its flag when
    ''' GraphicInfoTextRowCount is at least 3. In that case a third row follows: the y slab
    ''' extension for unit case 9, the x extension for case 8, and a multi-row note for any other
    ''' case.
    ''' </summary>
    Public Overrides Sub PrintGraphicInfoText(g As System.Drawing.Graphics, Page As Integer)
        Dim results As IETAResults = GetStaticResults()
        If Not results Is Nothing Then
            With PageFrame
                .OutTextRowf(g, String.Format("{0}: l</BOT/bar,min,x/> = {1}; l</BOT/bar,min,y/> = {2}; l</BOT/ bd/> {3}", My.Resources.InputRessource.MinimumBarLength, results.l_bar_x_Formula, results.l_bar_y_Formula, My.Resources.InputRessource.IsTheAnchorageLength))
                .OutTextRowf(g, String.Format("</ITA/{0}/>", My.Resources.InputRessource.NoteDueToOtherVerificationsDifferentMinimu), GraphicInfoTextRowCount >= 3)
                If GraphicInfoTextRowCount >= 3 Then
                    If Pos.Common.UnitCase = 9 Then
                        .OutTextRowf(g, String.Format(My.Resources.InputRessource.BarSlabExtensionY, results.l_bar_y_Slablength_Formula), False)
                    ElseIf Pos.Common.UnitCase = 8 Then
                        .OutTextRowf(g, String.Format(My.Resources.InputRessource.BarSlabExtensionX, results.l_bar_x_Slablength_Formula), False)
                    Else
                        .OutTextMultiRowf(g, My.Resources.InputRessource.BarLengthCalculatedWithoutTheRequiredDesig, "</ITA/{0}/>", False)
                    End If
                End If
            End With
        End If
    End Sub

#End Region

End Class
