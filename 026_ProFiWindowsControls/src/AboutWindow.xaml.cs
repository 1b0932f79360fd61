/*
 * Code-behind for the about dialog. The constructor binds an AboutViewModel as the data context.
 * The click handlers close the window, pass a clicked hyperlink's text to the shell as a mailto or
 * web address, and open a LogDialog for the application's log file.
 */
using System;
using System.Diagnostics;
using System.Windows;
using System.Windows.Documents;
using ProFi.Windows.ViewModels;
using System.Windows.Controls;
using System.Net.NetworkInformation;
using System.Windows.Media;
using SellaVia.WPF.Controlls.LogDialog;

namespace ProFi.Windows.Controls
{
	public partial class AboutWindow
	{
		public AboutWindow()
		{
			InitializeComponent();
			DataContext = new AboutViewModel();
		}

		private void OkButton_Click(object sender, RoutedEventArgs e)
		{
			Close();
		}

		#region About Window's Hyperlinks behavior
		private void MailHyperlink_Click(object sender, RoutedEventArgs e)
		{
			try
			{
				// The address is the text of the hyperlink's first inline, which must be a Run. If
				// the launch fails, the error is shown in a message box titled with that same
				// text.
				Process.Start(@"mailto:"+((Run)((Hyperlink)sender).Inlines.FirstInline).Text);
			}
			catch (Exception exception)
			{
				MessageBox.Show(exception.Message, ((Run)((Hyperlink)sender).Inlines.FirstInline).Text, MessageBoxButton.OK, MessageBoxImage.Error);
			}

		}

		private void InternetHyperlink_Click(object sender, RoutedEventArgs e)
		{
			Process.Start(((Run)((Hyperlink)sender).Inlines.FirstInline).Text);
		}

		#endregion

        private void LogButton_Click(object sender, RoutedEventArgs e)
        {
            var imageSourceConverter = new ImageSourceConverter();

            new LogDialog { Icon = (ImageSource)imageSourceConverter.ConvertFromString("pack://application:,,,/ProFi.Windows.Controls;component/Images/ProFi.ico") }.DisplayRelative("ProFi.log");
        }
    }
}
