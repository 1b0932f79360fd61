using System.Windows;

using BrariTor.Windows.ViewModels;

namespace BrariTor.Windows.Views
{
    /// <summary>
    /// BrariTor's main window: the ribbon and the input of the current position.
    /// </summary>
    public partial class MainWindowView
    {
        public MainWindowView()
        {
            InitializeComponent();
        }

        private void About_Click(object sender, RoutedEventArgs e)
        {
            DialogWindow.Show(this, new AboutViewModel());
        }
    }
}
