/*
 * Editable company contact record with change notification and cloning; the address is kept as two
 * strings, street-and-number and postal-code-and-city.
 */
using System.ComponentModel;

namespace BrariTor.Project
{
    public interface ICompany : INotifyPropertyChanged, System.ICloneable
    {
        string Name { get; set; }
        string PhoneNumber { get; set; }
        string Homepage { get; set; }
        string StreetAndNumber { get; set; }
        string PostalCodeAndCity { get; set; }
    }
}
