/*
 * A parts-list export service that hands out a new Excel exporter, bound to the given manager, on
 * every request; its load and dispose hooks do nothing.
 */
using ProFi.Contracts;
using System.Collections.Generic;

namespace ProFi.PartsList.Export
{
    /// <summary>
    /// Exports a parts list as an Excel workbook (.xlsx).
    /// </summary>
    class ExportService : IExportService
    {
        public string Name
        {
            get { return GetType().Name; }
        }

        public IExporter GetExporter(IPartsListManager partsList)
        {
            return new ExcelExporter(partsList);
        }

        public void OnApplicationServiceLoadFinished(IApplicationService sender)
        {
        }

        public void Dispose()
        {
        }
    }
}
