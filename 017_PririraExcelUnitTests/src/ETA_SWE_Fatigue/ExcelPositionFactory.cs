using System.Collections.Generic;
using System.Data;
using System.IO;
using ExcelDataReader;

namespace Pririra.ExcelUnitTests.ETA_SWE_Fatigue
{
    /// <summary>
    /// excel position factory class
    /// </summary>
    public class ExcelPositionFactory
    {
        ///////////////////////////////////////////////////////////////////////////////

        #region Constructors

        /// <summary>
        /// Constructor of the unit test class.
        /// </summary>
        public ExcelPositionFactory()
        {
        }
        #endregion

        #region Properties

        /// <summary>
        /// Gets or sets the first data row number which is calculated in the current test.
        /// </summary>
        /// <value>The first data row number.</value>
        public int FirstDataRowNumber { get; set; }

        /// <summary>
        /// Gets or sets the last data row number which is calculated in the current test.
        /// </summary>
        /// <value>The last data row number.</value>
        public int LastDataRowNumber { get; set; }

        /// <summary>
        /// Gets the count of data rows of the current test.
        /// </summary>
        /// <value>The counts of the data rows.</value>
        public int DataRowsCount
        {
            get
            {
                // Both ends are inclusive: rows 5 to 14 give a count of 10.
                return this.LastDataRowNumber - this.FirstDataRowNumber + 1;
            }
        }

        /// <summary>
        /// Holds 1-based positions within the chosen range, not sheet row numbers: with
        /// FirstDataRowNumber 5, skipping sheet row 7 records 3.
        /// </summary>
        private List<int> m_noCalculationNumbers = new List<int>();

        public List<int> NoCalculationNumbers
        {
            get
            {
                return m_noCalculationNumbers;
            }
        }

        #endregion
        #region Public functions

        public IList<ExcelPosition> LoadFile(string fileName)
        {
            // Clear on every load so skip numbers from an earlier file never carry over.
            m_noCalculationNumbers.Clear();
            List<ExcelPosition> excelPositionList = new List<ExcelPosition>();
            // A missing file returns an empty list and leaves the skip list empty.
            if (File.Exists(fileName))
            {
                IExcelDataReader excelDataReader = ExcelReaderFactory.CreateOpenXmlReader
                    (File.Open(fileName, FileMode.Open, FileAccess.Read));

                var excelDataSet = excelDataReader.AsDataSet();
                excelDataReader.Close();
                // Only the first worksheet is read.
                DataTable dt = excelDataSet.Tables[0];

                // Row numbers are 1-based like the spreadsheet; DataTable rows are 0-based, so row
                // 5 is dt.Rows[4].
                int iExcelRowStart = this.FirstDataRowNumber - 1;
                int iExcelRowEnd = this.LastDataRowNumber - 1;
                for (int i1 = iExcelRowStart; i1 <= iExcelRowEnd; i1++)
                {
                    DataRow aRow = dt.Rows[i1];
                    double value;
                    // A row is skipped if the spreadsheet shows a "#WERT!" error in column 83, or
                    // column 39 holds "Aufgelöster Querschnitt!" or anything that is not a number,
                    // or a "PSV" row has a non-numeric column 52. The row is still added below, so
                    // list indexes stay aligned with row numbers.
                    if (aRow[83].ToString().Contains("#WERT!")
                        || aRow[39].ToString().Contains("Aufgelöster Querschnitt!")
                        || !double.TryParse(aRow[39].ToString(), out value)
                        || aRow[8].ToString().Contains("PSV") && !double.TryParse(aRow[52].ToString(), out value))
                    {
                        // this case will not calculate in the excel, so we ignore it in the test
                        m_noCalculationNumbers.Add(i1 - iExcelRowStart + 1);
                    }

                    excelPositionList.Add(new ExcelPosition(i1, aRow));
                }
            }
            return excelPositionList;
        }

        #endregion
    }
}
