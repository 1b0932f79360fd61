/*
 * Holds an XML string and offers Check overloads for raw XML or an IXmlProvider.
 */
using SellaVia.Common;

namespace BrariTor.Services
{
    public interface IXmlCompareService
    {
        string Xml { get; set; }
        bool Check( string xml );
        bool Check(IXmlProvider provider);
    }
}
