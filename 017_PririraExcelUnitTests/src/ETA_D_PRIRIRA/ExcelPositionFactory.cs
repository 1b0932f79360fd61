/*
 * Reads the first worksheet of an Excel workbook and turns each row from FirstDataRowNumber to
 * LastDataRowNumber, both 1-based and inclusive, into an ExcelPosition. Rows whose cells show an
 * error or a non-numeric value are still loaded, and their offset within that range is also
 * recorded. Set both row numbers before calling LoadFile.
 */
using System;
using System.Collections.Generic;
using System.IO;
using ExcelDataReader;
using Pririra.ExcelUnitTests;

namespace Pririra.ExcelUnitTests.ETA_D_PRIRIRA
{
    public class ExcelPositionFactory
    {
        private readonly List<Int32> m_noCalculationNumbers = new List<int>();

        public ExcelPositionFactory()
        {
        }

        public Int32 FirstDataRowNumber { get; set; }
        public Int32 LastDataRowNumber { get; set; }
        /// <summary>
        /// Inclusive count: rows 5 to 14 give 14 - 5 + 1 = 10.
        /// </summary>
        public Int32 DataRowsCount => LastDataRowNumber - FirstDataRowNumber + 1;

        public List<Int32> NoCalculationNumbers => m_noCalculationNumbers;

        public IList<ExcelPosition> LoadFile(String fileName)
        {
            // Cleared on each call, so the flagged numbers describe only the latest file.
            m_noCalculationNumbers.Clear();
            var returnList = new List<ExcelPosition>();
            if (File.Exists(fileName))
            {
                var stream = File.Open(fileName, FileMode.Open, FileAccess.Read);
                var reader = ExcelReaderFactory.CreateOpenXmlReader(stream);
                var result = reader.AsDataSet();
                reader.Close();

                var table = result.Tables[0];
                Double d;
                // DataTable rows are zero-based, so sheet row 5 is table index 4.
                var firstRow = FirstDataRowNumber - 1;
                var lastRow = LastDataRowNumber - 1;
                for (var rowCount = firstRow; rowCount <= lastRow; rowCount++)
                {
                    var row = table.Rows[rowCount];
                    if (row[83].ToString().Contains("#WERT!") ||
                        row[39].ToString().Contains("Aufgelöster Querschnitt!") ||
                        !Double.TryParse(row[39].ToString(), out d) ||
                        row[8].ToString().Contains("PSV") && !Double.TryParse(row[52].ToString(), out d))
                    {
                        // The offset is 1-based within the range: with first row 5, sheet row 7
                        // gives 6 - 4 + 1 = 3.
                        m_noCalculationNumbers.Add(rowCount - firstRow + 1);
                    }

                    returnList.Add(new ExcelPosition(rowCount, row));
                }
            }

            return returnList;
        }
    }
}
