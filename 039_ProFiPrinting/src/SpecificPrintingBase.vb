' Prints the inputs and check results of one structural position (slab, column, loads,
' reinforcement and openings) as text rows on a PageFrame. Concrete printers derive from this
' abstract base and override the Print* hooks. The one-letter helpers wrap a
' PageFrameFormatProvider and the configured unit formats to build markup strings. The PrintLine
' overloads place those strings at the tab columns in tabDescription, tabVarname and tabEquals,
' and PrintInput runs a fixed sequence of section printers over the shared Pos model.
' ServiceContainer has to be set first, because its setter captures the unit and variable-name
' services that most formatters read; PageFrame, Position and Printingoptions must also be
' assigned before printing.
Imports System.Drawing
Imports SellaVia.Common
Imports ProFi.Contracts
Imports ProFi.Project
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Contracts.Calculation
Imports SellaVia
Imports FentaVan.Formula
Imports SellaVia.Measurement
Imports SellaVia.Measurement.Linear
Imports Pririra.Contracts
Imports System.Reflection

''' <summary>
''' Implements the printing contract, with PageFrame, Pos and the tab positions as state shared by
''' all members. Every section printer advances the same PageFrame row cursor, so the order of calls
''' decides the page layout.
''' </summary>
Public MustInherit Class SpecificPrintingBase
  Implements ISpecificPrinting

#Region "Public Properties"

  ''' <summary>
  ''' Target of every row written by this class. Nothing here creates it, so it must be assigned
  ''' before any Print* call; otherwise the first PageFrame access throws NullReferenceException.
  ''' </summary>
  Public Property PageFrame As PageFrame Implements ISpecificPrinting.PageFrame
    <DebuggerStepThrough()>
    Get
      Return _PageFrame
    End Get
    Set(value As PageFrame)
      _PageFrame = value
    End Set
  End Property

  Public Property Position As IBasePosition Implements ISpecificPrinting.Position
    Get
      Return Pos
    End Get
    Set(value As IBasePosition)
      ' DirectCast throws InvalidCastException for any IBasePosition that is not an HDBPosition.
      ' Nothing passes through and leaves Pos empty, and the section printers later dereference
      ' it.
      Pos = DirectCast(value, HDBPosition)
    End Set
  End Property

  ''' <summary>
  ''' Horizontal offset used by PrintOpeningsTable for the table's left edge and the dui/dua line,
  ''' and by PrintElementMargin (reduced by 20) for the distance values.
  ''' </summary>
  Public Property TabStop As Integer Implements ISpecificPrinting.TabStop
    <DebuggerStepThrough()>
    Get
      Return _TabStop
    End Get
    Set(value As Integer)
      _TabStop = value
    End Set
  End Property

#End Region

#Region "Private Fields"

  ''' <summary>
  ''' One provider per instance. The bold, underline, italic, down, top, tab, symbol, root and
  ''' variable helpers all delegate to it, so markup stays the same across one printer.
  ''' </summary>
  Private m_formatProvider As PageFrameFormatProvider = New PageFrameFormatProvider()

#End Region

#Region "Protected Fields"

  ''' <summary>
  ''' Column positions in PageFrame tab units: the symbol goes at 80, the equals sign at 105 and the
  ''' value at 110. PrintLine, PrintConcretCover, PrintOpenings and PrintElements all align to these
  ''' three fields, and subclasses may change them to shift the whole layout.
  ''' </summary>
  Protected tabDescription As Double = 80
  Protected tabVarname As Double = 105
  Protected tabEquals As Double = 110

  ''' <summary>
  ''' Backing fields, kept protected so subclasses can reach them directly. PrintBoundProof reads
  ''' _PageFrame and PrintOpeningsTable reads _TabStop without going through the properties.
  ''' </summary>
  Protected _PageFrame As PageFrame
  Protected _TabStop As Integer

#End Region

  ''' <summary>
  ''' Both are filled only by the ServiceContainer setter. Until then they are Nothing, and any F or
  ''' V overload that needs a unit format or a variable-name key throws.
  ''' </summary>
  Protected locAppMeasureUnit As AppMeasureUnit
  Protected locVarNameService As ProFi.Contracts.IVarNameService

  ''' <summary>
  ''' Model read by every section printer; it is assigned through the Position property.
  ''' </summary>
  Protected Pos As HDBPosition = Nothing
  ''' <summary>
  ''' Refreshed from the design-code service at the start of each PrintHeader call, so it holds the
  ''' current code only after the header has printed.
  ''' </summary>
  Protected DesignCode As ProFi.Project.DesignCode = Nothing

#Region "Protected Wrappingmethods for formating purposes"
  ''' <summary>
  ''' Format Bold
  ''' </summary>
  Protected Function B(ByVal value As String) As String
    Return m_formatProvider.Bold(value)
  End Function

  ''' <summary>
  ''' Format Underline
  ''' </summary>
  Protected Function U(ByVal value As String) As String
    Return m_formatProvider.Underline(value)
  End Function

  ''' <summary>
  ''' Format double
  ''' </summary>
  Protected Function F(value As Double, Optional format As String = "0.00") As String
    ' Formats through the provider with a .NET numeric format string; with the default "0.00",
    ' 3.14159 becomes "3.14".
    Return m_formatProvider.Format(value, format)
  End Function

  ''' <summary>
  ''' Format double with unit
  ''' </summary>
  Protected Function F(value As Double, unit As MeasurementUnit, Optional withUnit As Boolean = False) As String
    ' With withUnit the method calls itself with False to get the bare number, then appends a
    ' space and the unit symbol. If Format(unit) were "0.00" and the symbol "m", 0.25 would print
    ' as "0.25 m".
    If withUnit = True Then
      Return F(value, unit, False) & " " & unit.Symbol
    Else
      ' Without the symbol, the format configured for this unit in locAppMeasureUnit is applied
      ' directly.
      Return value.ToString(locAppMeasureUnit.Format(unit))
    End If
  End Function

  ''' <summary>
  ''' Format double with unit
  ''' </summary>
  Protected Function F(Of T As MeasurementBase)(value As IMeasurementProperty(Of T), unit As MeasurementUnit(Of T), Optional withUnit As Boolean = False) As String
    ' Reads the measurement in the same unit that supplies the format and symbol, so the number
    ' and the symbol always agree.
    Return F(value.Value(unit), unit, withUnit)
  End Function

  ''' <summary>
  ''' Format Italic
  ''' </summary>
  Protected Function I(ByVal value As String) As String
    Return m_formatProvider.Italic(value)
  End Function

  ''' <summary>
  ''' Format down
  ''' </summary>
  Protected Function D(ByVal value As String) As String
    Return m_formatProvider.Down(value)
  End Function

  ''' <summary>
  ''' format top
  ''' </summary>
  Protected Function T(value As String) As String
    Return m_formatProvider.Top(value)
  End Function

  ''' <summary>
  ''' Format tabspace
  ''' </summary>
  Protected Function T(tab As Double) As String
    ' Returns a tab marker alone, so the following text starts at that absolute position in the
    ' current row.
    Return m_formatProvider.Tab(tab)
  End Function

  ''' <summary>
  ''' Format tabspace
  ''' </summary>
  Protected Function T(value As String, tab As Double) As String
    ' Places a text at an absolute tab position. PrintBoundProof builds all its columns this way,
    ' for example T(valueText, 50).
    Return m_formatProvider.Tab(value, tab)
  End Function

  ''' <summary>
  ''' symbol schreiben
  ''' </summary>
  Protected Function S(value As String) As String
    Return m_formatProvider.Symbol(value)
  End Function

  ''' <summary>
  ''' format root with exponent
  ''' </summary>
  Protected Function R(value As String, e As Integer) As String
    Return m_formatProvider.Root(value, e)
  End Function

  ''' <summary>
  ''' format variablename
  ''' </summary>
  Protected Function V(value As String) As String
    ' Resolves a key such as "Column.a" through the variable-name service into a wrapper holding
    ' name and index. The key must be known to the service's Items.
    Return V(locVarNameService.Items(value))
  End Function

  ''' <summary>
  ''' format variablename
  ''' </summary>
  Protected Function V(value As IVarNameWrapper) As String
    Return V(value.Name, value.Index)
  End Function

  ''' <summary>
  ''' format variablename
  ''' </summary>
  Protected Function V(n As String, i As String) As String
    ' Every variable-name overload ends here, so the provider's Var markup is the single place
    ' that decides how name and index render.
    Return m_formatProvider.Var(n, i)
  End Function

  '''<summary>
  ''' format variablename
  ''' </summary>
  Protected Function V(operand As IOperand) As String

    ' Works recursively. A VarnameOperand becomes formatted name plus index. An Operation formats
    ' both operands recursively, joins them with its operator and single spaces, and wraps the
    ' result in parentheses when HasEnclosingMarks is set. For example, an inner marked a+b
    ' multiplied by c yields "(a + b) · c". Any other type, including Nothing, reaches the
    ' ArgumentException.
    If TypeOf operand Is VarnameOperand Then
      Dim varOper As VarnameOperand = DirectCast(operand, VarnameOperand)

      Return m_formatProvider.Var(varOper.Name, varOper.Index)

    ElseIf TypeOf operand Is Operation Then
      Dim operation As Operation = DirectCast(operand, Operation)

      If operation.HasEnclosingMarks Then
        Return String.Format("({0} {1} {2})", V(operation.Operand1), operation.Operator, V(operation.Operand2))
      Else
        Return String.Format("{0} {1} {2}", V(operation.Operand1), operation.Operator, V(operation.Operand2))
      End If
    Else
      Throw New ArgumentException("Parameter type unknown", "operand")
    End If

  End Function

  Protected Function V(value As Double, unit As SellaVia.Measurement.MeasurementUnit, Optional symbolVisible As Boolean = True, Optional format$ = "") As String
    ' An empty format falls back to the unit's configured format. Every caller in this class
    ' passes "", so the unit defaults apply throughout.
    If format.Length = 0 Then format = locAppMeasureUnit.Format(unit)
    ' With the symbol visible the result is "value symbol" with one space. Without it, the unit's
    ' configured format is used directly.
    If symbolVisible Then
      Return String.Format("{0} {1}", F(value, format), unit.Symbol)
    Else
      Return F(value, locAppMeasureUnit.Format(unit))
    End If
  End Function

  Protected Function GetFormatCalculatedAsPerimeterTypeString(perimeterType As PerimeterType) As String
    ' Maps a perimeter type to explanatory text. The two edge-column variants also name the column
    ' side the edge runs parallel to: Column.a for the up variant and Column.b for the left
    ' variant. Types not listed return an empty string.
    Select Case perimeterType
      Case PerimeterType.RectangularFk
        Return (String.Format("{0}", My.Resources.InputRessource.PerimeterAsEdgeColumn))
      Case PerimeterType.RectangularFkUp
        Return (String.Format("{0}, {1} {2}", My.Resources.InputRessource.PerimeterAsEdgeColumn, My.Resources.InputRessource.EdgeParallelTo, V("Column.a")))
      Case PerimeterType.RectangularFkLeft
        Return (String.Format("{0}, {1} {2}", My.Resources.InputRessource.PerimeterAsEdgeColumn, My.Resources.InputRessource.EdgeParallelTo, V("Column.b")))
      Case PerimeterType.Rectangular
        Return (String.Format("{0}", My.Resources.InputRessource.CalculatedAsInternalColumn))
      Case Else
        Return (String.Empty)
    End Select
  End Function

  Protected Overridable Sub PrintLine(ByRef g As Graphics, description As String, symbolText As String, symbolIndex As String, value As String, measurementUnitSymbol As String)
    ' Convenience overload that always ends the row after writing it.
    PrintLine(g, description, symbolText, symbolIndex, value, measurementUnitSymbol, True)
  End Sub

  Protected Overridable Sub PrintLine(ByRef g As Graphics, description As String, symbolText As String, symbolIndex As String, value As String, measurementUnitSymbol As String, crlf As Boolean)
    ' Builds one full tabbed row. The description starts at the left margin, the symbol with its
    ' index markup sits at tabDescription, "=" at tabVarname, and "value unit" at tabEquals.
    ' Placeholders 0 to 2 are the tab positions and 3 to 7 the texts. When crlf is False the row
    ' stays open, so a caller can append more text to it.
    PageFrame.OutTextRowf(g, String.Format("{3}</TAB/{0}/>{4}</BOT/{5}/></TAB/{1}/>=</TAB/{2}/>{6} {7}", tabDescription, tabVarname, tabEquals, description, symbolText, symbolIndex, value, measurementUnitSymbol), crlf)
  End Sub

  ''' <summary>
  ''' 
  ''' </summary>
  ''' <param name="g"></param>
  ''' <param name="varName">7.1a</param>
  ''' <param name="formula">((ax + dx)·ay·ha)</param>
  ''' <param name="value">1.020 m²</param>
  ''' <param name="crlf"></param>
  Protected Overridable Sub PrintLine(ByRef g As Graphics, varName As String, formula As String, value As String, Optional crlf As Boolean = True)
    ' Without a formula, the name stands alone before the tabbed "=" and value. With a formula,
    ' the row reads "name = formula" before the tabbed "= value", which shows a two-step equation
    ' on one row.
    If String.IsNullOrEmpty(formula) Then
      PageFrame.OutTextRowf(g, String.Format("{2} </TAB/{0}/>=</TAB/{1}/>{3}", tabVarname, tabEquals, varName, value), crlf)
    Else
      PageFrame.OutTextRowf(g, String.Format("{2} = {3}</TAB/{0}/>=</TAB/{1}/>{4}", tabVarname, tabEquals, varName, formula, value), crlf)
    End If
  End Sub

  Protected Overridable Sub PrintLine(ByRef g As Graphics, leftComparePart As String, compareChar As Char, rightComparePart As String)
    ' Writes an untabbed comparison on its own row, such as "actual ... = 30 cm > 25 cm =
    ' allowable ...". PrintElementMargin uses it to report exceeded distances.
    PageFrame.OutTextRowf(g, String.Format("{0} {1} {2}", leftComparePart, compareChar, rightComparePart))
  End Sub

  ''' <summary>
  ''' Writes each piece with crlf False, so description, operand, "=" and value share one row; only
  ''' the last write uses crlf. A missing description or operand leaves its column blank, while the
  ''' "=" and the value keep their tab positions.
  ''' </summary>
  Protected Overridable Sub PrintLine(ByRef g As Graphics, description As String, operand As IOperand, value As String, Optional crlf As Boolean = True)

    'Next Row
    If Not String.IsNullOrEmpty(description) Then PageFrame.OutTextRowf(g, description, False)
    If operand IsNot Nothing Then
      PageFrame.OutTextRowf(g, T(V(operand), tabDescription), False)
    End If
    PageFrame.OutTextRowf(g, T("=", tabVarname), False)
    PageFrame.OutTextRowf(g, T(value, tabEquals), crlf)

  End Sub

