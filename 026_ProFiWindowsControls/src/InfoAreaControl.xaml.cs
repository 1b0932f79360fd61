using System.Windows.Controls;

namespace ProFi.Windows.Controls
{
	/// <summary>
	/// Interaction logic for InfoAreaControl.xaml
	/// </summary>
	public partial class InfoAreaControl : UserControl
	{
		/// <summary>
		/// Holds only a flow document viewer; construction just loads the markup.
		/// </summary>
		public InfoAreaControl()
		{
			InitializeComponent();
		}
	}
}
