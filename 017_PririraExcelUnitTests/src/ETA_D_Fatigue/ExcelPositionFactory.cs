/*
 * Reads the first worksheet of an xlsx file and turns each row in the 1-based inclusive range from
 * FirstDataRowNumber to LastDataRowNumber into an ExcelPosition. Rows whose values cannot be
 * calculated are also recorded by their position within that range. Both range properties must be
 * set before LoadFile is called.
 */
using ExcelDataReader;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Pririra.ExcelUnitTests.ETA_D_Fatigue
{
    /// <summary>
    /// Klasse zur Analyse eines Excel-EXP-Files.
    /// </summary>
    public class ExcelPositionFactory
    {
        #region Private Member

        /// <summary>
        /// Holds range-relative 1-based positions, not sheet row numbers.
        /// </summary>
        private List<int> m_noCalculationNumbers = new List<int>();

        #endregion

        #region Constructor
        public ExcelPositionFactory()
        {

        }

        #endregion

        /// <summary>
        /// Erste zu prüfende ExpRow
        /// 1 based
        /// </summary>
        public int FirstDataRowNumber { get; set; }
        
        /// <summary>
        /// Letzte zu prüfende ExpRow
        /// 1 based
        /// </summary>
        public int LastDataRowNumber { get; set; }

        /// <summary>
        /// Anzahl Datenzeilen
        /// </summary>
        public int DataRowsCount
        {
            // For example, First 5 and Last 9 give 5 rows.
            get { return LastDataRowNumber - FirstDataRowNumber + 1; }
        }

        /// <summary>
        /// Returns the live list, which the next LoadFile clears.
        /// </summary>
        public List<int> NoCalculationNumbers
        {
            get { return m_noCalculationNumbers; }
        }

        /// <summary>
        /// Lade Excel Exp-File
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        public IList<ExcelPosition> LoadFile(string fileName)
        {
            // Clearing first stops numbers from an earlier load from carrying over, even when the
            // file is missing.
            m_noCalculationNumbers.Clear();
            List<ExcelPosition> expFile = new List<ExcelPosition>();

            if (File.Exists(fileName))
            {
                var openFile = File.Open(fileName, FileMode.Open, FileAccess.Read);
                IExcelDataReader excelDataReader = ExcelReaderFactory.CreateOpenXmlReader(openFile);
                var dataSet = excelDataReader.AsDataSet();
                excelDataReader.Close();
                var sheet = dataSet.Tables[0];
                double number;
                // Turns the 1-based row number into a 0-based index. Because the loop stops below
                // LastDataRowNumber, the last row is still included.
                int startRowOffset = FirstDataRowNumber - 1;
                for (int i = startRowOffset; i < LastDataRowNumber; i++)
                {
                    var row = sheet.Rows[i];
                    // The row is flagged if column 83 shows "#WERT!", if column 39 is not numeric,
                    // or if column 8 contains PSV and column 52 is not numeric.
                    if (row[83].ToString().Contains("#WERT!")
                        || row[39].ToString().Contains("Aufgelöster Querschnitt!")
                        || !double.TryParse(row[39].ToString(), out number)
                        || ((row[8].ToString().Contains("PSV")) && !double.TryParse(row[52].ToString(), out number)))
                    {
                        // For example, with First 5, index 6 gives 6-4+1=3.
                        m_noCalculationNumbers.Add(i - startRowOffset + 1);
                    }
                    // Flagged rows are still added, and each keeps its 0-based sheet index.
                    expFile.Add(new ExcelPosition(i, row));
                }
            }

            return expFile;
        }
    }
}
