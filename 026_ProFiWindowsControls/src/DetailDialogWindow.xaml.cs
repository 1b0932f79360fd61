/*
 * A dialog window that uses the current thread's UI culture as its XAML language and closes itself
 * when it loses activation. After it loads or is resized, it moves itself back inside the primary
 * work area.
 */
using System;
using System.Threading;
using System.Windows;
using System.Windows.Markup;

namespace ProFi.Windows.Controls
{
    public partial class DetailDialogWindow
    {
        public DetailDialogWindow()
        {
            InitializeComponent();
            Language = XmlLanguage.GetLanguage(Thread.CurrentThread.CurrentUICulture.IetfLanguageTag);
        }


        private void OnGridLoaded(object sender, RoutedEventArgs e)
        {
            ChangeLocation();
        }

        private void OnDeactivated(object sender, EventArgs e)
        {
            // Closing is queued on the dispatcher rather than run inside the Deactivated handler
            // itself.
            Application.Current.Dispatcher.BeginInvoke(
                      new Action(() => Close()));

        }

        private void OnSizeChanged(object sender, SizeChangedEventArgs e)
        {
            ChangeLocation();
        }

        /// <summary>
        /// Only the bottom and right edges are checked, against the work area's height and width.
        /// For example, Top 700 and ActualHeight 200 with a work area height of 800 move Top to
        /// 600.
        /// </summary>
        private void ChangeLocation()
        {
            if ((Top + ActualHeight) > SystemParameters.WorkArea.Height)
                Top = Top + (SystemParameters.WorkArea.Height - (Top + ActualHeight));
            if ((Left + ActualWidth) > SystemParameters.WorkArea.Width)
                Left = Left + (SystemParameters.WorkArea.Width - (Left + ActualWidth));
        }
    }
}
