using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;

namespace ProFi.Windows.Controls
{
    /// <summary>
    /// Interaction logic for FatigueDesignUtilizationProgressBarControl.xaml
    /// </summary>
    public partial class FatigueDesignUtilizationProgressBarControl : UserControl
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
        public FatigueDesignUtilizationProgressBarControl()
        {
            // The look and behaviour of the fatigue design bar come entirely from the XAML. This
            // only loads it.
            InitializeComponent();
        }
    }
}
