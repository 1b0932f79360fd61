/*
 * Reads one "Services" configuration child node into a service description. createServiceReference
 * turns a "service" element into a ServiceConfig, skips comment nodes and rejects any other node
 * by throwing, then fills it from the element's attributes. The resulting ServiceConfig objects
 * are read-only for callers and tell the container factory which assembly and implementation type
 * to load, which type to register under, and whether to load in batch mode.
 */
using System;
using System.Collections.Generic;
using System.Xml;

namespace BrariTor.Services.Configuration
{
    internal class ServiceConfig
    {
        protected string m_id = string.Empty;
        protected string m_description = string.Empty;
        protected string m_keyTypename = string.Empty;
        protected string m_assemblyName = string.Empty;
        protected string m_implementationTypename = string.Empty;
        /// <summary>
        /// Defaults to true, so a service is also loaded in batch mode unless its element says
        /// batch="false".
        /// </summary>
        protected bool m_batch = true;
        protected int m_maxRuntimeLevel;

        protected internal string Description => this.m_description;
        protected internal string KeyTypename => this.m_keyTypename;
        protected internal List<string> AdditionalRegistrations { get; private set; }

        protected internal string AssemblyName => this.m_assemblyName;
        protected internal string ImplementationTypename => this.m_implementationTypename;
        protected internal bool Batch => this.m_batch;
        protected internal int MaximalRuntimeLevel => this.m_maxRuntimeLevel;

        internal static ServiceConfig createServiceReference(XmlNode node)
        {
            ServiceConfig reference = null;
            // The match ignores case, so "Service" and "SERVICE" are accepted as well.
            switch (node.Name.ToLower())
            {
                case "service":
                    reference = new ServiceConfig();
                    break;
                case "#comment":
                    break;
                default:
                    throw new ApplicationException("Invalid reference type reference: " + node.Name);
            }
            if (reference != null)
                reference.FromConfigSection(node);
            return reference;
        }

        internal virtual void FromConfigSection(XmlNode node)
        {
            XmlAttribute xmlAttribute = null;
            xmlAttribute = node.Attributes["id"];
            if (xmlAttribute != null)
                this.m_id = xmlAttribute.Value;
            xmlAttribute = node.Attributes["description"];
            if (xmlAttribute != null)
                this.m_description = xmlAttribute.Value;
            xmlAttribute = node.Attributes["batch"];
            if (xmlAttribute != null)
                this.m_batch = Convert.ToBoolean(xmlAttribute.Value);
            xmlAttribute = node.Attributes["maxRunTimeLevel"];
            if (xmlAttribute != null)
                int.TryParse(xmlAttribute.Value, out this.m_maxRuntimeLevel);
            // The type, assembly and implementationType attributes are required: a missing one
            // makes the indexer return null and the .Value access throws.
            this.m_keyTypename = node.Attributes["type"].Value;
            this.m_assemblyName = node.Attributes["assembly"].Value;
            this.m_implementationTypename = node.Attributes["implementationType"].Value;
            XmlElement xmlElement = node["AdditionalRegistrations"];
            // Without the element AdditionalRegistrations stays null, and the factory checks for
            // that before using it.
            if (xmlElement == null)
                return;
            this.AdditionalRegistrations = new List<string>();
            foreach (XmlNode childNode in xmlElement.ChildNodes)
                this.AdditionalRegistrations.Add(childNode.InnerText);
        }
    }
}
