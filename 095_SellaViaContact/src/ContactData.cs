/*
 * Holds one Contact element's CountryID and Address, set once in the constructor and read-only
 * from outside.
 */
namespace SellaVia.Contact
{
    public class ContactData : IContactData
    {
        public ContactData(string countryID, string address)
        {
            CountryID = countryID;
            Address = address;
        }

        public string CountryID { get; private set; }

        public string Address { get; private set; }
    }
}
