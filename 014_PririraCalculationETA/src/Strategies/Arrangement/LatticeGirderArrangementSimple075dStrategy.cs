/*
 * Exported through MEF under the contract name LatticeGirderArrangementSimple075dStrategy, this
 * strategy picks a case class by the column's GeoCase, lets it build the arrangement, and then
 * tags every arrangement the case produced with EArrangementStrategy.Simple075d. A new case object
 * is created on every call, while the resulting list is held per thread, so one shared instance
 * can serve calculations on several threads. A GeoCase outside 1 to 10 yields null.
 */
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Threading;
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using ProFi.Contracts;
using ProFi.Project;

namespace Pririra.Calculation.ETA.Strategies.Arrangement
{
    /// <summary>
    /// Strategie: Über die Anzahl und den Trägerabstand ergibt sich die Trägerverteilung,
    ///            wenn Kreuzungspunkte aneinander gereiht werden.
    /// </summary>
    [Export("LatticeGirderArrangementSimple075dStrategy", typeof(ILatticeGirderArrangementStrategy))]
    internal class LatticeGirderArrangementSimple075dStrategy : ILatticeGirderArrangementStrategy
    {
        /// <summary>
        /// The field initializer runs before this body, so the setter only replaces the
        /// constructing thread's list; any other thread gets its own empty list from the
        /// ThreadLocal factory on first read.
        /// </summary>
        public LatticeGirderArrangementSimple075dStrategy()
        {
            Arrangements = new List<ILatticeGirderArrangement>();
        }

        private readonly ThreadLocal<List<ILatticeGirderArrangement>> arrangements = new ThreadLocal<List<ILatticeGirderArrangement>>(() => new List<ILatticeGirderArrangement>());
        public List<ILatticeGirderArrangement> Arrangements { get { return arrangements.Value; } private set { arrangements.Value = value; } }


        /// <summary>
        /// Resolved once, when the instance is built, and reused for every later call.
        /// </summary>
        private IOptionsService optionsService = ApplicationServices.Instance.GetService<IOptionsService>();

        public ILatticeGirderArrangement GetArrangement(ILatticeGirderArrangementStrategyModel model)
        {
            // Clearing first means that a null return for an unknown GeoCase leaves this thread's
            // Arrangements empty instead of still holding the previous result.
            Arrangements.Clear();
            LatticeGirderArrangementStrategyCaseBase selectedStrategy = null;
            switch (model.Column.GeoCase)
            {
                case 1:
                        selectedStrategy = new LatticeGirderArrangementSimple075dStrategyCase1();
                    break;
                case 2:
                        selectedStrategy = new LatticeGirderArrangementSimple075dStrategyCase2();
                    break;
                case 3:
                        selectedStrategy = new LatticeGirderArrangementSimple075dStrategyCase3();
                    break;
                case 4:
                        selectedStrategy = new LatticeGirderArrangementSimple075dStrategyCase4();
                    break;
                case 5:
                        selectedStrategy = new LatticeGirderArrangementSimple075dStrategyCase5();
                    break;
                case 6:
                        selectedStrategy = new LatticeGirderArrangementSimple075dStrategyCase6();
                    break;
                case 7:
                        selectedStrategy = new LatticeGirderArrangementSimple075dStrategyCase7();
                    break;
                case 8:
                        selectedStrategy = new LatticeGirderArrangementSimple075dStrategyCase8();
                    break;
                case 9:
                        selectedStrategy = new LatticeGirderArrangementSimple075dStrategyCase9();
                    break;
                case 10:
                        selectedStrategy = new LatticeGirderArrangementSimple075dStrategyCase10();
                    break;
                // Any other value, including 0 from a column model whose GeoCase was never set,
                // ends here with null.
                default:
                        return null;
            }

            // If the service is null, the whole chain short-circuits and grading of girders
            // defaults to allowed; otherwise the stored option value is used.
            selectedStrategy.IsGradingOfGirdersAllowed = optionsService?.OptionsPririra.IsGradingOfGirdersAllowed.Value ?? true;
            var arrangement = selectedStrategy.CreateArrangement(model);
            // Points this thread's Arrangements at the list the case exposes, so later reads on
            // this thread see the case's results.
            Arrangements = selectedStrategy.Arrangements;
            // The cast throws InvalidCastException if the case put any other
            // ILatticeGirderArrangement type into its list.
            Arrangements.ForEach(n =>
            {
                ((LatticeGirderArrangement)n).ArrangementStrategy = EArrangementStrategy.Simple075d;
            });

            return arrangement;
        }
    }
}
