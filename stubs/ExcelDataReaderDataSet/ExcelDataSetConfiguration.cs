// Stands in for ExcelDataReader.DataSet's ExcelDataSetConfiguration (no registry serves it); the suite passes only null.
namespace ExcelDataReader
{
    /// <summary>
    /// Options of AsDataSet; null gives the defaults (columns Column0, Column1, ..., no header row).
    /// </summary>
    public class ExcelDataSetConfiguration
    {
    }
}
