namespace BrariTor.Printing.Items
{
    using System;
    using System.Drawing;
    using System.Drawing.Printing;
    using SellaVia;
    using SellaVia.WPF.Controlls.PrintPreviewDialog;
    using BrariTor.Project;

    /// <summary>
    /// Prints or previews the report of one position: the page frame with its header and footer,
    /// then the pages of a <see cref="PrintingResultSubject"/> (input, and calculation and detail
    /// results once the calculation service has results).
    /// </summary>
    internal class PrintingItem
    {
        private readonly IServiceProvider m_serviceProvider;
        private readonly PrintDocument m_printDocument = new PrintDocument();
        private readonly Print_PHYSICAL m_printer = new Print_PHYSICAL();
        private readonly PageFrame m_pageFrame = new PageFrame();
        private IPrintingSubject m_printSubject;

        public PrintingItem(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider;

            m_printDocument.BeginPrint += OnBeginPrint;
            m_printDocument.PrintPage += OnPrintPage;
            m_printDocument.EndPrint += OnEndPrint;

            m_printer.SetMarginBounds(m_printDocument);
            m_pageFrame.Header_Height = 15;
            m_pageFrame.Init(m_printer, new Font("Arial", 9));
        }

        public IPosition Position { get; set; }

        /// <summary>
        /// Prints the report on the default printer.
        /// </summary>
        public void Print()
        {
            m_printDocument.DocumentName = $"BrariTor {Position?.Name}";
            m_printDocument.Print();
        }

        /// <summary>
        /// Shows the report's pages in the preview window.
        /// </summary>
        public void Preview()
        {
            m_printDocument.DocumentName = $"BrariTor {Position?.Name}";
            var preview = new WPFPrintPreviewDialog
            {
                Document = m_printDocument,
                Zoom = 1.0,
                ShowInTaskbar = false,
                Owner = System.Windows.Application.Current?.MainWindow,
            };
            preview.ShowDialog();
        }

        private void OnBeginPrint(object sender, PrintEventArgs e)
        {
            m_pageFrame.Page = 1;
            m_printSubject = new PrintingResultSubject(m_printer, m_pageFrame, Position, m_serviceProvider, null);
        }

        private void OnPrintPage(object sender, PrintPageEventArgs e)
        {
            var page = m_pageFrame.Page;
            DrawLayout(e.Graphics, page);
            m_printSubject.Draw(e.Graphics, page);
            e.HasMorePages = page < m_printSubject.PageCount;
            m_pageFrame.Page += 1;
        }

        private void OnEndPrint(object sender, PrintEventArgs e)
        {
            m_pageFrame.Page = 1;
            m_printSubject = null;
        }

        /// <summary>
        /// The frame of the page in millimetres: a box round the margin bounds, the header with
        /// the program, the position and the date, and the page number below the frame.
        /// </summary>
        private void DrawLayout(Graphics g, int page)
        {
            g.PageUnit = GraphicsUnit.Millimeter;
            g.PageScale = 1.0F;
            var bounds = m_printer.MarginBounds;
            var font = m_pageFrame.Font;
            var text = new FString();
            using (var pen = new Pen(Color.Black, 0.5F))
            using (var bold = new Font(font, FontStyle.Bold))
            {
                g.DrawRectangle(pen, bounds);
                var headerBottom = bounds.Top + m_pageFrame.Header_Height;
                g.DrawLine(pen, bounds.Left, headerBottom, bounds.Right, headerBottom);

                text.Draw("BrariTor", g, bold, Brushes.Black, bounds.Left + 2, bounds.Top + 2);
                text.Draw("Querkraftbemessung mit Gitterträgern", g, font, Brushes.Black, bounds.Left + 2, bounds.Top + 7);
                text.Draw($"Position: </BOLD/{Position?.Name}/>", g, font, Brushes.Black, bounds.Left + bounds.Width / 2, bounds.Top + 2);
                var date = DateTime.Now.ToShortDateString();
                text.Draw(date, g, font, Brushes.Black, bounds.Right - 2 - text.Measure(date, g, font), bounds.Top + 2);

                var pageText = $"Seite {page}";
                text.Draw(pageText, g, font, Brushes.Black, bounds.Left + (bounds.Width - text.Measure(pageText, g, font)) / 2, bounds.Bottom + 1);
            }
        }
    }
}
