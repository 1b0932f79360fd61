/*
 * Reads the first worksheet of an Open XML Excel file and turns each row of a 1-based, inclusive
 * row range into an ExcelPosition. While reading, it also records which rows in that range should
 * not be calculated. FirstDataRowNumber and LastDataRowNumber must be set before LoadFile is
 * called, and each call clears the list from the previous load.
 */
using System;
using System.Collections.Generic;
using System.IO;
using ExcelDataReader;

namespace Pririra.ExcelUnitTests.ETA_A_Fatigue
{
    public class ExcelPositionFactory
    {
        #region Members

        private readonly List<int> m_noCalculationNumbers = new List<int>();

        #endregion

        #region Properties

        public int FirstDataRowNumber { get; set; }

        public int LastDataRowNumber { get; set; }

        /// <summary>
        /// The range is inclusive, so rows 5 to 14 give 10.
        /// </summary>
        public int DataRowsCount => LastDataRowNumber - FirstDataRowNumber + 1;

        /// <summary>
        /// Gets the lines in the table for which no calculation should be performed
        /// </summary>
        public List<int> NoCalculationNumbers => m_noCalculationNumbers;

        #endregion

        #region Methods

        /// <summary>
        /// Loads the positions from the Excel file
        /// </summary>
        public IList<ExcelPosition> LoadFile(string fileName)
        {
            m_noCalculationNumbers.Clear();
            var list = new List<ExcelPosition>();

            // If the file does not exist, both the returned list and NoCalculationNumbers are
            // empty.
            if (File.Exists(fileName))
            {
                var reader = ExcelReaderFactory.CreateOpenXmlReader(File.Open(fileName, FileMode.Open, FileAccess.Read));
                var dataSet = reader.AsDataSet();
                reader.Close();
                var table = dataSet.Tables[0];

                // Converts the 1-based sheet row numbers to 0-based table indices.
                var firstIndex = FirstDataRowNumber - 1;
                var lastIndex = LastDataRowNumber - 1;
                for (var i = firstIndex; i <= lastIndex; i++)
                {
                    var row = table.Rows[i];
                    // A row is flagged if column 83 or 39 contains an error text, if column 39 is
                    // not numeric, or if column 8 contains "PSV" and column 52 is not numeric.
                    if (row[83].ToString().Contains("#WERT!") || row[39].ToString().Contains("Aufgelöster Querschnitt!") ||
                        !double.TryParse(row[39].ToString(), out var arg) || ((row[8].ToString().Contains("PSV") && !double.TryParse(row[52].ToString(), out arg))))
                    {
                        // The stored number counts from the start of the range. With
                        // FirstDataRowNumber 5, index 6 gives 3.
                        m_noCalculationNumbers.Add(i - firstIndex + 1);
                    }
                    // Flagged rows are still added to the list, and each position receives its
                    // 0-based table index.
                    list.Add(new ExcelPosition(i, row));
                }
            }
            return list;
        }

        #endregion
    }
}
