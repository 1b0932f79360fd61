/*
 * Builds the outgoing exchange records for ProFi and BrariTor from the wrapped data model, copying
 * the project and lattice girder and dividing both numeric values by 100. ExchangeHandler
 * multiplies them by 100 on the way back, so a value like 25 leaves as 0.25 and returns as 25.
 */
using System;
using Pririra.Exchange;
using Pririra.FiMo;

namespace FiMo.External
{
	public class ExchangeGenerator : DataGenerator
	{
		public ExchangeGenerator(IDataModel model)
		{
			// The model is read on every Create call, so it must exist from construction on.
			if (model == null) { throw new ArgumentNullException("model"); };

			Model = model;
		}

		public IDataModel Model { get; private set; }

		public override FiMoToProFi CreateFiMoToProFi()
		{
			FiMoToProFi data = new FiMoToProFi();

			// Both operands are doubles, so 150 becomes 1.5 rather than being truncated.
			data.AssemblingGirderDistance = Model.AssemblingGirderDistance / 100;
			data.AssemblingLatticeGirder = Model.AssemblingLatticeGirder;
			data.Project = Model.Project;
			data.SlabThickness = Model.SlabThickness / 100d;

			return data;
		}

		public override FiMoToBrariTor CreateFiMoToBrariTor()
		{
			FiMoToBrariTor data = new FiMoToBrariTor();

			data.AssemblingGirderDistance = Model.AssemblingGirderDistance / 100;
			data.AssemblingLatticeGirder = Model.AssemblingLatticeGirder;
			data.Project = Model.Project;
			data.SlabThickness = Model.SlabThickness / 100d;

			return data;
		}
	}
}
