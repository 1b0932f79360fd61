using System.ComponentModel.Composition;
using System.Reflection;
using System.Threading;
using Pririra.Calculation;
using Pririra.Calculation.Contracts;

namespace Pririra.Calculation.ETA.Factories
{
    /// <summary>
    /// Factory für die Strategien der Gitterträgeranordnung.
    /// </summary>
    public class LatticeGirderArrangementFactory
    {
        /// <summary>
        /// Lockobjekt für den Mutex der Calculation Factory für die Mutlithread-sicherung.
        /// </summary>
        private static object m_lock = new object();
        /// <summary>
        /// Mutex für die Mutlithread-sicherung.
        /// </summary>
        private static Mutex m_mutex = new Mutex();

        /// <summary>
        /// The instance is created lazily on first access and then shared by every caller in the
        /// process. The strategies it holds keep their Arrangements lists per thread, so
        /// calculations on different threads do not share them.
        /// </summary>
        private static LatticeGirderArrangementFactory m_singleton;
        
        /// <summary>
        /// Gibt die einzigartige Instanz der Factory zurück.
        /// </summary>
        #region Singleton Instance
        private static LatticeGirderArrangementFactory Instance
        {
            // Every access, even after creation, waits on the mutex. The inner lock and the double
            // null check add no further exclusion while the mutex is held.
            get
            {
                // Aquire	
                m_mutex.WaitOne();
                try
                {
                    if (m_singleton == null)
                    {
                        lock (m_lock)
                        {
                            if (m_singleton == null)
                            {
                                m_singleton = new LatticeGirderArrangementFactory();
                            }
                        }
                    }
                }
                finally
                {
                    // Release	
                    m_mutex.ReleaseMutex();
                }
                return m_singleton;
            }
        } 
        #endregion

        /// <summary>
        /// The composition searches only the assembly that contains CalculationBase. Exports placed
        /// in other assemblies are not found.
        /// </summary>
        private LatticeGirderArrangementFactory()
        {
            var container =
                new System.ComponentModel.Composition.Hosting.CompositionContainer(
                    new System.ComponentModel.Composition.Hosting.AggregateCatalog
                    {
                        Catalogs =
                        {
                            new System.ComponentModel.Composition.Hosting.AssemblyCatalog(typeof (CalculationBase).Assembly)
                        }
                    });

            // Each import below needs exactly one matching export by contract name. A missing or
            // duplicate export makes ComposeParts throw, and the first Instance access fails with
            // it.
            container.ComposeParts(this);
        }

        #region Import

        [Import("LatticeGirderArrangementStrategy")] private ILatticeGirderArrangementStrategy latticeGirderArrangementStrategy { get; set; }

        [Import("LatticeGirderArrangementSimple075dStrategy")]
        private ILatticeGirderArrangementStrategy latticeGirderArrangementSimple075dStrategy { get; set; }

        [Import("LatticeGirderArrangementCrosswiseStrategy")]
        private ILatticeGirderArrangementStrategy latticeGirderArrangementCrosswiseStrategy { get; set; }
        #endregion

        #region Properties

        /// <summary>
        /// Gibt die Strategy der Strategy-Klasse zurück.
        /// </summary>
        public static ILatticeGirderArrangementStrategy LatticeGirderArrangementStrategy
        {
            // Each static getter returns the same composed instance on every call, not a fresh
            // strategy.
            get { return Instance.latticeGirderArrangementStrategy; }
        }

        /// <summary>
        /// Gibt die Strategy der Strategy-Klasse zurück.
        /// </summary>
        public static ILatticeGirderArrangementStrategy LatticeGirderArrangementSimple075dStrategy
        {
            get { return Instance.latticeGirderArrangementSimple075dStrategy; }
        }

        /// <summary>
        /// Gibt die Strategy der Strategy-Klasse zurück.
        /// </summary>
        public static ILatticeGirderArrangementStrategy LatticeGirderArrangementCrosswiseStrategy
        {
            get { return Instance.latticeGirderArrangementCrosswiseStrategy; }
        } 
        #endregion

    }
}
