/*
 * Lazily creates a single DebugReportingService on the first call and returns that same instance
 * to every later caller. Nothing here ever replaces it.
 */
using SellaVia.TestWriter.Contracts;

namespace Pririra.Calculation.Contracts
{
    public class ReportingServiceFactory
    {
        private static IReportingService m_ReportingService;
        
        public static IReportingService GetReportingService()
        {
            if (m_ReportingService == null)
            {
                if(m_ReportingService == null)
                {
                    m_ReportingService = new DebugReportingService();
                }
            }
            return m_ReportingService;
        }
    }
}
