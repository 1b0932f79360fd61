' Prints one page of a calculation report and lets the user change print margins.
' PagePrintingResults hands the header, input, calculation and info text to an ISpecificPrinting
' made by a factory in its constructor. Both share one PageFrame, so rows written by one move the
' cursor the other reads. Draw prints either the validation messages or the results plus two 2D
' drawings, a section and a plan, side by side in short form or stacked in long form. PageSettings
' seeds a PageSetupDialog from the printer's millimetre margins, writes the choice back, stores it
' and reinitialises the page frame.
Imports Pririra.Contracts
Imports SellaVia
Imports SellaVia.Measurement
Imports FentaVan.ViewGraphic
Imports ProFi.Contracts
Imports ProFi.Graphic2D
Imports ProFi.Project
Imports System.Drawing.Printing
Imports System.Windows.Forms

''' <summary>
''' Draw is the entry point for each page. It refreshes _Pos, then prints the header and input, then
''' either the validation messages or the results and drawings.
''' </summary>
Friend Class PagePrintingResults : Inherits APrintingSubject

#Region "Attributes"

    ''' <summary>
    ''' Each block's flag applies only in long form. When LongPrinting is False, input, results and
    ''' graphics are all printed whatever their own flags say.
    ''' </summary>
    Private _PrintOptions As IPrintOption

    ''' <summary>
    ''' Taken from _SpecificPrinting.Position at the start of every Draw. DrawGraphicsLong uses it
    ''' to initialise the section and to check the slab type.
    ''' </summary>
    Dim _Pos As HDBPosition

    Private _SpecificPrinting As ISpecificPrinting = Nothing

    Private _TabStop As Integer = 70
    Private _Tabstop2 As Integer = 40

    Private _ValidationService As IValidationService = Nothing
    Private _VarNameService As IVarNameService = Nothing
    Private _locAppMeasureUnit As AppMeasureUnit

    ''' <summary>
    ''' The linear unit is read from this controller each time a drawing block starts, so a unit
    ''' change shows up on the next printed page.
    ''' </summary>
    Private _MeasurementController As HDB2DMeasurementController = HDB2DMeasurementController.GetInstance
    ''' <summary>
    ''' This and _slf are read by the viewport callbacks while a drawing prints. Both are assigned
    ''' in the drawing methods before any GeoPlan or GeoCut is created.
    ''' </summary>
    Private _CurrentLinearUnit As MeasurementUnit(Of Linear)
    Dim _slf As String = ""

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The service container must supply IValidationService, IVarNameService, AppMeasureUnit and a
    ''' ViewController. The controller's Model is passed to the factory.
    ''' </summary>
    Public Sub New(ByVal printer As Print_PHYSICAL, ByVal pageFrame As PageFrame, ByVal serviceContainer As IApplicationService, ByVal printOptions As IPrintOption)
        MyBase.New(printer, pageFrame, serviceContainer)

        _PrintOptions = printOptions

        _ValidationService = serviceContainer.GetService(Of IValidationService)
        _VarNameService = serviceContainer.GetService(Of IVarNameService)
        _locAppMeasureUnit = serviceContainer.GetService(Of AppMeasureUnit)
        Me.ColorBlackWhite = printOptions.ColorBlackWhite
        Me.OptimizedForFax = printOptions.OptimizedForFax

        'Local HDBSpecificPrinting erzeugen
        Dim f As ISpecificPrintingFactory = New SpecificPrintingFactory

        'im Konstruktor des ISpecificPrinting wird versucht das Bemerkungsfeld
        'aus der Tabelle zu lesen
        'aber erst ab Konkrete Projekte können auch spezifische Druckelemente geladen werden
        'wann immer a Konkretes Projekt geöffnet wird, muss der Drucker komplett neu initialisiert werden
        _SpecificPrinting = f.GetSpecificPrinting(_PrintOptions, serviceContainer.GetService(Of ViewController).Model)
        ' Gives the specific printing the same PageFrame, tab stop and services as this class. Its
        ' header, input and info text therefore advance the rows used for the drawings.
        _SpecificPrinting.PageFrame = pageFrame
        _SpecificPrinting.TabStop = _TabStop
        _SpecificPrinting.ServiceContainer = serviceContainer

    End Sub

