/*
 * A reporting service that records nothing: Write, WriteLine, Clear and Refresh do nothing,
 * GetReport always returns an empty string, Name is the runtime class name, and the WriteReport
 * event is never raised here. ReportingServiceFactory hands out an instance of it.
 */
using System;
using SellaVia.Common;
using SellaVia.TestWriter.Contracts;

namespace Pririra.Calculation.Contracts
{
    class DebugReportingService : IReportingService
    {
        #region IReportingService Members

        public event EventHandler WriteReport;

        public string Name
        {
            get { return this.GetType().Name; }
        }

        public void Clear()
        {

        }

        public string GetReport()
        {
            return string.Empty;
        }

        public void Write(string text)
        {

        }

        public void WriteLine(string text)
        {
           
        }

        #endregion
        public DebugReportingService()
        { }

        public void Refresh()
        {
        }
        public void WriteLine()
        {
            this.WriteLine(string.Empty);
        }
    }
}
