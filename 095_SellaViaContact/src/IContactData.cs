namespace SellaVia.Contact
{
    /// <summary>
    /// The address of the maker's office for a country (CountryID as a design code's ContryID gives it).
    /// </summary>
    public interface IContactData
    {
        string CountryID { get; }

        string Address { get; }
    }
}
