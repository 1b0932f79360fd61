/*
 * Builds an IServiceContainer from a list of ServiceConfig entries. Each entry's assembly is
 * loaded, its implementation type is created as an IServiceFactory, and the service it produces is
 * registered under the key type and any additional type names. A service that fails is written to
 * the console and skipped, so the remaining services still load. Services that implement
 * IDelayLoadService are collected for the caller to notify later.
 */
using SellaVia.Common;
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Configuration;
using System.Reflection;

namespace BrariTor.Services.Configuration
{
    internal sealed class ServiceContainerFactory
    {
        public bool IsBatchModus { get; set; }

        public ServiceContainerFactory()
        {
            // args[0] is the program itself, so only the first real argument is checked, ignoring
            // case. For example, "batch" or "-BatchRun" switches batch mode on.
            var args = Environment.GetCommandLineArgs();
            if (args.Length > 1)
                this.IsBatchModus = args[1].ToUpper().Contains("BATCH");
        }

        public List<ServiceConfig> GetDefaultServiceReferenceList() => ConfigurationManager.GetSection("Services") as List<ServiceConfig>;

        public IServiceContainer GetServiceProvider(List<ServiceConfig> services, out List<IDelayLoadService> delayLoadingContainer)
        {
            if (services == null)
                throw new ArgumentNullException("services");
            IServiceContainer serviceContainer = new ServiceContainer();
            delayLoadingContainer = new List<IDelayLoadService>();
            for (int index = 0; index < services.Count; ++index)
            {
                string factoryType = string.Empty;
                try
                {
                    // In batch mode, entries whose Batch flag is false are skipped. Outside batch
                    // mode, every entry is loaded.
                    if (!this.IsBatchModus || services[index].Batch)
                        this.LoadService(services[index], serviceContainer, delayLoadingContainer, out factoryType);
                }
                catch (Exception ex)
                {
                    // factoryType is set before any step that can throw, so the message names the
                    // implementation type that failed.
                    Console.WriteLine(ex.Message + " by Type " + factoryType);
                }
            }
            return serviceContainer;
        }

        private void LoadService(
          ServiceConfig reference,
          IServiceContainer services,
          List<IDelayLoadService> delayLoadingContainer,
          out string factoryType)
        {
            factoryType = string.Empty;
            if (reference == null)
                throw new ArgumentNullException("Service reference is null.");
            factoryType = reference.ImplementationTypename;
            // GetType returns null for an unknown type name, and the overload below then throws
            // ArgumentNullException.
            IService iservice = LoadService(Assembly.Load(reference.AssemblyName).GetType(reference.ImplementationTypename));
            Type serviceType = Type.GetType(reference.KeyTypename);
            if (iservice != null)
            {
                if (typeof(IDelayLoadService).IsAssignableFrom(iservice.GetType()))
                    delayLoadingContainer.Add((IDelayLoadService)iservice);
                services.AddService(serviceType, iservice);
                if (reference.AdditionalRegistrations != null)
                    reference.AdditionalRegistrations.ForEach(delegate (string ar)
                    {
                        serviceType = Type.GetType(ar);
                        services.AddService(serviceType, iservice);
                    });
            }
        }

        private IService LoadService(Type type)
        {
            if (type == null)
                throw new ArgumentNullException("Type is null.");
            try
            {
                // Needs a parameterless constructor. A type that is not an IServiceFactory makes
                // the cast yield null, and the call then throws, which is caught below.
                return (Activator.CreateInstance(type) as IServiceFactory).CreateService();
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message + " by Type " + type.FullName);
                // Returning null means the caller registers nothing for this entry.
                return null;
            }
        }
    }
}
