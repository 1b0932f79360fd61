' Prints the input, material and result sections of an ETA punching-shear report by extending the
' EC2 printing class. Each section reads the shared position object Pos, converts its quantities
' into the units held by locAppMeasureUnit, and writes rows to the page frame, either through
' PrintLine or as formatted rows with tab positions. Result-based rows take their values from
' GetStaticResults, which accepts either a single result object or a combined static-plus-seismic
' one. Comparisons are printed through helpers that round both values before comparing, so the
' sign agrees with the digits shown. PrintHeader sets DesignCode, which the header text depends
' on, and UIndex must be assigned before printPlasticLoadIncrease so that its formula shows the
' intended index.
Imports System.Drawing
Imports SellaVia.Common
Imports Pririra.Contracts
Imports SellaVia.Measurement
Imports System.Threading
Imports ProFi.Contracts
Imports ProFi.Contracts.Calculation
Imports ProFi.Contracts.Calculation.Perimeter
Imports ProFi.Project
Imports SellaVia.Math
Imports ProFi.Printing.My.Resources

''' <summary>
''' Overrides here replace the EC2 base output for the header, slab, column, loads, reinforcement,
''' material, error messages, u and ls checks and bond proof. The remaining Protected routines add
''' sections of their own that classes further down the hierarchy can call.
''' </summary>
<HdbSpecificPrinting(0, "1,2,3,4,5,6,7,8,9,10", "ETA", True, EProduct.ProFi)>
Public Class SpecificPrintingETA
    Inherits SpecificPrintingEC2

    ''' <summary>
    ''' Backing store of UIndex. It starts as String.Empty and only changes through the property
    ''' setter, so the formula keeps the last value assigned.
    ''' </summary>
    Private m_uIndex As String = String.Empty

    ''' <summary>
    ''' Rows reserved for the graphic's info text, chosen in a fixed order. A compact footing or a
    ''' DIN 4149 load gives 0 whatever the unit case. Otherwise ECUK, ECUS and Dutch give 2, FrechEA
    ''' and GermanEA give 3, and every other unit case gives 4.
    ''' </summary>
    Public Overrides ReadOnly Property GraphicInfoTextRowCount As Integer
        Get
            ' Or does not short-circuit, so both operands are always evaluated. Either condition
            ' alone is enough to return 0.
            If Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.FootingCompact Or Pos.Loads.StaticLoad.IsLoadDin4149 Then
                Return 0
            ElseIf Pos.Common.UnitCase = EUnitCases.ECUK _
                OrElse Pos.Common.UnitCase = EUnitCases.ECUS _
                OrElse Pos.Common.UnitCase = EUnitCases.Dutch Then
                Return 2
            ElseIf Pos.Common.UnitCase = EUnitCases.FrechEA _
                    OrElse Pos.Common.UnitCase = EUnitCases.GermanEA Then
                Return 3
            Else
                Return 4
            End If
        End Get
    End Property

    ''' <summary>
    ''' Writes the page header as a title line, a program and version line, a blank row, the
    ''' validity disclaimer in a smaller font and a closing blank row. DesignCode is re-read from
    ''' DesignCodeService on every call, so each page's header follows the code that is current at
    ''' that moment. The Page argument is not used in the body.
    ''' </summary>
    Public Overrides Sub PrintHeader(ByVal g As Graphics, ByVal Page As Integer)
        ' The cast throws if the service returns another type. The Approval and ContryCode reads
        ' below rely on it succeeding.
        DesignCode = CType(DesignCodeService.Code, ProFi.Project.DesignCode)

        ' Reads the version from the AssemblyDescriptionAttribute of the entry assembly.
        ' Indexing (0) throws if that attribute is absent. GetEntryAssembly returns Nothing
        ' when the code is hosted from unmanaged code.
        ' In a host without an entry assembly (a test runner) the version is the program's.
        Dim entryAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()
        Dim version As String = If(entryAssembly Is Nothing, ProFi.Contracts.ProgramProperties.Version, CType(entryAssembly.GetCustomAttributes(GetType(System.Reflection.AssemblyDescriptionAttribute), False)(0), System.Reflection.AssemblyDescriptionAttribute).Description)
        With _PageFrame

            ' An empty Approval selects the according-to-calculation-base wording further down.
            ' Any other text is placed directly after the title, separated by a comma.
            Dim calcBaseAddon As String = DesignCode.Approval
            ' Only Germany, Norway, Switzerland, Austria and the international code set an annex
            ' string. For any other country it stays empty, and the header then shows empty
            ' parentheses "()".
            Dim designCodeSting As String = ""
            If DesignCode.ContryCode.Equals(ECountryCode.Germany) Then
                designCodeSting = HeaderRessource.CalculationBasisAddonGerman + " + A1:2015-12"
            ElseIf DesignCode.ContryCode.Equals(ECountryCode.Norway) Then
                designCodeSting = "NS-EN 1992-1-1/NA:2008"
            ElseIf DesignCode.ContryCode.Equals(ECountryCode.Swiss) Then
                designCodeSting = "BFS 2010:3 EKS 6"
            ElseIf DesignCode.ContryCode.Equals(ECountryCode.Austrian) Then
                designCodeSting = "ÖNORM B 1992-1-1:2011-12-01"
            ElseIf DesignCode.ContryCode.Equals(ECountryCode.Innternational) Then
                designCodeSting = HeaderRessource.CalculationBasisAddonEurope + ", EN 1992-1-1:2004 + AC:2010 + A1:2014"
            End If
            ' Example: with no approval and the German code, the title ends with the according-to
            ' resource text, DesignCode.ToString, and then, in parentheses, the German addon
            ' resource followed by " + A1:2015-12".
            If Equals(calcBaseAddon, String.Empty) Then
                calcBaseAddon = $"{HeaderRessource.AccordingToCalculationBase} {DesignCode.ToString} ({designCodeSting})"
            Else
                ' With an approval text, the header reads "DALNONO HDB <title>, <approval>
                ' (<code string>)". Without one it reads "<title><according to> <code> (<code
                ' string>)".
                calcBaseAddon = $", {calcBaseAddon} ({designCodeSting})"
            End If
            ' The product prefix is fixed text. Only the resource title and calcBaseAddon change
            ' with the language and the design code.
            .OutTextMultiRowf(g, $"DALNONO HDB {HeaderRessource.PunchingShearReinforcement}{calcBaseAddon}")

            ' The version is the one resolved at the top of this method: the entry assembly's
            ' description, or ProgramProperties.Version when there is no entry assembly.
            .OutTextRowf(g, $"{HeaderRessource.DalnonoLanladex} {HeaderRessource.CalculationProgramm} HDB, {HeaderRessource.Version} {version}")

            .OutTextRow()

            ' The disclaimer is drawn at size 6 in the frame's current font family. The previous
            ' font is put back before the Using block disposes the temporary font; otherwise the
            ' frame would keep a disposed Font for every row that follows.
            Using font8 = New Font(_PageFrame.Font.Name, 6)
                Dim oldFont As Font = .Font
                .Font = font8
                .OutTextMultiRowf(g, HeaderRessource.TheDesignIncludingTheStaticValuesDoesOnlyApply)
                .Font = oldFont
            End Using

            .OutTextRow()
        End With
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' If(a, b) returns a unless it is Nothing. The result is therefore the StaticResults of a
    ''' combined result when that is set. Otherwise Pos.Results itself is returned if it implements
    ''' IETAResults, and Nothing if it implements neither. A combined result whose StaticResults is
    ''' Nothing falls back to casting the combined object itself.
    ''' </summary>
    Protected Function GetStaticResults() As IETAResults
        Return If(TryCast(Pos.Results, IETAMultipleResults)?.StaticResults, TryCast(Pos.Results, IETAResults))
    End Function

    ''' <summary>
    ''' Seismic results exist only on a combined result object. A plain IETAResults, or no results
    ''' at all, yields Nothing, so callers must check for Nothing.
    ''' </summary>
    Protected Function GetSeismicResults() As IETAResults
        Return TryCast(Pos.Results, IETAMultipleResults)?.SeismicResults
    End Function

    ''' <summary>
    ''' Prints the slab thickness h and the effective height dm in the main linear unit, each with
    ''' the name and index that locVarNameService stores for its key. Compact footings add the two
    ''' plan dimensions in x and y.
    ''' </summary>
    Protected Overrides Sub PrintSlab(ByRef g As Graphics)
        Dim valueStr = Pos.Geometry.Slab.h.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.MainLinearUnit))
        Dim unitStr = locAppMeasureUnit.MainLinearUnit.Symbol
        PrintLine(g, InputRessource.SlabThickness, locVarNameService.Items("Slab.h").Name, locVarNameService.Items("Slab.h").Index, valueStr, unitStr)
        valueStr = Pos.Geometry.Slab.dm.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.MainLinearUnit))
        PrintLine(g, InputRessource.EffectiveHeight, locVarNameService.Items("Slab.dm").Name, locVarNameService.Items("Slab.dm").Index, valueStr, unitStr)

        ' Only a compact footing has single-foundation lengths, so the LX and LY rows are skipped
        ' for every other slab type.
        If Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.FootingCompact Then
            valueStr = Pos.Geometry.Slab.SingleFoundationLX(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.MainLinearUnit))
            unitStr = locAppMeasureUnit.MainLinearUnit.Symbol
            PrintLine(g, InputRessource.SizeInXDirection, locVarNameService.Items("Slab.LX").Name, locVarNameService.Items("Slab.LX").Index, valueStr, unitStr)
            valueStr = Pos.Geometry.Slab.SingleFoundationLY(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.MainLinearUnit))
            PrintLine(g, InputRessource.SizeInYDirection, locVarNameService.Items("Slab.LY").Name, locVarNameService.Items("Slab.LY").Index, valueStr, unitStr)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the base column rows and appends the penetration depth.
    ''' </summary>
    Protected Overrides Sub PrintColumn(ByRef g As Graphics)
        MyBase.PrintColumn(g)
        ' The depth row is added only when the position's design code string equals "ETA". For any
        ' other code the column block is the base output alone.
        If Pos.Common.DesignCode = "ETA" Then
            Dim valueStr = Pos.Geometry.Column.PenetrationDepth.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.MainLinearUnit))
            Dim unitstr = locAppMeasureUnit.MainLinearUnit.Symbol
            PrintLine(g, InputRessource.ColumnPenetrationDepth, locVarNameService.Items("Column.PenetrationDepth").Name, locVarNameService.Items("Column.PenetrationDepth").Index, valueStr, unitstr)
        End If
    End Sub

    ''' <summary>
    ''' Prints the punching load VEd, the static load-increase factor and, when a dynamic load
    ''' exists, the dynamic factor. Composite slabs also get the soil pressure and the punching
    ''' area. A DIN 4149 seismic load adds its notice row.
    ''' </summary>
    Protected Overrides Sub PrintLoads(ByRef g As Graphics)
        ' Writes the soil pressure Sigma0 in the distributed-load unit. It is kept as a delegate
        ' and invoked only in the composite-slab branch below.
        Dim printFunDB As FPrintGraphic(Of Graphics) = Sub(ByRef graphic As Graphics)
                                                           Dim soilStr As String = Pos.Loads.StaticLoad.Sigma0(locAppMeasureUnit.DistributedloadUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.DistributedloadUnit))
                                                           Dim soilUnit As String = locAppMeasureUnit.DistributedloadUnit.Symbol
                                                           PrintLine(graphic, InputRessource.SoilPressure, locVarNameService.Items("StaticLoad.Sigma0").Name, locVarNameService.Items("StaticLoad.Sigma0").Index, soilStr, soilUnit)
                                                       End Sub
        Dim valueStr As String = Pos.Loads.StaticLoad.VEd.Value(locAppMeasureUnit.PointloadUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.PointloadUnit))
        Dim unitstring As String = locAppMeasureUnit.PointloadUnit.Symbol
        PrintLine(g, InputRessource.PiercingLoad, locVarNameService.Items("StaticLoad.VEd").Name, locVarNameService.Items("StaticLoad.VEd").Index, valueStr, unitstring)
        Dim results = GetStaticResults()
        ' The percentage is printed as a multiplier with two decimals. For example,
        ' LoadIncreasePercent = 15 gives 1 + 15/100 = "1.15", and 0 gives "1.00". The unit column
        ' is left empty because the factor is dimensionless.
        Dim factorStr = (1.0 + Pos.Loads.StaticLoad.LoadIncreasePercent / 100.0).ToString("0.00")
        Dim factorUnit As String = String.Empty
        PrintLine(g, InputRessource.LoadIncrease, locVarNameService.Items("StaticLoad.LoadIncreasePercent").Name, locVarNameService.Items("StaticLoad.LoadIncreasePercent").Index, factorStr, factorUnit)
        ' A dynamic maximum load of at most 0.001 N counts as no dynamic load, so no second factor
        ' row appears. Both factor rows use the same LoadIncrease label and differ only in their
        ' variable name.
        If Pos.Loads.DynamicLoad.VEdMax(Pointload.N) > 0.001 Then
            factorStr = (1.0 + Pos.Loads.DynamicLoad.dynLoadIncreasePercent / 100.0).ToString("0.00")
            factorUnit = String.Empty
            PrintLine(g, InputRessource.LoadIncrease, locVarNameService.Items("DynamicLoads.dynLoadIncreasePercent").Name, locVarNameService.Items("DynamicLoads.dynLoadIncreasePercent").Index, factorStr, factorUnit)
        End If
        ' The soil-pressure row and the punching area are printed only for composite slabs, in
        ' that order.
        If Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite Then
            printFunDB(g)
            PrintPunchingArea(g)
        End If
        ' The seismic notice uses OutTextRow with the plain resource text.
        If Pos.Loads.StaticLoad.IsLoadDin4149 Then PageFrame.OutTextRow(g, InputRessource.StructuralPunchingShearReinforcementAccToDIN4149SeismicDesign)
    End Sub

    ''' <summary>
    ''' Prints the provided reinforcement in the form the user entered it, selected by
    ''' ReinforcementInputOptionIndex. The row order is always x direction, then y direction, then
    ''' the overall ratio. When static results exist, the ratio is followed by a comparison with
    ''' MaxRho. An index outside 0 to 3 prints nothing.
    ''' </summary>
    Protected Overrides Sub PrintReinforcement(ByRef g As Graphics)
        Dim valueStr As String, unitStr As String, addStr As String
        Dim staticResults = GetStaticResults()
        ' Rounds both values to two decimals before comparing, so the sign matches the "0.00"
        ' display. Example: 0.504 against 0.496 becomes 0.50 against 0.50 and prints " = ", even
        ' though the raw values differ.
        Dim getCompareStr As Func(Of Double, Double, String) =
            Function(value1 As Double, value2 As Double) As String
                Dim compValue1 = Math.Round(value1, 2),
                    compValue2 = Math.Round(value2, 2)
                Dim compStr As String
                If compValue1 < compValue2 Then
                    compStr = " < "
                ElseIf compValue1 > compValue2 Then
                    compStr = " > "
                Else
                    compStr = " = "
                End If
                Return compStr
            End Function

        ' Each case casts RhoProvider to the provider type of its input option (1: reinfArea, 2:
        ' BarCountAndDiameter, 3: BarDistanceAndDiameter, 0: rhoSimple). CType throws
        ' InvalidCastException if the index and the provider type disagree.
        Select Case Pos.Geometry.Slab.ReinforcementInputOptionIndex
            Case 1
                ' Option 1 shows the entered area per metre in each direction. The x and y ratios
                ' follow in parentheses as percentages with two decimals.
                valueStr = CType(Pos.Geometry.Slab.RhoProvider, reinfArea).asX(locAppMeasureUnit.AsSurfaceUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.AsSurfaceUnit))
                unitStr = locAppMeasureUnit.AsSurfaceUnit.Symbol & "/m"
                addStr = String.Concat("(", V(locVarNameService.Items("rhoSimple.RhoX")), " = ", F(Pos.Geometry.Slab.RhoProvider.GetRohX(), "0.00"), " %)")
                PrintLine(g, InputRessource.AreaOfReinforcement, locVarNameService.Items("reinfArea.asX").Name, locVarNameService.Items("reinfArea.asX").Index, valueStr, $"{unitStr} {addStr}")
                valueStr = CType(Pos.Geometry.Slab.RhoProvider, reinfArea).asY(locAppMeasureUnit.AsSurfaceUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.AsSurfaceUnit))
                addStr = String.Concat("(", V(locVarNameService.Items("rhoSimple.RhoY")), " = ", F(Pos.Geometry.Slab.RhoProvider.GetRohY(), "0.00"), " %)")
                PrintLine(g, InputRessource.AreaOfReinforcement, locVarNameService.Items("reinfArea.asY").Name, locVarNameService.Items("reinfArea.asY").Index, valueStr, $"{unitStr} {addStr}")
                valueStr = F(Pos.Geometry.Slab.RhoProvider.GetRoh(), "0.00")
                unitStr = "%"
                ' The comparison is appended only when results exist. An uncalculated position
                ' shows the ratio with just "%".
                If staticResults IsNot Nothing Then unitStr &= getCompareStr(Pos.Geometry.Slab.RhoProvider.GetRoh(), staticResults.MaxRho) & F(staticResults.MaxRho, "0.00") & " %"
                PrintLine(g, InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, valueStr, unitStr)
            Case 2
                ' Option 2 shows the bar count, the diameter symbol markup and the diameter in the
                ' slab unit. The description is built from the count, diameter and direction
                ' resources, and the name and index columns stay empty.
                valueStr = CType(Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).BarCountX.ToString & " </SYM/#198/>" & CType(Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).DiameterX(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit))
                unitStr = String.Empty
                addStr = String.Concat("(", V(locVarNameService.Items("rhoSimple.RhoX")), " = ", F(Pos.Geometry.Slab.RhoProvider.GetRohX(), "0.00"), " %)")
                PrintLine(g, String.Format("{0} x {1} {2}", InputRessource.CountXY, InputRessource.DiameterXY, InputRessource.InTheXDirection), String.Empty, String.Empty, valueStr, $"{unitStr} {addStr}")
                valueStr = CType(Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).BarcountY.ToString & " </SYM/#198/>" & CType(Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).DiameterY(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit))
                addStr = String.Concat("(", V(locVarNameService.Items("rhoSimple.RhoY")), " = ", F(Pos.Geometry.Slab.RhoProvider.GetRohY(), "0.00"), " %)")
                PrintLine(g, String.Format("{0} x {1} {2}", InputRessource.CountXY, InputRessource.DiameterXY, InputRessource.InTheYDirection), String.Empty, String.Empty, valueStr, $"{unitStr} {addStr}")
                valueStr = F(Pos.Geometry.Slab.RhoProvider.GetRoh(), "0.00")
                unitStr = "%"
                If staticResults IsNot Nothing Then unitStr &= getCompareStr(Pos.Geometry.Slab.RhoProvider.GetRoh(), staticResults.MaxRho) & F(staticResults.MaxRho, "0.00") & " %"
                PrintLine(g, InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, valueStr, unitStr)
            Case 3
                ' Option 3 shows the diameter and the bar spacing, separated by " / ", both in the
                ' slab unit. The same unit symbol serves both directions.
                valueStr = "</SYM/#198/>" & CType(Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).DiameterX(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit)) &
                    " / " & CType(Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).BarDistanceX(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit))
                unitStr = locAppMeasureUnit.SlabLinearUnit.Symbol
                addStr = String.Concat("(", V(locVarNameService.Items("rhoSimple.RhoX")), " = ", F(Pos.Geometry.Slab.RhoProvider.GetRohX(), "0.00"), " %)")
                PrintLine(g, $"{InputRessource.DiameterXY} / {InputRessource.DistanceXY}", String.Empty, String.Empty, valueStr, $"{unitStr} {addStr}")
                valueStr = "</SYM/#198/>" & CType(Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).DiameterY(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit)) &
                    " / " & CType(Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).BarDistanceY(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(locAppMeasureUnit.SlabLinearUnit))
                addStr = String.Concat("(", V(locVarNameService.Items("rhoSimple.RhoY")), " = ", F(Pos.Geometry.Slab.RhoProvider.GetRohY(), "0.00"), " %)")
                PrintLine(g, $"{InputRessource.DiameterXY} / {InputRessource.DistanceXY}", String.Empty, String.Empty, valueStr, $"{unitStr} {addStr}")
                valueStr = F(Pos.Geometry.Slab.RhoProvider.GetRoh(), "0.00")
                unitStr = "%"
                If staticResults IsNot Nothing Then unitStr &= getCompareStr(Pos.Geometry.Slab.RhoProvider.GetRoh(), staticResults.MaxRho) & F(staticResults.MaxRho, "0.00") & " %"
                PrintLine(g, InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, valueStr, unitStr)
            Case 0
                ' Option 0 stores only a ratio, printed with one to three decimals.
                valueStr = CType(Pos.Geometry.Slab.RhoProvider, rhoSimple).Rho.ToString("0.0##")
                ' The equivalent area is RohX times dm in cm, treated as cm² and converted to the
                ' surface unit. Example: RohX = 0.5 and dm = 20 cm give 10 cm², shown per metre.
                ' One value is printed for both asX and asY, and it is computed from the x ratio
                ' only.
                addStr = String.Format("({0}</bot/{1}/> = {2}</bot/{3}/> = {4} {5}/m)",
                        locVarNameService.Items("reinfArea.asX").Name,
                        locVarNameService.Items("reinfArea.asX").Index,
                        locVarNameService.Items("reinfArea.asY").Name,
                        locVarNameService.Items("reinfArea.asY").Index,
                        F(MeasurementBase(Of Surface, MeasurementUnit(Of Surface)).Convert(Pos.Geometry.Slab.RhoProvider.GetRohX() * Pos.Geometry.Slab.dm.Value(Linear.cm), Surface.cm2, locAppMeasureUnit.AsSurfaceUnit), locAppMeasureUnit.Format(locAppMeasureUnit.AsSurfaceUnit)),
                        locAppMeasureUnit.AsSurfaceUnit.Symbol)
                unitStr = "%"
                ' Written directly with tab stops instead of PrintLine, because the comparison
                ' with MaxRho sits inside the variable column and MaxRho uses "0.0##" here. Without
                ' results (a position not calculated) the ratio is printed without the comparison.
                _PageFrame.OutTextRowf(g, String.Format("{3}</TAB/{0}/>{4}</BOT/{5}/>{8}</TAB/{1}/>=</TAB/{2}/>{6} {7}", tabDescription, tabVarname, tabEquals, InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, valueStr, $"{unitStr} {addStr}", If(staticResults Is Nothing, "", $" ({getCompareStr(Pos.Geometry.Slab.RhoProvider.GetRoh(), staticResults.MaxRho)}{staticResults.MaxRho.ToString("0.0##")} %)")))
        End Select
    End Sub

    ''' <summary>
    ''' Writes one row that lists the concrete class and the two yield strengths, the general one
    ''' and the YieldStrengthFykFDBII one, after a tab at tabDescription. Both strengths are in
    ''' N/mm² with no decimals; for example, 499.6 prints as "500".
    ''' </summary>
    Protected Overrides Sub PrintMaterial(ByRef g As Graphics)
        Dim valueStr = Pos.Geometry.Slab.Concrete & " / " & V("f", "yk") & String.Format("= {0:0} N/mm²", Pos.Pririra.YieldStrengthFyk.Value(Distributedload.N_mm2)) &
            " / " & V("f", "yk") & String.Format("= {0:0} N/mm²", Pos.Pririra.YieldStrengthFykFDBII.Value(Distributedload.N_mm2))

        _PageFrame.OutTextRowf(g, String.Format("{1}</TAB/{0}/>{2}", tabDescription, InputRessource.ConcreteSteel & " / FDB", valueStr))
    End Sub

    ''' <summary>
    ''' Prints the derivation of the load-increase factor β, but only when the EC2 inner-perimeter
    ''' option is PlasticLoadIncrease. A blank row is written in every case. results must not be
    ''' Nothing when that option is active, and its LoadIncreaseResults must be an
    ''' IEC2LoadIncreaseResults.
    ''' </summary>
    Protected Sub printPlasticLoadIncrease(ByRef g As Graphics, ByVal results As IETAResults)
        With PageFrame
            If Pos.Loads.StaticLoad.CalcOptions.GetCalcOption(Of EC2CalcOption).InnerOptions = EC2CalcOption.InnerPerimeterOptions.PlasticLoadIncrease Then
                ' Builds the β formula text for the last row. It uses UIndex as the index of the u
                ' symbol, and Dot fills placeholder 7 between each factor.
                Dim exstr As String = String.Format("1 + {0} </sqr/2/>({1}{7}{2}/({3}{7}{4}))²+({5}{7}{6}/({8}{7}{9}))²</sqr/E/>", V("u", UIndex), V("StaticLoad.kx"), V("M", "Ed, x"), V("StaticLoad.VEd"), V("StaticLoad.W1x"), V("StaticLoad.ky"), V("M", "Ed,y"), Dot, V("StaticLoad.VEd"), V("StaticLoad.W1y"))
                ' The same 50.0 is passed with every right-hand pair, so the y-direction values of
                ' all rows share one position.
                Dim lenHeader As Double = 50.0
                .OutTextRowf(g, U(InputRessource.DeterminationOfLoadIncreaseFactor) & " " & S("b") & " " & InputRessource.EC2)
                .OutTextRow()
                ' Eccentricities are derived as Mx/VEd and My/VEd and shown only when the load was
                ' not entered as moments. When it was, the moment row below stands alone.
                If Not Pos.Loads.StaticLoad.IsMoment Then
                    .OutTextRowf(g, String.Format("{0} = {1}" & T("{2} = {3}", lenHeader),
                                   V("StaticLoad.eOutOfCenter"),
                                   String.Format("{0}/{1} = ", V("StaticLoad.Mx"), V("StaticLoad.VEd")) & V(Pos.Loads.StaticLoad.eOutOfCenter(locAppMeasureUnit.MainLinearUnit), locAppMeasureUnit.MainLinearUnit),
                                     V("StaticLoad.eOutOfCenterY"), String.Format("{0}/{1} = ", V("StaticLoad.My"), V("StaticLoad.VEd")) & V(Pos.Loads.StaticLoad.eOutOfCenterY.Value(locAppMeasureUnit.MainLinearUnit), locAppMeasureUnit.MainLinearUnit)))
                End If
                .OutTextRowf(g, String.Format("{0} = {1}" & T("{2} = {3}", lenHeader), V("StaticLoad.Mx"), V(Pos.Loads.StaticLoad.Mx(locAppMeasureUnit.PointmomentUnit), locAppMeasureUnit.PointmomentUnit), V("StaticLoad.My"), V(Pos.Loads.StaticLoad.M_Y(locAppMeasureUnit.PointmomentUnit), locAppMeasureUnit.PointmomentUnit)))

                ' The CType casts throw if LoadIncreaseResults is some other results type.
                .OutTextRowf(g, String.Format("{0} = {1}" & T("{2} = {3}", lenHeader),
                                              V("StaticLoad.kx"), CType(results.LoadIncreaseResults, IEC2LoadIncreaseResults).kx.ToString("0.00##"), V("StaticLoad.ky"), CType(results.LoadIncreaseResults, IEC2LoadIncreaseResults).ky.ToString("0.00##")))

                .OutTextRowf(g, String.Format("{0} = {1}" & T("{2} = {3}", lenHeader),
                                              V("StaticLoad.W1x"), V(CType(results.LoadIncreaseResults, IEC2LoadIncreaseResults).W1x, locAppMeasureUnit.AsSurfaceUnit), V("StaticLoad.W1y"), V(CType(results.LoadIncreaseResults, IEC2LoadIncreaseResults).W1y, locAppMeasureUnit.AsSurfaceUnit)))

                .OutTextRow()
                ' β comes from the results with one to three decimals. The row does not recompute
                ' it from the values printed above.
                PrintLine(g, "ß", exstr, results.BetaFactor.ToString("0.0##"), True)

            End If
            .OutTextRow()
        End With
    End Sub

    ''' <summary>
    ''' Rounds both values to three decimals and returns '&lt;', '&gt;' or '=' from the sign of the
    ''' difference. Example: 1.2344 against 1.2336 becomes 1.234 against 1.234 and gives '='. If
    ''' either value is NaN, no branch matches and the default Char is returned.
    ''' </summary>
    Protected Function GetCompareChar(ByVal value1 As Double, ByVal value2 As Double) As Char
        Dim dx As Double = Math.Round(value1, 3) - Math.Round(value2, 3)
        Dim operate As Char
        If dx < 0 Then
            operate = "<"c
        ElseIf dx > 0 Then
            operate = ">"c
        ElseIf dx = 0 Then
            operate = "="c
        End If
        Return operate
    End Function

    ''' <summary>
    ''' Only error IDs 1030, 1060 and 1420 produce text here, each after a blank row. Any other ID
    ''' prints nothing.
    ''' </summary>
    Protected Overrides Sub PrintErrors(ByRef g As Graphics, ByVal results As ICalculationErrorResult)
        With PageFrame
            Select Case results.ErrorID
                Case 1030
                    .OutTextRow()
                    ' The girder height is h minus the top and bottom covers, minus the amount by
                    ' which the transverse bar diameter exceeds 9 mm, all in mm, and is then
                    ' passed through MathPlus.Round with -1 digits. Example: h = 300, covers 20
                    ' and 20, diameter 12 gives 300 − 20 − 20 − 3 = 257 before rounding. A
                    ' diameter of 9 mm or less deducts nothing.
                    Dim hr As Double = MathPlus.Round(Pos.Geometry.Slab.h.Value(Linear.mm) - Pos.Geometry.Slab.Co.Value(Linear.mm) - Pos.Geometry.Slab.Cu.Value(Linear.mm) - Math.Max(0.0, Pos.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) - 9.0), -1, MidpointRounding.AwayFromZero)
                    .OutTextMultiRowf(g, String.Format(InputRessource.TheRequiredLatticeGirderHeightOf0MmExceedsTheMaxPermissibleHeightOf300Mm, hr))
                Case 1060
                    .OutTextRow()
                    ' This is the same height formula as for error 1030, reported against the
                    ' minimum height instead of the maximum.
                    Dim hr As Double = MathPlus.Round(Pos.Geometry.Slab.h.Value(Linear.mm) - Pos.Geometry.Slab.Co.Value(Linear.mm) - Pos.Geometry.Slab.Cu.Value(Linear.mm) - Math.Max(0.0, Pos.Pririra.DiameterTransverseReinforcement.Value(Linear.mm) - 9.0), -1, MidpointRounding.AwayFromZero)
                    .OutTextMultiRowf(g, String.Format(InputRessource.TheRequiredLatticeGirderHeightOf0MmFallsBelowTheMinPermissibleHeightOf130Mm, hr))
                Case 1420
                    .OutTextRow()
                    ' The footing message takes no computed value.
                    .OutTextMultiRowf(g, InputRessource.TheDesignOfAFootingWithTheChosenDimensions)

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Prints the βred formula as text with the value results.BetaRed to two decimals. Europa,
    ''' IntlStltgt and Schweden show 20·d in the denominator; Norwegen and Finnland show 15·d. ECUS,
    ''' ECUK and every other unit case print nothing.
    ''' </summary>
    Protected Sub PrintBetaRed(ByRef g As Graphics, ByVal results As IDefaultResult)
        If Not (Pos.Common.UnitCase = EUnitCases.ECUS Or Pos.Common.UnitCase = EUnitCases.ECUK) Then
            Select Case Pos.Common.UnitCase
                Case EUnitCases.Europa, EUnitCases.IntlStltgt, EUnitCases.Schweden
                    ' The constants 1.2 and 1.1 are formatted as text and appear only in the
                    ' formula. The printed value is whatever the results hold.
                    PrintLine(g, "</sym/b/></bot/red/>",
                              "</ITA/max/> { </sym/b/> / (" & Format(1.2, "0.0") & " + </sym/b/>" & Dot & "l</bot/s, prov/>/(20" & Dot & "d)) ; " & Format(1.1, "0.0") & " }", results.BetaRed.ToString("0.00"), True)
                Case EUnitCases.Norwegen, EUnitCases.Finnland
                    PrintLine(g, "</sym/b/></bot/red/>",
                              "</ITA/max/> { </sym/b/> / (" & Format(1.2, "0.0") & " + </sym/b/>" & Dot & "l</bot/s, prov/>/(15" & Dot & "d)) ; " & Format(1.1, "0.0") & " }", results.BetaRed.ToString("0.00"), True)
                Case Else
                    'Do nothing
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Writes a single row of the form "u_out,req = value op value = u_out,prov". The operator
    ''' comes from GetCompareChar, which compares at three decimals. Example: a required length of
    ''' 2.4996 against 2.5004 available rounds to 2.500 on both sides and prints '='.
    ''' </summary>
    Protected Overrides Sub PrintUReq(ByRef g As Graphics, ByRef perimeter As IOuterPerimeterResultEC2(Of EnumDictionary.PerimeterType))
        Dim operate As Char = GetCompareChar(perimeter.UReq, perimeter.UAvailable)
        Dim valueStr = V("u", "out, req") & " = " & V(perimeter.UReq, locAppMeasureUnit.MainLinearUnit)
        Dim unitsStr = V(perimeter.UAvailable, locAppMeasureUnit.MainLinearUnit) & " = " & V("u", "out, prov")
        _PageFrame.OutTextRowf(g, $"{valueStr} {operate} {unitsStr}", False)
    End Sub

    ''' <summary>
    ''' Works like PrintUReq for the required and provided lengths ls, but writes through the
    ''' three-argument PrintLine so the operator sits in its own column.
    ''' </summary>
    Protected Overrides Sub PrintLsReq(ByRef g As Graphics, ByRef perimeter As IOuterPerimeterResultEC2(Of EnumDictionary.PerimeterType))
        Dim operate As Char = GetCompareChar(perimeter.LsReq, perimeter.LsAvailable)
        Dim valueStr = V("l", "s, req") & " = " & V(perimeter.LsReq, locAppMeasureUnit.MainLinearUnit)
        Dim unitsStr = V(perimeter.LsAvailable, locAppMeasureUnit.MainLinearUnit) & " = " & V("l", "s, prov")
        PrintLine(g, valueStr, operate, unitsStr)

    End Sub

    ''' <summary>
    ''' Adds the minimum-moment note only when the provided ratio is below MinRhoMoments. The x and
    ''' y minimum ratios are passed to the format together with their areas, each ratio times dm in
    ''' cm, and the unit "cm²/m". Example: a ratio of 0.3 with dm = 20 cm gives 6.
    ''' </summary>
    Protected Sub PrintComment10529(g As Graphics, results As IReinforcementRatioResult)
        With PageFrame
            If results.Rho < results.MinRhoMoments Then
                ' "\n" in Visual Basic is the two-character text backslash-n, not a newline. Every
                ' such marker in the resource becomes "|" and starts a new printed row; any "|"
                ' already in the text also splits it.
                For Each line In String.Format(InputRessource.MinimumMomentsEC2,
                                               results.MinRhoMomentsX,
                                               results.MinRhoMomentsX * Pos.Geometry.Slab.dm.Value(Linear.cm),
                                               results.MinRhoMomentsY,
                                               results.MinRhoMomentsY * Pos.Geometry.Slab.dm.Value(Linear.cm),
                                               "cm²/m").Replace("\n", "|").Split("|"c).ToList()
                    .OutTextRowf(g, line)
                Next


            End If
        End With
    End Sub

    ''' <summary>
    ''' Prints the DIN 4149 seismic shear reinforcement check: the heading, the provided and minimum
    ''' ratios in per mille with two decimals, and an explanatory paragraph. Nothing at all is
    ''' written when results is Nothing.
    ''' </summary>
    Protected Sub PrintComment_DIN4149(ByRef g As Graphics, ByRef results As IETAResults)
        If results IsNot Nothing Then

            Dim compare As String = String.Empty
            With PageFrame
                .OutTextRow()
                .OutTextRow(g, InputRessource.StructuralPunchingShearReinforcementAccToDIN4149SeismicDesign)
                ' The comparison uses an absolute tolerance of 0.01 on the unrounded difference.
                ' Example: 1.005 against 1.000 gives dx = 0.005, which prints " = ". The value
                ' 1.02 against 1.00 prints " > ".
                Dim dx As Double = (results.vorhRohDIN4149 - results.minRohDIN4149)
                If dx < -0.01 Then
                    compare = " < "
                ElseIf dx > 0.01 Then
                    compare = " > "
                Else
                    compare = " = "
                End If
                .OutTextRowf(g, "</SYM/#114/></BOT/w,prov/> = A</BOT/sw,c,prov/>/(n</BOT/c/>" & Dot & "s</BOT/w,D/>" & Dot & "u</BOT/3.5 h/>) = " & Format(results.vorhRohDIN4149, "0.00") & " ‰ " & compare & Format(results.minRohDIN4149, "0.00") & " ‰  = </SYM/#114/></BOT/w,E, min/>")
                .OutTextRow()
                .OutTextMultiRowf(g, InputRessource.ToCarryTheAlternatingMomentsAndToEnsure)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Adds the German quality-standard text and three certificate images below it. The block
    ''' appears only when reinforcement is required, the design code is "EC2D" and the current
    ''' thread culture name contains "de-". Page is not used.
    ''' </summary>
    Protected Sub PrintQualityMarks(g As Graphics, Page As Integer, IsReinforcementRequired As Boolean)
        With _PageFrame
            ' The culture test matches names such as "de-DE" or "de-AT", but not a neutral "de"
            ' without a hyphen. All three operands are evaluated because And does not
            ' short-circuit.
            If IsReinforcementRequired And Pos.Common.DesignCode = "EC2D" And System.Threading.Thread.CurrentThread.CurrentCulture.Name.Contains("de-") Then
                ' The images' top-left corner is captured before the text rows, so they can be
                ' drawn level with the text.
                Dim p As New Point(CInt(.Current.X), CInt(.Current.Y))

                ' With fewer than 5 rows left, a new page starts first and the image top is set
                ' one row above the new position. Otherwise a blank row separates the block from
                ' the preceding output.
                If .RowDistanceToPageEnd < 5 Then
                    .NewPage()
                    p.Y = CInt(.Current.Y - .HeightRow)
                Else
                    .OutTextRow()
                End If
                .OutTextRow(g, "Das in der Statik berechnete Produkt der DALNONO GmbH")
                ' The images start 15 units to the right of the text's x position, after the first
                ' line.
                p.X = CInt(.Current.X) + 15
                .OutTextRow(g, "beinhaltet die folgenden Qualitätststandards:")


                ' The images are drawn only if the current row still lies on the frame's current
                ' page. If it does not, the text is printed without them.
                If .Page = .PageOfRow(.Row) Then
                    Using img = My.Resources.UZ_HDB_300
                        g.DrawImage(img, New RectangleF(CSng(p.X), CSng(p.Y), CSng(10), CSng(10 * img.Height / img.Width)))
                    End Using
                    p.X += 15
                    Using img = My.Resources.UZ_HDB264_300
                        g.DrawImage(img, New RectangleF(CSng(p.X), CSng(p.Y), CSng(10), CSng(10 * img.Height / img.Width)))
                    End Using
                    p.X += 15
                    Using img = My.Resources.RAL_6582
                        g.DrawImage(img, New RectangleF(CSng(p.X), CSng(p.Y), CSng(9), CSng(9 * img.Height / img.Width)))
                    End Using
                End If
                ' The row is moved to 20 units below the image top, so the following output starts
                ' below the images rather than below the two text lines.
                .SetRowAtCurrentY(p.Y + 20)
            End If

        End With
    End Sub

    ''' <summary>
    ''' Prints the bond verification. It starts with the heading, the proof type and two columns of
    ''' lattice girder data, then the joint roughness, deductible load and load factor. When results
    ''' exist, it adds a table of the checked perimeters with at most five per block. The page
    ''' argument is not used.
    ''' </summary>
    Protected Overrides Sub PrintBoundProof(ByRef g As Graphics, ByVal page As Integer,
                                            ByVal results As IList(Of IBondProofValues))
        ' Fewer than 10 rows left forces a page break, so the heading does not stand alone at the
        ' bottom of a page.
        If PageFrame.RowDistanceToPageEnd < 10 Then PageFrame.NewPage()
        ' The right column starts at half of the client width. Values in each column are offset by
        ' a further lenHeader.
        Dim lenColumn As Double = _PageFrame.ClientBound.Width / 2
        Dim lenHeader As Double = 50.0
        With PageFrame
            .OutTextRow()
            ' The year-specific DIN reference is removed from the resource title and the EN
            ' reference text is appended. If the title lacks that reference, only the appended
            ' text changes it.
            .OutTextRowf(g, U((BondVerification.bj.Replace("DIN 1045-1:2008-08", String.Empty).Trim & " EN 1992-1-1:2011-01 + NA(D)")), False)

            ' Adds the proof-type subtitle, indented 5 units, on the current row. Any other proof
            ' type prints no subtitle.
            Select Case Pos.LatticeBeam.BoundProofType
                Case EBondProofTypes.HdbOptionalLatticeGriders
                    .OutTextRow(g, .Current.X + 5, .Row, String.Format("({0})", BondVerification.HDBOptionalLatticeGirders))
                Case EBondProofTypes.HdbWithoutLatticeGriders
                    .OutTextRow(g, .Current.X + 5, .Row, String.Format("({0})", BondVerification.HDBWithoutLatticeGirders))
                Case EBondProofTypes.LatticeGridersOnly
                    .OutTextRow(g, .Current.X + 5, .Row, String.Format("({0})", BondVerification.LatticeGirdersOnly))
            End Select
            .OutTextRow()
            ' Column captions for the left (MT) and right (ZT) girder data.
            .OutTextRowf(g, String.Concat(BondVerification.TrussAssembly, ":", T("MT", lenHeader), T(String.Concat(BondVerification.ShearTruss, ":"), lenColumn), T("ZT", lenColumn + lenHeader)))

            ' row records how far the longer of the two columns reaches. After both columns,
            ' output continues from that row.
            Dim row As Integer = .Row
            If Pos.LatticeBeam.LatticeGriderServiceability.IsCalculated Then
                Dim valueStr As String = V(Pos.LatticeBeam.LatticeGriderServiceability.ds(locAppMeasureUnit.SlabLinearUnit), locAppMeasureUnit.SlabLinearUnit)
                .OutTextRowf(g, String.Concat(BondVerification.Diameter, ":", T(valueStr, lenHeader)))
                valueStr = V(Pos.LatticeBeam.LatticeGriderServiceability.Height(locAppMeasureUnit.SlabLinearUnit), locAppMeasureUnit.SlabLinearUnit)
                .OutTextRowf(g, String.Concat(BondVerification.Height, ":", T(valueStr, lenHeader)))
                valueStr = V(Pos.LatticeBeam.LatticeGriderServiceability.Alfa(SellaVia.Measurement.Degree.DEG), SellaVia.Measurement.Degree.DEG)
                .OutTextRowf(g, String.Concat(BondVerification.Angel, ":", T(valueStr, lenHeader)))
                valueStr = V(Pos.LatticeBeam.LatticeGriderServiceability.r(locAppMeasureUnit.SlabLinearUnit), locAppMeasureUnit.SlabLinearUnit)
                .OutTextRowf(g, String.Concat(BondVerification.Distance, ":", T(valueStr, lenHeader)))
                ' The four left-column rows are followed by a step back of four rows, so the right
                ' column prints on the same rows.
                row = .Row
                .Row -= 4
            Else
                Dim valueStr As String = V(Pos.LatticeBeam.LatticeGriderServiceability.vRdsy(Distributedload.N_mm2), Distributedload.N_mm2)
                .OutTextRowf(g, String.Concat("v</bot/Rd,sy/>:", T(valueStr, lenHeader)))
                ' With only the vRd,sy row on the left, the step back is a single row.
                row = .Row
                .Row -= 1
            End If
            If Pos.LatticeBeam.LatticeGriderAgainstShear.IsCalculated Then
                Dim valueStr As String = V(Pos.LatticeBeam.LatticeGriderAgainstShear.ds(locAppMeasureUnit.SlabLinearUnit), locAppMeasureUnit.SlabLinearUnit)
                .OutTextRowf(g, String.Concat(T(String.Concat(BondVerification.Diameter, ":"), lenColumn), T(valueStr, lenColumn + lenHeader)))
                valueStr = V(Pos.LatticeBeam.LatticeGriderAgainstShear.Height(locAppMeasureUnit.SlabLinearUnit), locAppMeasureUnit.SlabLinearUnit)
                .OutTextRowf(g, String.Concat(T(String.Concat(BondVerification.Height, ":"), lenColumn), T(valueStr, lenColumn + lenHeader)))
                valueStr = V(Pos.LatticeBeam.LatticeGriderAgainstShear.Alfa(SellaVia.Measurement.Degree.DEG), SellaVia.Measurement.Degree.DEG)
                .OutTextRowf(g, String.Concat(T(String.Concat(BondVerification.Angel, ":"), lenColumn), T(valueStr, lenColumn + lenHeader)))
                ' Taking the maximum keeps the next output below whichever column is longer.
                ' Example: four left rows and three right rows starting at row r end at r+4.
                row = Math.Max(.Row, row)
            Else
                Dim valueStr As String = V(Pos.LatticeBeam.LatticeGriderAgainstShear.vRdsy(Distributedload.N_mm2), Distributedload.N_mm2)
                .OutTextRowf(g, String.Concat(T("v</bot/Rd,sy/>:", lenColumn), T(valueStr, lenColumn + lenHeader)))
                row = Math.Max(.Row, row)
            End If
            .Row = row
            ' A roughness that is not one of these four enum values prints no joint row.
            Select Case Pos.Pririra.SurfaceRoughness
                Case ESurfaceRoughness.Rough
                    .OutTextRowf(g, String.Concat(BondVerification.JointForcesMay, ":", T(BondVerification.rough, lenHeader * 2)))
                Case ESurfaceRoughness.Smooth
                    .OutTextRowf(g, String.Concat(BondVerification.JointForcesMay, ":", T(BondVerification.Smooth, lenHeader * 2)))
                Case ESurfaceRoughness.VerySmooth
                    .OutTextRowf(g, String.Concat(BondVerification.JointForcesMay, ":", T(BondVerification.VerySmooth, lenHeader * 2)))
                Case ESurfaceRoughness.Indented
                    .OutTextRowf(g, String.Concat(BondVerification.JointForcesMay, ":", T(BondVerification.Indented, lenHeader * 2)))
            End Select
            ' The deductible load is shown in the distributed-load unit, with its value offset
            ' twice lenHeader, as in the rows around it.
            Dim vkValue = V(Pos.LatticeBeam.DeductibleLoad(locAppMeasureUnit.DistributedloadUnit), locAppMeasureUnit.DistributedloadUnit)
            .OutTextRowf(g, String.Concat(BondVerification.DeductibleLoad, ":", T(vkValue, lenHeader * 2)))

            ' The printed factor has a minimum per unit case. Europa, IntlStltgt, Schweden and
            ' FrechEA raise it to at least 1.4; Norwegen, Finnland and GermanEA to at least 1.5. A
            ' raised value is marked " (Mindestwert)". Example: 10 % gives 1.10, which is printed
            ' as "1.40 (Mindestwert)" for Europa. Other unit cases print the computed value.
            Dim factorValue = 1.0 + Pos.Loads.StaticLoad.LoadIncreasePercent / 100.0
            Dim factorInfo As String = String.Empty
            Select Case Pos.Common.UnitCase
                Case EUnitCases.Europa, EUnitCases.IntlStltgt, EUnitCases.Schweden, EUnitCases.FrechEA
                    If factorValue < 1.4 Then
                        factorValue = 1.4
                        factorInfo = " (Mindestwert)"
                    End If
                Case EUnitCases.Norwegen, EUnitCases.Finnland, EUnitCases.GermanEA
                    If factorValue < 1.5 Then
                        factorValue = 1.5
                        factorInfo = " (Mindestwert)"
                    End If

            End Select

            .OutTextRowf(g, String.Concat(BondVerification.LoadFactorIncrease, ":", T(String.Concat(factorValue.ToString("0.00"), factorInfo), lenHeader * 2)))
            ' An empty list ends the proof after the factor row, with no lever arm and no table.
            ' The lever arm z is taken from the first result only.
            If results.Count > 0 Then
                Dim zValue = V(results(0).z.Value(Linear.cm), Linear.cm)
                .OutTextRowf(g, String.Concat(BondVerification.InternalLeverArmZ, ":", T(zValue, lenHeader * 2)))
                .OutTextRow()

                Dim unitL As MeasurementUnit(Of Linear) = Linear.cm
                Dim unitV As MeasurementUnit(Of Distributedload) = Distributedload.N_mm2
                ' Each table block has at most five perimeter columns. The label column takes the
                ' unit in parentheses at lenColUnit.
                Dim valuePerLine = 5
                Dim local_lentext As String
                .OutTextRowf(g, B(BondVerification.CaluclatedPerimeter))
                Dim lenHead As Double = 15
                Dim lenColUnit As Double = 20
                Dim colWidth As Double = 20
                Dim xCord As Double = 0
                .OutTextRowf(g, String.Concat(V("l", "u"), T(String.Concat("(", unitL.Symbol, ")"), lenColUnit)), False)
                ' Column i is placed at lenHead + lenColUnit + colWidth·i, which is 35, 55, 75, 95
                ' and 115 for i = 0 to 4. The flag is True only for the last column of the block.
                For i As Integer = 0 To Math.Min(valuePerLine, results.Count) - 1
                    local_lentext = V(results(i).lu.Value(unitL), unitL, False)
                    xCord = lenHead + lenColUnit + colWidth * i
                    .OutTextRowf(g, T(local_lentext, xCord), i = Math.Min(valuePerLine, results.Count) - 1)
                Next
                .OutTextRowf(g, String.Concat(V("u", String.Empty), T(String.Concat("(", unitL.Symbol, ")"), lenColUnit)), False)

                For i As Integer = 0 To Math.Min(valuePerLine, results.Count) - 1
                    local_lentext = V(results(i).u.Value(unitL), unitL, False)
                    xCord = lenHead + lenColUnit + colWidth * i
                    .OutTextRowf(g, T(local_lentext, xCord), i = Math.Min(valuePerLine, results.Count) - 1)
                Next

                .OutTextRowf(g, String.Concat(V("A", "u"), T(String.Concat("(", Surface.m2.Symbol, ")"), lenColUnit)), False)

                For i As Integer = 0 To Math.Min(valuePerLine, results.Count) - 1
                    local_lentext = V(results(i).Au.Value(Surface.m2), Surface.m2, False)
                    xCord = lenHead + lenColUnit + colWidth * i
                    .OutTextRowf(g, T(local_lentext, xCord), i = Math.Min(valuePerLine, results.Count) - 1)
                Next

                .OutTextRow()
                .OutTextRowf(g, B(BondVerification.ActionEffect))

                .OutTextRowf(g, String.Concat(V("v", "Ed"), T(String.Concat("(", unitV.Symbol, ")"), lenColUnit)), False)

                For i As Integer = 0 To Math.Min(valuePerLine, results.Count) - 1
                    local_lentext = V(results(i).ved.Value(unitV), unitV, False)
                    xCord = lenHead + lenColUnit + colWidth * i
                    .OutTextRowf(g, T(local_lentext, xCord), i = Math.Min(valuePerLine, results.Count) - 1)
                Next

                .OutTextRowf(g, String.Concat(V("v", "Ed"), "/", V("v", "Rd,max"), T("(%)", lenColUnit)), False)

                For i As Integer = 0 To Math.Min(valuePerLine, results.Count) - 1
                    ' The utilisation ratio vEd/vRd,max is given as a percentage with two
                    ' decimals. Example: 0.45 against 0.60 gives "75.00". A zero vrd_max makes a
                    ' non-finite double, not an exception.
                    local_lentext = F(results(i).ved.Value(unitV) / results(i).vrd_max.Value(unitV) * 100.0, "0.00")
                    xCord = lenHead + lenColUnit + colWidth * i
                    .OutTextRowf(g, T(local_lentext, xCord), i = Math.Min(valuePerLine, results.Count) - 1)
                Next
                .OutTextRow()
                .OutTextRowf(g, B(BondVerification.Resistance))

                .OutTextRowf(g, String.Concat(V("v", "Rd,c"), T(String.Concat("(", unitV.Symbol, ")"), lenColUnit)), False)

                For i As Integer = 0 To Math.Min(valuePerLine, results.Count) - 1
                    local_lentext = V(results(i).vRd_c.Value(unitV), unitV, False)
                    xCord = lenHead + lenColUnit + colWidth * i
                    .OutTextRowf(g, T(local_lentext, xCord), i = Math.Min(valuePerLine, results.Count) - 1)
                Next

                .OutTextRowf(g, String.Concat(V("v", "Rd,max"), T(String.Concat("(", unitV.Symbol, ")"), lenColUnit)), False)

                For i As Integer = 0 To Math.Min(valuePerLine, results.Count) - 1
                    local_lentext = V(results(i).vrd_max.Value(unitV), unitV, False)
                    xCord = lenHead + lenColUnit + colWidth * i
                    .OutTextRowf(g, T(local_lentext, xCord), i = Math.Min(valuePerLine, results.Count) - 1)
                Next

                .OutTextRowf(g, String.Concat(V("v", "Rd,sy,HDB"), T(String.Concat("(", unitV.Symbol, ")"), lenColUnit)), False)

                For i As Integer = 0 To Math.Min(valuePerLine, results.Count) - 1
                    local_lentext = V(results(i).vRd_sy_HDB.Value(unitV), unitV, False)
                    xCord = lenHead + lenColUnit + colWidth * i
                    .OutTextRowf(g, T(local_lentext, xCord), i = Math.Min(valuePerLine, results.Count) - 1)
                Next

                .OutTextRowf(g, String.Concat(V("v", "Rd,sy,MT"), T(String.Concat("(", unitV.Symbol, ")"), lenColUnit)), False)

                For i As Integer = 0 To Math.Min(valuePerLine, results.Count) - 1
                    local_lentext = V(results(i).vRd_sy_MT.Value(unitV), unitV, False)
                    xCord = lenHead + lenColUnit + colWidth * i
                    .OutTextRowf(g, T(local_lentext, xCord), i = Math.Min(valuePerLine, results.Count) - 1)
                Next

                .OutTextRowf(g, String.Concat(V(InputRessource.Required & " v", "Rd,sy,ZT"), T(String.Concat("(", unitV.Symbol, ")"), lenColUnit)), False)

                For i As Integer = 0 To Math.Min(valuePerLine, results.Count) - 1
                    local_lentext = V(results(i).req_vRd_sy_ZT.Value(unitV), unitV, False)
                    xCord = lenHead + lenColUnit + colWidth * i
                    .OutTextRowf(g, T(local_lentext, xCord), i = Math.Min(valuePerLine, results.Count) - 1)
                Next

                .OutTextRow()
                .OutTextRowf(g, B(BondVerification.MaxGTS))
                .OutTextRowf(g, String.Concat(" s</bot/ZT/>", T(String.Concat("(", unitL.Symbol, ")"), lenColUnit)), False)

                For i As Integer = 0 To Math.Min(valuePerLine, results.Count) - 1
                    local_lentext = B(V(results(i).req_Distance_ZT.Value(unitL), unitL, False))
                    xCord = lenHead + lenColUnit + colWidth * i
                    .OutTextRowf(g, T(local_lentext, xCord), i = Math.Min(valuePerLine, results.Count) - 1)
                Next


                ' Results after the fifth are printed as a second block under a heading marked as
                ' continued. This block repeats the same rows and takes every remaining result,
                ' with no limit of five.
                If results.Count > valuePerLine Then
                    .OutTextRow()
                    .OutTextRowf(g, String.Format("{0}   </bold/({1})/>", B(BondVerification.CaluclatedPerimeter), BondVerification.Continued))

                    .OutTextRowf(g, String.Concat(V("l", "u"), T(String.Concat("(", unitL.Symbol, ")"), lenColUnit)), False)

                    For i As Integer = valuePerLine To results.Count - 1
                        local_lentext = V(results(i).lu.Value(unitL), unitL, False)
                        ' Positions restart at 35 by subtracting valuePerLine, so the sixth result
                        ' lines up under the first. Example: i = 7 gives 35 + 20·2 = 75.
                        xCord = lenHead + lenColUnit + colWidth * (i - valuePerLine)
                        .OutTextRowf(g, T(local_lentext, xCord), i = results.Count - 1)
                    Next
                    .OutTextRowf(g, String.Concat(V("u", String.Empty), T(String.Concat("(", unitL.Symbol, ")"), lenColUnit)), False)

                    For i As Integer = valuePerLine To results.Count - 1
                        local_lentext = V(results(i).u.Value(unitL), unitL, False)
                        xCord = lenHead + lenColUnit + colWidth * (i - valuePerLine)
                        .OutTextRowf(g, T(local_lentext, xCord), i = results.Count - 1)
                    Next

                    .OutTextRowf(g, String.Concat(V("A", "u"), T(String.Concat("(", Surface.m2.Symbol, ")"), lenColUnit)), False)

                    For i As Integer = valuePerLine To results.Count - 1
                        local_lentext = V(results(i).Au.Value(Surface.m2), Surface.m2, False)
                        xCord = lenHead + lenColUnit + colWidth * (i - valuePerLine)
                        .OutTextRowf(g, T(local_lentext, xCord), i = results.Count - 1)
                    Next

                    .OutTextRow()
                    .OutTextRowf(g, B(BondVerification.ActionEffect))

                    .OutTextRowf(g, String.Concat(V("v", "Ed"), T(String.Concat("(", unitV.Symbol, ")"), lenColUnit)), False)

                    For i As Integer = valuePerLine To results.Count - 1
                        local_lentext = V(results(i).ved.Value(unitV), unitV, False)
                        xCord = lenHead + lenColUnit + colWidth * (i - valuePerLine)
                        .OutTextRowf(g, T(local_lentext, xCord), i = results.Count - 1)
                    Next

                    .OutTextRowf(g, String.Concat(V("v", "Ed"), "/", V("v", "Rd,max"), T("(%)", lenColUnit)), False)

                    For i As Integer = valuePerLine To results.Count - 1
                        local_lentext = F(results(i).ved.Value(unitV) / results(i).vrd_max.Value(unitV) * 100.0, "0.00")
                        xCord = lenHead + lenColUnit + colWidth * (i - valuePerLine)
                        .OutTextRowf(g, T(local_lentext, xCord), i = results.Count - 1)
                    Next
                    .OutTextRow()
                    .OutTextRowf(g, B(BondVerification.Resistance))

                    .OutTextRowf(g, String.Concat(V("v", "Rd,c"), T(String.Concat("(", unitV.Symbol, ")"), lenColUnit)), False)

                    For i As Integer = valuePerLine To results.Count - 1
                        local_lentext = V(results(i).vRd_c.Value(unitV), unitV, False)
                        xCord = lenHead + lenColUnit + colWidth * (i - valuePerLine)
                        .OutTextRowf(g, T(local_lentext, xCord), i = results.Count - 1)
                    Next

                    .OutTextRowf(g, String.Concat(V("v", "Rd,max"), T(String.Concat("(", unitV.Symbol, ")"), lenColUnit)), False)

                    For i As Integer = valuePerLine To results.Count - 1
                        local_lentext = V(results(i).vrd_max.Value(unitV), unitV, False)
                        xCord = lenHead + lenColUnit + colWidth * (i - valuePerLine)
                        .OutTextRowf(g, T(local_lentext, xCord), i = results.Count - 1)
                    Next

                    .OutTextRowf(g, String.Concat(V("v", "Rd,sy,HDB"), T(String.Concat("(", unitV.Symbol, ")"), lenColUnit)), False)

                    For i As Integer = valuePerLine To results.Count - 1
                        local_lentext = V(results(i).vRd_sy_HDB.Value(unitV), unitV, False)
                        xCord = lenHead + lenColUnit + colWidth * (i - valuePerLine)
                        .OutTextRowf(g, T(local_lentext, xCord), i = results.Count - 1)
                    Next

                    .OutTextRowf(g, String.Concat(V("v", "Rd,sy,MT"), T(String.Concat("(", unitV.Symbol, ")"), lenColUnit)), False)

                    For i As Integer = valuePerLine To results.Count - 1
                        local_lentext = V(results(i).vRd_sy_MT.Value(unitV), unitV, False)
                        xCord = lenHead + lenColUnit + colWidth * (i - valuePerLine)
                        .OutTextRowf(g, T(local_lentext, xCord), i = results.Count - 1)
                    Next

                    .OutTextRowf(g, String.Concat(V(InputRessource.Required & " v", "Rd,sy,ZT"), T(String.Concat("(", unitV.Symbol, ")"), lenColUnit)), False)

                    For i As Integer = valuePerLine To results.Count - 1
                        local_lentext = V(results(i).req_vRd_sy_ZT.Value(unitV), unitV, False)
                        xCord = lenHead + lenColUnit + colWidth * (i - valuePerLine)
                        .OutTextRowf(g, T(local_lentext, xCord), i = results.Count - 1)
                    Next
                    .OutTextRow()
                    .OutTextRowf(g, B(BondVerification.MaxGTS))
                    .OutTextRowf(g, String.Concat(" s</bot/ZT/>", T(String.Concat("(", unitL.Symbol, ")"), lenColUnit)), False)

                    For i As Integer = valuePerLine To results.Count - 1
                        local_lentext = B(V(results(i).req_Distance_ZT.Value(unitL), unitL, False))
                        xCord = lenHead + lenColUnit + colWidth * (i - valuePerLine)
                        .OutTextRowf(g, T(local_lentext, xCord), i = results.Count - 1)
                    Next
                End If

            End If
        End With

    End Sub

    ''' <summary>
    ''' Prints the failure reinforcement estimate for the listed unit cases. Composite slabs and
    ''' every unit case not listed get nothing.
    ''' </summary>
    Protected Sub PrintFailureReinforcement(ByRef g As Graphics)
        If Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Composite Then Return
        Select Case Pos.Common.UnitCase
            Case EUnitCases.ECUK, EUnitCases.Europa, EUnitCases.IntlStltgt, EUnitCases.ECUS, EUnitCases.Schweden, EUnitCases.GermanEA, EUnitCases.FrechEA, EUnitCases.Dutch
                With PageFrame
                    .OutTextRow()
                    .OutTextRow(g, InputRessource.ForTheTheFailureReinforcementDINEN199211NA)
                    ' VEd in N is divided by 700 and then by 100 to give cm² with one decimal.
                    ' Example: VEd = 700 kN = 700000 N gives 1000 mm², printed as "10.0 cm²". The
                    ' 1.4 in the text is formatted only for display.
                    .OutTextRowf(g, $"A</bot/s/> = V</bot/Ed/>/({1.4:0.0} {CDot} f</bot/yk/>) = {Pos.Loads.StaticLoad.VEd.Value(Pointload.N) / 700 / 100:0.0} cm²")
                End With

        End Select
    End Sub

    Public Overrides Sub PrintGraphicInfoText(g As Graphics, Page As Integer)
        Dim resultStatic = GetStaticResults()


    End Sub

    ''' <summary>
    ''' Index of the u symbol in the β formula of printPlasticLoadIncrease. It is read there each
    ''' time the formula is built, so it must be set before that call.
    ''' </summary>
    Public Property UIndex() As String
        Get
            Return m_uIndex
        End Get
        Set(ByVal Value As String)
            m_uIndex = Value
        End Set
    End Property

End Class
