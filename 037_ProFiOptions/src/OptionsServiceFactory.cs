/*
 * Creates a new options service on each call to CreateService.
 */
using SellaVia.Common;

namespace ProFi.Options
{
	public class OptionsServiceFactory : IServiceFactory
	{
		public IService CreateService()
		{
			return new OptionsService();
		}
	}
}
