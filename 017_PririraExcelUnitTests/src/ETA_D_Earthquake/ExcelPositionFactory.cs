/*
 * Loads the first sheet of an .xlsx file and turns each row in an inclusive 1-based range into an
 * ExcelPosition. Rows whose cells show no usable result are still loaded, and their positions are
 * listed in NoCalculationNumbers.
 */
using System.Collections.Generic;
using System.IO;
using ExcelDataReader;

namespace Pririra.ExcelUnitTests.ETA_D_Earthquake
{
    public class ExcelPositionFactory
    {
        private List<int> m_noCalculationNumbers = new List<int>();

        public int FirstDataRowNumber { get; set; }
        public int LastDataRowNumber { get; set; }

        /// <summary>
        /// For example, rows 5 to 10 give 6.
        /// </summary>
        public int DataRowsCount => LastDataRowNumber - FirstDataRowNumber + 1;
        public List<int> NoCalculationNumbers => m_noCalculationNumbers;

        public IList<ExcelPosition> LoadFile(string fileName)
        {
            m_noCalculationNumbers.Clear();
            var l_erg = new List<ExcelPosition>();
            if (!File.Exists(fileName)) return l_erg;


            var stream = File.Open(fileName, FileMode.Open, FileAccess.Read);
            var reader = ExcelReaderFactory.CreateOpenXmlReader(stream, null);


            var dataSet = reader.AsDataSet(null);
            reader.Close();

            var excelTabelle = dataSet.Tables[0];
            const string NO_CALCULATION_REASON = "#WERT!", OVERSTRESSED = "Aufgelöster Querschnitt!";
            var i = FirstDataRowNumber - 1;
            for (var rowIndex = i; rowIndex <= (LastDataRowNumber - 1); rowIndex++)
            {
                var dataRow = excelTabelle.Rows[rowIndex];
                // Since && binds tighter than ||, the PSV test applies only together with the
                // column 52 parse.
                if (dataRow[83].ToString().Contains(NO_CALCULATION_REASON) ||
                    dataRow[39].ToString().Contains(OVERSTRESSED) ||
                    (!double.TryParse(dataRow[39].ToString(), out double dblTestVar)) ||
                    dataRow[8].ToString().Contains("PSV") &&
                    (!double.TryParse(dataRow[52].ToString(), out dblTestVar))
                    )
                {
                    // This is the 1-based position within the range: with FirstDataRowNumber 5,
                    // the sheet row at index 6 gives 3.
                    m_noCalculationNumbers.Add(rowIndex - i + 1);
                }

                l_erg.Add(new ExcelPosition(rowIndex, dataRow));
            }

            return l_erg;
        }
    }
}
