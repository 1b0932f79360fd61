/*
 * Acts as the configuration section handler that turns the "Services" section into a ready service
 * container. It parses the section into ServiceConfig entries, has ServiceContainerFactory load
 * and register them, and then adds three interop services. Only after all of that are the
 * delay-load services notified.
 */
using SellaVia.Common;
using SellaVia.Services;
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Configuration;
using System.Xml;
using BrariTor.Services.Interop;

namespace BrariTor.Services.Configuration
{
    public sealed class ServiceContainerConfigHandler : IConfigurationSectionHandler
    {
        private readonly IConfigurationSectionHandler m_configHandler;
        private readonly ServiceContainerFactory m_containerFactory;

        public ServiceContainerConfigHandler()
        {
            this.m_configHandler = new ServicesConfigHandler();
            this.m_containerFactory = new ServiceContainerFactory();
        }

        public object Create(object parent, object configContext, XmlNode section)
        {
            List<ServiceConfig> references = (List<ServiceConfig>)m_configHandler.Create(parent, configContext, section);
            List<IDelayLoadService> delayLoadingContainer;
            IServiceContainer serviceProvider = this.m_containerFactory.GetServiceProvider(references, out delayLoadingContainer);
            serviceProvider.AddService<IApplicationService>(new ApplicationService(serviceProvider));
            serviceProvider.AddService<IApplicationServices>(new ApplicationServices(serviceProvider, references));
            serviceProvider.AddService<SellaVia.Common.IViewController>(new ViewController(serviceProvider));

            // This runs last so that every configured service and the three interop services can
            // already be resolved from the container when OnContainerLoadFinished is called.
            delayLoadingContainer.ForEach(service => service.OnContainerLoadFinished(serviceProvider));
            return serviceProvider;
        }
    }
}
