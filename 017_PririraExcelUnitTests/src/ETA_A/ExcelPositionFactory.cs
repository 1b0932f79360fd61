/*
 * Opens an .xlsx file with ExcelDataReader, reads its first sheet into a DataSet and turns every
 * row in the configured 1-based inclusive range into an ExcelPosition. Rows with error or
 * non-numeric cells are still included, but their position numbers are recorded in
 * NoCalculationNumbers.
 */
using ExcelDataReader;
using System.Collections.Generic;
using System.Data;
using System.IO;

namespace Pririra.ExcelUnitTests.ETA_A
{
    public class ExcelPositionFactory
    {
        public ExcelPositionFactory()
        {
        }

        public int FirstDataRowNumber { get; set; }
        public int LastDataRowNumber { get; set; }
        /// <summary>
        /// Inclusive count, e.g. rows 5 to 14 give 10.
        /// </summary>
        public int DataRowsCount => this.LastDataRowNumber - this.FirstDataRowNumber + 1;

        private List<int> m_noCalculationNumbers = new List<int>();

        public List<int> NoCalculationNumbers => this.m_noCalculationNumbers;

        public IList<ExcelPosition> LoadFile(string fileName)
        {
            // Cleared first so that flags from an earlier call are not mixed in. A missing file
            // returns an empty list.
            this.m_noCalculationNumbers.Clear();
            List<ExcelPosition> pList = new List<ExcelPosition>();

            if (File.Exists(fileName) == true)
            {
                IExcelDataReader excelReader = ExcelReaderFactory.CreateOpenXmlReader(File.Open(fileName, FileMode.Open, FileAccess.Read));
                DataSet result = excelReader.AsDataSet();
                excelReader.Close();

                DataTable table = result.Tables[0];
                // Converts the 1-based worksheet row number into the 0-based table index.
                int excelRowId = FirstDataRowNumber-1;
                for (int k = excelRowId; k <= LastDataRowNumber-1; k++)
                {
                    var row = table.Rows[k];
                    
                    // Wenn Contains("#WERT!") vorhanden ist wurde der Eintrag nichtmehr korrekt
                    // berechnet.
                    if ( row[83].ToString().Contains("#WERT!") ||
                         row[39].ToString().Contains("Aufgelöster Querschnitt!") ||
                         !double.TryParse(row[39].ToString(), out double value)  ||
                         ( row[8].ToString().Contains("PSV") && !double.TryParse(row[52].ToString(), out value)))
                    {
                        // Records the 1-based position within the range, e.g. FirstDataRowNumber 5
                        // and k = 4 give 1.
                        m_noCalculationNumbers.Add(k - excelRowId +1);
                    }
                    pList.Add(new ExcelPosition(k, row));
                }
            }

            return pList;
        }
    }
}
