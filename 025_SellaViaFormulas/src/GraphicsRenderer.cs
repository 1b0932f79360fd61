/*
 * Paints WPF geometry trees with System.Drawing. Groups are walked recursively, each path figure
 * is rebuilt as a GraphicsPath and then filled and outlined, and rectangles are outlined and then
 * filled. The public Render swaps in anti-aliased quality settings and puts the caller's settings
 * back afterwards. Within a path, figures are taken last to first, and any later figure whose
 * bounding-box centre falls inside the first figure's bounds is filled white instead of with the
 * brush.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Media;
using PointF = System.Drawing.PointF;
using Pen = System.Drawing.Pen;
using Brush = System.Drawing.Brush;
using Brushes = System.Drawing.Brushes;
using WpfMath.Rendering;

namespace SellaVia.Formulas
{
    internal class GraphicsRenderer
    {
        public GraphicsRenderer()
        {
        }

        public void Render(Graphics g, GeometryGroup group, Pen pen, Brush brush)
        {
            // The caller's settings are saved so they can be restored once the whole group is
            // drawn; nested groups repeat this for themselves.
            var interpolationMode = g.InterpolationMode;
            var compositingQuality = g.CompositingQuality;
            var pixelOffsetMode = g.PixelOffsetMode;
            var smoothingMode = g.SmoothingMode;
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear;
            g.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality;
            g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality;
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            foreach (var geo in group.Children)
            {
         
                if (geo is GeometryGroup)
                {
                    var gr = (GeometryGroup)geo;
                    Render(g, gr, pen, brush);
                }
                else if (geo is System.Windows.Media.PathGeometry)
                {
                    var path = (System.Windows.Media.PathGeometry)geo;
                    Render(g, path, pen, brush);
                }
                else if(geo is System.Windows.Media.RectangleGeometry)
                {
                    var rect = (System.Windows.Media.RectangleGeometry)geo;
                    Render(g, rect, pen, brush);
                }
                else
                {
                    // Other geometry kinds are not drawn; in debug builds the assertion reports
                    // them.
                    System.Diagnostics.Debug.Assert(false);
                }
            }
            g.InterpolationMode = interpolationMode;
            g.CompositingQuality = compositingQuality;
            g.PixelOffsetMode = pixelOffsetMode;
            g.SmoothingMode = smoothingMode;

        }

        private void Render(Graphics g, System.Windows.Media.PathGeometry pathGeometry, Pen pen, Brush brush)
        {
            var br = brush;
            // Holds the bounds of the first figure processed, which is the path's last figure; it
            // is set once and never replaced.
            RectangleF? prevRect = null;
            // Reverse enumerates the figures last to first, which decides which figure supplies
            // the reference bounds and which ones are painted over it.
            foreach (var figure in pathGeometry.Figures.Reverse())
            {
                    var path = new System.Drawing.Drawing2D.GraphicsPath();
                    path.StartFigure();
                    // p tracks the current position, because System.Drawing calls need an explicit
                    // start point while WPF segments continue from the previous end.
                    var p = figure.StartPoint;
                    foreach (var segment in figure.Segments)
                    {
                        var pls = segment as System.Windows.Media.PolyLineSegment;
                        if (pls != null)
                        {
                            for (int i = 0; i < pls.Points.Count; ++i)
                            {
                                path.AddLine((float)p.X, (float)p.Y, (float)pls.Points[i].X, (float)pls.Points[i].Y);
                                p = pls.Points[i];
                            }
                            continue;
                        }
                        var pbs = segment as System.Windows.Media.PolyBezierSegment;
                        if (pbs != null)
                        {
                            // Points come in groups of three (two control points and an end
                            // point), so the count must be a multiple of three; p moves to each
                            // end point.
                            for (int i = 0; i < pbs.Points.Count; i += 3)
                            {
                                path.AddBezier((float)p.X, (float)p.Y, (float)pbs.Points[i].X, (float)pbs.Points[i].Y, (float)pbs.Points[i + 1].X, (float)pbs.Points[i + 1].Y, (float)pbs.Points[i + 2].X, (float)pbs.Points[i + 2].Y);
                                p = pbs.Points[i + 2];
                            }
                            continue;
                        }
                        var ls = segment as System.Windows.Media.LineSegment;
                        if (ls != null)
                        {
                            path.AddLine((float)p.X, (float)p.Y, (float)ls.Point.X, (float)ls.Point.Y);
                            p = ls.Point;
                            continue;
                        }
                        var bs = segment as System.Windows.Media.BezierSegment;
                        if (bs != null)
                        {
                            path.AddBezier((float)p.X, (float)p.Y, (float)bs.Point1.X, (float)bs.Point1.Y, (float)bs.Point2.X, (float)bs.Point2.Y, (float)bs.Point3.X, (float)bs.Point3.Y);
                            p = bs.Point3;
                            continue;
                        }
                        var qbs = segment as System.Windows.Media.QuadraticBezierSegment;
                        if (qbs != null)
                        {
                            throw new NotImplementedException();
                        }
                        var pqbs = segment as System.Windows.Media.PolyQuadraticBezierSegment;
                        if (pqbs != null)
                        {
                            throw new NotImplementedException();
                        }
                        System.Diagnostics.Debug.Assert(false);
                    }
                    // An open figure stays open: FillPath still fills it as if it were closed, but
                    // DrawPath leaves out the closing edge.
                    if (figure.IsClosed)
                        path.CloseFigure();

                    if(!prevRect.HasValue)
                        prevRect = path.GetBounds();
                    else
                    {
                        var lastRect = path.GetBounds();
                        // For example, reference bounds at (0,0) of 10 by 10 and a figure at (3,3)
                        // of 4 by 4 give a centre of (5,5), which is inside, so the figure is
                        // filled white. A figure at (20,0) keeps the caller's brush.
                        if (RectangleCollision(prevRect.Value.Location, prevRect.Value.Width, prevRect.Value.Height,
                       lastRect.Location, lastRect.Width, lastRect.Height))
                            br = Brushes.White;
                    else
                        br = brush;
                }
                g.FillPath(br, path);
                    // Every figure, including white-filled ones, is outlined with the pen after
                    // filling, so its edge keeps the pen's colour.
                    g.DrawPath(pen, path); 
            }
        }

        /// <summary>
        /// Tests only whether the centre of the second box lies within the first, edges included,
        /// and not whether the boxes overlap. A box at (0,0) of 10 by 10 and one at (8,8) of 6 by 6
        /// overlap, yet the centre (11,11) is outside, so the result is false.
        /// </summary>
        bool RectangleCollision(PointF position1, double width1, double height1,
                                      PointF position2, double width2, double height2)
        {
            PointF center = new PointF((float)(position2.X + width2 / 2), (float)(position2.Y + height2 / 2));

            return center.X >= position1.X &&
                   center.X <= position1.X + width1 &&
                   center.Y >= position1.Y &&
                   center.Y <= position1.Y + height1;
        }

        private void Render(Graphics g, System.Windows.Media.RectangleGeometry rectangle, Pen pen, Brush brush)
        {
            g.DrawRectangle(pen, (float)rectangle.Rect.Left, (float)rectangle.Rect.Top, (float)rectangle.Rect.Width, (float)rectangle.Rect.Height);
            // The fill is painted after, and on top of, the outline.
            g.FillRectangle(brush, (float)rectangle.Rect.Left, (float)rectangle.Rect.Top, (float)rectangle.Rect.Width, (float)rectangle.Rect.Height);
        }
    }
}
