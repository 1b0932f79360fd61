/*
 * Lays out and draws a grid of ICell objects on pages supplied by a PageFrame, splitting rows
 * across pages. The constructor scales the given column widths to the total width and fills the
 * header and body arrays with Cell instances; callers then set contents, spans and row heights.
 * Draw works out how many rows fit below the frame's current Y, draws the header and those rows,
 * opens a new page and repeats, so the header appears again on each page. It ends by handing the
 * final Y back to the frame and writing footnotes and blank rows below the table.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;
using SellaVia;
using FentaVan.Printing.Table.TableCells;

namespace FentaVan.Printing.Table
{
    public class Table
    {
        /// <summary>
        /// Backing field for RowHeight; layout reads the per-row values in RowsHeight instead.
        /// </summary>
        float rowHeight;
        /// <summary>
        /// Pen position after the last laid-out row; Draw passes its Y to the frame when done.
        /// </summary>
        PointF Current;

        /// <summary>
        /// Blank text rows written after the table; when footnotes exist one fewer is used, never
        /// below zero.
        /// </summary>
        public int EmptyLinesUnderTheTable { get; set; } = 2;

        public Table(double left, double top, double width, int rows, params double[] columWidth)
        {
            Left = left;
            Top = top;
            Width = width;
            // The column count is the length of the width array.
            Colums = columWidth.GetUpperBound(0) + 1;
            Rows = rows;

            // Widths are relative and are scaled to add up to width, e.g. width 180 with 1, 2, 3
            // gives 30, 60, 90.
            double r = width / columWidth.Sum();

            ColumWidth = new float[Colums];
            for (int i = 0; i < Colums; i++)
                ColumWidth[i] = (float)(columWidth[i] * r);

            // This must exist before RowHeight is assigned below, because its setter writes into
            // every entry.
            RowsHeight = new float[rows];

            HeaderHeight = 20;
            RowHeight = 10;

            // Every slot gets a Cell, so Draw reads ColumnSpan and IsDrawCellFrame without null
            // checks; Content stays null until set.
            Cells = new ICell[Rows, Colums];
            for (int i = 0; i < Rows; i++)
                for (int j = 0; j < Colums; j++)
                    Cells[i, j] = new Cell();

            HeaderCells = new ICell[Colums];
            for (int i = 0; i < Colums; i++)
                HeaderCells[i] = new Cell();

            Footnotes = new List<string>();
        }

        public double Left { get; set; }

        public double Top { get; set; }

        public double Width { get; set; }

        public int Rows { get; private set; }

        public int Colums { get; private set; }

        public float[] ColumWidth { get; private set; }

        /// <summary>
        /// Setting this overwrites every entry of RowsHeight, so individual row heights must be set
        /// afterwards.
        /// </summary>
        public float RowHeight
        {
            get { return rowHeight; }
            set
            {
                rowHeight = value;
                for (int i = 0; i < Rows; i++)
                    RowsHeight[i] = value;
            }
        }

        public float[] RowsHeight { get; set; }

        public float HeaderHeight { get; set; }

        public ICell[] HeaderCells { get; private set; }

        public ICell[,] Cells { get; private set; }

        public List<string> Footnotes { get; private set; }

        /// <summary>
        /// Counts consecutive rows from row_Start whose cumulative height stays within
        /// residualHeight, e.g. 35 with rows of 10 gives 3; returns 0 when even the first row does
        /// not fit.
        /// </summary>
        private int GetmaxRowsOnPage(double residualHeight, int row_Start)
        {
            int maxRowsOnPage = 0;

            double usedHeight = 0;

            for (int i = row_Start; i < Rows; i++)
            {
                usedHeight += RowsHeight[i];
                if (usedHeight <= residualHeight)
                    maxRowsOnPage++;
                else
                    break;
            }

            return maxRowsOnPage;
        }

        /// <summary>
        /// Width of a cell spanning span columns from col, clipped at the last column; e.g. col 2,
        /// span 3 in a 4-column table sums only columns 2 and 3.
        /// </summary>
        private float GetSpanWidth(int col, int span)
        {
            float w = 0;
            for (int j = col; j < col + span && j < Colums; j++)
                w += ColumWidth[j];
            return w;
        }

        public void Draw(Graphics g, PageFrame pageFrame)
        {
            // An empty table draws nothing and writes no footnotes or blank rows.
            if (Rows < 1)
                return;

            int row0 = 0;
            int row1 = Rows - 1;

            // Space left is the client area's bottom minus the frame's current Y, less the header
            // that precedes the rows.
            int maxRowsOnPage = GetmaxRowsOnPage(pageFrame.ClientBound.Top + pageFrame.ClientBound.Height - pageFrame.Current.Y - HeaderHeight, 0);

            // Not even one row fits here, so the table starts on a fresh page at the client top.
            if (maxRowsOnPage < 1)
            {
                pageFrame.NewPage();

                maxRowsOnPage = GetmaxRowsOnPage(pageFrame.ClientBound.Top + pageFrame.ClientBound.Height - pageFrame.Current.Y - HeaderHeight, 0);

                Top = pageFrame.ClientBound.Top;
            }

            // One pass per page: draw the header and rows row0 to row2, then break the page if
            // rows remain.
            for (; row0 <= row1; )
            {
                // For example, rows 0 to 9 with 4 fitting gives row2 = 3; Math.Max forces at least
                // one row per page so the loop always advances.
                int row2;

                // Picks the last row for this page: either as many as fit but at least one, or the
                // remaining rows if they all fit.
                if (maxRowsOnPage <= row1 - row0)
                    row2 = Math.Max(maxRowsOnPage, 1) + row0 - 1;
                else
                    row2 = row1;

                // Output happens only when the frame's page equals the page of its current row;
                // otherwise y and page breaks still advance with nothing drawn.
                bool IsDrawFrame = pageFrame.Page == pageFrame.get_PageOfRow(pageFrame.Row);

                Pen pen = null;
                if (IsDrawFrame)
                    pen = new Pen(Brushes.Black, 0.25f);

                // Top is the table's Y on this page; it is reset to the client top after each page
                // break.
                float y = (float)Top;
                float x = (float)Left;
                RectangleF rect = new RectangleF();


                // Backgrounds are filled in a pass of their own first, so a spanning fill cannot
                // cover content already drawn in neighbouring columns.
                if (IsDrawFrame)
                {
                    //绘制背景
                    for (int i = 0; i < Colums; i++)
                    {
                        if (HeaderCells[i].Content != null && HeaderCells[i].Content.Background != null)
                        {
                            rect.X = x;
                            rect.Y = y;
                            // A spanning header cell is as wide as the columns it spans together.
                            rect.Width = GetSpanWidth(i, HeaderCells[i].ColumnSpan);
                            rect.Height = HeaderHeight;
                            g.FillRectangle(HeaderCells[i].Content.Background, rect);
                        }

                        // x advances one column at a time even after a spanning cell, which keeps
                        // the positions of covered columns correct.
                        x += ColumWidth[i];
                    }

                    //绘制单元格内容
                    x = (float)Left;

                    for (int i = 0; i < Colums; i++)
                    {
                        if (HeaderCells[i].Content != null)
                        {
                            rect.X = x;
                            rect.Y = y;
                            rect.Width = GetSpanWidth(i, HeaderCells[i].ColumnSpan);
                            rect.Height = HeaderHeight;


                            HeaderCells[i].Content.Draw(g, rect);
                        }

                        // Header cells covered by a span lose their frame, so only the spanning
                        // rectangle is outlined; this flag change stays on HeaderCells after the
                        // call.
                        if (HeaderCells[i].ColumnSpan > 1)
                            for (int j = i + 1; j < i + HeaderCells[i].ColumnSpan; j++)
                            {
                                if (j >= Colums)
                                    break;

                                HeaderCells[j].IsDrawCellFrame = false;
                            }

                        if (HeaderCells[i].IsDrawCellFrame)
                            g.DrawRectangle(pen, x, y, GetSpanWidth(i, HeaderCells[i].ColumnSpan), HeaderHeight);

                        x += ColumWidth[i];
                    }
                }

                // y moves past the header even when nothing is drawn, which keeps row positions
                // consistent.
                y += HeaderHeight;

                for (int r = row0; r <= row2; r++)
                {
                    if (IsDrawFrame)
                    {
                        //绘制单元格背景
                        x = (float)Left;

                        for (int i = 0; i < Colums; i++)
                        {
                            if (Cells[r, i].Content != null && Cells[r, i].Content.Background != null)
                            {
                                rect.X = x;
                                rect.Y = y;
                                rect.Width = GetSpanWidth(i, Cells[r, i].ColumnSpan);
                                rect.Height = RowsHeight[r];

                                g.FillRectangle(Cells[r, i].Content.Background, rect);
                            }

                            x += ColumWidth[i];
                        }


                        //绘制单元格
                        x = (float)Left;

                        for (int i = 0; i < Colums; i++)
                        {
                            if (Cells[r, i].Content != null)
                            {
                                rect.X = x;
                                rect.Y = y;
                                rect.Width = GetSpanWidth(i, Cells[r, i].ColumnSpan);
                                rect.Height = RowsHeight[r];

                                Cells[r, i].Content.Draw(g, rect);
                            }

                            if (HeaderCells[i].ColumnSpan > 1)
                                for (int j = i + 1; j < i + HeaderCells[i].ColumnSpan - 1; j++)
                                {
                                    if (j >= Colums)
                                        break;

                                    Cells[r, j].IsDrawCellFrame = false;
                                }

                            if (Cells[r, i].IsDrawCellFrame)
                                g.DrawRectangle(pen, x, y, GetSpanWidth(i, Cells[r, i].ColumnSpan), RowsHeight[r]);

                            x += ColumWidth[i];
                        }
                    }

                    // Row heights accumulate into y whether or not anything is drawn, so Current.Y
                    // ends below this page's last row.
                    y += RowsHeight[r];
                }

                // The pen exists only when IsDrawFrame created it.
                if (IsDrawFrame)
                    pen.Dispose();


                Current.X = (float)Left;
                Current.Y = y;


                // Rows remain, so open a new page and recompute the fit from the next row at the
                // new page's current Y.
                if (row2 < row1)
                {
                    pageFrame.NewPage();

                    row0 = row2 + 1;
                    maxRowsOnPage = GetmaxRowsOnPage(pageFrame.ClientBound.Top + pageFrame.ClientBound.Height - pageFrame.Current.Y - HeaderHeight, row0);
                    Top = pageFrame.ClientBound.Top;
                }
                else
                {
                    row0 = row2 + 1;
                    break;
                }
            }

            // Hands the table's bottom edge back to the frame so that following text starts below
            // it.
            pageFrame.SetRowAtCurrentY(Current.Y);

            if (Footnotes.Count > 0)
            {
                // Two text rows separate the table from its footnotes, and each footnote is
                // written at the table's left edge.
                pageFrame.OutTextRow(2);

                foreach (string s in Footnotes)
                    pageFrame.OutTextRowf(g, (float)Left, pageFrame.Row, s);

                // For example, EmptyLinesUnderTheTable 2 gives one blank row after the footnotes,
                // and 0 gives none.
                pageFrame.OutTextRow(Math.Max(0, EmptyLinesUnderTheTable - 1));
            }
            else
                pageFrame.OutTextRow(EmptyLinesUnderTheTable);
        }
    }
}
