/*
 * Static lookup tables for the calculation: two height-to-angle tables read by LatticeGirderFDBII,
 * and three coefficient tables keyed by surface roughness. The angle tables return 0 for any
 * height they do not list. The roughness tables throw for any value they do not list, so an
 * unlisted height yields zero areas, while an unlisted roughness stops the calculation.
 */
using System;

namespace Pririra.Contracts.Factories
{
    public class ValueFactoty
    {
        public ValueFactoty()
        { }

        public static double Alpha1(double height)
        {
            // Height is rounded to a whole number, with Math.Round's default sending a .5 to the
            // even neighbour, and must then equal one of 130, 140, … up to 300. For example, 199.6
            // becomes 200 and returns 0.8552, while 205 or 120 returns 0.
            switch ((int)Math.Round(height,0))
            {
                case 130: return 0.7854;
                case 140: return 0.7854;
                case 150: return 0.7854;
                case 160: return 0.7854;
                case 170: return 0.7854;
                case 180: return 0.8029;
                case 190: return 0.8378;
                case 200: return 0.8552;
                case 210: return 0.8901;
                case 220: return 0.9076;
                case 230: return 0.9425;
                case 240: return 0.9599;
                case 250: return 0.9774;
                case 260: return 0.9948;
                case 270: return 0.9948;
                case 280: return 1.0123;
                case 290: return 1.0297;
                case 300: return 1.0472;
                // A zero angle makes Math.Sin zero in LatticeGirderFDBII, so every area value of
                // that girder becomes 0.
                default: return 0;
            }
        }

        public static double Alpha2(double height)
        {
            // Uses the same rounding and the same height steps as Alpha1. Several neighbouring
            // heights share one value; for example, 260 through 300 all return 1.4835.
            switch ((int)Math.Round(height,0))
            {
                case 130: return 1.309;
                case 140: return 1.3439;
                case 150: return 1.3614;
                case 160: return 1.3788;
                case 170: return 1.3963;
                case 180: return 1.4137;
                case 190: return 1.4312;
                case 200: return 1.4312;
                case 210: return 1.4486;
                case 220: return 1.4486;
                case 230: return 1.4661;
                case 240: return 1.4661;
                case 250: return 1.4661;
                case 260: return 1.4835;
                case 270: return 1.4835;
                case 280: return 1.4835;
                case 290: return 1.4835;
                case 300: return 1.4835;
                default: return 0;
            }
        }

        /// <summary>
        /// Like mue and nue, this covers exactly the four ESurfaceRoughness members, and each table
        /// assigns its own number to each of them.
        /// </summary>
        public static double c(ESurfaceRoughness surfaceRoughness)
        {
            switch (surfaceRoughness)
            {
                case ESurfaceRoughness.smooth: return 0.2;
                case ESurfaceRoughness.rough: return 0.4;
                case ESurfaceRoughness.verySmooth: return 0;
                case ESurfaceRoughness.indented: return 0.5;
                default:
                    // Reached only for a value outside the four named members, such as an integer
                    // cast to ESurfaceRoughness.
                    throw new NotImplementedException(string.Format("SurfaceRoughness \"{0}\"not implemented.", surfaceRoughness));                    
            }
        }

        public static double mue(ESurfaceRoughness surfaceRoughness)
        {
            switch (surfaceRoughness)
            {
                case ESurfaceRoughness.smooth: return 0.6;
                case ESurfaceRoughness.rough: return 0.7;
                case ESurfaceRoughness.verySmooth: return 0.5;
                case ESurfaceRoughness.indented: return 0.9;
                default:
                    throw new NotImplementedException(string.Format("SurfaceRoughness \"{0}\"not implemented.", surfaceRoughness));
            }
        }

        public static double nue(ESurfaceRoughness surfaceRoughness)
        {
            switch (surfaceRoughness)
            {
                case ESurfaceRoughness.smooth: return 0.2;
                case ESurfaceRoughness.rough: return 0.5;
                case ESurfaceRoughness.verySmooth: return 0;
                case ESurfaceRoughness.indented: return 0.75;
                default:
                    throw new NotImplementedException(string.Format("SurfaceRoughness \"{0}\"not implemented.", surfaceRoughness));                    
            }
        }
    }
}
