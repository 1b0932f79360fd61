/*
 * Code-behind for the summary page: it creates and binds its view model, and lets only digits into
 * the side start number box.
 */
using ProFi.PartsList.ViewModel;
using System.Windows.Controls;
using System.Windows.Input;

namespace ProFi.PartsList.Pages
{
    /// <summary>
    /// Interaction logic for SummaryPage.xaml
    /// </summary>
    public partial class SummaryPage : UserControl
    {
        private SummaryPageViewModel viewModel;

        public SummaryPage()
        {
            InitializeComponent();

            viewModel = new SummaryPageViewModel();
            this.Loaded += viewModel.OnLoaded;
            this.DataContext = viewModel;
        }

        private void SideStartNumberTextBox_PreviewTextInput(object sender, TextCompositionEventArgs e)
        {
            bool allowNumbers = true;

            string letters = e.Text;
            int len = letters.Length;
            // Every character of the typed text must be a digit, so "12a" gives false, while empty
            // text leaves the flag true and is accepted.
            for (int i = 0; i < len; ++i) allowNumbers &= char.IsDigit(letters[i]);

            // Marking the event handled drops the typed text before it reaches the box.
            e.Handled = !allowNumbers;
        }
    }
}
