using System;
using SellaVia.Common;

namespace BrariTor.Services
{
  /// <summary>
  ///   Provides services for comparing xml strings.
  /// </summary>
  internal class XmlCompareService : IService, IXmlCompareService
  {
    private string m_xml;

    public XmlCompareService()
    {
    }

    /// <summary>
    ///   Retrieves name of this service.
    /// </summary>
    public string Name
    {
      get
      {
        return this.GetType().FullName;
      }
    }

    /// <summary>
    /// Gets or sets the xml string.
    /// </summary>
    public string Xml
    {
      get
      {
        return m_xml;
      }
      set
      {
        m_xml = value;
      }
    }

    /// <summary>
    /// Check if the specified xml string is equal to this xml string.
    /// </summary>
    public bool Check(string xml)
    {
      // Plain case-insensitive text comparison: differences in whitespace or attribute order count
      // as unequal, and two nulls count as equal.
      return string.Equals(this.Xml, xml, StringComparison.InvariantCultureIgnoreCase);
    }

    /// <summary>
    /// Check if the specified provider is equal to this xml string.
    /// </summary>
    public bool Check(IXmlProvider provider)
    {
      // Throws for a null provider before GetXml is called.
      provider.ThrowIfNull("provider");
      return this.Check(provider.GetXml());
    }
  }

  public class XmlCompareServiceFactory : IServiceFactory
  {
    public IService CreateService()
    {
      return new XmlCompareService();
    }
  }
}
