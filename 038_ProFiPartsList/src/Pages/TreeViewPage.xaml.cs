/*
 * Code-behind for the tree-view page: it builds a view model from the passed parameter and
 * forwards the select-all and select-none buttons to it.
 */
using ProFi.PartsList.ViewModel;
using System.Windows;
using System.Windows.Controls;

namespace ProFi.PartsList.Pages
{
    /// <summary>
    /// Interaction logic for TreeViewPage.xaml
    /// </summary>
    public partial class TreeViewPage : UserControl
    {
        private TreeViewViewModel vm;

        public TreeViewPage(object parameter)
        {
            // The view model is built before the XAML loads, then set as DataContext so that
            // bindings resolve against it.
            this.vm = new TreeViewViewModel(parameter);

            InitializeComponent();

            this.DataContext = this.vm;
        }

        private void SelectAllButton_Click(object sender, RoutedEventArgs e)
        {
            this.vm.SelectAll();
        }

        private void SelectNoneButton_Click(object sender, RoutedEventArgs e)
        {
            this.vm.SelectNone();
        }
    }
}
