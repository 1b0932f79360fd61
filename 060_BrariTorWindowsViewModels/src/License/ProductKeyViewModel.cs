/*
 * Backs a product-key dialog by checking each new key text with the license service and keeping
 * the returned license in License. A null result marks the key invalid, and that validity drives
 * both the status icon and whether OK is enabled. When OK runs with the dialog window as its
 * parameter, the checked license becomes the service's selected license and is persisted only if
 * no license was selected yet. The window then closes with a true result.
 */
using System;
using System.ComponentModel;
using System.Windows;
using FentaVan.WPF.Controls;
using BrariTor.License;
using BrariTor.Services;

namespace BrariTor.Windows.ViewModels.License
{
	public class ProductKeyViewModel : INotifyPropertyChanged
	{
		private bool passwortValid;
		private ILicenseService licenseService;

		public ProductKeyViewModel()
		{
			try
			{
				this.licenseService = BrariTor.Services.ServiceManager.Services.GetService<ILicenseService>();
				this.OK_Command = new DelegateCommand(this.OK_Execute);
			}
			catch (Exception) { }
		}

		public string Title { get { return "Produktschlüssel"; } }
		public string OK_Description { get { return "Übernehmen"; } }
		public string Cancel_Description { get { return "Abbrechen"; } }
		public string Text { get { return "Geben Sie bitte einen gültigen Produktschlüssel ein."; } }
		private string passwort = string.Empty;
		public DelegateCommand OK_Command { get; private set; }
		public ILicense License { get; private set; }

		public string ImageSource
		{
			get
			{
				if (!this.passwortValid)
					return "pack://application:,,,/BrariTor.Windows.Controls;component/Images/Error.ico";
				return "pack://application:,,,/BrariTor.Windows.Controls;component/Images/OK.ico";
			}
		}

		public string Passwort
		{
			get { return this.passwort; }
			set
			{
				if (this.passwort != value)
				{
					this.passwort = value;
					this.firePropertyChanged("Passwort");

					// License is replaced on every text change, so it matches the latest text, and
					// a null result means the key was rejected.
					this.License = this.licenseService.CheckKey(this.passwort);
					this.PasswortValid = this.License != null;
				}
			}
		}

		public bool PasswortValid
		{
			get { return this.passwortValid; }
			set
			{
				if (this.passwortValid != value)
				{
					this.passwortValid = value;
					this.firePropertyChanged("PasswortValid");
					// ImageSource and OK_IsEnabled are both computed from passwortValid, so they
					// must be raised here too, or the bound icon and button would keep their old
					// state.
					this.firePropertyChanged("ImageSource");
					this.firePropertyChanged("OK_IsEnabled");
				}
			}
		}

		public bool OK_IsEnabled { get { return this.passwortValid; } }

		public event PropertyChangedEventHandler PropertyChanged;
		private void firePropertyChanged(string propertyName)
		{
			if (this.PropertyChanged != null)
				this.PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
		}

		public void OK_Execute(object parameter)
		{
			Window window = parameter as Window;
			if (window != null)
			{
				// An existing selection is left unchanged, and the checked key is still available
				// to the caller through License.
				if (this.licenseService.SelectedLicense == null)
				{
					this.licenseService.SelectedLicense = this.License;
					this.licenseService.Persist();
				}
				// Setting DialogResult closes the window and makes ShowDialog return true.
				window.DialogResult = true;
			}
		}
	}
}
