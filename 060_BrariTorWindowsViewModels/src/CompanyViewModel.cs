/*
 * Holds a company's contact details (header, name, phone, homepage, street line, postal code and
 * city) as editable strings for data binding, along with read-only label texts taken from the
 * resource strings. Each editable property keeps its own backing field. On a real change it passes
 * a cached event-args instance to the base class's firePropertyChangedEvent, so bound views
 * refresh only when the text actually differs. The instance keeps no other state and needs no call
 * order beyond setting properties.
 */
namespace BrariTor.Windows.ViewModels {
    using System.ComponentModel;
    using FentaVan.WPF.Controls;
    using Properties;
    using static BrariTor.EventExtensions;

    public class CompanyViewModel : AbstractValidationViewModel {
        /// <summary>
        /// Event args are built once per type from a property selector and shared by every
        /// instance, so a setter allocates nothing when it raises a change.
        /// </summary>
        private static readonly PropertyChangedEventArgs m_headerArgs = CreatePropertyChangedArgs<CompanyViewModel>(o => o.Header);
        private static readonly PropertyChangedEventArgs m_companyNameArgs = CreatePropertyChangedArgs<CompanyViewModel>(o => o.CompanyName);
        private static readonly PropertyChangedEventArgs m_phoneNumberArgs = CreatePropertyChangedArgs<CompanyViewModel>(o => o.PhoneNumber);
        private static readonly PropertyChangedEventArgs m_homepageArgs = CreatePropertyChangedArgs<CompanyViewModel>(o => o.Homepage);
        private static readonly PropertyChangedEventArgs m_streetAndNumberArgs = CreatePropertyChangedArgs<CompanyViewModel>(o => o.StreetAndNumber);
        private static readonly PropertyChangedEventArgs m_postalCodeAndCityArgs = CreatePropertyChangedArgs<CompanyViewModel>(o => o.PostalCodeAndCity);


        /// <summary>
        /// All backing fields start as empty strings, so the getters return "" rather than null
        /// until a value is assigned.
        /// </summary>
        private string m_header = string.Empty;
        private string m_companyName = string.Empty;
        private string m_phoneNumber = string.Empty;
        private string m_homepage = string.Empty;
        private string m_streetAndNumber = string.Empty;
        private string m_postalCodeAndCity = string.Empty;

        public CompanyViewModel() {

        }

        public string Header {
            get {
                return m_header; 
            }
            set {
                // string.Equals compares ordinally and case-sensitively, so setting "abc" over
                // "ABC" raises a change. Setting null over the initial "" also raises one, because
                // null and empty are not equal.
                if (!string.Equals(m_header, value)) {
                    m_header = value;
                    firePropertyChangedEvent(m_headerArgs);
                }
            }
        }

        /// <summary>
        /// Label properties have only a getter and never raise a change event; each read returns
        /// the current value of the named resource string.
        /// </summary>
        public string CompanyNameText {
            get {
                return Resources.CompanyName;
            }
        }

        public string CompanyName {
            get {
                return m_companyName;
            }
            set {
                if (!string.Equals(m_companyName, value)) {
                    m_companyName = value;
                    firePropertyChangedEvent(m_companyNameArgs);
                }
            }
        }

        public string PhoneNumberText {
            get {
                return Resources.PhoneNumber;
            }
        }

        public string PhoneNumber {
            get {
                return m_phoneNumber;
            }
            set {
                if (!string.Equals(m_phoneNumber, value)) {
                    m_phoneNumber = value;
                    firePropertyChangedEvent(m_phoneNumberArgs);
                }
            }
        }

        public string HomepageText {
            get {
                return Resources.Homepage;
            }
        }

        public string Homepage {
            get {
                return m_homepage;
            }
            set {
                if (!string.Equals(m_homepage, value)) {
                    m_homepage = value;
                    firePropertyChangedEvent(m_homepageArgs);
                }
            }
        }

        public string StreetAndNumberText {
            get {
                // The street label comes from the Street resource, not from a resource named after
                // this property.
                return Resources.Street; 
            }
        }

        public string StreetAndNumber {
            get {
                return m_streetAndNumber;
            }
            set {
                if (!string.Equals(m_streetAndNumber, value)) {
                    m_streetAndNumber = value;
                    firePropertyChangedEvent(m_streetAndNumberArgs);
                }
            }
        }

        public string PostalCodeAndCityText {
            get {
                return Resources.ZipCodeAndCity;
            }
        }

        public string PostalCodeAndCity {
            get {
                return m_postalCodeAndCity;
            }
            set {
                if (!string.Equals(m_postalCodeAndCity, value)) {
                    m_postalCodeAndCity = value;
                    firePropertyChangedEvent(m_postalCodeAndCityArgs);
                }
            }
        }
    }
}
