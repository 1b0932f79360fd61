/*
 * Reads the first worksheet of an .xlsx file with ExcelDataReader and turns each row between
 * FirstDataRowNumber and LastDataRowNumber, both 1-based and inclusive, into an ExcelPosition.
 * Rows whose cells show they cannot be calculated are still added, but their 1-based position
 * within that range is also recorded in NoCalculationNumbers. Both row numbers must be set before
 * LoadFile is called.
 */
using Pririra.Contracts;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;

namespace Pririra.ExcelUnitTests.ETA_EU
{

    using ExcelDataReader;
    public class ExcelPositionFactory
    {
        /// <summary>
        /// Cleared at the start of each LoadFile call; the NoCalculationNumbers getter hands out
        /// this same list instance.
        /// </summary>
        List<int> m_noCalculationNumbers = new List<int>();
        public ExcelPositionFactory()
        {
        }
        public int FirstDataRowNumber { get; set; }
        public int LastDataRowNumber { get; set; }
        /// <summary>
        /// For example, rows 5 to 12 give 8.
        /// </summary>
        public int DataRowsCount { get { return LastDataRowNumber - FirstDataRowNumber + 1; } }
        public List<int> NoCalculationNumbers 
        { 
            get { return m_noCalculationNumbers; } 
        }
        

        public IList<ExcelPosition> LoadFile(string fileName)
        {
            m_noCalculationNumbers.Clear();
            List<ExcelPosition> l1 = new List<ExcelPosition>();
            // A missing file yields an empty list and leaves NoCalculationNumbers empty.
            if (File.Exists(fileName))
            {
                IExcelDataReader excelDataReader = ExcelReaderFactory.CreateOpenXmlReader(File.Open(fileName, FileMode.Open, FileAccess.Read));
                DataSet ds= excelDataReader.AsDataSet();
                // The reader can be closed here because AsDataSet has already copied the data into
                // the DataSet.
                excelDataReader.Close();
                DataTable dt = ds.Tables[0];
               
                double d;
                int first = this.FirstDataRowNumber - 1; // excel rows start at one, table rows at zero
                int last = this.LastDataRowNumber - 1;
                for (int excelRowId = first; excelRowId <= last; excelRowId++)
                {
                    DataRow row = dt.Rows[excelRowId];
                    // Flags the row when column 83 shows #WERT!, when column 39 reports a resolved
                    // cross-section or is not a number, or when column 8 contains PSV and column
                    // 52 is not a number.
                    if ((row[83].ToString().Contains(@"#WERT!"))
                       || row[39].ToString().Contains(@"Aufgelöster Querschnitt!")
                       || !double.TryParse(row[39].ToString(), out d)
                       || (row[8].ToString().Contains(@"PSV") && !double.TryParse(row[52].ToString(), out d)))
                    {
                        // Stores the position within the range, e.g. with FirstDataRowNumber 5
                        // (first = 4), table row 6 is recorded as 3.
                        m_noCalculationNumbers.Add(excelRowId - first + 1);
                    }
                    l1.Add(new ExcelPosition(excelRowId, row));                   
                }
            }
            return l1;
        }
    }
}
