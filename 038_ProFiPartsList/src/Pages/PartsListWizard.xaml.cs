/*
 * Shows the parts-list wizard as a window whose centre border is filled in code with the view
 * model's current page. Back and Next step the view model and then swap the page. Cancel closes
 * with a false dialog result, and the view model's Finished event closes with a true one.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using ProFi.PartsList.ViewModel;

namespace ProFi.PartsList.Pages
{
    /// <summary>
    /// Interaction logic for PartsListWizard.xaml
    /// </summary>
    public partial class PartsListWizard : Window
    {

        private PartsListWizardViewModel vm;

        public PartsListWizard(object parameter)
        {
            vm = new PartsListWizardViewModel(parameter);

            InitializeComponent();

            DataContext = vm;

            vm.Finished += vm_Finished;

            // Shows the first page; mainBorder changes only through these explicit calls, never
            // through a binding.
            SetContentElement();
        }

        private void vm_Finished(object sender, EventArgs e)
        {
            this.DialogResult = true;
            Close();
        }

        private void SetContentElement()
        {
            mainBorder.Child = vm.ContentElement;
        }

        private void CancelButton_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = false;
            Close();
        }

        private void BackButton_Click(object sender, RoutedEventArgs e)
        {
            vm.Back();
            SetContentElement();
        }


        private void NextButton_Click(object sender, RoutedEventArgs e)
        {
            vm.Next();
            SetContentElement();
        }
    }
}
