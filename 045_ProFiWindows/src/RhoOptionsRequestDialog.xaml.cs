/*
 * Dialog window that closes when its view model asks, taking over the dialog result when one is
 * supplied. In the designer, the view model hookup is skipped.
 */
using ProFi.Windows.ViewModels;
using System.Windows;
using System.Windows.Controls;

namespace ProFi.Windows
{
    /// <summary>
    /// Interaction logic for RhoOptionsRequestDialog.xaml
    /// </summary>
    public partial class RhoOptionsRequestDialog : Window
    {

        public RhoOptionsRequestDialog()
        {
            this.InitializeComponent();

            // Reads the default value of the design-mode property's metadata, which is true inside
            // a designer, so the DataContext cast is not attempted there.
            var IsInDesignMode = (bool)System.ComponentModel.DependencyPropertyDescriptor.FromProperty(System.ComponentModel.DesignerProperties.IsInDesignModeProperty, typeof(FrameworkElement)).Metadata.DefaultValue;
            if (IsInDesignMode)
            {
                return;
            }

            (DataContext as RhoOptionsRequestDialogViewModel).CloseRequested += vm_CloseRequested;
        }

        /// <summary>
        /// Setting DialogResult also closes a window shown with ShowDialog; without a result, the
        /// window is closed directly.
        /// </summary>
        void vm_CloseRequested(object sender, CloseRequestedEventArgs e)
        {
            if (e.DialogResult.HasValue)
                this.DialogResult = e.DialogResult;
            else
                this.Close();
        }
    }
}
