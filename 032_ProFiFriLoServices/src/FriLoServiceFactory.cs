/*
 * Hands the service framework a fresh FriLoService instance through IServiceFactory.
 */
using SellaVia.Common;

namespace ProFi.FriLo.Services
{
	public class FriLoServiceFactory : IServiceFactory
	{
		public IService CreateService()
		{
			// Each call returns a new instance; Init and OnApplicationServiceLoadFinished must run
			// before Load.
			return new FriLoService();
		}
	}
}
