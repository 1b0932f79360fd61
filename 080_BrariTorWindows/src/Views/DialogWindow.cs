using System.Windows;
using System.Windows.Data;

namespace BrariTor.Windows.Views
{
    /// <summary>
    /// A dialog that shows its view model through the data templates of Templates.xaml, titled as
    /// the view model names itself.
    /// </summary>
    public class DialogWindow : Window
    {
        public DialogWindow()
        {
            SizeToContent = SizeToContent.WidthAndHeight;
            WindowStartupLocation = WindowStartupLocation.CenterOwner;
            ShowInTaskbar = false;
            SetBinding(ContentProperty, new Binding());
            SetBinding(TitleProperty, new Binding("Title"));
        }

        public static bool? Show(Window owner, object viewModel)
        {
            return new DialogWindow { Owner = owner, DataContext = viewModel }.ShowDialog();
        }
    }

    /// <summary>
    /// The product key dialog that the registration dialog opens to add a licence.
    /// </summary>
    public class ProductKeyWindow : DialogWindow
    {
        public ProductKeyWindow()
        {
            DataContext = new ViewModels.License.ProductKeyViewModel();
        }
    }
}
