/*
 * Postal address in two text lines, held by the exchange Project header.
 */
namespace Pririra
{
    public class Address
    {
        public string StreetAndNumber { get; set; }
        public string PostalCodeAndCity { get; set; }
    }
}
