/*
 * License service contract: validity, a license list with a selectable entry, expiration and
 * remaining time, key checking that returns a license, and Persist, plus the delayed-load
 * callback.
 */
using System;
using System.Collections.Generic;
using SellaVia.Common;
using BrariTor.License;

namespace BrariTor.Services
{
    public interface ILicenseService : IService, IDelayLoadService
    {
        #region Properties

        bool IsValid { get; }
        List<ILicense> Licenses { get; }
        DateTime Expiration { get; }
        ILicense SelectedLicense { get; set; }
        ILicense CheckKey(string key);
        void Persist();
        int RemainingTime { get; }

        #endregion
    }
}
