/*
 * Shows a wait window that starts a rotation storyboard as soon as it is constructed. It closes
 * when the user presses Escape or clicks the left mouse button.
 */
using System.Windows;
using System.Windows.Input;
using System.Windows.Media.Animation;

namespace ProFi.Windows.Controls
{
    /// <summary>
    /// Interaction logic for WaitWindow.xaml
    /// </summary>
    public partial class WaitWindow : Window
    {
        /// <summary>
        /// Constructor for the the  <see cref="WaitWindow"/> class
        /// </summary>
        public WaitWindow()
        {
            // InitializeComponent must run first so the storyboard resource exists. FindResource
            // throws if the resource is missing.
            InitializeComponent();
            ((Storyboard)FindResource("sbdLabelRotation"))
                .Begin(this);
            UpdateLayout();
            
            this.KeyDown += (sender, e) =>
                            {
                                if (e.Key == Key.Escape)
                                    Close();
                            };

            this.MouseLeftButtonDown += (sender, e) =>
                                        {
                                            Close();
                                        };
        }
    }
}
