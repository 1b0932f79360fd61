/*
 * Turns a System.Drawing print document into cached page bitmaps and lays them out in a WPF
 * window. Setting Document prints once into a PreviewPrintController and converts each recorded
 * page into a frozen, PNG-backed BitmapSource. ShowZoom rebuilds the Image elements from that
 * cache whenever the zoom or the pages change, so zooming never prints again. Printing goes
 * through a Windows Forms print dialog and the document's own controller.
 */
namespace SellaVia.WPF.Controlls.PrintPreviewDialog
{
    using System;
    using System.Collections.Generic;
    using System.Drawing.Printing;
    using System.IO;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Media;
    using System.Windows.Media.Imaging;

    /// <summary>
    /// Preview window of a print document: its pages, drawn through a preview print controller,
    /// one under the other at the chosen zoom (1.0 is 100 percent), with buttons to zoom and to
    /// print the document.
    /// </summary>
    public class WPFPrintPreviewDialog : Window
    {
        /// <summary>
        /// Holds one Image per cached page; ShowZoom clears and refills it.
        /// </summary>
        private readonly StackPanel m_pages = new StackPanel { HorizontalAlignment = HorizontalAlignment.Center };
        private readonly TextBlock m_zoomText = new TextBlock { VerticalAlignment = VerticalAlignment.Center, Margin = new Thickness(8, 0, 8, 0) };
        /// <summary>
        /// Page bitmaps at pixel size, filled only by LoadPages and reused on every zoom change.
        /// </summary>
        private readonly List<BitmapSource> m_pageImages = new List<BitmapSource>();
        private PrintDocument m_document;
        /// <summary>
        /// Kept between 0.1 and 5.0 by the Zoom setter, which both zoom buttons go through.
        /// </summary>
        private double m_zoom = 1.0;

        public WPFPrintPreviewDialog()
        {
            Title = "Preview";
            Width = 900;
            Height = 1000;
            WindowStartupLocation = WindowStartupLocation.CenterOwner;

            var print = new Button { Content = "Print", Margin = new Thickness(4) };
            print.Click += (s, e) => OnPrint();
            var zoomIn = new Button { Content = "+", Width = 28, Margin = new Thickness(4) };
            // Each click multiplies by 1.25, so 1.0 becomes 1.25 and then 1.5625; the setter stops
            // it at 5.0.
            zoomIn.Click += (s, e) => Zoom = m_zoom * 1.25;
            var zoomOut = new Button { Content = "-", Width = 28, Margin = new Thickness(4) };
            // Division undoes one zoom-in step; the setter's lower bound of 0.1 stops repeated
            // clicks.
            zoomOut.Click += (s, e) => Zoom = m_zoom / 1.25;
            var close = new Button { Content = "Close", Margin = new Thickness(4) };
            close.Click += (s, e) => Close();

            var toolBar = new StackPanel { Orientation = Orientation.Horizontal };
            toolBar.Children.Add(print);
            toolBar.Children.Add(zoomOut);
            toolBar.Children.Add(m_zoomText);
            toolBar.Children.Add(zoomIn);
            toolBar.Children.Add(close);

            var panel = new DockPanel();
            DockPanel.SetDock(toolBar, Dock.Top);
            panel.Children.Add(toolBar);
            // Added last, the ScrollViewer fills the space under the docked tool bar, because a
            // DockPanel's last child fills by default.
            panel.Children.Add(new ScrollViewer { Content = m_pages, Background = Brushes.Gray, HorizontalScrollBarVisibility = ScrollBarVisibility.Auto });
            Content = panel;
            // Shows "100 %" before any page exists.
            ShowZoom();
        }

        /// <summary>
        /// The document shown; setting it draws its pages.
        /// </summary>
        public PrintDocument Document
        {
            get { return m_document; }
            set
            {
                m_document = value;
                LoadPages();
            }
        }

        /// <summary>
        /// The zoom of the pages, 1.0 is 100 percent.
        /// </summary>
        public double Zoom
        {
            get { return m_zoom; }
            set
            {
                // Clamp example: 6.0 becomes 5.0 and 0.05 becomes 0.1.
                m_zoom = Math.Max(0.1, Math.Min(5.0, value));
                ShowZoom();
            }
        }

        private void LoadPages()
        {
            m_pageImages.Clear();
            if (m_document != null)
            {
                // The document's own controller is saved so that it can be put back; later prints,
                // such as OnPrint's, then use it instead of the preview.
                var previous = m_document.PrintController;
                var preview = new PreviewPrintController();
                m_document.PrintController = preview;
                // If Print throws, the finally still restores the controller and the exception
                // leaves the Document setter.
                try
                {
                    // Print raises the document's page events; with the preview controller the
                    // pages are recorded as images and not sent to a printer.
                    m_document.Print();
                }
                finally
                {
                    m_document.PrintController = previous;
                }
                // One bitmap per recorded page, in the order the pages were printed.
                foreach (var page in preview.GetPreviewPageInfo())
                {
                    m_pageImages.Add(ToBitmapSource(page.Image));
                }
            }
            ShowZoom();
        }

        private void ShowZoom()
        {
            // Format "0" rounds to whole percent, so 1.5625 shows as "156 %".
            m_zoomText.Text = $"{m_zoom * 100:0} %";
            // Rebuilt from scratch on each call, so the Image elements match the cached bitmaps
            // one to one.
            m_pages.Children.Clear();
            foreach (var image in m_pageImages)
            {
                // The displayed size is the pixel size times the zoom; an 850 by 1100 pixel page
                // at 1.25 is 1062.5 by 1375 units.
                m_pages.Children.Add(new Image
                {
                    Source = image,
                    Width = image.PixelWidth * m_zoom,
                    Height = image.PixelHeight * m_zoom,
                    Margin = new Thickness(10),
                });
            }
        }

        private void OnPrint()
        {
            // Without a document no print dialog is shown.
            if (m_document == null)
            {
                return;
            }
            // With Document set, the dialog edits that document's printer settings, so the Print
            // below uses the chosen printer.
            using (var dialog = new System.Windows.Forms.PrintDialog { Document = m_document, UseEXDialog = true })
            {
                if (dialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    // Prints through the controller that LoadPages put back, not through the
                    // preview one.
                    m_document.Print();
                }
            }
        }

        private static BitmapSource ToBitmapSource(System.Drawing.Image image)
        {
            // OnLoad caching reads the whole PNG at EndInit, so disposing the stream on return
            // leaves the bitmap usable.
            using (var stream = new MemoryStream())
            {
                // A metafile page (Windows) is drawn into a bitmap first; Mono's pages are bitmaps.
                using (var bitmap = new System.Drawing.Bitmap(image))
                {
                    bitmap.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
                }
                stream.Position = 0;
                var result = new BitmapImage();
                result.BeginInit();
                result.CacheOption = BitmapCacheOption.OnLoad;
                result.StreamSource = stream;
                result.EndInit();
                // Freezing makes the bitmap read-only, and a frozen bitmap can be used from any
                // thread.
                result.Freeze();
                return result;
            }
        }
    }
}
