using System.Linq;
using SellaVia.Math;

namespace SellaVia.Clipping
{
    public sealed class Line
    {
        Line() { }

        ///  Cohan-Sutherland clipping algorithm clips a line to
        ///  an edged rectangle boundary.
        ///
        ///  The Cohan-Sutherlando allows trivial acceptance or rejections of
        ///  line segments. It uses an outcode, which is a 4 bit code to
        ///  determined whether one point lies to the left, right, top or
        ///  bottom. by numbering the bit positions in the outcode 1 throuth 4
        ///  from right to left, the coding types are:
        ///  bit 1: point is above the clip rectangle, y>ymax;
        ///  bit 2: point is below the clip rectangle, y<ymin;
        ///  bit 3: point is to the right of clip rectangle, x>xmax;
        ///  bit 4: point is to the left of clip rectangle, x<xmin;
        public static bool CohanSutherland(
                                            ref double x0,
                                            ref double y0,
                                            ref double x1,
                                            ref double y1,
                                            double xmin,
                                            double ymin,
                                            double xmax,
                                            double ymax)
        {
            // Returns true when some part of the segment lies inside the rectangle; the endpoints
            // are then moved in place onto the clipped piece. On false the ref values may already
            // be partly moved and should not be used.
            bool accept;
            bool done;
            int outcode0;
            int outcode1;
            int outcodeOut;
            double x = 0, y = 0;

            accept = false;
            done = false;

            // calculate outcodes
            outcode0 = computeOutcode(x0, y0, xmin, ymin, xmax, ymax);
            outcode1 = computeOutcode(x1, y1, xmin, ymin, xmax, ymax);

            // Each pass moves one outside endpoint onto a boundary line and recomputes its
            // outcode, so every pass clears at least one bit of that endpoint and the loop ends
            // within a few passes.
            do
            {
                // trivial reject or accept
                if (outcode0 == 0 && outcode1 == 0)
                {
                    // Both outcodes zero means both endpoints are inside or on the boundary, since
                    // the comparisons in computeOutcode are strict.
                    accept = true;
                    done = true;
                }
                else if ((outcode0 & outcode1) != 0) { done = true; }
                else
                {
                    // if its not trivial clip the line
                    // clip x0
                    if (outcode0 != 0) { outcodeOut = outcode0; }
                    // clip x1
                    else { outcodeOut = outcode1; }
                    // clip a point above the clip rectangle
                    if ((outcodeOut & 1) == 1)
                    {
                        // Only reached when exactly one endpoint is beyond ymax, so y1 differs
                        // from y0 and the division is defined. Example: (0,0) to (4,8) with ymax 4
                        // gives x = 0 + 4 * 4 / 8 = 2.
                        x = x0 + (x1 - x0) * (ymax - y0) / (y1 - y0);
                        y = ymax;
                    }
                    // clip a point below the clip rectangle
                    else if ((outcodeOut & 2) == 2) // 2
                    {
                        x = x0 + (x1 - x0) * (ymin - y0) / (y1 - y0);
                        y = ymin;
                    }
                    // clip a point to the right of the clip rectangle
                    if ((outcodeOut & 4) == 4) // 4
                    {
                        // This is an if, not an else-if, so for a corner outcode the x clip
                        // overwrites the y clip from above; the point is still off-rectangle after
                        // this pass and the next pass clips the other axis.
                        y = y0 + (y1 - y0) * (xmax - x0) / (x1 - x0);
                        x = xmax;
                    }
                    // clip a point to the left of the clip rectangle
                    else if ((outcodeOut & 8) == 8) // 8
                    {
                        y = y0 + (y1 - y0) * (xmin - x0) / (x1 - x0);
                        x = xmin;
                    }

                    // update the end point with correct outcode
                    if (outcodeOut == outcode0)
                    {
                        x0 = x;
                        y0 = y;
                        outcode0 = computeOutcode(x0, y0, xmin, ymin, xmax, ymax);
                    }
                    else
                    {
                        x1 = x;
                        y1 = y;
                        outcode1 = computeOutcode(x1, y1, xmin, ymin, xmax, ymax);
                    }
                }
            } while (done == false);

            return accept;
        }

        // outcode computes out the outcode for each point
        static int computeOutcode(double x, double y, double xmin, double ymin, double xmax, double ymax)
        {
            // Above and below exclude each other, as do right and left, so a corner point gets two
            // bits, e.g. above and left is 0x1 | 0x8 = 9.
            int outcode = 0;
            if (y > ymax)
            {
                outcode |= 0x1; // above the clip window            
            }
            else if (y < ymin)
            {
                outcode |= 0x2; //below the clip window
            }
            if (x > xmax)
            {
                outcode |= 0x4; // to the right of the clip window
            }
            else if (x < xmin)
            {
                outcode |= 0x8; //to the left of the clip window
            }
            return outcode;
        }
    }
}
