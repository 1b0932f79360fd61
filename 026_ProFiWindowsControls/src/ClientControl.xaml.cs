using System.Windows.Controls;

namespace ProFi.Windows.Controls
{
	/// <summary>
	/// Interaction logic for ClientControl.xaml
	/// </summary>
	public partial class ClientControl : UserControl
	{
		/// <summary>
		/// Empty panel; construction only loads the XAML markup.
		/// </summary>
		public ClientControl()
		{
			InitializeComponent();
		}
	}
}
