/*
 * Converts each child node of the section into a ServiceConfig in document order, which becomes
 * the load order. Comment nodes yield null and are left out, and any other unexpected node throws.
 */
using System.Collections.Generic;
using System.Configuration;
using System.Xml;

namespace BrariTor.Services.Configuration
{
    internal sealed class ServicesConfigHandler : IConfigurationSectionHandler
    {
        public object Create(object parent, object configContext, XmlNode section)
        {
            List<ServiceConfig> serviceConfigList = new List<ServiceConfig>();
            foreach (XmlNode node in section.ChildNodes)
            {
                ServiceConfig reference = ServiceConfig.createServiceReference(node);
                if (reference != null)
                    serviceConfigList.Add(reference);
            }
            return serviceConfigList;
        }
    }
}
