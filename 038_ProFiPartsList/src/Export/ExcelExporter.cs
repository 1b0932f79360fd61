/*
 * Builds two sheets from the manager's parts lists and writes them as one workbook with MiniExcel.
 * Each row becomes a dictionary from column header to value. Header and sheet names come from
 * resources, and any file already at the path is deleted before saving.
 */
using MiniExcelLibs;
using ProFi.Contracts;
using ProFi.PartsList.Properties;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace ProFi.PartsList.Export
{
    /// <summary>
    /// Writes the rows of the parts list as the summary page shows them: one sheet with a row per
    /// element marking and position, one with the sums over the positions.
    /// </summary>
    class ExcelExporter : IExporter
    {
        private readonly IPartsListManager partsList;

        public ExcelExporter(IPartsListManager partsList)
        {
            this.partsList = partsList;
        }

        public void ExportTo(string fileName)
        {
            IPartsLists lists = partsList.PartsListy;
            // A null parts-lists object gives two empty sheets instead of an error. The indexer
            // initializer overwrites on a repeated key, so two headers whose resource texts are
            // equal leave a single column holding the later value.
            var single = lists == null ? new List<Dictionary<string, object>>() : lists.PartsListSinglePositionsList.Select(row => new Dictionary<string, object>
            {
                [Resources.No] = row.No,
                [Resources.Position] = row.Position,
                [Resources.Count] = row.PositionCount,
                [Resources.CombPerLocation] = row.CombinationsPerPosition,
                [Resources.Marking] = row.Description,
                [Resources.NoCombTotal] = row.CombinationsPerPositionTotal,
            }).ToList();
            var sum = lists == null ? new List<Dictionary<string, object>>() : lists.PartsListSumOfPositionsList.Select(row => new Dictionary<string, object>
            {
                [Resources.No] = row.No,
                [Resources.Marking] = row.Description,
                [Resources.NoCombTotal] = row.CombinationsSumTotal,
            }).ToList();
            // Sheet names are keys as well, so two equal resource texts would also merge the
            // sheets into one.
            var sheets = new Dictionary<string, object>
            {
                [Resources.Positions] = single,
                [Resources.Summary] = sum,
            };
            // Deleting first makes the save write a fresh file; if the file is locked, Delete
            // throws before anything is written.
            if (File.Exists(fileName))
                File.Delete(fileName);
            MiniExcel.SaveAs(fileName, sheets);
        }
    }
}
