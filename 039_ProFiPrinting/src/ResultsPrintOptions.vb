Imports System.Drawing.Printing
Imports ProFi.Contracts

''' <summary>
''' The options dialog before a report is printed or previewed: long or short report, which parts
''' (input, results, drawings), fax and black-and-white output, the date and the page notation. It
''' works on a copy; PrintOptions gives the copy back with the user's choices.
''' </summary>
Friend Class ResultsPrintOptions
    Inherits Form

    ''' <summary>
    ''' Every edit goes to the object that options.Clone() returns, never to the options passed in,
    ''' and PrintOptions hands that same object back.
    ''' </summary>
    Private ReadOnly _Options As IPrintOption
    Private ReadOnly _IsPreview As Boolean

    Private ReadOnly chkLongPrinting As New CheckBox With {.Text = "Long printing", .AutoSize = True}
    Private ReadOnly chkInput As New CheckBox With {.Text = "Input", .AutoSize = True}
    Private ReadOnly chkCalculationResults As New CheckBox With {.Text = "Calculation results", .AutoSize = True}
    Private ReadOnly chkGraphic As New CheckBox With {.Text = "Graphic", .AutoSize = True}
    Private ReadOnly chkOptimizedForFax As New CheckBox With {.Text = "Optimized for fax", .AutoSize = True}
    Private ReadOnly chkColorBlackWhite As New CheckBox With {.Text = "Black and white", .AutoSize = True}
    Private ReadOnly chkPageNotation As New CheckBox With {.Text = "Page notation", .AutoSize = True}
    Private ReadOnly txtSeparator As New TextBox With {.Width = 60}
    Private ReadOnly dtpDate As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Width = 120}
    Private ReadOnly lblPrinter As New Label With {.AutoSize = True}

    ''' <summary>
    ''' Pass isPreview as True to hide the printer name. Set PrintDocument before the dialog is
    ''' shown, because OnLoad reads it only once.
    ''' </summary>
    Public Sub New(ByVal options As IPrintOption, ByVal isPreview As Boolean)
        _Options = DirectCast(options.Clone(), IPrintOption)
        _IsPreview = isPreview

        ' The title is the Preview resource text both when printing and when previewing.
        Text = My.Resources.Resources.Preview
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ' With AutoSize and GrowAndShrink, the fixed dialog takes the size of the panel, so adding
        ' a control needs no manual sizing.
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink

        Dim panel As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(10)}
        ' Clicking a button with a DialogResult closes the form with that result, which
        ' OnFormClosing then checks.
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim notation As New FlowLayoutPanel With {.AutoSize = True}
        notation.Controls.AddRange(New Control() {chkPageNotation, txtSeparator})
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.AddRange(New Control() {ok, cancel})
        ' The panel flows top-down, so this array sets the order on screen, with the printer label
        ' first.
        panel.Controls.AddRange(New Control() {lblPrinter, chkLongPrinting, chkInput, chkCalculationResults, chkGraphic, chkOptimizedForFax, chkColorBlackWhite, notation, dtpDate, buttons})
        Controls.Add(panel)
        ' Enter acts as OK and Escape as Cancel.
        AcceptButton = ok
        CancelButton = cancel

        ' The controls start from the clone's values, and OnFormClosing writes the same nine
        ' fields back in the same pairing.
        chkLongPrinting.Checked = _Options.LongPrinting
        chkInput.Checked = _Options.Input
        chkCalculationResults.Checked = _Options.CalculationResults
        chkGraphic.Checked = _Options.Graphic
        chkOptimizedForFax.Checked = _Options.OptimizedForFax
        chkColorBlackWhite.Checked = _Options.ColorBlackWhite
        chkPageNotation.Checked = _Options.PrintSideNotation.Enabled
        txtSeparator.Text = _Options.PrintSideNotation.Separator
        dtpDate.Value = _Options.Date
    End Sub

    ''' <summary>
    ''' The document to be printed; its printer is named in the dialog (not for a preview).
    ''' </summary>
    Public Property PrintDocument As PrintDocument

    ''' <summary>
    ''' After OK this holds the user's choices. After Cancel, or after closing by the window box, it
    ''' holds the values as cloned.
    ''' </summary>
    Public ReadOnly Property PrintOptions As IPrintOption
        Get
            Return _Options
        End Get
    End Property

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' The label stays hidden for a preview, or when no PrintDocument is set, so PrintDocument
        ' is read only when it is not Nothing.
        lblPrinter.Visible = Not _IsPreview AndAlso PrintDocument IsNot Nothing
        If lblPrinter.Visible Then lblPrinter.Text = PrintDocument.PrinterSettings.PrinterName
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' Only OK copies the controls into the clone. Any other close keeps the clone as it was
        ' loaded.
        If DialogResult = DialogResult.OK Then
            _Options.LongPrinting = chkLongPrinting.Checked
            _Options.Input = chkInput.Checked
            _Options.CalculationResults = chkCalculationResults.Checked
            _Options.Graphic = chkGraphic.Checked
            _Options.OptimizedForFax = chkOptimizedForFax.Checked
            _Options.ColorBlackWhite = chkColorBlackWhite.Checked
            _Options.PrintSideNotation.Enabled = chkPageNotation.Checked
            _Options.PrintSideNotation.Separator = txtSeparator.Text
            ' Only the date part is kept, so the time of day is dropped.
            _Options.Date = dtpDate.Value.Date
        End If
        ' The base call comes after the copy, so FormClosing handlers already see the updated
        ' options.
        MyBase.OnFormClosing(e)
    End Sub

End Class