#End Region

#Region "Printing Public methods"

  ' Drucken des Kopfbereichs
  Public Overridable Sub PrintHeader(g As Graphics, Page As Integer) Implements ISpecificPrinting.PrintHeader

    ' Takes the design code from the service captured by the ServiceContainer setter. That object
    ' must also implement the common design-code interface for the DirectCast to succeed, and its
    ' Code must convert to DesignCode. If no service was captured, reading Code on Nothing throws.
    DesignCode = CType(DirectCast(m_designCodeService, SellaVia.Common.IDesignCodeService).Code, ProFi.Project.DesignCode)

    '(Title and the version)
    Dim ActualAssembly As Assembly = System.Reflection.Assembly.GetEntryAssembly()
    ' Requires the entry assembly to carry an AssemblyDescriptionAttribute. Indexing (0) on the
    ' empty array throws otherwise.
    ' In a host without an entry assembly (a test runner) the version is the program's.
    Dim version As String = If(ActualAssembly Is Nothing, ProFi.Contracts.ProgramProperties.Version, CType(ActualAssembly.GetCustomAttributes(GetType(AssemblyDescriptionAttribute), False)(0), System.Reflection.AssemblyDescriptionAttribute).Description)

    With PageFrame

      Dim approvals = DesignCode.Approval
      ' An empty approval text is replaced by the "according to calculation base" phrase plus the
      ' design code's ToString; a present approval is appended after a comma. A Nothing approval
      ' is not equal to String.Empty, so it takes the comma branch.
      If String.Equals(approvals, String.Empty) Then
        approvals = String.Format("{0} {1}", My.Resources.HeaderRessource.AccordingToCalculationBase, DesignCode.ToString)
      Else
        approvals = String.Format(", {0}", approvals)
      End If

      '(Title and the version)
      .OutTextMultiRowf(g, String.Format("{0} - {1} {2}", My.Resources.HeaderRessource.DalnonoLanladex, My.Resources.HeaderRessource.PunchingShearReinforcement, approvals))
      ' The second header row joins the program name, the calculation-program label, a fixed
      ' module code, the version label and the version resolved above.
      .OutTextRowf(g, String.Format("{0} {1} {2}, {3} {4}", My.Resources.HeaderRessource.DalnonoLanladex, My.Resources.HeaderRessource.CalculationProgramm, "HDB", My.Resources.HeaderRessource.Version, version))
      .OutTextRow(False) ' Empty Row

      ' Passes a bold template, so the disclaimer resource prints in bold over as many rows as it
      ' needs. An empty row follows.
      .OutTextMultiRowf(g, My.Resources.HeaderRessource.TheDesignIncludingTheStaticValuesDoesOnlyApply, "</BOLD/{0}/>")
      .OutTextRow(False) ' Empty Row

    End With

  End Sub

  ''' <summary>
  ''' Prints the input sections in a fixed order: remark, case description, blank row, loads, slab,
  ''' column, concrete cover, material, reinforcement, openings, and a closing rule. Subclasses
  ''' change the content by overriding the individual section printers, not this sequence.
  ''' </summary>
  Public Overridable Sub PrintInput(g As Graphics, Page As Integer) Implements ISpecificPrinting.PrintInput

    With PageFrame
      '(Remark)
      If Pos.Common.Comment.Length > 0 Then
        ' The underlined label is written without ending the row, so the comment can begin beside
        ' it. Pos.Common.Comment must not be Nothing, because its Length is read.
        PageFrame.OutTextRowf(g, String.Format("</UNL/{0}/>", My.Resources.InputRessource.Remark), False)
        ' Indents the comment past the label: the label's measured width plus 1 is added to the
        ' left bound and taken off the width. A 20-unit label moves a 180-wide area at X = 0 to X
        ' = 21 with width 159, so wrapped comment rows stay aligned under the first.
        Dim tabToComment As Single = g.MeasureString(My.Resources.InputRessource.Remark, PageFrame.Font).Width + 1
        Dim tempBound = PageFrame.ClientBound
        PageFrame.ClientBound = New RectangleF(PageFrame.ClientBound.X + tabToComment, PageFrame.ClientBound.Y, PageFrame.ClientBound.Width - tabToComment, PageFrame.ClientBound.Height)
        PageFrame.OutTextMultiRowf(g, Pos.Common.Comment)
        ' The saved bound has to be restored; otherwise every later row of the print would stay
        ' indented.
        PageFrame.ClientBound = tempBound
        PageFrame.OutTextRow(False)
      End If

      '(Case description)
      PrintCaseDescription(g, Pos.Common.UnitCase)

      .OutTextRow(False) ' Empty Row

      ' Each section printer is overridable and appends its rows to the same PageFrame. Moving a
      ' call here moves that section on the page.
      PrintLoads(g)
      PrintSlab(g)
      PrintColumn(g)
      PrintConcretCover(g)
      PrintMaterial(g)
      PrintReinforcement(g)
      PrintOpenings(g)

      .LineRow(g)
    End With

  End Sub

  ''' <summary>
  ''' Case numbers 2 and 3 share one text and differ only in the appended column symbol, a or b.
  ''' Values outside 1 to 11 leave the description empty.
  ''' </summary>
  Protected Overridable Sub PrintCaseDescription(ByRef g As Graphics, geoCase As Integer)
    Dim description As String = String.Empty

    Select Case geoCase
      Case 1 : description = My.Resources.InputRessource.DescriptionGeoCase1
      Case 2 : description = My.Resources.InputRessource.DescriptionGeoCase23 & V("Column.a")
      Case 3 : description = My.Resources.InputRessource.DescriptionGeoCase23 & V("Column.b")
      Case 4 : description = My.Resources.InputRessource.DescriptionGeoCase4
      Case 5 : description = My.Resources.InputRessource.DescriptionGeoCase5
      Case 6 : description = My.Resources.InputRessource.DescriptionGeoCase6
      Case 7 : description = My.Resources.InputRessource.DescriptionGeoCase7
      Case 8 : description = My.Resources.InputRessource.DescriptionGeoCase8
      Case 9 : description = My.Resources.InputRessource.DescriptionGeoCase9
      Case 10 : description = My.Resources.InputRessource.DescriptionGeoCase10
      Case 11 : description = My.Resources.InputRessource.DescriptionGeoCase11
    End Select
    ' Written without a line break, so the slab-type suffix can follow on the same row at
    ' PageFrame.Current.X. An unrecognised slab type closes the row with an empty OutTextRow
    ' instead.
    PageFrame.OutTextRowf(g, description, False)
    Select Case Pos.Geometry.Slab.SlabType
      Case SlabTyp.Slab : PageFrame.OutTextRowf(g, PageFrame.Current.X, PageFrame.Row, String.Format("  (</BOLD/{0}/>)", My.Resources.InputRessource.CastInSituSlab))
      Case SlabTyp.Composite : PageFrame.OutTextRowf(g, PageFrame.Current.X, PageFrame.Row, String.Format("  (</BOLD/{0}/>)", My.Resources.InputRessource.PrefabricatedSlab))
      Case SlabTyp.SlabDampProof : PageFrame.OutTextRowf(g, PageFrame.Current.X, PageFrame.Row, String.Format("  (</BOLD/{0}/>)", My.Resources.InputRessource.FloorSlab))
      Case SlabTyp.FootingCompact : PageFrame.OutTextRowf(g, PageFrame.Current.X, PageFrame.Row, String.Format("  (</BOLD/{0}/>)", My.Resources.InputRessource.Foundation))
      Case Else : PageFrame.OutTextRow(False)
    End Select
  End Sub

  ''' <summary>
  ''' Prints the openings as a tabbed text table. PrintOpeningsTable draws the same data as a grid.
  ''' </summary>
  Protected Overridable Sub PrintOpenings(ByRef g As Graphics)
    With PageFrame

      Dim openingList As OpeningList = Pos.Geometry.OpeningsList
      ' An empty opening list prints nothing, not even the heading.
      If Not openingList.Count > 0 Then Exit Sub

      ' Splits the width right of tabDescription into five equal columns, and the loop builds a
      ' template with one tab marker and one placeholder per column. With a client width of 180
      ' and tabDescription of 80, w is 20 and the tabs fall at 80, 100, 120, 140 and 160. The
      ' doubled braces emit a literal "{k}" for the later String.Format.
      Dim w As Double = (.ClientBound.Width - tabDescription) / 5
      Dim templ As String = String.Empty
      For k% = 0 To 4
        templ &= String.Format("</TAB/{1}/>{{{0}}}", k, (tabDescription + k * w))
      Next

      ' The heading carries the main linear unit symbol in brackets, so the table cells below are
      ' printed without symbols.
      Dim s1 As String = String.Format("{0} [{1}]:", My.Resources.InputRessource.Openings, CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit).Symbol)
      Dim valueText$

      'Prüfen ob Fensteröffnungen berechnet wurden
      If TypeOf Pos.Results Is IOpeningResult Then
        ' When the results carry opening data, the heading row also shows dui / dua in the main
        ' linear unit, using the tabbed PrintLine layout. Otherwise the heading stands alone on
        ' its row.
        With CType(Pos.Results, IOpeningResult)
          Dim v1 As String = String.Format("{0} / {1}", "</SYM/D/>ui", "</SYM/D/>ua")
          valueText = String.Format("{0} {2} / {1} {2}", .dui.ToString(locAppMeasureUnit.Format(CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit))), .dua.ToString(locAppMeasureUnit.Format(CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit))), CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit).Symbol)
          PrintLine(g, s1, v1, String.Empty, valueText, String.Empty)
        End With
      Else
        .OutTextRowf(g, s1)
      End If

      ' Header cells come from the variable-name service, with ",n" appended to each index. Each
      ' column is therefore labelled as the n-th opening's dx, dy, xs or ys.
      Dim headers() = {String.Format("{0}", "n"), String.Format("{0}</BOT/{1}/>", locVarNameService.Items("Opening.dx").Name, locVarNameService.Items("Opening.dx").Index + ",n"), String.Format("{0}</BOT/{1}/>", locVarNameService.Items("Opening.dy").Name, locVarNameService.Items("Opening.dy").Index + ",n"), String.Format("{0}</BOT/{1}/>", locVarNameService.Items("Opening.xs").Name, locVarNameService.Items("Opening.xs").Index + ",n"), String.Format("{0}</BOT/{1}/>", locVarNameService.Items("Opening.ys").Name, locVarNameService.Items("Opening.ys").Index + ",n")}
      .OutTextRowf(g, String.Format(templ, headers(0), headers(1), headers(2), headers(3), headers(4)))
      ' The rule under the headers starts at tabDescription and spans 4.6 column widths.
      .LineRow(g, tabDescription, 4.6 * w, True)
      ' Writes one row per opening, numbered from 1. Each dimension is read and formatted in the
      ' main linear unit through the unit-aware F overload.
      For n% = 0 To openingList.Count - 1
        Dim v1(10) As String
        v1(0) = String.Format("{0}", n + 1)
        v1(1) = F(openingList(n).dx(locAppMeasureUnit.MainLinearUnit), locAppMeasureUnit.MainLinearUnit)
        v1(2) = F(openingList(n).dy(locAppMeasureUnit.MainLinearUnit), locAppMeasureUnit.MainLinearUnit)
        v1(3) = F(openingList(n).xs(locAppMeasureUnit.MainLinearUnit), locAppMeasureUnit.MainLinearUnit)
        v1(4) = F(openingList(n).ys(locAppMeasureUnit.MainLinearUnit), locAppMeasureUnit.MainLinearUnit)
        .OutTextRowf(g, String.Format(templ, v1(0), v1(1), v1(2), v1(3), v1(4)))
      Next

    End With

  End Sub

  '''<summary>
  ''' Zeichnet die Öffnungen in Tabellenform
  '''</summary>
  Protected Overridable Sub PrintOpeningsTable(ByRef g As Graphics)
    ' Draws the openings as a ruled table with a header row, followed by the dui/dua line when
    ' opening results exist.
    With PageFrame

      Dim liste As OpeningList = Pos.Geometry.OpeningsList
      If Not liste.Count > 0 Then Exit Sub

      ' The table is drawn only when the current row lies on the page being rendered. Otherwise
      ' only the row counter advances by the rows the table would take, so later rows land in the
      ' same place whether or not the table is drawn on this pass.
      If .Page = .PageOfRow(.Row) Then

        .OutTextRow(False)

        'Tabelle
        Dim x As Single = .ClientBound.Left + TabStop
        ' The table spans from TabStop right of the left edge to one unit short of the right edge.
        Dim w As Single = .ClientBound.Right - x - 1

        Dim oTab As New Table
        oTab.Font = .Font
        oTab.LineWidth = 0.25
        oTab.FixedCols = 0
        oTab.ColorFixed = Color.FromArgb(192, 192, 255)

        ' Printingoptions must be assigned before this call, because its fax and black-and-white
        ' flags are read here.
        oTab.OptimizedForFax = Printingoptions.OptimizedForFax
        oTab.ColorBlackWhite = Printingoptions.ColorBlackWhite

        ' Five columns, with one header row plus one row per opening. The height allows 0.75 of
        ' the font size per row, so 3 openings at font size 10 give 4 × 10 × 0.75 = 30.
        oTab.Init(x, .Current.Y, w, (liste.Count + 1) * .Font.Size * 0.75F, 5, liste.Count + 1)

        'Prüfen ob Fensteröffnungen berechnet wurden
        If TypeOf Pos.Results Is IOpeningResult Then
          Dim openingResult As IOpeningResult = CType(Pos.Results, IOpeningResult)
          ' The dui and dua values are both formatted in the main linear unit, and the symbol is
          ' printed after each.
          .OutTextRowf(g, String.Format("</TAB/{0}/></SYM/D/>ui = {1} {3}    </SYM/D/>ua = {2} {3}", _TabStop, openingResult.dui.ToString(locAppMeasureUnit.Format(CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit))), openingResult.dua.ToString(locAppMeasureUnit.Format(CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit))), CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit).Symbol))
          .Row -= 1 'neuer Bereich
        End If

        ' Draw renders the grid first. fTextMatrix then fills row 0 with the headers and rows 1 to
        ' Count with the opening number and its four dimensions in the main linear unit.
        oTab.Draw(g)
        oTab.fTextMatrix(g, 0, 0, String.Format("{0}", "n"), FontStyle.Regular)
        oTab.fTextMatrix(g, 0, 1, String.Format("{0}</BOT/{1}/>", locVarNameService.Items("Opening.dx").Name, locVarNameService.Items("Opening.dx").Index + ",n"), FontStyle.Regular)
        oTab.fTextMatrix(g, 0, 2, String.Format("{0}</BOT/{1}/>", locVarNameService.Items("Opening.dy").Name, locVarNameService.Items("Opening.dy").Index + ",n"), FontStyle.Regular)
        oTab.fTextMatrix(g, 0, 3, String.Format("{0}</BOT/{1}/>", locVarNameService.Items("Opening.xs").Name, locVarNameService.Items("Opening.xs").Index + ",n"), FontStyle.Regular)
        oTab.fTextMatrix(g, 0, 4, String.Format("{0}</BOT/{1}/>", locVarNameService.Items("Opening.ys").Name, locVarNameService.Items("Opening.ys").Index + ",n"), FontStyle.Regular)
        For n% = 1 To liste.Count
          oTab.fTextMatrix(g, n, 0, String.Format("{0}", n.ToString), FontStyle.Regular)
          oTab.fTextMatrix(g, n, 1, String.Format("{0}", liste(n - 1).dx(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))), FontStyle.Regular)
          oTab.fTextMatrix(g, n, 2, String.Format("{0}", liste(n - 1).dy(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))), FontStyle.Regular)
          oTab.fTextMatrix(g, n, 3, String.Format("{0}", liste(n - 1).xs(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))), FontStyle.Regular)
          oTab.fTextMatrix(g, n, 4, String.Format("{0}", liste(n - 1).ys(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))), FontStyle.Regular)
        Next
        ' Advances the row cursor past the drawn table: table height divided by row height,
        ' rounded to one decimal, plus one, then converted with CInt. A height of 30 with a row
        ' height of 5 gives 6 + 1 = 7 rows.
        If liste.Count > 0 Then .Row += CInt(System.Math.Round(oTab.Height / .HeightRow, 1, MidpointRounding.ToEven) + 1)
      Else
        ' Same estimate from the computed height, plus one extra row. With a height of 30 and a
        ' row height of 5 this gives 6 + 1 = 7, and then 7 + 1 = 8.
        If liste.Count > 0 Then .Row += CInt(System.Math.Round(((liste.Count + 1) * .Font.Size * 0.75F) / .HeightRow, 1, MidpointRounding.ToEven) + 1) + 1
      End If

    End With
  End Sub

  ''' <summary>
  ''' Chooses the print form from the slab's reinforcement input option. Each branch casts
  ''' RhoProvider to the matching concrete type, so the option and the provider type must agree or
  ''' DirectCast throws. Each branch prints an x row, a y row (except Ratio) and the overall ratio;
  ''' options not listed print nothing.
  ''' </summary>
  Protected Overridable Sub PrintReinforcement(ByRef g As Graphics)

    Select Case Pos.Geometry.Slab.ReinforcementInputOptionIndex
      Case EInputOptionsReinforcement.Area
        Dim value, v1, v2 As String
        ' Area per metre in AsSurfaceUnit. The unit column combines "<symbol>/m" with the
        ' x-direction ratio in percent at two decimals, for example "... = 0.80 %".
        value = DirectCast(Pos.Geometry.Slab.RhoProvider, reinfArea).asX(locAppMeasureUnit.AsSurfaceUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.AsSurfaceUnit), MeasurementUnit)))
        v1 = CType(locAppMeasureUnit.AsSurfaceUnit, MeasurementUnit).Symbol & "/m"
        v2 = "(" & V(locVarNameService.Items("rhoSimple.RhoX")) & " = " & F(Pos.Geometry.Slab.RhoProvider.GetRohX(), "0.00") & " %)"
        PrintLine(g, My.Resources.InputRessource.AreaOfReinforcement, locVarNameService.Items("reinfArea.asX").Name, locVarNameService.Items("reinfArea.asX").Index, value, v1 & " " & v2)

        value = DirectCast(Pos.Geometry.Slab.RhoProvider, reinfArea).asY(locAppMeasureUnit.AsSurfaceUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.AsSurfaceUnit), MeasurementUnit)))
        v2 = "(" & V(locVarNameService.Items("rhoSimple.RhoY")) & " = " & F(Pos.Geometry.Slab.RhoProvider.GetRohY(), "0.00") & " %)"
        PrintLine(g, My.Resources.InputRessource.AreaOfReinforcement, locVarNameService.Items("reinfArea.asY").Name, locVarNameService.Items("reinfArea.asY").Index, value, v1 & " " & v2)

        value = F(Pos.Geometry.Slab.RhoProvider.GetRoh(), "0.00")
        v1 = "%"

        PrintLine(g, My.Resources.InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, value, v1)

      Case EInputOptionsReinforcement.BarCountAndDiameter
        Dim value, v1, v2 As String
        ' The value is the bar count, a symbol marker and the diameter in SlabLinearUnit. The
        ' description column combines the count, diameter and direction resources, and the symbol
        ' column is left empty.
        value = DirectCast(Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).BarCountX.ToString & " </SYM/#198/>" & DirectCast(Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).DiameterX(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.SlabLinearUnit), MeasurementUnit)))
        v1 = String.Empty
        v2 = "(" & V(locVarNameService.Items("rhoSimple.RhoX")) & " = " & F(Pos.Geometry.Slab.RhoProvider.GetRohX(), "0.00") & " %)"
        PrintLine(g, $"{My.Resources.InputRessource.CountXY} x {My.Resources.InputRessource.DiameterXY} {My.Resources.InputRessource.InTheXDirection}", String.Empty, String.Empty, value, v1 & " " & v2)

        value = DirectCast(Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).BarcountY.ToString & " </SYM/#198/>" & DirectCast(Pos.Geometry.Slab.RhoProvider, BarCountAndDiameter).DiameterY(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.SlabLinearUnit), MeasurementUnit)))
        v2 = "(" & V(locVarNameService.Items("rhoSimple.RhoY")) & " = " & F(Pos.Geometry.Slab.RhoProvider.GetRohY(), "0.00") & " %)"
        PrintLine(g, $"{My.Resources.InputRessource.CountXY} x {My.Resources.InputRessource.DiameterXY} {My.Resources.InputRessource.InTheYDirection}", String.Empty, String.Empty, value, v1 & " " & v2)

        value = F(Pos.Geometry.Slab.RhoProvider.GetRoh(), "0.00")
        v1 = "%"
        PrintLine(g, My.Resources.InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, value, v1)

      Case EInputOptionsReinforcement.BarDistanceAndDiameter
        Dim value, v1, v2 As String
        ' The value is the symbol marker, then the diameter and the spacing, both in
        ' SlabLinearUnit, separated by " / ". The unit symbol and the x ratio follow in the unit
        ' column.
        value = "</SYM/#198/>" & DirectCast(Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).DiameterX(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.SlabLinearUnit), MeasurementUnit))) & " / " & DirectCast(Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).BarDistanceX(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(CType(locAppMeasureUnit.SlabLinearUnit, MeasurementUnit)))
        v1 = CType(locAppMeasureUnit.SlabLinearUnit, MeasurementUnit).Symbol
        v2 = "(" & V(locVarNameService.Items("rhoSimple.RhoX")) & " = " & F(Pos.Geometry.Slab.RhoProvider.GetRohX(), "0.00") & " %)"
        PrintLine(g, $"{My.Resources.InputRessource.DiameterXY} / {My.Resources.InputRessource.DistanceXY}", String.Empty, String.Empty, value, v1 & " " & v2)

        value = "</SYM/#198/>" & DirectCast(Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).DiameterY(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.SlabLinearUnit), MeasurementUnit))) & " / " & DirectCast(Pos.Geometry.Slab.RhoProvider, BarDistanceAndDiameter).BarDistanceY(locAppMeasureUnit.SlabLinearUnit).ToString(locAppMeasureUnit.Format(CType(locAppMeasureUnit.SlabLinearUnit, MeasurementUnit)))
        v2 = "(" & V(locVarNameService.Items("rhoSimple.RhoY")) & " = " & F(Pos.Geometry.Slab.RhoProvider.GetRohY(), "0.00") & " %)"
        PrintLine(g, $"{My.Resources.InputRessource.DiameterXY} / {My.Resources.InputRessource.DistanceXY}", String.Empty, String.Empty, value, v1 & " " & v2)

        value = F(Pos.Geometry.Slab.RhoProvider.GetRoh(), "0.00")
        v1 = "%"
        PrintLine(g, My.Resources.InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, value, v1)

      Case EInputOptionsReinforcement.Ratio
        Dim value, v1, v2 As String
        ' Ratio input: the ratio prints with "0.0##". The equivalent area is RhoX times dm in
        ' centimetres, taken as cm² and converted to AsSurfaceUnit; RhoX of 0.80 with dm of 25 cm
        ' gives 20 cm². GetRohX supplies the one value shown for both the x and the y area.
        value = DirectCast(Pos.Geometry.Slab.RhoProvider, rhoSimple).Rho.ToString("0.0##")
        v2 = String.Format("({0}</bot/{1}/> = {2}</bot/{3}/> = {4} {5}/m)",
          locVarNameService.Items("reinfArea.asX").Name,
          locVarNameService.Items("reinfArea.asX").Index,
          locVarNameService.Items("reinfArea.asY").Name,
          locVarNameService.Items("reinfArea.asY").Index,
          F(MeasurementBase(Of Surface, MeasurementUnit(Of Surface)).Convert(Pos.Geometry.Slab.RhoProvider.GetRohX() * Pos.Geometry.Slab.dm.Value(Linear.cm), Surface.cm2, locAppMeasureUnit.AsSurfaceUnit), locAppMeasureUnit.Format(CType((locAppMeasureUnit.AsSurfaceUnit), MeasurementUnit))),
          CType(locAppMeasureUnit.AsSurfaceUnit, MeasurementUnit).Symbol)

        v1 = "%"

        PrintLine(g, My.Resources.InputRessource.ReinforcementRatio, locVarNameService.Items("rhoSimple.Rho").Name, locVarNameService.Items("rhoSimple.Rho").Index, value, v1 & " " & v2)

    End Select

  End Sub

  Protected Overridable Sub PrintLoads(ByRef g As Graphics)
    ' Design load in the configured point-load unit and format; v1 holds its symbol for the unit
    ' column.
    Dim value = Pos.Loads.StaticLoad.VEd.Value(locAppMeasureUnit.PointloadUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.PointloadUnit), MeasurementUnit)))
    Dim v1 = CType(locAppMeasureUnit.PointloadUnit, MeasurementUnit).Symbol

    PrintLine(g, My.Resources.InputRessource.PiercingLoad, locVarNameService.Items("StaticLoad.VEd").Name, locVarNameService.Items("StaticLoad.VEd").Index, value, v1)

    ' Printed as a factor, not a percentage: 10 % becomes 1 + 0.10 = "1.10", and 0 % gives "1.00".
    ' The unit column is empty.
    value = (1 + Pos.Loads.StaticLoad.LoadIncreasePercent / 100).ToString("0.00")
    v1 = String.Empty
    PrintLine(g, My.Resources.InputRessource.LoadIncrease, locVarNameService.Items("StaticLoad.LoadIncreasePercent").Name, locVarNameService.Items("StaticLoad.LoadIncreasePercent").Index, value, v1)

    'Nur falls mit Boto
    If Pos.Geometry.Slab.SlabType = SlabTyp.SlabDampProof AndAlso Pos.Loads.StaticLoad.Sigma0(locAppMeasureUnit.DistributedloadUnit) > 0 Then
      ' Soil pressure and the PrintPunchingArea hook appear only for SlabDampProof with a positive
      ' sigma0. A zero or negative pressure skips both.
      value = Pos.Loads.StaticLoad.Sigma0(locAppMeasureUnit.DistributedloadUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.DistributedloadUnit), MeasurementUnit)))
      v1 = CType(locAppMeasureUnit.DistributedloadUnit, MeasurementUnit).Symbol

      PrintLine(g, My.Resources.InputRessource.SoilPressure, "</sym/s/>", "0", value, v1)
      PrintPunchingArea(g)
    End If
  End Sub

  ''' <summary>
  ''' Hook with no output here; an override prints the punching area directly after the
  ''' soil-pressure row.
  ''' </summary>
  Protected Overridable Sub PrintPunchingArea(ByRef g As Graphics)
  End Sub

  ''' <summary>
  ''' Slab thickness and effective height, both in the main linear unit and sharing one unit symbol.
  ''' </summary>
  Protected Overridable Sub PrintSlab(ByRef g As Graphics)

    Dim value = Pos.Geometry.Slab.h.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
    Dim v1 = CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit).Symbol

    PrintLine(g, My.Resources.InputRessource.SlabThickness, locVarNameService.Items("Slab.h").Name, locVarNameService.Items("Slab.h").Index, value, v1)

    value = Pos.Geometry.Slab.dm.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))

    PrintLine(g, My.Resources.InputRessource.EffectiveHeight, locVarNameService.Items("Slab.dm").Name, locVarNameService.Items("Slab.dm").Index, value, v1)

  End Sub

  ''' <summary>
  ''' The column dimensions printed depend on Pos.Common.UnitCase. Values not listed, such as 11,
  ''' print no column rows.
  ''' </summary>
  Protected Overridable Sub PrintColumn(ByRef g As Graphics)

    Dim value, v1 As String

    Select Case Pos.Common.UnitCase
      ' Cases 1 and 10 print width b, then thickness a.
      Case 1, 10
        value = Pos.Geometry.Column.b.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        v1 = CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit).Symbol
        PrintLine(g, My.Resources.InputRessource.ColumnWidth, locVarNameService.Items("Column.b").Name, locVarNameService.Items("Column.b").Index, value, v1)

        value = Pos.Geometry.Column.a.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        PrintLine(g, My.Resources.InputRessource.ColumnThickness, locVarNameService.Items("Column.a").Name, locVarNameService.Items("Column.a").Index, value, v1)

      ' Case 2 adds the edge distance e after b and a.
      Case 2

        value = Pos.Geometry.Column.b.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        v1 = CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit).Symbol
        PrintLine(g, My.Resources.InputRessource.ColumnWidth, locVarNameService.Items("Column.b").Name, locVarNameService.Items("Column.b").Index, value, v1)

        value = Pos.Geometry.Column.a.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        PrintLine(g, My.Resources.InputRessource.ColumnThickness, locVarNameService.Items("Column.a").Name, locVarNameService.Items("Column.a").Index, value, v1)

        value = Pos.Geometry.Column.e.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        PrintLine(g, My.Resources.InputRessource.DistanceFromEdge, locVarNameService.Items("Column.e").Name, locVarNameService.Items("Column.e").Index, value, v1)

      ' Case 3 adds the edge distance c after b and a.
      Case 3

        value = Pos.Geometry.Column.b.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        v1 = CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit).Symbol
        PrintLine(g, My.Resources.InputRessource.ColumnWidth, locVarNameService.Items("Column.b").Name, locVarNameService.Items("Column.b").Index, value, v1)

        value = Pos.Geometry.Column.a.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        PrintLine(g, My.Resources.InputRessource.ColumnThickness, locVarNameService.Items("Column.a").Name, locVarNameService.Items("Column.a").Index, value, v1)

        value = Pos.Geometry.Column.c.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        PrintLine(g, My.Resources.InputRessource.DistanceFromEdge, locVarNameService.Items("Column.c").Name, locVarNameService.Items("Column.c").Index, value, v1)

      ' Case 4 prints both edge distances, c and then e.
      Case 4

        value = Pos.Geometry.Column.b.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        v1 = CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit).Symbol
        PrintLine(g, My.Resources.InputRessource.ColumnWidth, locVarNameService.Items("Column.b").Name, locVarNameService.Items("Column.b").Index, value, v1)

        value = Pos.Geometry.Column.a.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        PrintLine(g, My.Resources.InputRessource.ColumnThickness, locVarNameService.Items("Column.a").Name, locVarNameService.Items("Column.a").Index, value, v1)

        value = Pos.Geometry.Column.c.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        PrintLine(g, My.Resources.InputRessource.DistanceFromEdge, locVarNameService.Items("Column.c").Name, locVarNameService.Items("Column.c").Index, value, v1)

        value = Pos.Geometry.Column.e.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        PrintLine(g, My.Resources.InputRessource.DistanceFromEdge, locVarNameService.Items("Column.e").Name, locVarNameService.Items("Column.e").Index, value, v1)

      ' Cases 5 to 7 print one diameter row, taking the value from dimension a but labelling it
      ' with the Column.d symbol.
      Case 5

        value = Pos.Geometry.Column.a.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        v1 = CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit).Symbol
        PrintLine(g, My.Resources.InputRessource.ColumnDiameter, locVarNameService.Items("Column.d").Name, locVarNameService.Items("Column.d").Index, value, v1)

      Case 6

        value = Pos.Geometry.Column.a.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        v1 = CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit).Symbol
        PrintLine(g, My.Resources.InputRessource.ColumnDiameter, locVarNameService.Items("Column.d").Name, locVarNameService.Items("Column.d").Index, value, v1)

        value = Pos.Geometry.Column.e.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        PrintLine(g, My.Resources.InputRessource.DistanceFromEdge, locVarNameService.Items("Column.e").Name, locVarNameService.Items("Column.e").Index, value, v1)

      Case 7

        value = Pos.Geometry.Column.a.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        v1 = CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit).Symbol
        PrintLine(g, My.Resources.InputRessource.ColumnDiameter, locVarNameService.Items("Column.d").Name, locVarNameService.Items("Column.d").Index, value, v1)

        value = Pos.Geometry.Column.c.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        PrintLine(g, My.Resources.InputRessource.DistanceFromEdge, locVarNameService.Items("Column.c").Name, locVarNameService.Items("Column.c").Index, value, v1)

        value = Pos.Geometry.Column.e.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        PrintLine(g, My.Resources.InputRessource.DistanceFromEdge, locVarNameService.Items("Column.e").Name, locVarNameService.Items("Column.e").Index, value, v1)

      ' Case 8 prints wall thickness from b and the spread of influence from a.
      Case 8

        value = Pos.Geometry.Column.b.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        v1 = CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit).Symbol
        PrintLine(g, My.Resources.InputRessource.WallThickness, locVarNameService.Items("Column.b").Name, locVarNameService.Items("Column.b").Index, value, v1)

        value = Pos.Geometry.Column.a.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        PrintLine(g, My.Resources.InputRessource.SpreadOfInfluence, locVarNameService.Items("Column.a").Name, locVarNameService.Items("Column.a").Index, value, v1)

      ' Case 9 prints the same two labels as case 8 in reverse order: the b value under the
      ' Column.a symbol, then the a value under the Column.b symbol.
      Case 9

        value = Pos.Geometry.Column.b.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        v1 = CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit).Symbol
        PrintLine(g, My.Resources.InputRessource.SpreadOfInfluence, locVarNameService.Items("Column.a").Name, locVarNameService.Items("Column.a").Index, value, v1)

        value = Pos.Geometry.Column.a.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
        PrintLine(g, My.Resources.InputRessource.WallThickness, locVarNameService.Items("Column.b").Name, locVarNameService.Items("Column.b").Index, value, v1)

    End Select

  End Sub

  ''' <summary>
  ''' Top and bottom cover, both read in the main linear unit and sharing one symbol.
  ''' </summary>
  Protected Overridable Sub PrintConcretCover(ByRef g As Graphics)
    Dim value1 = Pos.Geometry.Slab.Co.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
    Dim value2 = Pos.Geometry.Slab.Cu.Value(locAppMeasureUnit.MainLinearUnit).ToString(locAppMeasureUnit.Format(CType((locAppMeasureUnit.MainLinearUnit), MeasurementUnit)))
    Dim v1 = CType(locAppMeasureUnit.MainLinearUnit, MeasurementUnit).Symbol

    With PageFrame

      ' One row holds both covers. Placeholders 0 to 2 are the tabs, 3 the label, 11 and 12 the
      ' top and bottom words, 4 and 5 the co symbol, 8 and 9 the cu symbol, 6 and 10 the values,
      ' and 7 the unit shared by both values.
      .OutTextRowf(g, String.Format("{3} {11} / {12}</TAB/{0}/>{4}</BOT/{5}/> / {8}</BOT/{9}/></TAB/{1}/>=</TAB/{2}/>{6} {7} / {10} {7}", tabDescription, tabVarname, tabEquals, My.Resources.InputRessource.ConcreteCover, locVarNameService.Items("Slab.co").Name, locVarNameService.Items("Slab.co").Index, value1, v1, locVarNameService.Items("Slab.cu").Name, locVarNameService.Items("Slab.cu").Index, value2, My.Resources.InputRessource.Top, My.Resources.InputRessource.Bottom))

    End With

  End Sub

  Protected Overridable Sub PrintMaterial(ByRef g As Graphics)

    ' Joins the concrete grade with the steel variable, which is looked up under "Slab.Steel."
    ' plus the enum name. That key must exist in the variable-name service.
    Dim value = (Pos.Geometry.Slab.Concrete & " / " & V(locVarNameService.Items("Slab.Steel." & Pos.Geometry.Slab.Steel.ToString)))

    Dim v1 = String.Empty

    ' The symbol and unit columns stay empty, so only the description and the combined value
    ' appear.
    PrintLine(g, My.Resources.InputRessource.ConcreteSteel, String.Empty, String.Empty, value, v1)

  End Sub

  ''' <summary>
  ''' Hook with no output here; subclasses print their calculation steps.
  ''' </summary>
  Public Overridable Sub PrintCalculation(g As Graphics, Page As Integer) Implements ISpecificPrinting.PrintCalculation

  End Sub


  ''' <summary>
  ''' Macht einen Lookup über die zur Verfügung stehen Ankerplatten mit einem bestimmten Ankerdurchmesser
  ''' </summary>
  ''' <remarks>
  ''' Sollte man Problem für andere Deckenklassen Anpassen. 
  ''' Vor dem Umbau der AnchorLib auf Result (DefaultAnchorResults) gab es eine Methode 
  ''' da wurde die Zuordnung von anchorDiAmeter in AnchorplateCount gemacht. Die ist aber
  ''' bei core 8 aus AnchorResults ausgemustert.
  ''' </remarks>
  Public Function GetAnchorCountOfDiameter(ByRef anchorDiameter As Linear, anchorResult As IDefaultAnchorResults) As String
    ' Compares the diameter in metres exactly with seven sizes. For example, 16 mm gives ValueSI
    ' 0.016 and returns AnchorCount16. Any other value returns "0". anchorDiameter is passed ByRef
    ' but only read.
    Dim valueSI As Double = anchorDiameter.ValueSI

    If valueSI = 0.01 Then
      Return anchorResult.AnchorCount10.ToString()
    ElseIf valueSI = 0.012 Then
      Return anchorResult.AnchorCount12.ToString()
    ElseIf valueSI = 0.014 Then
      Return anchorResult.AnchorCount14.ToString()
    ElseIf valueSI = 0.016 Then
      Return anchorResult.AnchorCount16.ToString()
    ElseIf valueSI = 0.018 Then
      Return anchorResult.AnchorCount18.ToString()
    ElseIf valueSI = 0.02 Then
      Return anchorResult.AnchorCount20.ToString()
    ElseIf valueSI = 0.025 Then
      Return anchorResult.AnchorCount25.ToString()
    Else
      Return 0.ToString()
    End If

  End Function

#End Region

#Region "Private Helper-Function"

  Protected ReadOnly Property Dot As String
    Get
      ' Multiplication dot padded with spaces for inline formulas, so a and b become "a · b".
      Return " " & CDot & " "
    End Get
  End Property

  Protected ReadOnly Property CDot As Char
    Get
      Return "·"c
    End Get
  End Property

#End Region

  Protected ReadOnly Property VEdFormat As String
    Get
      ' With positive soil pressure the load label becomes V with the lowered text "Ed, Red";
      ' otherwise the standard StaticLoad.VEd symbol is used. PrintVRdSy puts it in its formula.
      If Pos.Loads.StaticLoad.Sigma0(locAppMeasureUnit.DistributedloadUnit) > 0 Then
        Return "V" & D("Ed, Red")
      Else
        Return V("StaticLoad.VEd")
      End If
    End Get
  End Property

  ''' <summary>
  ''' Prints VRdSy formated and compared with VEdBetaFactor 
  ''' </summary>
  ''' <remarks>
  ''' VEd * BetaFactor &lt; VRd,sy
  ''' m * n * A * fyk / hAnker 
  ''' </remarks>
  Protected Overridable Sub PrintVRdSy(ByRef g As Graphics, results As IDefaultResult)
    ' Comparison sign placed between VRdSy and VEdBetaFactor on the printed row. The row shows the
    ' resistance formula, both values in the point-load unit, VEdFormat times the beta symbol, and
    ' Nue in brackets with two decimals.
    Dim edge As Char = " "c

    'check if the comparing values were near
    Dim rdSyRounded = System.Math.Round(results.VRdSy, 1)
    ' Both values are rounded to one decimal before comparing, so values that print the same get
    ' "=". For example, 245.04 and 244.96 both become 245.0 and print "=", while 245.2 against
    ' 244.9 prints ">".
    Dim vEdBetafactorRounded = System.Math.Round(results.VEdBetaFactor, 1)
    If rdSyRounded < vEdBetafactorRounded Then
      edge = "<"c
    ElseIf rdSyRounded > vEdBetafactorRounded Then
      edge = ">"c
    Else
      edge = "="c
    End If

    'Show the calculation for VRdSy
    PageFrame.OutTextRowf(g, "V</bot/Rd,sy/> = m</sym/#215/>n</sym/#215/>A</bot/A/></sym/#215/>f</bot/yd/>/</sym/h/> = " &
                          V(results.VRdSy, locAppMeasureUnit.PointloadUnit, True, "") & " " & edge & " " &
                          V(results.VEdBetaFactor, locAppMeasureUnit.PointloadUnit, True, "") & " = " & VEdFormat & "</sym/#215/> </sym/b/>   (</sym/h/> = " & Format(results.Nue, "0.00") & ")")

  End Sub

  Protected Sub PrintElements(ByRef g As Graphics, results As IDefaultTypeResult)


    'Drucken des Typs
    Dim typeIn As String
    Dim typeOut As String

    ' A missing or empty type name prints as "---", so the "in / out" pair always has two parts.
    typeIn = results.TypeIn
    typeOut = results.TypeOut

    If String.IsNullOrEmpty(typeIn) Then
      typeIn = "---"
    End If

    If String.IsNullOrEmpty(typeOut) Then
      typeOut = "---"
    End If


    ' The label is written without ending the row, so the type text can be placed on the same row.
    PageFrame.OutTextRowf(g, String.Format("{0}:", My.Resources.InputRessource.TypeChosen), False)

    Dim typeText As String = String.Format("{0} / {1}", typeIn, typeOut)
    Dim inOutValuesSize As SizeF = g.MeasureString(typeText, PageFrame.Font)

    ' Uses x = min(left + tabDescription, right − text width) to keep long type text inside the
    ' right edge. With left 0, tab 80, right 180 and a width of 120, x is 60. Passing
    ' PageFrame.Row keeps the text on the label's row.
    PageFrame.OutTextRowf(g, CSng(System.Math.Min(PageFrame.ClientBound.Left + tabDescription, PageFrame.ClientBound.Right - inOutValuesSize.Width)), PageFrame.Row, typeText)

  End Sub

  Protected Sub PrintElementMargin(ByRef g As Graphics, results As IDefaultTypeResult)
    With PageFrame
      .OutTextRow(False) ' Empty Row

      ' The arrangement service is fetched from the container on each call, so it must be
      ' registered there.
      Dim aService = ServiceContainer.GetService(Of IArrangementService)()
      Dim inneresAbstand As String = V(aService.GetMaxTangentialDistanceInSide(locAppMeasureUnit.MainLinearUnit), locAppMeasureUnit.MainLinearUnit, True, "")
      Dim ausseresAbstand As String = V(aService.GetMaxTangentialDistanceOutSide(locAppMeasureUnit.MainLinearUnit), locAppMeasureUnit.MainLinearUnit, True, "")

      ' Inner and outer maximum tangential distances are printed together at TabStop − 20, in the
      ' main linear unit with symbols.
      .OutTextRowf(g, String.Format("{1} </tab/{0}/> = {2} / {3}", TabStop - 20, My.Resources.InputRessource.ElementDistanceInnerOuter, inneresAbstand, ausseresAbstand))

      Dim actuallValueInnerFromCalc = aService.GetMaxTangentialDistanceInSide(locAppMeasureUnit.MainLinearUnit)
      Dim maxValue = results.ElementMarginInside

      ' Uses a strict comparison: an actual distance equal to the allowed margin prints no warning
      ' row.
      If actuallValueInnerFromCalc > maxValue Then
        Dim inText1 As String = My.Resources.InputRessource.ActualTangentialDistance & " (" & My.Resources.InputRessource.Inside & ") = " & V(aService.GetMaxTangentialDistanceInSide(locAppMeasureUnit.MainLinearUnit), locAppMeasureUnit.MainLinearUnit, True, "")
        Dim inText2 As String = V(results.ElementMarginInside, locAppMeasureUnit.MainLinearUnit, True, "") & " = " & My.Resources.InputRessource.AllowableTangentialDistance & " (" & My.Resources.InputRessource.Inside & ")"

        'Next Row
        PrintLine(g, inText1, ">"c, inText2)
      End If

      Dim actuallValueOuterFromCalc = aService.GetMaxTangentialDistanceOutSide(locAppMeasureUnit.MainLinearUnit)
      Dim maxOuterValue = results.ElementMarginOutside

      ' Same check for the outside distance, printed as a separate comparison row.
      If actuallValueOuterFromCalc > maxOuterValue Then
        Dim outText1 As String = My.Resources.InputRessource.ActualTangentialDistance & " (" & My.Resources.InputRessource.Outside & ") = " & V(aService.GetMaxTangentialDistanceOutSide(locAppMeasureUnit.MainLinearUnit), locAppMeasureUnit.MainLinearUnit, True, "")
        Dim outText2 As String = V(results.ElementMarginOutside, locAppMeasureUnit.MainLinearUnit, True, "") & " = " & My.Resources.InputRessource.AllowableTangentialDistance & " (" & My.Resources.InputRessource.Outside & ")"

        'Next Row
        PrintLine(g, outText1, ">"c, outText2)
      End If
    End With

  End Sub

  ''' <summary>
  ''' Zeichnet Verbundnachweis
  ''' </summary>
  Protected Overridable Sub PrintBoundProof(ByRef g As Graphics, page As Integer, results As IList(Of IBondProofValues))

    With PageFrame
      ' Starts a new page when fewer than 10 rows remain, so the heading and the first block print
      ' together.
      If .RowDistanceToPageEnd() < 10 Then
        .NewPage()
      End If

      ' The right column starts at half the client width (x1). Within each column, values are
      ' offset by dx = 50 from their labels.
      Dim x1 As Double = _PageFrame.ClientBound.Width / 2
      Dim dx As Double = 50
      .OutTextRow(False) 'EmptyRow
      .OutTextRowf(g, U(My.Resources.BondVerification.bj), False)

      ' The heading was left open, so the bond-proof variant is added beside it at Current.X + 5.
      ' Other variants add nothing, and the empty row below then follows.
      Select Case Pos.LatticeBeam.BoundProofType
        Case EBondProofTypes.HdbOptionalLatticeGriders
          .OutTextRow(g, .Current.X + 5, .Row, String.Format("({0})", My.Resources.BondVerification.HDBOptionalLatticeGirders))

        Case EBondProofTypes.HdbWithoutLatticeGriders
          .OutTextRow(g, .Current.X + 5, .Row, String.Format("({0})", My.Resources.BondVerification.HDBWithoutLatticeGirders))

        Case EBondProofTypes.LatticeGridersOnly
          .OutTextRow(g, .Current.X + 5, .Row, String.Format("({0})", My.Resources.BondVerification.LatticeGirdersOnly))
      End Select
      .OutTextRow(False) 'EmptyRow

      ' Header row: the left truss label, "MT" at dx, the shear-truss label at x1, and "ZT" at x1
      ' + dx.
      .OutTextRowf(g, String.Concat(My.Resources.BondVerification.TrussAssembly, ":", T("MT", dx), T(String.Concat(My.Resources.BondVerification.ShearTruss, ":"), x1), T("ZT", x1 + dx)))

      'Start-Zeilenposition retten
      Dim row0% = .Row

      'GitterTräger beim Gebrauchszustand vorhanden
      If Pos.LatticeBeam.LatticeGriderServiceability.IsCalculated Then
        ' Left column: three rows (diameter, angle, distance) when the serviceability girder is
        ' calculated, otherwise one vRd,sy row. row0 records the row after them, and Row moves
        ' back by the same count so the right column starts level with the left.
        Dim valueText As String = V(Pos.LatticeBeam.LatticeGriderServiceability.ds(locAppMeasureUnit.SlabLinearUnit), locAppMeasureUnit.SlabLinearUnit, True, "")
        .OutTextRowf(g, String.Concat(My.Resources.BondVerification.Diameter, ":", T(valueText, dx)))

        valueText = V(Pos.LatticeBeam.LatticeGriderServiceability.Alfa(Degree.DEG), Degree.DEG, True, "")
        .OutTextRowf(g, String.Concat(My.Resources.BondVerification.Angel, ":", T(valueText, dx)))

        valueText = V(Pos.LatticeBeam.LatticeGriderServiceability.r(locAppMeasureUnit.SlabLinearUnit), locAppMeasureUnit.SlabLinearUnit, True, "")
        .OutTextRowf(g, String.Concat(My.Resources.BondVerification.Distance, ":", T(valueText, dx)))
        row0 = .Row
        .Row -= 3
      Else
        Dim valueText As String = V(Pos.LatticeBeam.LatticeGriderServiceability.vRdsy(Distributedload.N_mm2), Distributedload.N_mm2, True, "")
        .OutTextRowf(g, String.Concat("v</bot/Rd,sy/>:", T(valueText, dx))) 'A03 ds 
        row0 = .Row
        .Row -= 1
      End If

      'GitterTräger gegen Querkraft vorhanden
      If Pos.LatticeBeam.LatticeGriderAgainstShear.IsCalculated Then
        ' Right column: two rows when calculated, otherwise one. row0 keeps whichever column ends
        ' lower. Starting at row 10 with three left rows gives row0 = 13; two right rows end at
        ' 12, and max(12, 13) = 13.
        Dim valueText As String = V(Pos.LatticeBeam.LatticeGriderAgainstShear.ds(locAppMeasureUnit.SlabLinearUnit), locAppMeasureUnit.SlabLinearUnit, True, "")
        .OutTextRowf(g, String.Concat(T(String.Concat(My.Resources.BondVerification.Diameter, ":"), x1), T(valueText, x1 + dx)))

        valueText = V(Pos.LatticeBeam.LatticeGriderAgainstShear.Alfa(Degree.DEG), Degree.DEG, True, "")
        .OutTextRowf(g, String.Concat(T(String.Concat(My.Resources.BondVerification.Angel, ":"), x1), T(valueText, x1 + dx)))
        row0 = System.Math.Max(.Row, row0)
      Else
        Dim valueText As String = V(Pos.LatticeBeam.LatticeGriderAgainstShear.vRdsy(Distributedload.N_mm2), Distributedload.N_mm2, True, "")
        .OutTextRowf(g, String.Concat(T("v</bot/Rd,sy/>:", x1), T(valueText, x1 + dx))) 'A03 bis zBG max
        row0 = System.Math.Max(.Row, row0)
      End If
      ' Output resumes below the taller of the two columns.
      .Row = row0

      'Kraftübertragung MT und ZT in m und beim Schnitt
      If Pos.Common.DesignCode.Contains("EC2") Then
        ' EC2 design codes print the selected surface roughness, and other codes always print
        ' "rough". Under EC2, a roughness value not listed prints no row.
        Select Case Pos.Pririra.SurfaceRoughness
          Case ESurfaceRoughness.Rough
            .OutTextRowf(g, String.Concat(My.Resources.BondVerification.JointForcesMay, ":", T(My.Resources.BondVerification.rough, 2 * dx)))
          Case ESurfaceRoughness.Smooth
            .OutTextRowf(g, String.Concat(My.Resources.BondVerification.JointForcesMay, ":", T(My.Resources.BondVerification.Smooth, 2 * dx)))
          Case ESurfaceRoughness.VerySmooth
            .OutTextRowf(g, String.Concat(My.Resources.BondVerification.JointForcesMay, ":", T(My.Resources.BondVerification.VerySmooth, 2 * dx)))
          Case ESurfaceRoughness.Indented
            .OutTextRowf(g, String.Concat(My.Resources.BondVerification.JointForcesMay, ":", T(My.Resources.BondVerification.Indented, 2 * dx)))
        End Select
      Else
        .OutTextRowf(g, String.Concat(My.Resources.BondVerification.JointForcesMay, ":", T(My.Resources.BondVerification.rough, 2 * dx)))
      End If

      'Abzugsfähige Belastung
      Dim v1 = V(Pos.LatticeBeam.DeductibleLoad(locAppMeasureUnit.DistributedloadUnit), locAppMeasureUnit.DistributedloadUnit, True, "")
      ' All values from here on sit at 2·dx = 100 from the left edge.
      .OutTextRowf(g, String.Concat(My.Resources.BondVerification.DeductibleLoad, ":", T(v1, 2 * dx)))

      'Lastfaktorerhöhung
      Dim lff As Double = (1 + (Pos.Loads.StaticLoad.LoadIncreasePercent / 100))
      ' The load factor comes from the increase percentage and is raised to a case-dependent
      ' minimum: 1.4 for cases 2, 3, 6 and 9, and 1.5 for cases 4, 7 and 8. Other cases keep the
      ' factor unchanged. Ten percent in case 4 gives 1.10, which is raised to 1.50 and marked as
      ' the minimum value.
      Dim v3 As String = String.Empty
      Select Case Pos.Common.UnitCase
        Case 2, 3, 6, 9
          If lff < 1.4 Then
            lff = 1.4
            v3 = " (Mindestwert)"
          End If
        Case 4, 7, 8
          If lff < 1.5 Then
            lff = 1.5
            v3 = " (Mindestwert)"
          End If
      End Select
      .OutTextRowf(g, String.Concat(My.Resources.BondVerification.LoadFactorIncrease, ":", T(lff.ToString("0.00") & v3, 2 * dx)))



      'Weiterdrucken nur wenn Werte vorhanden
      If results.Count > 0 Then
        'Innerer Hebelarm z
        Dim v2 = V(results(0).z.Value(Linear.cm), Linear.cm, True, "")
        ' The lever arm comes from the first result only and is shown in centimetres.
        .OutTextRowf(g, String.Concat(My.Resources.BondVerification.InternalLeverArmZ, ":", T(v2, 2 * dx)))

        .OutTextRow(False) 'EmptyRow

        ' The table uses fixed units, cm and N/mm², regardless of the application's unit settings,
        ' and the unit headers use these symbols.
        Dim uOrgUnit = Linear.cm
        Dim vedOrgUnit = Distributedload.N_mm2

        ' At most five result columns per block. valueTo is min(5, Count) − 1, so 3 results give
        ' columns 0 to 2.
        Dim MaxResultsPerLine As Integer = 5

        Dim valueTo = System.Math.Min(MaxResultsPerLine, results.Count) - 1

        .OutTextRowf(g, B(My.Resources.BondVerification.CaluclatedPerimeter))

        ' Column x positions are w + wParam + dxBondproof·col, which gives 35, 55, 75, 95 and 115.
        ' Each row's label sits at the left with its unit at wParam = 20, and only the last column
        ' passes True to end the row.
        Dim w As Double = 15
        Dim wParam As Double = 20
        Dim dxBondproof As Double = 20
        Dim x As Double = 0
        .OutTextRowf(g, String.Concat(V("l", "u"), T(String.Concat("(", uOrgUnit.Symbol, ")"), wParam)), False)
        For col As Integer = 0 To valueTo
          Dim val = V(results(col).lu.Value(uOrgUnit), uOrgUnit, False, "")
          x = w + wParam + dxBondproof * col
          .OutTextRowf(g, T(val, x), col = valueTo)
        Next

        .OutTextRowf(g, String.Concat(V("u", String.Empty), T(String.Concat("(", uOrgUnit.Symbol, ")"), wParam)), False)
        For col As Integer = 0 To valueTo
          Dim val = V(results(col).u.Value(uOrgUnit), uOrgUnit, False, "")
          x = w + wParam + dxBondproof * col
          .OutTextRowf(g, T(val, x), col = valueTo)
        Next

        .OutTextRowf(g, String.Concat(V("A", "u"), T(String.Concat("(", Surface.m2.Symbol, ")"), wParam)), False)
        For col As Integer = 0 To valueTo
          Dim val = V(results(col).Au.Value(Surface.m2), Surface.m2, False, "")
          x = w + wParam + dxBondproof * col
          .OutTextRowf(g, T(val, x), col = valueTo)
        Next

        .OutTextRow(False) 'EmptyRow
        .OutTextRowf(g, B(My.Resources.BondVerification.ActionEffect))

        .OutTextRowf(g, String.Concat(V("v", "Ed"), T(String.Concat("(", vedOrgUnit.Symbol, ")"), wParam)), False)
        For col As Integer = 0 To valueTo
          Dim val = V(results(col).ved.Value(vedOrgUnit), vedOrgUnit, False, "")
          x = w + wParam + dxBondproof * col
          .OutTextRowf(g, T(val, x), col = valueTo)
        Next

        .OutTextRowf(g, String.Concat(V("v", "Ed"), "/", V("v", "Rd,max"), T("(%)", wParam)), False)
        For col As Integer = 0 To valueTo
          ' Utilisation in percent, ved over vrd_max times 100, formatted "0.00". For example,
          ' 0.45 over 0.60 gives "75.00".
          Dim val = F(results(col).ved.Value(vedOrgUnit) / results(col).vrd_max.Value(vedOrgUnit) * 100, "0.00")
          x = w + wParam + dxBondproof * col
          .OutTextRowf(g, T(val, x), col = valueTo)
        Next

        .OutTextRow(False) 'EmptyRow
        .OutTextRowf(g, B(My.Resources.BondVerification.Resistance))

        .OutTextRowf(g, String.Concat(V("v", "Rd,c"), T(String.Concat("(", vedOrgUnit.Symbol, ")"), wParam)), False)
        For col As Integer = 0 To valueTo
          Dim val = V(results(col).vRd_c.Value(vedOrgUnit), vedOrgUnit, False, "")
          x = w + wParam + dxBondproof * col
          .OutTextRowf(g, T(val, x), col = valueTo)
        Next

        .OutTextRowf(g, String.Concat(V("v", "Rd,max"), T(String.Concat("(", vedOrgUnit.Symbol, ")"), wParam)), False)
        For col As Integer = 0 To valueTo
          Dim val = V(results(col).vrd_max.Value(vedOrgUnit), vedOrgUnit, False, "")
          x = w + wParam + dxBondproof * col
          .OutTextRowf(g, T(val, x), col = valueTo)
        Next

        .OutTextRowf(g, String.Concat(V("v", "Rd,sy,HDB"), T(String.Concat("(", vedOrgUnit.Symbol, ")"), wParam)), False)
        For col As Integer = 0 To valueTo
          Dim val = V(results(col).vRd_sy_HDB.Value(vedOrgUnit), vedOrgUnit, False, "")
          x = w + wParam + dxBondproof * col
          .OutTextRowf(g, T(val, x), col = valueTo)
        Next

        .OutTextRowf(g, String.Concat(V("v", "Rd,sy,MT"), T(String.Concat("(", vedOrgUnit.Symbol, ")"), wParam)), False)
        For col As Integer = 0 To valueTo
          Dim val = V(results(col).vRd_sy_MT.Value(vedOrgUnit), vedOrgUnit, False, "")
          x = w + wParam + dxBondproof * col
          .OutTextRowf(g, T(val, x), col = valueTo)
        Next

        ' The label combines the "required" resource with v, and the index reads "Rd,sy,ZT".
        .OutTextRowf(g, String.Concat(V(String.Concat(My.Resources.InputRessource.Required, " v"), "Rd,sy,ZT"), T(String.Concat("(", vedOrgUnit.Symbol, ")"), wParam)), False)
        For col As Integer = 0 To valueTo
          Dim val = V(results(col).req_vRd_sy_ZT.Value(vedOrgUnit), vedOrgUnit, False, "")
          x = w + wParam + dxBondproof * col
          .OutTextRowf(g, T(val, x), col = valueTo)
        Next

        .OutTextRow(False) 'EmptyRow
        .OutTextRowf(g, B(My.Resources.BondVerification.MaxGTS))

        .OutTextRowf(g, String.Concat(" s</bot/ZT/>", T(String.Concat("(", uOrgUnit.Symbol, ")"), wParam)), False)
        For col As Integer = 0 To valueTo
          ' The required truss spacings are printed in bold, because they are the result this
          ' block reports.
          Dim val = B(V(results(col).req_Distance_ZT.Value(uOrgUnit), uOrgUnit, False, ""))
          x = w + wParam + dxBondproof * col
          .OutTextRowf(g, T(val, x), col = valueTo)
        Next

        ' Results beyond the first five go into one continued block with the same rows. Positions
        ' restart at 35 through col − 5, and every remaining result goes into this block: twelve
        ' results put seven columns here, the last at 35 + 6·20 = 155.
        If results.Count > MaxResultsPerLine Then
          .OutTextRow(False) 'EmptyRow
          .OutTextRowf(g, String.Format("{0}   </bold/({1})/>", B(My.Resources.BondVerification.CaluclatedPerimeter), My.Resources.BondVerification.Continued))

          .OutTextRowf(g, String.Concat(V("l", "u"), T(String.Concat("(", uOrgUnit.Symbol, ")"), wParam)), False)
          For col As Integer = MaxResultsPerLine To results.Count - 1
            Dim val = V(results(col).lu.Value(uOrgUnit), uOrgUnit, False, "")
            x = w + wParam + dxBondproof * (col - MaxResultsPerLine)
            ' The row ends at the last result, not after five columns, because this block runs to
            ' results.Count − 1.
            .OutTextRowf(g, T(val, x), col = results.Count - 1)
          Next

          .OutTextRowf(g, String.Concat(V("u", String.Empty), T(String.Concat("(", uOrgUnit.Symbol, ")"), wParam)), False)
          For col As Integer = MaxResultsPerLine To results.Count - 1
            Dim val = V(results(col).u.Value(uOrgUnit), uOrgUnit, False, "")
            x = w + wParam + dxBondproof * (col - MaxResultsPerLine)
            .OutTextRowf(g, T(val, x), col = results.Count - 1)
          Next

          .OutTextRowf(g, String.Concat(V("A", "u"), T(String.Concat("(", Surface.m2.Symbol, ")"), wParam)), False)
          For col As Integer = MaxResultsPerLine To results.Count - 1
            Dim val = V(results(col).Au.Value(Surface.m2), Surface.m2, False, "")
            x = w + wParam + dxBondproof * (col - MaxResultsPerLine)
            .OutTextRowf(g, T(val, x), col = results.Count - 1)
          Next

          .OutTextRow(False) 'EmptyRow
          .OutTextRowf(g, B(My.Resources.BondVerification.ActionEffect))

          .OutTextRowf(g, String.Concat(V("v", "Ed"), T(String.Concat("(", vedOrgUnit.Symbol, ")"), wParam)), False)
          For col As Integer = MaxResultsPerLine To results.Count - 1
            Dim val = V(results(col).ved.Value(vedOrgUnit), vedOrgUnit, False, "")
            x = w + wParam + dxBondproof * (col - MaxResultsPerLine)
            .OutTextRowf(g, T(val, x), col = results.Count - 1)
          Next

          .OutTextRowf(g, String.Concat(V("v", "Ed"), "/", V("v", "Rd,max"), T("(%)", wParam)), False)
          For col As Integer = MaxResultsPerLine To results.Count - 1
            ' Same utilisation percentage as in the first block, for the continued columns.
            Dim val = F(results(col).ved.Value(vedOrgUnit) / results(col).vrd_max.Value(vedOrgUnit) * 100, "0.00")
            x = w + wParam + dxBondproof * (col - MaxResultsPerLine)
            .OutTextRowf(g, T(val, x), col = results.Count - 1)
          Next

          .OutTextRow(False) 'EmptyRow
          .OutTextRowf(g, B(My.Resources.BondVerification.Resistance))

          .OutTextRowf(g, String.Concat(V("v", "Rd,c"), T(String.Concat("(", vedOrgUnit.Symbol, ")"), wParam)), False)
          For col As Integer = MaxResultsPerLine To results.Count - 1
            Dim val = V(results(col).vRd_c.Value(vedOrgUnit), vedOrgUnit, False, "")
            x = w + wParam + dxBondproof * (col - MaxResultsPerLine)
            .OutTextRowf(g, T(val, x), col = results.Count - 1)
          Next

          .OutTextRowf(g, String.Concat(V("v", "Rd,max"), T(String.Concat("(", vedOrgUnit.Symbol, ")"), wParam)), False)
          For col As Integer = MaxResultsPerLine To results.Count - 1
            Dim val = V(results(col).vrd_max.Value(vedOrgUnit), vedOrgUnit, False, "")
            x = w + wParam + dxBondproof * (col - MaxResultsPerLine)
            .OutTextRowf(g, T(val, x), col = results.Count - 1)
          Next

          .OutTextRowf(g, String.Concat(V("v", "Rd,sy,HDB"), T(String.Concat("(", vedOrgUnit.Symbol, ")"), wParam)), False)
          For col As Integer = MaxResultsPerLine To results.Count - 1
            Dim val = V(results(col).vRd_sy_HDB.Value(vedOrgUnit), vedOrgUnit, False, "")
            x = w + wParam + dxBondproof * (col - MaxResultsPerLine)
            .OutTextRowf(g, T(val, x), col = results.Count - 1)
          Next

          .OutTextRowf(g, String.Concat(V("v", "Rd,sy,MT"), T(String.Concat("(", vedOrgUnit.Symbol, ")"), wParam)), False)
          For col As Integer = MaxResultsPerLine To results.Count - 1
            Dim val = V(results(col).vRd_sy_MT.Value(vedOrgUnit), vedOrgUnit, False, "")
            x = w + wParam + dxBondproof * (col - MaxResultsPerLine)
            .OutTextRowf(g, T(val, x), col = results.Count - 1)
          Next

          .OutTextRowf(g, String.Concat(V(String.Concat(My.Resources.InputRessource.Required, " v"), "Rd,sy,ZT"), T(String.Concat("(", vedOrgUnit.Symbol, ")"), wParam)), False)
          For col As Integer = MaxResultsPerLine To results.Count - 1
            Dim val = V(results(col).req_vRd_sy_ZT.Value(vedOrgUnit), vedOrgUnit, False, "")
            x = w + wParam + dxBondproof * (col - MaxResultsPerLine)
            .OutTextRowf(g, T(val, x), col = results.Count - 1)
          Next


          .OutTextRow(False) 'EmptyRow
          .OutTextRowf(g, B(My.Resources.BondVerification.MaxGTS))

          .OutTextRowf(g, String.Concat(" s</bot/ZT/>", T(String.Concat("(", uOrgUnit.Symbol, ")"), wParam)), False)
          For col As Integer = MaxResultsPerLine To results.Count - 1
            ' Spacings in the continued block are also bold, matching the first block.
            Dim val = B(V(results(col).req_Distance_ZT.Value(uOrgUnit), uOrgUnit, False, ""))
            x = w + wParam + dxBondproof * (col - MaxResultsPerLine)
            .OutTextRowf(g, T(val, x), col = results.Count - 1)
          Next

        End If

      End If
    End With
  End Sub

  Protected Sub PrintComment133212(ByRef g As Graphics)
    ' The note is printed only for slab types other than SlabDampProof, and only for cases 1, 2,
    ' 3, 5, 6, 8 and 9. Cases 4 and 7, and any other case, print nothing.
    If Pos.Geometry.Slab.SlabType <> SlabTyp.SlabDampProof Then
      Select Case Pos.Common.UnitCase
        Case 1, 2, 3, 5, 6, 8, 9
          With PageFrame
            .OutTextRow(False)

            .OutTextRow(g, My.Resources.InputRessource.Comment133212)
            ' The printed area is VEd in newtons divided by 700 and then by 100, with one decimal;
            ' 1.4 appears only as text in the formula. For example, 500000 N gives 500000 / 700 /
            ' 100 = 7.14…, shown as "7.1 cm²".
            .OutTextRowf(g, String.Format("A</bot/s/> = V</bot/Ed/>/({0:0.0} {1} f</bot/yk/>) = {2:0.0} cm²", 1.4, CDot, Pos.Loads.StaticLoad.VEd.Value(Pointload.N) / 700.0 / 100.0))
          End With
        Case 4, 7
      End Select
    End If
  End Sub

  ''' <summary>
  ''' Hook with no output here; subclasses list calculation errors.
  ''' </summary>
  Protected Overridable Sub PrintErrors(ByRef g As Graphics, results As ICalculationErrorResult)
  End Sub

  ''' <summary>
  ''' Hooks with no output here; subclasses describe the graphic and its cut.
  ''' </summary>
  Public Overridable Sub PrintGraphicInfoText(g As Graphics, Page As Integer) Implements ISpecificPrinting.PrintGraphicInfoText
  End Sub

  Public Overridable Sub PrintGraphicCutInfoText(g As Graphics, Page As Integer) Implements ISpecificPrinting.PrintGraphicCutInfoText
  End Sub

  Public Overridable ReadOnly Property GraphicInfoTextRowCount As Integer Implements ISpecificPrinting.GraphicInfoTextRowCount
    Get
      ' Zero rows reserved for graphic info text unless a subclass overrides this.
      Return 0
    End Get
  End Property

#Region "services variables"

  Public Property ServiceContainer As ProFi.Contracts.IApplicationService Implements ISpecificPrinting.ServiceContainer
    <DebuggerStepThrough()>
    Get
      Return m_serviceContainer
    End Get
    Set(value As ProFi.Contracts.IApplicationService)
      ' Stores the container and, when it is not Nothing, pulls the unit, variable-name,
      ' view-controller and design-code services from it. Assigning Nothing keeps the services
      ' captured earlier.
      m_serviceContainer = value

      If value IsNot Nothing Then
        locAppMeasureUnit = value.GetService(Of AppMeasureUnit)()
        locVarNameService = value.GetService(Of ProFi.Contracts.IVarNameService)()

        ViewController = value.GetService(Of ProFi.Contracts.IViewController)()
        DesignCodeService = value.GetService(Of ProFi.Contracts.IDesignCodeService)()
      End If
    End Set
  End Property

  Public Overridable ReadOnly Property IsShowGraphic As Boolean Implements ISpecificPrinting.IsShowGraphic
    Get
      ' Graphics are shown by default; subclasses can override this to suppress them.
      Return True
    End Get
  End Property

#End Region

#Region "services fields"

  Private m_serviceContainer As ProFi.Contracts.IApplicationService
  Private m_viewController As ProFi.Contracts.IViewController
  ''' <summary>
  ''' Filled through the private DesignCodeService setter and read directly by PrintHeader.
  ''' </summary>
  Private m_designCodeService As ProFi.Contracts.IDesignCodeService

