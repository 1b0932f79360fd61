/*
 * Reads the first worksheet of an OpenXml workbook and turns each row in a configured 1-based
 * range into an ExcelPosition. It also records which rows in that range carry markers that rule
 * out a calculation.
 */
using ExcelDataReader;
using System.Collections.Generic;
using System.Data;
using System.IO;

namespace Pririra.ExcelUnitTests.ETA_NOR
{
    public class ExcelPositionFactory
    {
        private List<int> m_noCalculationNumbers = new List<int>();

        #region Konstruktor
        public ExcelPositionFactory() { }
        #endregion

        #region Eigenschaften
        public int FirstDataRowNumber { get; set; }
        public int LastDataRowNumber { get; set; }
        /// <summary>
        /// Rows 5 to 7 give 3.
        /// </summary>
        public int DataRowsCount => LastDataRowNumber - FirstDataRowNumber + 1;
        public List<int> NoCalculationNumbers => m_noCalculationNumbers;
        #endregion

        #region Methoden
        public IList<ExcelPosition> LoadFile(string fileName)
        {
            // Reset on every call, so the list only covers the last file loaded.
            m_noCalculationNumbers.Clear();
            List<ExcelPosition> result = new List<ExcelPosition>();

            // A missing file returns an empty list.
            if (File.Exists(fileName))
            {
                IExcelDataReader reader = ExcelReaderFactory.CreateOpenXmlReader(File.Open(fileName, FileMode.Open, FileAccess.Read));
                DataSet dataSet = reader.AsDataSet();
                reader.Close();


                DataTable table = dataSet.Tables[0];

                double valueOut;
                // The 1-based row numbers become 0-based table indices, so rows 5 to 7 read table
                // rows 4 to 6.
                for (int excelRowId = FirstDataRowNumber - 1; excelRowId <= LastDataRowNumber - 1; excelRowId++)
                {
                    var row = table.Rows[excelRowId];

                    if (row[83].ToString().Contains("#WERT!") ||
                        row[39].ToString().Contains("Aufgelöster Querschnitt!") ||
                        !double.TryParse(row[39].ToString(), out valueOut) ||
                        (row[8].ToString().Contains("PSV") &&
                        !double.TryParse(row[52].ToString(), out valueOut)))
                    {
                        // Stores the row's 1-based place within the range, so with
                        // FirstDataRowNumber 5, table row 4 gives 1.
                        m_noCalculationNumbers.Add(excelRowId - (FirstDataRowNumber - 1) + 1);
                    }

                    // Flagged rows are still added to the result.
                    result.Add(new ExcelPosition(excelRowId, row));
                }
            }

            return result;
        }
        #endregion
    }
}
