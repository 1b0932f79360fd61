/*
 * Read-only license state: validity, expiration date and days remaining.
 */
using System;
using SellaVia;

namespace FiMo.External
{
	public interface ILicenseService
	{
		bool IsValid { get; }
		DateTime Expiration { get; }
		int RemainingTime { get; }
	}
}
