using System.Drawing;

namespace FentaVan.Printing.Table
{
    /// <summary>
    /// 单元格内容
    /// </summary>
    public interface ICellContent
    {
        /// <summary>
        /// 单元格背景
        /// </summary>
        Brush Background { get; set; }

        /// <summary>
        /// 绘制方法
        /// </summary>
        /// <param name="g"></param>
        /// <param name="rect"></param>
        void Draw(Graphics g, RectangleF rect);
    }
}
