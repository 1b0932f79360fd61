using System;
using SellaVia.Common;

namespace BrariTor.Commands
{
    /// <summary>
    /// Base for commands that take the services they need from Services, which stays null until
    /// the view controller sets it.
    /// </summary>
    abstract class AbstractServiceProviderCommand<T> : AbstractCommand<T>
    {
        public IServiceProvider Services { get; set; }
    }
}
