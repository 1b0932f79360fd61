/*
 * Manages a dialog that edits the license service's license list and active license in place. The
 * constructor snapshots both, and window_Closing puts the snapshot back unless the window closed
 * with DialogResult true, in which case it persists the changes. The list is shown through a view
 * sorted by Company, and the view is refreshed after each change. The selected license supplies
 * the address text and a logo, which is converted from a GDI bitmap into a WPF image source. Add
 * shows a product-key dialog and adds the license it returns.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Interop;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using FentaVan.WPF.Controls;
using BrariTor.License;
using BrariTor.Services;
using Image = System.Windows.Controls.Image;

namespace BrariTor.Windows.ViewModels.License
{
	public class RegistrationViewModel : INotifyPropertyChanged
	{
		private ILicenseService licenseService;
		private Window registrationWindow;
		/// <summary>
		/// The active license when the dialog opened, restored on cancel.
		/// </summary>
		private ILicense oldSelectedLicense;
		/// <summary>
		/// This is a separate list, so later adds, removes and clears on the service's list leave
		/// the snapshot intact for rollback.
		/// </summary>
		private List<ILicense> oldLicenses;
		private CollectionViewSource licenses = new CollectionViewSource();
		private Image logoImage;
		private ILicense selectedLicense;

		/// <summary>
		/// With this constructor the service, window and commands stay unset, so no command or
		/// closing handler is wired.
		/// </summary>
		public RegistrationViewModel() { }
		public RegistrationViewModel(Window registrationWindow)
		{
			this.registrationWindow = registrationWindow;
			this.licenseService = BrariTor.Services.ServiceManager.Services.GetService<ILicenseService>();
			this.OK_Command = new DelegateCommand(this.OK_Execute);
			this.Add_Command = new DelegateCommand(this.Add_Execute);
			this.Delete_Command = new DelegateCommand(this.Delete_Execute, this.Delete_CanExecute);
			this.SetActual_Command = new DelegateCommand(this.SetActual_Execute, this.SetActual_CanExecute);

			this.oldSelectedLicense = this.licenseService.SelectedLicense;
			this.oldLicenses = new List<ILicense>(this.licenseService.Licenses);

			this.licenses.Source = this.licenseService.Licenses;
			// The sort uses the Company property by name, and the view is refreshed explicitly
			// after each change to the list.
			this.licenses.SortDescriptions.Add(new SortDescription("Company", ListSortDirection.Ascending));

			this.selectedLicense = this.licenseService.SelectedLicense;
			this.RefreshImage();

			// This hook decides between rollback and persisting, depending on how the window
			// closes.
			this.registrationWindow.Closing += new CancelEventHandler(this.window_Closing);
		}

		public string Title { get { return "Registrierung"; } }
		public string OK_Description { get { return "Übernehmen"; } }
		public string Cancel_Description { get { return "Abbrechen"; } }
		public string Company_Description { get { return "Betonwerk"; } }
		public string SetActual_Description { get { return "aktuell setzen"; } }
		public string Address_Description { get { return "Adresse"; } }
		public string Address_Value
		{
			get
			{
				if (this.selectedLicense == null)
					return string.Empty;
				return this.selectedLicense.Address;
			}
		}

		public ImageSource ImageSource
		{
			get
			{
				if (this.selectedLicense == null || this.logoImage == null)
					return null;
				return this.logoImage.Source;
			}
		}

		public ILicense SelectedLicense
		{
			get { return this.selectedLicense; }
			set
			{
				if (this.selectedLicense != value)
				{
					this.selectedLicense = value;
					this.RefreshImage();
					this.firePropertyChanged("Address_Value");
					this.firePropertyChanged("ImageSource");
				}
			}
		}

		public DelegateCommand OK_Command { get; private set; }
		public DelegateCommand Add_Command { get; private set; }
		public DelegateCommand Delete_Command { get; private set; }
		public DelegateCommand SetActual_Command { get; private set; }
		public ICollectionView Licenses
		{
			get { return this.licenses.View; }
		}

		public event PropertyChangedEventHandler PropertyChanged;
		private void firePropertyChanged(string propertyName)
		{
			if (this.PropertyChanged != null)
				this.PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
		}

		public void OK_Execute(object parameter)
		{
			this.registrationWindow.DialogResult = true;
		}

		public void Add_Execute(object parameter)
		{
			Window window = parameter as Window;
			if (window != null)
			{
				ProductKeyViewModel vm = window.DataContext as ProductKeyViewModel;
				if (vm != null)
				{
					window.Owner = this.registrationWindow;
					if (window.ShowDialog() == true)
					{
						// Duplicates are judged by company name only, so a second key for an
						// existing company is dropped. vm.License is read only after the dialog
						// returns true, which the product-key dialog sets only from its OK action.
						if (!this.licenseService.Licenses.Any(n => n.Company == vm.License.Company))
							this.licenseService.Licenses.Add(vm.License);
					}
					this.licenses.View.Refresh();
					// The selection follows the service's active license whenever one exists. For
					// example, if the list was empty, the product-key dialog made the new license
					// active, so it becomes selected here. If the service has none, a non-null
					// selection is kept.
					if (this.selectedLicense == null || this.licenseService.SelectedLicense != null)
						this.SelectedLicense = this.licenseService.SelectedLicense;
				}
			}
		}

		public void Delete_Execute(object parameter)
		{
			if (MessageBox.Show(string.Format("Möchten Sie das Betonwerk \"{0}\" aus der Liste Löschen?", this.selectedLicense.Company), "Löschen", MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
			{
				this.licenseService.Licenses.Remove(this.selectedLicense);
				if (this.licenseService.SelectedLicense == this.selectedLicense)
					this.licenseService.SelectedLicense = this.licenseService.Licenses.Count > 0 ? this.licenseService.Licenses[0] : null;
				this.licenses.View.Refresh();
			}
		}

		public bool Delete_CanExecute(object parameter)
		{
			return this.selectedLicense != null && this.licenseService != null && this.licenseService.Licenses.Count > 0;
		}

		public void SetActual_Execute(object parameter)
		{
			// This changes only the service's active license, and it is persisted only when the
			// dialog closes through OK.
			this.licenseService.SelectedLicense = this.selectedLicense;
			this.licenses.View.Refresh();
		}

		public bool SetActual_CanExecute(object parameter)
		{
			return this.selectedLicense != null && this.licenseService != null && this.licenseService.Licenses.Count > 0;
		}

		private void window_Closing(object sender, CancelEventArgs e)
		{
			// Closing by any means other than OK leaves DialogResult null or false. Clearing and
			// refilling the list keeps the same list instance that the collection view source is
			// bound to.
			if (!this.registrationWindow.DialogResult.HasValue || !this.registrationWindow.DialogResult.Value)
			{
				this.licenseService.Licenses.Clear();
				for (int i = 0; i < this.oldLicenses.Count; i++)
					this.licenseService.Licenses.Add(this.oldLicenses[i]);
				this.licenseService.SelectedLicense = this.oldSelectedLicense;
			}
			else
				this.licenseService.Persist();
		}

		private void RefreshImage()
		{
			if (this.selectedLicense == null)
			{
				this.logoImage = null;
				return;
			}
			// logoImage ends up null when the license has no logo, and ImageSource then returns
			// null.
			this.logoImage = getImage(this.selectedLicense.Logo);
		}

		private static Image getImage(Bitmap source)
		{
			if (source == null)
				return null;
			Image result = new Image();
			result.Source = loadBitmap(source);
			return result;
		}

		private static BitmapSource loadBitmap(Bitmap source)
		{
			// GetHbitmap creates a GDI handle that has to be freed explicitly. The finally block
			// deletes it even when the conversion throws.
			IntPtr ip = source.GetHbitmap();
			try
			{
				return Imaging.CreateBitmapSourceFromHBitmap(ip, IntPtr.Zero, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions());
			}
			finally
			{
				DeleteObject(ip);
			}
		}

		[DllImport("gdi32.dll")]
		private static extern bool DeleteObject(IntPtr hObject);
	}
}
