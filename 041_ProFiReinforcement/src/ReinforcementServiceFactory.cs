/*
 * Builds a new ReinforcementService each time a service is requested.
 */
using SellaVia.Common;

namespace ProFi.Reinforcement
{
	public class ReinforcementServiceFactory : IServiceFactory
	{
		IService IServiceFactory.CreateService()
		{
			return new ReinforcementService();
		}
	}
}
