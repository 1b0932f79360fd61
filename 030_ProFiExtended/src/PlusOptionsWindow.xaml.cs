/*
 * Code-behind for the options dialog. The OK button makes the bound view model commit its pending
 * edits and then closes the window. A DataContext of any other type is skipped.
 */
using System.Windows;
using System.Windows.Controls;

namespace ProFi.Extended
{
    /// <summary>
    /// Interaction logic for PlusOptionsWindow.xaml
    /// </summary>
    public partial class PlusOptionsWindow : Window
    {
        public PlusOptionsWindow()
        {
            InitializeComponent();
        }

        private void OKButton_Click(object sender, RoutedEventArgs e)
        {
            (DataContext as PlusOptionsViewModel)?.OK();

            Close();
        }
    }
}
