/*
 * Reads a range of rows from the first worksheet of an Excel workbook into ExcelPosition objects
 * and records which rows cannot be calculated. Callers set FirstDataRowNumber and
 * LastDataRowNumber, both 1-based and inclusive, before calling LoadFile.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using ExcelDataReader;

namespace Pririra.ExcelUnitTests.ETA_EU_Fatigue
{
    public class ExcelPositionFactory
    {
        private readonly List<int> m_noCalculationNumbers = new List<int>();

        public ExcelPositionFactory()
        {

        }

        public int FirstDataRowNumber { get; set; }
        public int LastDataRowNumber { get; set; }
        public int DataRowsCount => LastDataRowNumber - FirstDataRowNumber + 1;

        public List<int> NoCalculationNumbers => m_noCalculationNumbers;

        public IList<ExcelPosition> LoadFile(string fileName)
        {
            // Results from an earlier call are discarded, so a missing file leaves this list empty
            // too.
            m_noCalculationNumbers.Clear();
            var ret = new List<ExcelPosition>();

            if (System.IO.File.Exists(fileName))
            {
                var stream = File.Open(fileName, FileMode.Open, FileAccess.Read);
                IExcelDataReader excelDataReader = ExcelReaderFactory.CreateOpenXmlReader(stream);
                var dataSet = excelDataReader.AsDataSet(null);
                excelDataReader.Close();

                var table = dataSet.Tables[0];

                // Converts the 1-based row numbers to 0-based table indices.
                for (int i = FirstDataRowNumber - 1; i < LastDataRowNumber; i++)
                {
                    var dataRow = table.Rows[i];

                    // A row is flagged if column 83 holds "#WERT!", column 39 is not a number, or
                    // column 8 says "PSV" and column 52 is not a number.
                    if (dataRow[83].ToString().Contains("#WERT!") ||
                        dataRow[39].ToString().Contains("Aufgelöster Querschnitt!") ||
                        !double.TryParse(dataRow[39].ToString(), out var test3) ||
                        (dataRow[8].ToString().Contains("PSV") && !double.TryParse(dataRow[52].ToString(), out var test2))
                    )
                    {
                        // Stores the 1-based position within the range: with FirstDataRowNumber 5,
                        // index 4 gives 1.
                        m_noCalculationNumbers.Add(i - FirstDataRowNumber + 2);
                    }
                    // Flagged rows are still returned.
                    ret.Add(new ExcelPosition(i, dataRow));
                }

            }

            return ret;
        }
    }
}
