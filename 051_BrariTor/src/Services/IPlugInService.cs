/*
 * Service exposing a list of plug-in proxies, with no methods beyond its inherited contracts.
 */
using SellaVia.Common;
using System.Collections.Generic;

namespace BrariTor.Services
{
    public interface IPlugInService : IService, IDelayLoadService
    {
        #region Methods

        #endregion

        #region Properties

        List<IPlugInProxy> List { get; }

        #endregion
    }
}
