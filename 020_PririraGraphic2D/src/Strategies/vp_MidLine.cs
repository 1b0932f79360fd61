/*
 * Sets up a dimension line with parallel, unrotated text and open ends; its two setters offset
 * both endpoints by ML_lo + ML_Abst before calling SetValue.
 */
using FentaVan.ViewGraphic;
using SellaVia.Math;

namespace Pririra.Graphic2D.Strategies
{
    class vp_MidLine : vp_Dimensional_Line
    {
        public vp_MidLine(ref vp_Viewport vp) : base(ref vp)
        {
            TextPortrayal = eTextPortrayal.TextParallel;
            AllowAutoTextRotation = false;
            LeftOpen = true;
            RightOpen = true;
        }

        public void SetMidTextParallelX(double ax, double ay, double ex, double ey, string text)
        {
            // The same shift on both y values keeps the line's direction.
            ay += ML_lo + ML_Abst;
            ey += ML_lo + ML_Abst;
            SetValue(ax, ay, ex, ey, text);
        }
        public void SetMidTextParallelY(double ax, double ay, double ex, double ey, string text)
        {
            // This moves toward smaller x, the opposite sign of the X variant.
            ax -= ML_lo + ML_Abst;
            ex -= ML_lo + ML_Abst;
            SetValue(ax, ay, ex, ey, text);
        }
    }
}
