/*
 * Supplies fixed design values looked up by input: diagonal angles in radians by girder height and
 * type, three roughness factors for the joint surface, and a VRdi,max value by concrete name.
 * Every member is static, so there is no reason to keep an instance. Heights are rounded to a
 * whole number and must hit a listed multiple of ten; a height outside a table yields an angle of
 * zero rather than an error. An unlisted roughness, girder type or concrete throws
 * NotImplementedException. LatticeGirderPropertiesModel calls the angle methods each time it
 * recomputes.
 */
using System;
using System.Collections.Generic;

namespace BrariTor.Calculation.Factories
{
    public class ValueFactoty
    {
        public ValueFactoty()
        {
        }

        #region Alpha

        /// <summary>
        /// Angles in degrees keyed by height; Alpha_E_D converts them to radians on the way out.
        /// </summary>
        private static Dictionary<int, double> alpha_E_D = new Dictionary<int, double>
        {
            {60, 35 },
            {70, 37 },
            {80, 42 },
            {90, 46 },
            {100, 47 },
            {110, 50 },
            {120, 53 },
            {130, 56 },
            {140, 58 },
            {150, 60 },
            {160, 62 },
            {170, 64 },
            {180, 65 },
            {190, 66 },
            {200, 68 },
            {210, 69 },
            {220, 70 },
            {230, 71 },
            {240, 71 },
            {250, 72 },
            {260, 73 },
            {270, 74 },
            {280, 74 },
            {290, 75 },
            {300, 75 },
            {310, 76 },
            {320, 76 },
            {330, 77 },
            {340, 77 },
            {350, 78 },
            {360, 78 },
            {370, 78 },
            {380, 79 },
            {390, 79 },
            {400, 79 }
        };

        /// <summary>
        /// Returns the first diagonal angle in radians for heights 130 to 300 in steps of ten.
        /// Math.Round uses banker's rounding by default, so both 129.5 and 130.5 become 130. A
        /// height such as 135 matches no case and returns 0.
        /// </summary>
        public static double Alpha1(double height)
        {
            switch ((int)Math.Round(height, 0))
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
                default: return 0;
            }
        }

        /// <summary>
        /// Second diagonal angle, with the same rounding and the same zero for heights off the
        /// table; in the model code here it is called for FDBII girders.
        /// </summary>
        public static double Alpha2(double height)
        {
            switch ((int)Math.Round(height, 0))
            {
                case 130: return 1.3090;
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
        /// Chooses the angle table by girder type: E, D and EV share the degree table, EQ has its
        /// own, and FDBII reuses Alpha1. FIL or any other type throws.
        /// </summary>
        public static double Alpha(double height, ELatticeGirderType girderType)
        {
            switch (girderType)
            {
                case ELatticeGirderType.E:
                case ELatticeGirderType.D:
                case ELatticeGirderType.EV:
                    return Alpha_E_D(height);
                case ELatticeGirderType.FIL:
                    throw new NotImplementedException();
                case ELatticeGirderType.EQ:
                    return Alpha_EQ(height);
                case ELatticeGirderType.FDBII:
                    return Alpha1(height);
                default:
                    throw new NotImplementedException();
            }
        }

        /// <summary>
        /// Radian values for heights 80 to 300; a height off the list returns 0.
        /// </summary>
        private static double Alpha_EQ(double height)
        {
            switch ((int)Math.Round(height, 0))
            {
                case 80: return 0.7853981633974483;
                case 90: return 0.7853981633974483;
                case 100: return 0.7853981633974483;
                case 110: return 0.7853981633974483;
                case 120: return 0.7853981633974483;
                case 130: return 0.7853981633974483;
                case 140: return 0.7853981633974483;
                case 150: return 0.7853981633974483;
                case 160: return 0.8028514559173915;
                case 170: return 0.8203047484373349;
                case 180: return 0.8552113334772214;
                case 190: return 0.890117918517108;
                case 200: return 0.9250245035569946;
                case 210: return 0.9424777960769379;
                case 220: return 0.9599310885968813;
                case 230: return 0.9948376736367678;
                case 240: return 1.0122909661567112;
                case 250: return 1.0297442586766543;
                case 260: return 1.0471975511965976;
                case 270: return 1.0646508437165408;
                case 280: return 1.0821041362364843;
                case 290: return 1.0995574287564276;
                case 300: return 1.1170107212763709;
                default: return 0;
            }
        }

        /// <summary>
        /// Looks the rounded height up in the degree table and converts it to radians; for example,
        /// a height of 200 gives 68 × π / 180 ≈ 1.187 rad. A missing key leaves alpha at 0, so the
        /// result is 0.
        /// </summary>
        private static double Alpha_E_D(double height)
        {
            var intHeight = (int)Math.Round(height, 0);
            var alpha = 0.0;
            if (alpha_E_D.ContainsKey(intHeight))
                alpha = alpha_E_D[intHeight];
            return alpha * Math.PI / 180d;
        }

        #endregion Alpha

        #region c

        /// <summary>
        /// c, mue and nue each map the two known surface roughness values to a coefficient; any
        /// other enum value throws, naming the value in the message.
        /// </summary>
        public static double c(ESurfaceRoughness surfaceRoughness)
        {
            switch (surfaceRoughness)
            {
                case ESurfaceRoughness.smooth:
                    return 0.2;
                case ESurfaceRoughness.rough:
                    return 0.4;
                default:
                    throw new NotImplementedException(string.Format("SurfaceRoughness \"{0}\"not implemented.", surfaceRoughness));
            }
        }

        #endregion c

        #region mue

        public static double mue(ESurfaceRoughness surfaceRoughness)
        {
            switch (surfaceRoughness)
            {
                case ESurfaceRoughness.smooth:
                    return 0.6;
                case ESurfaceRoughness.rough:
                    return 0.7;
                default:
                    throw new NotImplementedException(string.Format("SurfaceRoughness \"{0}\"not implemented.", surfaceRoughness));
            }
        }

        #endregion mue

        #region nue

        public static double nue(ESurfaceRoughness surfaceRoughness)
        {
            switch (surfaceRoughness)
            {
                case ESurfaceRoughness.smooth:
                    return 0.2;
                case ESurfaceRoughness.rough:
                    return 0.5;
                default:
                    throw new NotImplementedException(string.Format("SurfaceRoughness \"{0}\"not implemented.", surfaceRoughness));
            }
        }

        #endregion nue

        #region VRdi,max

        /// <summary>
        /// Every listed girder type shares the same concrete table, so the type only decides
        /// whether the lookup happens. The concrete name must equal one of the strings exactly,
        /// with no spaces; any other name breaks out of the switch and reaches the throw.
        /// </summary>
        public static double VRdimax(string concrete, ELatticeGirderType girderType)
        {
            switch (girderType)
            {
                case ELatticeGirderType.E:
                case ELatticeGirderType.D:
                case ELatticeGirderType.EV:
                case ELatticeGirderType.FDBII:
                case ELatticeGirderType.FIL:
                case ELatticeGirderType.EQ:
                    switch (concrete)
                    {
                        case "C20/25":
                            return 2.4;

                        case "C25/30":
                            return 2.8;

                        case "C30/37":
                            return 3.3;

                        case "C35/45":
                            return 3.6;

                        case "C40/50":
                            return 3.8;

                        case "C45/55":
                            return 4.0;

                        case "C50/60":
                            return 4.1;
                    }

                    break;
            }

            // Reached by an unknown girder type or an unlisted concrete name.
            throw new NotImplementedException();
        }

        #endregion VRdi,max
    }
}
