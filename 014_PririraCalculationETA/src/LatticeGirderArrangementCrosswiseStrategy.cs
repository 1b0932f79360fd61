/*
 * Picks a layout builder for the column's GeoCase, passes it the grading option, builds the
 * arrangement and keeps every candidate layout that builder produced. The candidates live in a
 * per-thread list, so concurrent calls on one exported instance each see only their own results.
 * Arrangements must be read on the same thread that called GetArrangement.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using System.Collections.Generic;
using ProFi.Contracts;
using ProFi.Project;
using System.ComponentModel.Composition;
using System.Threading;

namespace Pririra.Calculation.ETA
{
	[Export("LatticeGirderArrangementCrosswiseStrategy", typeof(ILatticeGirderArrangementStrategy))]
	class LatticeGirderArrangementCrosswiseStrategy : ILatticeGirderArrangementStrategy
	{
		#region "Private fields"

		IOptionsService optionsService = ApplicationServices.Instance.GetService<IOptionsService>();
		/// <summary>
		/// Each thread lazily gets its own empty list from the factory the first time it reads
		/// Value.
		/// </summary>
		readonly ThreadLocal<List<ILatticeGirderArrangement>> arrangements = new ThreadLocal<List<ILatticeGirderArrangement>>(() => new List<ILatticeGirderArrangement>());
		#endregion

		public LatticeGirderArrangementCrosswiseStrategy()
		{
			// Only sets the list for the constructing thread; other threads still get a fresh list
			// from the factory.
			Arrangements = new List<ILatticeGirderArrangement>();
		}

		#region <<Properties>>
		public List<ILatticeGirderArrangement> Arrangements { get { return arrangements.Value; } private set { arrangements.Value = value; } }
		#endregion

		public ILatticeGirderArrangement GetArrangement(ILatticeGirderArrangementStrategyModel model)
		{
			// Cleared first so that an unknown GeoCase, which returns null below, leaves this
			// thread with an empty candidate list rather than the previous call's.
			Arrangements.Clear();

			LatticeGirderArrangementStrategyCaseBase arrangementStrategy = null;
			switch (model.Column.GeoCase)
			{
				case 1:
					arrangementStrategy = new LatticeGirderArrangementCrosswiseStrategyCase1();
					break;
				case 2:
					arrangementStrategy = new LatticeGirderArrangementCrosswiseStrategyCase2();
					break;
				case 3:
					arrangementStrategy = new LatticeGirderArrangementCrosswiseStrategyCase3();
					break;
				case 4:
					arrangementStrategy = new LatticeGirderArrangementCrosswiseStrategyCase4();
					break;
				case 5:
					arrangementStrategy = new LatticeGirderArrangementCrosswiseStrategyCase5();
					break;
				case 6:
					arrangementStrategy = new LatticeGirderArrangementCrosswiseStrategyCase6();
					break;
				case 7:
					arrangementStrategy = new LatticeGirderArrangementCrosswiseStrategyCase7();
					break;
				case 8:
					arrangementStrategy = new LatticeGirderArrangementCrosswiseStrategyCase8();
					break;
				case 9:
					arrangementStrategy = new LatticeGirderArrangementCrosswiseStrategyCase9();
					break;
				case 10:
					arrangementStrategy = new LatticeGirderArrangementCrosswiseStrategyCase10();
					break;
				default:
					return null;
			}

			// Without an options service, grading (the alternate shortening of staggered girders)
			// defaults to allowed.
			arrangementStrategy.IsGradingOfGirdersAllowed = optionsService != null ? optionsService.OptionsPririra.IsGradingOfGirdersAllowed.Value : true;

			ILatticeGirderArrangement arrangement = arrangementStrategy.CreateArrangement(model);

			// Takes over the builder's own list reference, so Arrangements holds every candidate
			// while the return value is whatever CreateArrangement returned.
			Arrangements = arrangementStrategy.Arrangements;

			return arrangement;
		}
	}
}
