// Stands in for ExcelDataReader.DataSet's AsDataSet (no registry serves it); written from the suite's callers.
using System.Data;

namespace ExcelDataReader
{
    public static class ExcelDataReaderExtensions
    {
        /// <summary>
        /// Reads every sheet of the workbook into a table of its name: one row a sheet row, one column a sheet
        /// column (Column0, Column1, ...), the cell values as the reader gives them (DBNull for an empty cell).
        /// </summary>
        public static DataSet AsDataSet(this IExcelDataReader self, ExcelDataSetConfiguration configuration = null)
        {
            DataSet dataSet = new DataSet();
            self.Reset();
            do
            {
                DataTable table = new DataTable(self.Name);
                while (self.Read())
                {
                    while (table.Columns.Count < self.FieldCount)
                    {
                        table.Columns.Add("Column" + table.Columns.Count, typeof(object));
                    }
                    DataRow row = table.NewRow();
                    for (int i = 0; i < self.FieldCount; i++)
                    {
                        row[i] = self.GetValue(i) ?? System.DBNull.Value;
                    }
                    table.Rows.Add(row);
                }
                dataSet.Tables.Add(table);
            }
            while (self.NextResult());
            return dataSet;
        }
    }
}
