/*
 * Holds the company details entered in a detail dialog: six text values, each with a label read
 * from the resources. Every value setter stores the text and raises a change event only when the
 * text really differs, using event args cached once for the whole type. The class inherits the
 * error storage of AbstractValidationViewModel, but none of its code adds errors. Header has no
 * fixed text of its own; whoever creates the instance sets it.
 */
using System;
using System.ComponentModel;

using FentaVan.Windows.ViewModels;

using BrariTor.Windows.ViewModels.Properties;

namespace BrariTor.Windows.ViewModels.Project
{
	public class CompanyDetailInputViewModel : AbstractValidationViewModel
	{
		#region static fields
		/// <summary>
		/// Built once per type from a lambda that names the property, so every setter reuses the
		/// same args object instead of making a new one on each change.
		/// </summary>
		private static readonly PropertyChangedEventArgs m_headerArgs =
			EventExtensions.CreatePropertyChangedArgs<CompanyDetailInputViewModel>(o => o.Header);

		private static readonly PropertyChangedEventArgs m_companyNameArgs =
			EventExtensions.CreatePropertyChangedArgs<CompanyDetailInputViewModel>(o => o.CompanyName);

		private static readonly PropertyChangedEventArgs m_phoneNumberArgs =
			EventExtensions.CreatePropertyChangedArgs<CompanyDetailInputViewModel>(o => o.PhoneNumber);

		private static readonly PropertyChangedEventArgs m_homepageArgs =
			EventExtensions.CreatePropertyChangedArgs<CompanyDetailInputViewModel>(o => o.Homepage);

		private static readonly PropertyChangedEventArgs m_streetAndNumberArgs =
			EventExtensions.CreatePropertyChangedArgs<CompanyDetailInputViewModel>(o => o.StreetAndNumber);

		private static readonly PropertyChangedEventArgs m_postalCodeAndCityArgs =
			EventExtensions.CreatePropertyChangedArgs<CompanyDetailInputViewModel>(o => o.PostalCodeAndCity);
		#endregion

		#region fields
		/// <summary>
		/// All values start as empty strings rather than null, so bound text boxes show blank text
		/// and the first real input counts as a change.
		/// </summary>
		String m_header = String.Empty;
		String m_companyName = String.Empty;
		String m_phoneNumber = String.Empty;
		String m_homepage = String.Empty;
		String m_streetAndNumber = String.Empty;
		String m_postalCodeAndCity = String.Empty;
		#endregion

		#region Properties

		public String Header
		{
			get
			{
				return m_header;
			}
			set
			{
				// String.Equals compares ordinally, so writing the same text again raises nothing;
				// null and empty count as different values, so switching between them raises the
				// event.
				if (!String.Equals(m_header, value))
				{
					m_header = value;
					this.firePropertyChangedEvent(m_headerArgs);
				}
			}
		}

		/// <summary>
		/// Read from the resources on every get and never announced by an event, so a view only
		/// sees a new language when it reads the label again.
		/// </summary>
		public String CompanyNameText
		{
			get
			{
				return Resources.CompanyName;
			}
		}

		public String CompanyName
		{
			get
			{
				return m_companyName;
			}
			set
			{
				if (!String.Equals(m_companyName, value))
				{
					m_companyName = value;
					this.firePropertyChangedEvent(m_companyNameArgs);
				}
			}
		}

		public String PhoneNumberText
		{
			get
			{
				return Resources.PhoneNumber;
			}
		}

		public String PhoneNumber
		{
			get
			{
				return m_phoneNumber;
			}
			set
			{
				if (!String.Equals(m_phoneNumber, value))
				{
					m_phoneNumber = value;
					this.firePropertyChangedEvent(m_phoneNumberArgs);
				}
			}
		}

		public String HomepageText
		{
			get
			{
				return Resources.Homepage;
			}
		}

		public String Homepage
		{
			get
			{
				return m_homepage;
			}
			set
			{
				if (!String.Equals(m_homepage, value))
				{
					m_homepage = value;
					this.firePropertyChangedEvent(m_homepageArgs);
				}
			}
		}

		public String StreetAndNumberText
		{
			get
			{
				return Resources.Street;
			}
		}

		public String StreetAndNumber
		{
			get
			{
				return m_streetAndNumber;
			}
			set
			{
				if (!String.Equals(m_streetAndNumber, value))
				{
					m_streetAndNumber = value;
					this.firePropertyChangedEvent(m_streetAndNumberArgs);
				}
			}
		}
		
		
		public String PostalCodeAndCityText
		{
			get
			{
				return Resources.ZipCodeAndCity;
			}
		}

		public String PostalCodeAndCity
		{
			get
			{
				return m_postalCodeAndCity;
			}
			set
			{
				if (!String.Equals(m_postalCodeAndCity, value))
				{
					m_postalCodeAndCity = value;
					this.firePropertyChangedEvent(m_postalCodeAndCityArgs);
				}
			}
		}

		#endregion
	}
}