#End Region

#Region "Draw"

    Friend Overrides Sub Draw(ByVal g As Drawing.Graphics, ByVal Page As System.Int32)
        _Pos = _SpecificPrinting.Position

        'Eingabe drucken
        DrawInput(g, Page)

        ' Both operands are evaluated (And, not AndAlso). For example, Enabled True with IsSuccess
        ' False prints only the messages, with no results or drawings; if validation is disabled,
        ' results always print.
        If _ValidationService.Enabled And Not _ValidationService.IsSuccess Then
            DrawValidation(g, Page)
        Else
            'Ergebnisse drucken
            DrawCalculationResults(g, Page)

            'graphische Darstellung drucken
            DrawGraphics(g, Page)
        End If

    End Sub

    ''' <summary>
    ''' The header is printed on every call. Input is printed when its flag is set or in short form.
    ''' </summary>
    Private Sub DrawInput(ByVal g As Drawing.Graphics, ByVal Page As System.Int32)
        'Kopfdaten drucken
        _SpecificPrinting.PrintHeader(g, Page)

        'Eingabedaten ausgeben
        If _PrintOptions.Input OrElse Not _PrintOptions.LongPrinting Then
            _SpecificPrinting.PrintInput(g, Page)
        End If
    End Sub

    ''' <summary>
    ''' Ausgabe der Ergebnise
    ''' </summary>
    Private Sub DrawCalculationResults(ByVal g As Drawing.Graphics, ByVal Page As System.Int32)
        ' Results follow the same rule as input: printed when their flag is set or in short form.
        If _PrintOptions.CalculationResults OrElse Not _PrintOptions.LongPrinting Then
            _SpecificPrinting.PrintCalculation(g, Page)

            If _SpecificPrinting Is Nothing OrElse _SpecificPrinting.IsShowGraphic Then
                ' In long form with graphics enabled, reaching past row 8 of the page starts a new
                ' page for the drawings. For example, RowOfPage 12 breaks the page, while
                ' RowOfPage 5 keeps the drawings on the current page.
                If _PrintOptions.Graphic And _PrintOptions.LongPrinting _
                   And PageFrame.RowOfPage > 8 Then PageFrame.NewPage()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Viewport callback that turns a length in centimetres into the current linear unit, so
    ''' drawing dimensions print in the unit the user chose.
    ''' </summary>
    Private Function MeasurementConverter(ByVal value As Double) As Double
        Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Convert(value, Linear.cm, _CurrentLinearUnit)
    End Function

    ''' <summary>
    ''' Formats a converted value with the format string that AppMeasureUnit gave for the current
    ''' unit.
    ''' </summary>
    Private Function FormatConverter(ByVal value As Double) As String
        Return value.ToString(_slf)
    End Function

    Private Function UnitSymbol() As String
        Return _CurrentLinearUnit.Symbol
    End Function

    ''' <summary>
    ''' Grafiken zeichnen
    ''' </summary>
    Private Sub DrawGraphics(ByVal g As Drawing.Graphics, ByVal Page As System.Int32)
        'Plankopf drucken
        If _PrintOptions.Graphic OrElse Not _PrintOptions.LongPrinting Then
            If _SpecificPrinting Is Nothing OrElse _SpecificPrinting.IsShowGraphic Then
                ' Any exception raised while building or printing the drawings is caught and
                ' dropped, so the text already printed on the page stays as it is.
                Try
                    If (_PrintOptions.LongPrinting) Then
                        DrawGraphicsLong(g, Page)
                    Else
                        DrawGraphicsShort(g, Page)
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Short form: draws only when the current page is the page holding the current row. The plan
    ''' goes on the left half and the section on the right, both starting at the current Y.
    ''' </summary>
    Private Sub DrawGraphicsShort(ByVal g As Drawing.Graphics, ByVal Page As System.Int32)
        Dim Pages = PageFrame
        If Pages.Page = Pages.PageOfRow(Pages.Row) Then
            Dim locLeft As Single = Pages.ClientBound.Left + 5 'FreieRaender des Plankopfes
            Dim locTop As Single = Pages.Current.Y
            Dim locDistance As Single = 5 ' Freiraum zwischen den beiden Plänen
            Dim OldHeight As Single

            ' Space left from the current Y to the bottom of the client area. For example, Top 20,
            ' Height 250 and Y 150 leave 120.
            OldHeight = Pages.ClientBound.Height - locTop + Pages.ClientBound.Top
            ' Ten units are kept for the outer margins and the gap. For example, a width of 190
            ' gives two drawings of 90: the left one at Left+5, the right one at Left+5+90+5.
            Dim DefaultSNWidth As Single = (Pages.ClientBound.Width - 10) / 2 'Halbe Plankopfbreite minus Rand
            Dim PartPictureHeight As Single
            Dim DefaultSNHeight As Single = OldHeight

            'Print Section
            Dim vpSN = New vp_Viewport
            vpSN.PrinterMeasure = vp_Viewport.eLongMeasure.millimeter
            vpSN.SecondaryLMeasure = vp_Viewport.eLongMeasure.millimeter
            vpSN.TextPortrayal = vp_Viewport.eTextPortrayal.H5
            vpSN.ColorBlackWhite = _PrintOptions.ColorBlackWhite
            vpSN.OptimizedForFax = _PrintOptions.OptimizedForFax
            vpSN.MeasurementConverter = AddressOf MeasurementConverter
            vpSN.UnitSymbol = AddressOf UnitSymbol
            vpSN.FormatConverter = AddressOf FormatConverter
            _CurrentLinearUnit = _MeasurementController.LinearUnit
            _slf = _locAppMeasureUnit.Format(_CurrentLinearUnit)

            Dim CutPartPicture = New GeoPlan(vpSN, ServiceContainer, False)
            CutPartPicture.Viewport.OptimizedForFax = _PrintOptions.OptimizedForFax
            CutPartPicture.Viewport.SetMargin(1, 1)
            CutPartPicture.Viewport.Font = New Drawing.Font("Arial", 7)
            CutPartPicture.InitPrinting("")
            CutPartPicture.Reset()
            ' Scales the object's bounds to the half width while keeping their aspect ratio,
            ' capped at the remaining height. For example, bounds of 400x200 at width 90 give a
            ' height of 45. Bounds are read after InitPrinting and Reset.
            PartPictureHeight = System.Math.Min(DefaultSNWidth / CutPartPicture.Bounds.Width * CutPartPicture.Bounds.Height, OldHeight)
            CutPartPicture.Viewport.Size(locLeft, locTop, DefaultSNWidth, PartPictureHeight, False)
            CutPartPicture.Viewport.ColorBlackWhite = _PrintOptions.ColorBlackWhite
            ' Every drawing follows the same order: Size, then Viewport.Reset, then the object's
            ' Reset, then Print.
            CutPartPicture.Viewport.Reset()
            CutPartPicture.Reset()
            CutPartPicture.Print(g)
            ' Each drawing gets a new viewport and is disposed right after printing; viewports are
            ' never shared between drawings.
            CutPartPicture.Dispose()
            CutPartPicture = Nothing

            'Print GeoCut Right
            vpSN = New vp_Viewport
            vpSN.PrinterMeasure = vp_Viewport.eLongMeasure.millimeter
            vpSN.SecondaryLMeasure = vp_Viewport.eLongMeasure.millimeter
            vpSN.TextPortrayal = vp_Viewport.eTextPortrayal.H5
            vpSN.ColorBlackWhite = _PrintOptions.ColorBlackWhite
            vpSN.OptimizedForFax = _PrintOptions.OptimizedForFax
            vpSN.MeasurementConverter = AddressOf MeasurementConverter
            vpSN.UnitSymbol = AddressOf UnitSymbol
            vpSN.FormatConverter = AddressOf FormatConverter

            ' Same setup as the plan, but placed one half width plus the 5-unit gap further right.
            Dim GeoCut As New GeoCut(vpSN, ServiceContainer, False)
            GeoCut.Viewport.OptimizedForFax = _PrintOptions.OptimizedForFax
            GeoCut.Viewport.SetMargin(1, 1) 'linker und oberer Rand in Millimeter
            GeoCut.Viewport.Font = New Drawing.Font("Arial", 7) 'TextPortrayal H5 5.5 pt Schriftgröße und Schriftart
            GeoCut.InitPrinting("")
            GeoCut.Reset()

            'Ermitteln der Objekthöhe an der Bounds des Objects ausgerichtet ist
            PartPictureHeight = System.Math.Min(DefaultSNWidth / GeoCut.Bounds.Width * GeoCut.Bounds.Height, OldHeight)

            'Zeichnen eines Rechteckes mit der vorgegebenen Zieldimension 
            GeoCut.Viewport.Size(locLeft + DefaultSNWidth + locDistance, locTop, DefaultSNWidth, PartPictureHeight, False)

            GeoCut.Viewport.ColorBlackWhite = _PrintOptions.ColorBlackWhite
            GeoCut.Viewport.Reset()
            GeoCut.Reset()

            GeoCut.Print(g)
            GeoCut.Dispose()
            GeoCut = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Grafiken zeichnen im Langformat
    ''' </summary>
    Private Sub DrawGraphicsLong(ByVal g As Drawing.Graphics, ByVal Page As System.Int32)
        ' Long form: if the page has just started (row below 2), the header is printed again;
        ' otherwise a blank row separates the drawing titles from the text above.
        Dim p = PageFrame
        If p.Page = p.PageOfRow(p.Row) Then
            If PageFrame.RowOfPage < 2 Then
                _SpecificPrinting.PrintHeader(g, Page)
            Else
                p.OutTextRow(False)
            End If
            p.OutTextRowf(g, "</UNL/" & My.Resources.DrawingRessource.LayingDrawing & "/>")
            p.OutTextRow(False)
            p.OutTextRow(False)
            p.OutTextRowf(g, "</UNL/" & My.Resources.DrawingRessource.Section & "/>", False)

            Dim locLeft As Single = p.ClientBound.Left 'Left bleibt erhalten
            Dim locTop As Single = p.Current.Y
            ' Height from the current Y down to the bottom of the client area, before the
            ' aspect-ratio cap below.
            Dim locHeight As Single = p.ClientBound.Height - locTop + p.ClientBound.Top
            Dim locWidth As Single = p.ClientBound.Width
            Dim PartPictureHeight As Single
            '2D Sektion vom Schnitt
            'Draw SectionDrawing

            Dim vp = New vp_Viewport
            vp.PrinterMeasure = vp_Viewport.eLongMeasure.millimeter
            vp.SecondaryLMeasure = vp_Viewport.eLongMeasure.millimeter
            vp.TextPortrayal = vp_Viewport.eTextPortrayal.H5
            vp.Font = New Drawing.Font("Arial", 7)
            vp.ColorBlackWhite = _PrintOptions.ColorBlackWhite
            vp.OptimizedForFax = _PrintOptions.OptimizedForFax
            vp.MeasurementConverter = AddressOf MeasurementConverter
            vp.UnitSymbol = AddressOf UnitSymbol
            vp.FormatConverter = AddressOf FormatConverter
            _CurrentLinearUnit = _MeasurementController.LinearUnit
            _slf = _locAppMeasureUnit.Format(_CurrentLinearUnit)

            Dim Scale As Double = 1.0
            Dim GeoCut As New GeoCut(vp, ServiceContainer, False)
            ' Only the long form passes the current position to the section before printing.
            GeoCut.Init(_Pos)
            GeoCut.InitPrinting(String.Empty)

            'Margin vom View:
            '1mm Luft zwischen den Rändern der Zeichnung und der Strasse bzw. dem Blattende
            GeoCut.Viewport.OptimizedForFax = _PrintOptions.OptimizedForFax
            GeoCut.Viewport.SetMargin(1, 1)
            GeoCut.Viewport.Font = New Drawing.Font("Arial", 7)

            'Zirkulare Abhängigkeit CurrentBound ändert Viewport, üblicherweise ist nur
            'die Rückwirkung eines Viewport auf die CurrentBound interessant....
            locHeight = System.Math.Min(locWidth / GeoCut.Bounds.Width * GeoCut.Bounds.Height, locHeight)
            GeoCut.Viewport.Size(locLeft, locTop, locWidth, locHeight, False)

            GeoCut.Reset()

            ' The scale is the larger ratio of bounds to printed size, times 10. For example,
            ' height 300 in 60 gives 50 and width 1000 in 190 gives about 52.6, so CInt prints "M
            ' 1:53".
            Scale = 10 * GeoCut.Bounds.Height / locHeight
            Scale = System.Math.Max(Scale, 10 * GeoCut.Bounds.Width / locWidth)
            ' The scale text goes at tab 25 on the title row, above the drawing.
            p.OutTextRowf(g, "</TAB/25/>M 1:" & CInt(Scale).ToString(""))
            GeoCut.Viewport.Reset()
            GeoCut.Reset()
            GeoCut.Print(g)
            GeoCut.Dispose()
            GeoCut = Nothing

            ' Moves the text cursor below the section drawing plus one row, since the drawing does
            ' not advance PageFrame itself.
            p.SetRowAtCurrentY(p.Current.Y + locHeight + p.HeightRow)

            '2D Sektion Vom Plan
            p.Row -= 1
            ' Stepping back one row first makes the section's info text start directly under the
            ' drawing rather than after the extra row added above.
            _SpecificPrinting.PrintGraphicCutInfoText(g, Page)

            Dim strUnitSymbol = "[" & _CurrentLinearUnit.Symbol & "]"
            ' Right-aligns the unit label: x is the client's right edge minus the label's measured
            ' width in the page font.
            p.OutTextRow(g, PageFrame.ClientBound.Right - g.MeasureString(strUnitSymbol, PageFrame.Font).Width, p.Row, strUnitSymbol)
            p.LineRow(g)

            p.OutTextRowf(g, "</UNL/" & My.Resources.DrawingRessource.Plan & "/>", False)

            vp = New vp_Viewport
            vp.PrinterMeasure = vp_Viewport.eLongMeasure.millimeter
            vp.SecondaryLMeasure = vp_Viewport.eLongMeasure.millimeter
            vp.TextPortrayal = vp_Viewport.eTextPortrayal.H5
            vp.ColorBlackWhite = _PrintOptions.ColorBlackWhite
            vp.OptimizedForFax = _PrintOptions.OptimizedForFax
            vp.MeasurementConverter = AddressOf MeasurementConverter
            vp.UnitSymbol = AddressOf UnitSymbol
            vp.FormatConverter = AddressOf FormatConverter

            ' The plan starts below its title row (the title and the scale) and a double slab's note
            ' row: the plan's drawing would cover them.
            locTop = p.Current.Y + p.HeightRow
            If _Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Double Then locTop += p.HeightRow
            locWidth = p.ClientBound.Width
            ' The plan fills the page down to the client bottom. When info text follows, its rows
            ' are subtracted and the height is rounded down to whole rows. For example, 130
            ' available with 3 rows of 5 gives Int(115/5)*5 = 115.
            PartPictureHeight = p.ClientBound.Bottom - locTop
            If _SpecificPrinting.GraphicInfoTextRowCount > 0 Then _
                PartPictureHeight = Int((PartPictureHeight - _SpecificPrinting.GraphicInfoTextRowCount * p.HeightRow) / p.HeightRow) * p.HeightRow

            Dim GeoPlan As New GeoPlan(vp, ServiceContainer, False)
            GeoPlan.Viewport.OptimizedForFax = _PrintOptions.OptimizedForFax
            GeoPlan.Viewport.SetMargin(1, 1)
            GeoPlan.Viewport.Font = New Drawing.Font("Arial", 7) 'TextPortrayal 5.5 pt Schriftgröße und Schriftart H5
            GeoPlan.InitPrinting("")
            GeoPlan.Viewport.Size(locLeft, locTop, locWidth, PartPictureHeight, False)

            GeoPlan.Reset()
            ' The height ratio is rounded to one decimal and the width ratio to a whole number.
            ' The larger one is printed after CInt.
            Scale = System.Math.Round(10 * GeoPlan.Bounds.Height / PartPictureHeight, 1)
            Scale = System.Math.Max(Scale, System.Math.Round(10 * GeoPlan.Bounds.Width / locWidth))
            p.OutTextRowf(g, "</TAB/25/>M 1:" & CInt(Scale).ToString(""))
            ' The note fills the extra row reserved for double slabs when locTop was set.
            If _Pos.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Double Then
                p.OutTextRow(g, My.Resources.DrawingRessource.LatticeGirderMTNotShown)
            End If
            GeoPlan.Viewport.ColorBlackWhite = _PrintOptions.ColorBlackWhite
            GeoPlan.Viewport.Reset()
            GeoPlan.Reset()
            GeoPlan.Print(g)
            GeoPlan.Dispose()
            GeoPlan = Nothing

            If _SpecificPrinting.GraphicInfoTextRowCount > 0 Then

                ' Moves the row so the info text ends at the page end. For example, a distance of
                ' 20 rows and 3 info rows advance Row by 18.
                p.Row += p.RowDistanceToPageEnd() - _SpecificPrinting.GraphicInfoTextRowCount + 1
                ' The info text prints in an 8-point font of the same family. The page font is
                ' restored afterwards, and Using disposes the temporary font.
                Using Font As Drawing.Font = New Drawing.Font(p.Font.Name, 8)
                    Dim DefaultFont As Drawing.Font = p.Font
                    p.Font = Font
                    _SpecificPrinting.PrintGraphicInfoText(g, Page)
                    p.Font = DefaultFont
                End Using
            Else
                'Spart eine Zeile 
                p.SetRowAtCurrentY(p.Current.Y + PartPictureHeight - 10)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Splits the text on spaces, parentheses and commas, after dropping one trailing period from
    ''' the split copy only. Each token known to the var name service is replaced by its wrapper's
    ''' text. The returned string keeps the original period.
    ''' </summary>
    Private Function parseString(ByVal str As String, ByVal varNameService As IVarNameService) As String
        Dim strOut = str

        If str.EndsWith(".") Then str = str.Remove(str.LastIndexOf("."c))

        Dim Symbols() As String = str.Split(New Char() {" "c, "("c, ")"c, ","c})
        For i As Integer = 0 To Symbols.Length - 1
            If Not String.IsNullOrEmpty(Symbols(i)) Then
                Dim Unit As IVarNameWrapper = varNameService.Items(Symbols(i))
                If Unit IsNot Nothing Then
                    ' Replace changes every occurrence of the token text anywhere in strOut, not
                    ' only the matched word.
                    strOut = strOut.Replace(Symbols(i), Unit.ToString)
                End If
            End If
        Next

        Return strOut
    End Function

    ''' <summary>
    ''' Prints one blank row, then one row per validation message. Each row shows the property's
    ''' wrapper from the var name service, then the parsed message text.
    ''' </summary>
    Private Sub DrawValidation(ByVal g As Drawing.Graphics, ByVal Page As System.Int32)
        Dim p = PageFrame
        p.OutTextRow(False)

        For Each validationMessage In _ValidationService.Messages
            Dim validationText = String.Format("{0} {1}", _VarNameService.Items(validationMessage.PropertyName), parseString(validationMessage.Text, _VarNameService))
            p.OutTextRow(g, validationText)
        Next
    End Sub

#End Region

End Class




''' <summary>
''' Holds the printer, print document and page frame handed in by the caller. ShowDialog changes all
''' three in place.
''' </summary>
Public Class PageSettings

#Region "Attributes"

    Private _Printer As Print_PHYSICAL
    Private _PrintDocument As PrintDocument
    Private _PageFrame As PageFrame

#End Region

#Region "Top-Level-Block 1.1"

    Public Sub ShowDialog()
        Dim psDialog = New PageSetupDialog

        psDialog.Document = _PrintDocument
        ' Orientation cannot be changed here. The document's default Landscape decides which
        ' margin mapping is used before the dialog opens.
        psDialog.AllowOrientation = False
        If Not _PrintDocument.DefaultPageSettings.Landscape Then
            With psDialog.PageSettings.Margins
                ' Printer margins are held in millimetres, and the dialog takes and gives its
                ' margins in hundredths of an inch, e.g. 20 mm becomes 79. For landscape the
                ' edges are rotated, so the printer's Top becomes the dialog's Left and Left
                ' becomes Bottom.
                .Left = _Printer.Margins.Left / 0.254
                .Right = _Printer.Margins.Right / 0.254
                .Top = _Printer.Margins.Top / 0.254
                .Bottom = _Printer.Margins.Bottom / 0.254
            End With
        Else
            With psDialog.PageSettings.Margins
                .Left = _Printer.Margins.Top / 0.254
                .Right = _Printer.Margins.Bottom / 0.254
                .Top = _Printer.Margins.Right / 0.254
                .Bottom = _Printer.Margins.Left / 0.254
            End With
        End If

        ' Only OK changes anything; cancelling leaves the printer margins, stored settings and
        ' page frame untouched.
        If psDialog.ShowDialog() = DialogResult.OK Then
            ' The dialog's own Landscape value chooses the reverse mapping.
            If psDialog.PageSettings.Landscape Then
                With psDialog.PageSettings.Margins
                    ' Back in printer millimetres, the unit handed in: 79 hundredths of an inch
                    ' are 20.07 mm, and CInt makes 20, so an untouched margin stays as it was.
                    ' This mapping is the inverse of the rotation applied before the dialog
                    ' opened.
                    _Printer.Margins.Left = CInt(.Bottom * 0.254)
                    _Printer.Margins.Right = CInt(.Top * 0.254)
                    _Printer.Margins.Top = CInt(.Left * 0.254)
                    _Printer.Margins.Bottom = CInt(.Right * 0.254)
                End With
            Else
                With psDialog.PageSettings.Margins
                    _Printer.Margins.Left = CInt(.Left * 0.254)
                    _Printer.Margins.Right = CInt(.Right * 0.254)
                    _Printer.Margins.Top = CInt(.Top * 0.254)
                    _Printer.Margins.Bottom = CInt(.Bottom * 0.254)
                End With
            End If
            ' The new margins go to the document first, are then saved, and finally the page frame
            ' is rebuilt from the printer so its bounds follow the new margins.
            _Printer.SetMarginBounds(_PrintDocument)
            SetSettings()
            _PageFrame.Init(_Printer)
        End If
    End Sub

    Public Sub New(ByVal printer As Print_PHYSICAL, ByVal printDoc As PrintDocument, ByVal pageFrame As PageFrame)
        _Printer = printer
        _PrintDocument = printDoc
        _PageFrame = pageFrame
    End Sub

#End Region

    ''' <summary>
    ''' Saves each margin as a millimetre string under the "Margins" section, along with the
    ''' document's paper name.
    ''' </summary>
    Private Sub SetSettings()
        SellaVia.Setting.SetValue("Margins", "Left", _Printer.Margins.Left.ToString)
        SellaVia.Setting.SetValue("Margins", "Right", _Printer.Margins.Right.ToString)
        SellaVia.Setting.SetValue("Margins", "Top", _Printer.Margins.Top.ToString)
        SellaVia.Setting.SetValue("Margins", "Bottom", _Printer.Margins.Bottom.ToString)
        SellaVia.Setting.SetValue("Margins", "PaperSize", _PrintDocument.DefaultPageSettings.PaperSize.PaperName)
    End Sub

End Class
