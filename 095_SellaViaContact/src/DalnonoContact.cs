namespace SellaVia.Contact
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Xml;

    /// <summary>
    /// The contact addresses per country that a printed page's address line shows. CountryContacts
    /// reads them once from Contacts.xml beside this assembly
    /// (&lt;Contacts&gt;&lt;Contact CountryID="..." Address="..." /&gt;&lt;/Contacts&gt;); without the file the list is empty
    /// and the page keeps its own address line.
    /// </summary>
    public class DalnonoContact
    {
        private static readonly Lazy<DalnonoContact> s_countryContacts = new Lazy<DalnonoContact>(() => new DalnonoContact(DefaultFile));

        public DalnonoContact(string fileName)
        {
            Countries = new List<IContactData>();
            if (!File.Exists(fileName))
                return;
            var document = new XmlDocument();
            document.Load(fileName);
            foreach (XmlElement contact in document.SelectNodes("/Contacts/Contact"))
                Countries.Add(new ContactData(contact.GetAttribute("CountryID"), contact.GetAttribute("Address")));
        }

        public static DalnonoContact CountryContacts
        {
            get { return s_countryContacts.Value; }
        }

        public List<IContactData> Countries { get; private set; }

        private static string DefaultFile
        {
            get { return Path.Combine(Path.GetDirectoryName(typeof(DalnonoContact).Assembly.Location), "Contacts.xml"); }
        }
    }
}
