/*
 * Header carried by all six transfer objects; XmlSerializer writes the nested Address as its own
 * child element.
 */
namespace Pririra
{
    /// <summary>
    /// Project header in exchange data.
    /// </summary>
    public class Project
    {
        public string Company { get; set; }
        public string Consultant { get; set; }
        public string Name { get; set; }
        public string PhoneNumber { get; set; }
        public string Homepage { get; set; }
        public Address Address { get; set; }
    }
}
