/*
 * Reads the first worksheet of an .xlsx file and builds one ExcelPosition per row in a configured
 * 1-based row range. Rows whose key cells hold error markers or non-numeric text are still
 * converted, but their 1-based number within the range is recorded in NoCalculationNumbers.
 * FirstDataRowNumber and LastDataRowNumber must be set before LoadFile is called.
 */
using ExcelDataReader;
using System;
using System.Collections.Generic;
using System.IO;

namespace Pririra.ExcelUnitTests.ETA_D
{
    public class ExcelPositionFactory
    {
        private List<Int32> m_noCalculationNumbers = new List<int>();

        public ExcelPositionFactory() { }

        public Int32 FirstDataRowNumber { get; set; }
        public Int32 LastDataRowNumber { get; set; }
        /// <summary>
        /// Counts both ends of the range: rows 5 to 10 give 6.
        /// </summary>
        public Int32 DataRowsCount => LastDataRowNumber - FirstDataRowNumber + 1;
        public List<Int32> NoCalculationNumbers => m_noCalculationNumbers;


        public IList<ExcelPosition> LoadFile(String fileName)
        {
            // The list is cleared on each call, so it only reflects the most recent file loaded.
            m_noCalculationNumbers.Clear();
            List<ExcelPosition> positions = new List<ExcelPosition>();

            // A missing file is not an error. It gives an empty list.
            if (File.Exists(fileName))
            {
                IExcelDataReader reader = ExcelReaderFactory.CreateOpenXmlReader(File.Open(fileName, FileMode.Open, FileAccess.Read));
                System.Data.DataSet result = reader.AsDataSet();
                reader.Close();

                System.Data.DataTable table = result.Tables[0];

                // This converts the 1-based FirstDataRowNumber to a 0-based table index. With rows
                // 5 to 10, the loop visits indexes 4 to 9.
                var offset = FirstDataRowNumber - 1;

                for (int row = offset; row < LastDataRowNumber; row++)
                {
                    var data = table.Rows[row];

                    // A row is flagged when any of these holds: column 83 contains "#WERT!";
                    // column 39 contains the other marker text or does not parse as a number; or
                    // column 8 contains "PSV" and column 52 does not parse.
                    if (data[83].ToString().Contains("#WERT!") || data[39].ToString().Contains(@"Aufgelöster Querschnitt!") || !Double.TryParse(data[39].ToString(), out double resultDouble) || (data[8].ToString().Contains(@"PSV") && !Double.TryParse(data[52].ToString(), out resultDouble)))
                    {
                        // This records the row's position within the range, not its table index:
                        // table index 6 with offset 4 is recorded as 3.
                        m_noCalculationNumbers.Add(row - offset + 1);
                    }

                    positions.Add(new ExcelPosition(row, data));
                }
            }

            return positions;
        }
        
    }
}
