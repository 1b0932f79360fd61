/*
 * Reads the first worksheet of an Open XML workbook into one ExcelPosition per row between the
 * 1-based FirstDataRowNumber and LastDataRowNumber, which must be set before LoadFile. It also
 * collects the range-relative numbers of rows that cannot be calculated, cleared on each load.
 */
using ExcelDataReader;
using Pririra.Calculation.ETA;
using System;
using System.Collections.Generic;
using System.IO;

namespace Pririra.ExcelUnitTests.ETA_NOR_Fatigue
{
    public class ExcelPositionFactory
    {
        private List<int> m_noCalculationNumbers = new List<int>();

        public ExcelPositionFactory()
        {

        }



        public int FirstDataRowNumber { get; set; }
        public int LastDataRowNumber { get; set; }

        /// <summary>
        /// Inclusive count: rows 5 to 9 give 5.
        /// </summary>
        public int DataRowsCount { get { return LastDataRowNumber - FirstDataRowNumber + 1; } }

        public List<int> NoCalculationNumbers { get { return m_noCalculationNumbers; } }

        public IList<ExcelPosition> LoadFile(String fileName)
        {
            m_noCalculationNumbers.Clear();

            List<ExcelPosition> positions = new List<ExcelPosition>();

            if (System.IO.File.Exists(fileName))
            {
                IExcelDataReader reader = ExcelReaderFactory.CreateOpenXmlReader(File.Open(fileName, FileMode.Open, FileAccess.Read));

                var dataSet = reader.AsDataSet();
                reader.Close();

                
                var table = dataSet.Tables[0];

                // Converts the 1-based sheet row numbers to 0-based table indexes.
                int first= FirstDataRowNumber - 1;
                int last = LastDataRowNumber - 1;
                for (int row = first; row <= last; row++)
                { 
                    var cells = table.Rows[row];
                    double Re;
                    // Flagged numbers are 1-based within the range: with FirstDataRowNumber 10,
                    // row index 11 gives (11 - 9) + 1 = 3.
                    if (cells[83].ToString().Contains("#WERT!") || cells[39].ToString().Contains("Aufgelöster Querschnitt!") || !double.TryParse(cells[39].ToString(), out Re))
                        m_noCalculationNumbers.Add((row - first) + 1);
                    else if (cells[8].ToString().Contains("PSV") && !double.TryParse(cells[52].ToString(), out Re))
                        m_noCalculationNumbers.Add((row - first) + 1);
                    // Flagged rows are still added, so numbers match list positions.
                    positions.Add(new ExcelPosition(row,cells));
                }
            }

            // A missing file yields an empty list.
            return positions;
        }

    }
}
