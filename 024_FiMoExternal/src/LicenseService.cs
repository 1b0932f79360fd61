/*
 * Computes the license expiration and remaining days once, at construction, from stored settings
 * and the entry assembly version. A built-in default expiration is replaced only by a stored one
 * whose version entry matches the running program.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using SellaVia;

namespace FiMo.External
{
	internal class LicenseService : ILicenseService
	{
		public LicenseService()
		{
			Expiration = new DateTime(2025,2,28);
			IsValid = false;
			SetRemainingTime();
		}

		public string Name
		{
			get { return GetType().FullName; }
		}

		public bool IsValid { get; private set; }
		public DateTime Expiration { get; private set; }
		public int RemainingTime { get; private set; }

		public void OnContainerLoadFinished(IServiceProvider container)
		{
		}

		private void SetRemainingTime()
		{
			Version v;
			// Without a parseable stored version, the default expiration is kept.
			if (Version.TryParse(Setting.GetValue<string>("Programm", "Version", string.Empty), out v))
			{
				if (v.Equals(Assembly.GetEntryAssembly().GetName().Version))
				{
					if (Setting.GetValue<string>("Programm", "Expiration", string.Empty).Length > 0)
					{
						DateTime d;
						if (DateTime.TryParse(Setting.GetValue<string>("Programm", "Expiration", string.Empty), out d))
						{
							Expiration = d;
						}
						else
						{
							// An unreadable stored date counts as expired, giving -1 remaining
							// days.
							Expiration = DateTime.Today.AddDays(-1);
						}
					}
				}
				else
				{
					// A different version discards its stored expiration, so the default applies.
					Setting.Delete("Programm", "Expiration");
				}
			}

			RemainingTime = (Expiration - DateTime.Today).Days;

			if (RemainingTime < 0)
			{
				// The "-" marker fails date parsing on the next start, so the license stays
				// expired there.
				Setting.SetValue("Programm", "Expiration", "-");
			}
		}
	}
}
