namespace FentaVan.Printing.Table
{
    /// <summary>
    /// 抽象单元格
    /// </summary>
    public interface ICell
    {
        /// <summary>
        /// 列_单元格合并数量
        /// </summary>
        int ColumnSpan { get; set; }

        /// <summary>
        /// 单元格内容
        /// </summary>
        ICellContent Content { get; set; }

        /// <summary>
        /// 是否绘制单元格边框
        /// </summary>
        bool IsDrawCellFrame { get; set; }
    }
}
