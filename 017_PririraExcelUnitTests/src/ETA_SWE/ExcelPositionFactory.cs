/*
 * Loads the first worksheet of an .xlsx file through ExcelDataReader and turns each row between
 * FirstDataRowNumber and LastDataRowNumber into an ExcelPosition. It records which of those rows
 * show no usable result. A missing file yields an empty list.
 */
using ExcelDataReader;
using System.Collections.Generic;
using System.Data;
using System.IO;

namespace Pririra.ExcelUnitTests.ETA_SWE
{
    public class ExcelPositionFactory
    {

        public ExcelPositionFactory()
        {
        }

        public int FirstDataRowNumber { get; set; }
        public int LastDataRowNumber { get; set; }
        public int DataRowsCount { get { return LastDataRowNumber - FirstDataRowNumber + 1; } }
        private List<int> m_noCalculationNumbers = new List<int>();
        public List<int> NoCalculationNumbers { get { return m_noCalculationNumbers; } }

        public IList<ExcelPosition> LoadFile(string fileName)
        {
            m_noCalculationNumbers.Clear();
            List<ExcelPosition> l = new List<ExcelPosition>();

            if (System.IO.File.Exists(fileName))
            {
                IExcelDataReader excelReader = ExcelReaderFactory.CreateOpenXmlReader(System.IO.File.Open(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read));
                DataSet result = excelReader.AsDataSet();
                excelReader.Close();
                DataTable excelTable = result.Tables[0];
                double v_Rdc_out_Value;
                // The bounds are 1-based sheet row numbers turned into 0-based table indexes, so
                // First 5 and Last 7 read indexes 4 to 6, which is three rows, equal to
                // DataRowsCount.
                int endRow = FirstDataRowNumber - 1;
                int count = LastDataRowNumber - 1;
                for (int i = endRow; i <= count; i++)
                {
                    DataRow row = excelTable.Rows[i];
                    // && binds tighter than ||, so the column 52 check applies only to rows with
                    // "PSV" in column 8. Flagged rows are still added, and the recorded number is
                    // their 1-based position in the returned list.
                    if (row[83].ToString().Contains("#WERT!")
                        || row[39].ToString().Contains("Aufgelöster Querschnitt!")
                        || !double.TryParse(row[39].ToString(), out v_Rdc_out_Value)
                        || row[8].ToString().Contains("PSV") && !double.TryParse(row[52].ToString(), out v_Rdc_out_Value))
                    {
                        m_noCalculationNumbers.Add(i - endRow + 1);
                    }
                    l.Add(new ExcelPosition(i, row));
                }
            }

            return l;
        }
    }
}
