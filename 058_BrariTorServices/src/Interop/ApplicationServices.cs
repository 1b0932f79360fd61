/*
 * Serves as the IApplicationServices adapter over the shared container. Adding, getting and
 * removing services are passed straight to it, and on construction it records each configured key
 * type with its current instance.
 */
using SellaVia.Common;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel.Design;
using BrariTor.Services.Configuration;

namespace BrariTor.Services.Interop
{
    internal sealed class ApplicationServices : IApplicationServices
    {
        private readonly IServiceContainer m_container;
        private readonly Hashtable m_hashTable;

        public ApplicationServices(IServiceContainer container, List<ServiceConfig> references)
        {
            m_container = container.ThrowIfNull<IServiceContainer>(nameof(container));
            references.ThrowIfNull<List<ServiceConfig>>(nameof(references));
            m_hashTable = new Hashtable();
            foreach (ServiceConfig item in references)
            {
                var keyType = Type.GetType(item.KeyTypename);
                // Hashtable.Add throws when two entries share a key type, or when Type.GetType
                // returns null. A skipped service is stored with a null value.
                m_hashTable.Add(keyType, container.GetService(keyType));
            }
        }
        public void AddService(IService service)
        {
            service.ThrowIfNull(nameof(service));
            // The service is registered under its concrete runtime type, not under an interface it
            // implements.
            m_container.AddService(service.GetType(), service);
        }

        public void AddService(Type serviceType)
        {
            m_container.AddService(serviceType, Activator.CreateInstance(serviceType));
        }

        public IService GetService(Type serviceType)
        {
            // Returns null when nothing is registered. A registered object that is not an IService
            // throws InvalidCastException.
            return (IService)m_container.GetService(serviceType);
        }

        public void RemoveService(Type serviceType)
        {
            m_container.RemoveService(serviceType);
        }

    }
}