#End Region

#Region "update properties"

  ''' <summary>
  ''' Printing flags supplied by the caller; PrintOpeningsTable reads the fax and black-and-white
  ''' options from here.
  ''' </summary>
  Public Property Printingoptions As ProFi.Contracts.IPrintOption Implements ProFi.Contracts.ISpecificPrinting.Printingoptions
    <DebuggerStepThrough()>
    Get
      Return _PrintingOptions
    End Get
    Set(value As ProFi.Contracts.IPrintOption)
      _PrintingOptions = value
    End Set
  End Property
  Private _PrintingOptions As ProFi.Contracts.IPrintOption

  ''' <summary>
  ''' Set only by the ServiceContainer setter; the private setter keeps outside code from replacing
  ''' it.
  ''' </summary>
  Public Property ViewController As ProFi.Contracts.IViewController
    <DebuggerStepThrough()>
    Get
      Return m_viewController
    End Get
    Private Set(value As ProFi.Contracts.IViewController)
      m_viewController = value
    End Set
  End Property

  ''' <summary>
  ''' Set only through ServiceContainer; PrintHeader reads the backing field to get the current
  ''' design code.
  ''' </summary>
  Public Property DesignCodeService As ProFi.Contracts.IDesignCodeService
    <DebuggerStepThrough()>
    Get
      Return m_designCodeService
    End Get
    Private Set(value As ProFi.Contracts.IDesignCodeService)
      m_designCodeService = value
    End Set
  End Property
#End Region

End Class
