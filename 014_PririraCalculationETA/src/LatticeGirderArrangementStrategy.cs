/*
 * Picks the case-specific arrangement builder from the column's GeoCase, 1 to 10, applies the
 * girder grading option and lets the builder create the arrangement. Afterwards the builder's list
 * of arrangements is kept per thread, so calls on different threads don't see each other's lists.
 * Any other GeoCase yields null.
 */
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Threading;
using Pririra.Calculation.Contracts;
using ProFi.Project;
using ProFi.Contracts;
using Pririra.Contracts;
using Pririra.Contracts.Factories;
using SellaVia.Measurement;
using SellaVia.Math;

namespace Pririra.Calculation.ETA
{
  [Export("LatticeGirderArrangementStrategy", typeof(ILatticeGirderArrangementStrategy))]
  class LatticeGirderArrangementStrategy : ILatticeGirderArrangementStrategy
  {
    private IOptionsService optionsService = ApplicationServices.Instance.GetService<IOptionsService>();
    /// <summary>
    /// The constructor's assignment only reaches the constructing thread; any other thread starts
    /// from the factory's empty list.
    /// </summary>
    private readonly ThreadLocal<List<ILatticeGirderArrangement>> arrangements = new ThreadLocal<List<ILatticeGirderArrangement>>(() => new List<ILatticeGirderArrangement>());

    public LatticeGirderArrangementStrategy()
    {
      this.Arrangements = new List<ILatticeGirderArrangement>();
    }

    public List<ILatticeGirderArrangement> Arrangements { get { return arrangements.Value; } private set { arrangements.Value = value; } }

    public ILatticeGirderArrangement GetArrangement(ILatticeGirderArrangementStrategyModel model)
    {
      // The list is cleared first so that an unsupported GeoCase, which returns null, leaves no
      // arrangements from an earlier call on this thread.
      this.Arrangements.Clear();

      LatticeGirderArrangementStrategyCaseBase strategy = null;

      switch (model.Column.GeoCase)
      {
        case 1:
          strategy = new LatticeGirderArrangementStrategyCase1();
          break;
        case 2:
          strategy = new LatticeGirderArrangementStrategyCase2();
          break;
        case 3:
          strategy = new LatticeGirderArrangementStrategyCase3();
          break;

        case 4:
          strategy = new LatticeGirderArrangementStrategyCase4();
          break;
        case 5:
          strategy = new LatticeGirderArrangementStrategyCase5();
          break;
        case 6:
          strategy = new LatticeGirderArrangementStrategyCase6();
          break;

        case 7:
          strategy = new LatticeGirderArrangementStrategyCase7();
          break;
        case 8:
          strategy = new LatticeGirderArrangementStrategyCase8();
          break;
        case 9:
          strategy = new LatticeGirderArrangementStrategyCase9();
          break;

        //Round column
        case 10:
          strategy = new LatticeGirderArrangementStrategyCase10();
          break;
        default:
          // ValidSignal eintrag null
          return null;
      }

      // Without an options service, grading of girders is allowed.
      strategy.IsGradingOfGirdersAllowed = this.optionsService != null
                                           ? optionsService.OptionsPririra.IsGradingOfGirdersAllowed.Value
                                           : true;

      var result = strategy.CreateArrangement(model);
      // The list is taken after CreateArrangement, so it holds the arrangements built by this
      // call.
      Arrangements = strategy.Arrangements;

      return result;
    }

  }
}
