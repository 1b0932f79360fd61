using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;

namespace ProFi.Windows.Controls
{
    /// <summary>
    /// Interaction logic for SeismicUtilizationProgressBarControl.xaml
    /// </summary>
    public partial class SeismicUtilizationProgressBarControl : UserControl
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
        public SeismicUtilizationProgressBarControl()
        {
            // The look and behaviour of the seismic bar come entirely from the XAML. This only
            // loads it.
            InitializeComponent();
        }
    }
}
