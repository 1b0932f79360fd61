/*
 * Factory that hands the service framework a new parts-list service on each CreateService call.
 */
using SellaVia.Common;

namespace ProFi.PartsList.Factories
{
	public class PartsListManagerFactory : IServiceFactory
	{
		#region IServiceFactory Members

		public IService CreateService()
		{
			return new Services.PartsListService();
		}
		#endregion
	}
}
