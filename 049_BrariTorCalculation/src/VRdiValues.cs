/*
 * Plain holder of seven double values. One constructor sets them together, and public setters let
 * callers change them afterwards.
 */
using SellaVia.Measurement;

namespace BrariTor.Calculation
{
    internal class VRdiValues
    {
        public double Alpha1RAD { get; set; }
        public double Alpha2RAD { get; set; }

        public double Roh { get; set; }
        public double fyd { get; set; }
        public double mue { get; set; }
        public double vRdiStar { get; set; }
        public double vRdi { get; set; }

        /// <summary>
        /// All seven parameters are doubles taken in a fixed order, so swapping two arguments still
        /// compiles. alpha1 goes to Alpha1RAD, alpha2 to Alpha2RAD, and the rest map to the
        /// property of the same name.
        /// </summary>
        public VRdiValues(double alpha1, double alpha2, double roh, double fyd, double mue, double vRdiStar, double vRdi)
        {
            this.Alpha1RAD = alpha1;
            this.Alpha2RAD = alpha2;
            this.Roh = roh;
            this.fyd = fyd;
            this.mue = mue;
            this.vRdiStar = vRdiStar;
            this.vRdi = vRdi;
        }
    }
}
