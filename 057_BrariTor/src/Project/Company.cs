using System;
using System.ComponentModel;
using SellaVia;

namespace BrariTor.Project
{
  /// <summary>
  ///   Represents a company.
  /// </summary>
  [TypeConverter(typeof(ExpandableObjectConverter))]
  [Serializable]
  public class Company : AbstractNotifyPropertyChanged, ICompany
  {
    #region Notification arguments
    /// <summary>
    /// Event arguments are created once and shared by all instances.
    /// </summary>
    private static readonly System.ComponentModel.PropertyChangedEventArgs m_nameArgs = EventExtensions.CreatePropertyChangedArgs<ICompany>(o => o.Name);
    private static readonly System.ComponentModel.PropertyChangedEventArgs m_phoneNumberArgs = EventExtensions.CreatePropertyChangedArgs<ICompany>(o => o.PhoneNumber);    
    private static readonly System.ComponentModel.PropertyChangedEventArgs m_homepageArgs = EventExtensions.CreatePropertyChangedArgs<ICompany>(o => o.Homepage);
    private static readonly System.ComponentModel.PropertyChangedEventArgs m_streetAndNumberArgs = EventExtensions.CreatePropertyChangedArgs<ICompany>(o => o.StreetAndNumber);
    private static readonly System.ComponentModel.PropertyChangedEventArgs m_postalCodeAndCityArgs = EventExtensions.CreatePropertyChangedArgs<ICompany>(o => o.PostalCodeAndCity);
    #endregion

    #region fields

    /// <summary>
    /// Refers to the name of this company.
    /// </summary>
    private string m_name = string.Empty;
    #endregion

    #region fields

    /// <summary>
    /// Refers to the phoneNumber of this company.
    /// </summary>
    private string m_phoneNumber = string.Empty;
    #endregion

    #region fields

    /// <summary>
    /// Refers to the homepage of this company.
    /// </summary>
    private string m_homepage = string.Empty;
    #endregion

    #region fields

    /// <summary>
    /// Refers to the streetAndNumber of this company.
    /// </summary>
    private string m_streetAndNumber = string.Empty;
    #endregion

    #region fields

    /// <summary>
    /// Refers to the PostalCodeAndCity of this company.
    /// </summary>
    private string m_postalCodeAndCity = string.Empty;
    #endregion

    #region Construction

    /// <summary>
    ///   Constructor
    /// </summary>
    public Company()
    {
    }

    #endregion

    #region Presentation logic

    #region public properties

    /// <summary>
    /// Gets or sets the name of this company.
    /// </summary>
    public string Name
    {
      get
      {
        return m_name;
      }
      set
      {
        // Ordinal comparison. An event fires only on a real change, and null differs from the
        // initial empty string.
        if (!string.Equals(m_name, value))
        {
          m_name = value;
            this.firePropertyChangedEvent(m_nameArgs);
        }
      }
    }

    /// <summary>
    /// Gets or sets the phoneNumber of this company.
    /// </summary>
    public string PhoneNumber
    {
      get
      {
        return m_phoneNumber;
      }
      set
      {
        if (!string.Equals(m_phoneNumber, value))
        {
          m_phoneNumber = value;
            this.firePropertyChangedEvent(m_phoneNumberArgs);
        }
      }

    }

    /// <summary>
    /// Gets or sets the homepage of this company.
    /// </summary>
    public string Homepage
    {
      get
      {
        return m_homepage;
      }
      set
      {
        if (!string.Equals(m_homepage, value))
        {
          m_homepage = value;
            this.firePropertyChangedEvent(m_homepageArgs);
        }
      }

    }

    /// <summary>
    /// Gets or sets the streetAndNumber of this company.
    /// </summary>
    public string StreetAndNumber
    {
      get
      {
        return m_streetAndNumber;
      }
      set
      {
        if (!string.Equals(m_streetAndNumber, value))
        {
          m_streetAndNumber = value;
            this.firePropertyChangedEvent(m_streetAndNumberArgs);
        }
      }

    }

    /// <summary>
    /// Gets or sets the PostalCodeAndCity of this company.
    /// </summary>
    public string PostalCodeAndCity
    {
      get
      {
        return m_postalCodeAndCity;
      }
      set
      {
        if (!string.Equals(m_postalCodeAndCity, value))
        {
          m_postalCodeAndCity = value;
            this.firePropertyChangedEvent(m_postalCodeAndCityArgs);
        }
      }
    }

    /// <summary>
    /// The explicit ICloneable member returns the typed copy.
    /// </summary>
    object ICloneable.Clone()
    {
      return Clone();
    }
    /// <summary>
    /// Clone this object.
    /// </summary>
    public Company Clone()
    {
      // Copies through the public setters, so each non-empty field raises its change event on the
      // new instance. The strings are shared, which is harmless because they are immutable.
      var clone = new Company
        {
          Homepage = Homepage, Name = Name, PhoneNumber = PhoneNumber, PostalCodeAndCity = PostalCodeAndCity, StreetAndNumber = StreetAndNumber
        };
      return clone;
    }

    #region ToString
    /// <summary>
    /// Generates a string with name, postal code and city, street, phone number and homepage of this company.
    /// </summary>
    /// <returns></returns>
    public override string ToString()
    {
      // Order: name, postal code and city, street, phone, homepage. Empty fields keep their
      // separators; a name of "A" alone gives "A, , , , ".
      return Name + ", " + PostalCodeAndCity + ", " + StreetAndNumber + ", " + PhoneNumber + ", " + Homepage;
    }
    #endregion
    #endregion

    #endregion
  }
}
