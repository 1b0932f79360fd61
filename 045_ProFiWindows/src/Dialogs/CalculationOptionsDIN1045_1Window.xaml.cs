/*
 * Shows a dialog whose bindings come from a view model built from an options request; the OK
 * button calls SetRequest on that view model and then closes the window.
 */
using ProFi.Contracts;
using ProFi.Windows.ViewModels;
using System.Windows;

namespace ProFi.Windows.Dialogs
{
    /// <summary>
    /// Interaktionslogik für CalculationOptionsDIN1045_1Window.xaml
    /// </summary>
    public partial class CalculationOptionsDIN1045_1Window : Window
    {
		public CalculationOptionsDIN1045_1Window()
        {
            InitializeComponent();
        }

		/// <summary>
		/// Chaining to the parameterless constructor runs InitializeComponent before the
		/// DataContext is assigned.
		/// </summary>
		public CalculationOptionsDIN1045_1Window(IOptionsRequest optionsRequest) : this()
		{
            DataContext = new CalculationOptionsDIN1045_1ViewModel(optionsRequest);
		}

        private void OkButton_Click(object sender, RoutedEventArgs e)
        {
            (DataContext as CalculationOptionsDIN1045_1ViewModel).SetRequest();
            // Closing comes after SetRequest, so the request is handled while the view model is
            // still in use.
            Close();
        }
    }
}
