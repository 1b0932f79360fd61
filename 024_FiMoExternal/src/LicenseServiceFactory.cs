/*
 * Hands out a new LicenseService per call, seen only through the interface.
 */
namespace FiMo.External
{
	public static class LicenseServiceFactory
	{
		public static ILicenseService CreateService()
		{
			return new LicenseService();
		}
	}
}
