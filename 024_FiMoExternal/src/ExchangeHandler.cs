/*
 * Reads an exchange request from the command line and, when it is addressed to FiMo, writes the
 * received values into the given model. The payload type is chosen by the source application, and
 * numeric values are multiplied by 100, reversing ExchangeGenerator.
 */
using Pririra.Exchange;
using Pririra.ProFi;
using Pririra.BrariTor;

namespace FiMo.External
{
	public static class ExchangeHandler
	{
		static ExchangeHandler()
		{
			RemoveExchangeFile = true;
		}

		private static bool RemoveExchangeFile { get; set; }

		public static void DoExchange(IDataModel model)
		{
			// The flag set in the static constructor is passed on each time, so the exchange file
			// removal request is always true here.
			DataExchange exchange = DataExchange.FromCommandline(RemoveExchangeFile);

			// No exchange, another destination or an unknown source leaves the model untouched.
			if (exchange != null && exchange.Destination == EApplication.FiMo)
			{
				if (exchange.Source == EApplication.ProFi)
				{
					// The cast throws if the payload does not match the source.
					DoExchange(model, (ProFiToFiMo)exchange.Data);
				}
				else if (exchange.Source == EApplication.BrariTor)
				{
					DoExchange(model, (BrariTorToFiMo)exchange.Data);
				}
			}
		}

		private static void DoExchange(IDataModel model, ProFiToFiMo data)
		{
			// A received 0.25 is stored as 25.
			model.AssemblingGirderDistance = data.AssemblingGirderDistance * 100;
			model.AssemblingLatticeGirder = data.AssemblingLatticeGirder;
			model.Project = data.Project;
			model.SlabThickness = data.SlabThickness * 100;
		}

		private static void DoExchange(IDataModel model, BrariTorToFiMo data)
		{
			model.AssemblingGirderDistance = data.AssemblingGirderDistance * 100;
			model.AssemblingLatticeGirder = data.AssemblingLatticeGirder;
			model.Project = data.Project;
			model.SlabThickness = data.SlabThickness * 100;
		}
	}
}
