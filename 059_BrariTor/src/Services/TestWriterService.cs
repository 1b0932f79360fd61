/*
 * Generates unit-test source text for the current project on request and raises WriteTest each
 * time the calculation service reports Calculated. A factory creates the service, and the
 * container then calls OnContainerLoadFinished, which resolves the calculation service and builds
 * the strategy that GetTest delegates to. GetTest therefore depends on OnContainerLoadFinished
 * having run first. Until then the strategy field is null.
 */
using System;
using SellaVia.Common;
using SellaVia.TestWriter.Contracts;
using System.ComponentModel;
using BrariTor.TestWriter.Strategies;

namespace BrariTor.Services
{
    /// <summary>
    /// Stellt den Service zum Erzeugen von Unittests bereit
    /// </summary>
    class TestWriterService : ITestWriterService, IService, IDelayLoadService
    {

        #region Fields

        /// <summary>Backing store für den Berechnungsservice.</summary>
        private ICalculationService m_calculationService;

        #endregion

        #region Events

        /// <summary>ITestWriterService Event-Arg.</summary>
        public event EventHandler WriteTest;

        #endregion


        /// <summary>
        /// Set only in OnContainerLoadFinished, so GetTest fails with a null reference if it is
        /// called earlier.
        /// </summary>
        private ITestWriterStrategy TestWriterStrategy;

        #region IService Members

        /// <summary>  Name des Services </summary>
        
        public string Name
        {
            // Uses the runtime type's full name, so a subclass reports its own name rather than
            // this class's.
            get { return GetType().FullName; }
        }

        /// <summary>
        /// Zugriff auf das CalculationService
        /// </summary>
        private ICalculationService CalculationService
        {
            [System.Diagnostics.DebuggerStepThrough]
            get { return this.m_calculationService; }

            // Moves the Calculated subscription from the old service to the new one. A replaced
            // service then no longer calls OnCalculated, and assigning the same service again does
            // not add a second handler.
            set
            {
                if (CalculationService != null)
                {
                    m_calculationService.Calculated -= OnCalculated;
                }
                // The field must change between the unsubscribe and the subscribe, because both
                // null checks read it through the getter.
                m_calculationService = value;
                if (CalculationService != null)
                {
                    m_calculationService.Calculated += OnCalculated;
                }
            }
        }

        /// <summary>
        /// Wird vom Container nach dem Laden des Service aufgerufen.
        /// </summary>
        /// <param name="container"></param>
        public void OnContainerLoadFinished(IServiceProvider container)
        {
            // The setter hooks Calculated here, so WriteTest only starts firing after the
            // container has finished loading.
            CalculationService = container.GetService<ICalculationService>();
            TestWriterStrategy = new TestWriterStrategy(container);
        }

        public string GetTest()
        {
            return TestWriterStrategy.GetTest();
        }

        #endregion

        #region Interne Methoden

        /// <summary>
        /// Relays every Calculated notification from the calculation service as WriteTest, dropping
        /// the original sender and arguments.
        /// </summary>
        private void OnCalculated(object sender, EventArgs e)
        {
            fireWriteTestEvent();
        }

        protected void fireWriteTestEvent()
        {
            // With no subscribers the event is null and nothing is raised.
            if (WriteTest != null)
                WriteTest(this, EventArgs.Empty);
        }

        #endregion
    }

    /// <summary>
    /// Erzeugt den Service 
    /// </summary>
    public class TestWriterServiceFactory : IServiceFactory
    {
        #region IServiceFactory Members

        /// <summary>
        /// Returns a new, unconnected instance on each call. The container still has to call
        /// OnContainerLoadFinished on it.
        /// </summary>
        public IService CreateService()
        {
            return new TestWriterService();
        }

        #endregion
    }


}
