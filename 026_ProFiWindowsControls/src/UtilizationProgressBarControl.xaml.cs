using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;

namespace ProFi.Windows.Controls
{
    /// <summary>
    /// Interaction logic for UtilizationProgressBarControl.xaml
    /// </summary>
    public partial class UtilizationProgressBarControl : UserControl
    {
        /// <summary>
        /// Purpose :
        ///     Constructor
        /// Param :
        ///     None
        /// Return :
        ///     None
        /// </summary>
        /// 
        public UtilizationProgressBarControl()
        {
            // The look and behaviour of the general bar come entirely from the XAML. This only
            // loads it.
            InitializeComponent();
        }
    }
}
