using System.Windows;

namespace ProFi.Options
{
	/// <summary>
	/// The options dialog: its entries reach the options on OK only.
	/// </summary>
	public partial class OptionsWindow : Window
	{
		public OptionsWindow()
		{
			InitializeComponent();
			BindingGroup.BeginEdit();
		}

		private void OKButton_Click(object sender, RoutedEventArgs e)
		{
			if (BindingGroup.CommitEdit())
				DialogResult = true;
		}

		private void CancelButton_Click(object sender, RoutedEventArgs e)
		{
			BindingGroup.CancelEdit();
			DialogResult = false;
		}
	}
}
