/*
 * Holds the inputs and results of one bond proof as unit-tagged quantities. The constructor wraps
 * each raw number once: lengths in mm, the area in mm², and all shear values in N/mm² via
 * Distributedload. The read-only properties hand these values out unchanged. Two values, vRd_sy_ZT
 * and S_vRd, are derived during construction.
 */
using System;
using SellaVia.Measurement;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA
{
    [Serializable]
    public class BondProofValues : IBondProofValues
    {
        /// <summary>
        /// Every field is set once in the constructor and never reassigned, so an instance does not
        /// change after construction.
        /// </summary>
        private Linear _lu;
        private Linear _b;
        private Linear _u;
        private Linear _uStart;
        private Linear _uEnd;
        private Surface _Au;
        private Distributedload _veda;
        private Distributedload _ved;
        private Distributedload _vede;
        private Distributedload _vrd_max;
        private Distributedload _vRd_c;
        private Distributedload _vRd_sy_HDB;
        private Distributedload _vRd_sy_MT;
        private Distributedload _vRd_sy_ZT_1m;
        private Distributedload _req_vRd_sy_ZT;
        private Linear _req_Distance_ZT;
        private Distributedload _req_ExtravRd_sy_HDB;
        private int _req_ExtraHDBAnchorCount;
        private Linear _req_HDBDiameter;
        private Linear _z;

        public BondProofValues(double lu, double b, double u, double uStart, double uEnd, double Au, double veda, double ved, double vede, double vRd_max, double vRd_c, double vRd_sy_HDB, double vRd_sy_MT, double vRd_sy_ZT_1m, double req_vRd_sy_ZT, double req_Distance_ZT, double req_ExtravRd_sy_HDB, int req_ExtraHDBAnchorCount, int req_HDBDiameter, double z)
        {
            _lu = Linear.Create(lu, Linear.mm);
            _b = Linear.Create(b, Linear.mm);
            _u = Linear.Create(u, Linear.mm);
            _uStart = Linear.Create(uStart, Linear.mm);
            _uEnd = Linear.Create(uEnd, Linear.mm);
            _Au = Surface.Create(Au, Surface.mm2);

            _veda = Distributedload.Create(veda, Distributedload.N_mm2);
            _ved = Distributedload.Create(ved, Distributedload.N_mm2);
            _vede = Distributedload.Create(vede, Distributedload.N_mm2);

            _vrd_max = Distributedload.Create(vRd_max, Distributedload.N_mm2);
            _vRd_c = Distributedload.Create(vRd_c, Distributedload.N_mm2);
            _vRd_sy_HDB = Distributedload.Create(vRd_sy_HDB, Distributedload.N_mm2);
            _vRd_sy_MT = Distributedload.Create(vRd_sy_MT, Distributedload.N_mm2);
            _vRd_sy_ZT_1m = Distributedload.Create(vRd_sy_ZT_1m, Distributedload.N_mm2);
            // Scales the per-metre value to the required spacing: e.g. vRd_sy_ZT_1m 0.5 and
            // req_Distance_ZT 250 give 0.5 / 250 × 1000 = 2; a spacing of 0 or less gives 0
            // instead of a division.
            vRd_sy_ZT = Distributedload.Create(req_Distance_ZT > 0 ? vRd_sy_ZT_1m / req_Distance_ZT * 1000 : 0, Distributedload.N_mm2);
            _req_vRd_sy_ZT = Distributedload.Create(req_vRd_sy_ZT, Distributedload.N_mm2);
            _req_Distance_ZT = Linear.Create(req_Distance_ZT, Linear.mm);
            _req_ExtravRd_sy_HDB = Distributedload.Create(req_ExtravRd_sy_HDB, Distributedload.N_mm2);
            _req_ExtraHDBAnchorCount = req_ExtraHDBAnchorCount;
            // The diameter arrives as an int and is stored as a length in mm.
            _req_HDBDiameter = Linear.Create(req_HDBDiameter, Linear.mm);
            _z = Linear.Create(z, Linear.mm);

            // The sum uses the scaled vRd_sy_ZT rather than vRd_sy_ZT_1m, so vRd_sy_ZT must be
            // assigned first; e.g. 0.4 + 0.3 + 0.2 + 2 = 2.9.
            S_vRd = Distributedload.Create(vRd_c + vRd_sy_HDB + vRd_sy_MT + vRd_sy_ZT.get_Value(Distributedload.N_mm2), Distributedload.N_mm2);
        }

        public Linear lu { get { return _lu; } }

        public Linear b { get { return _b; } }

        public Linear u { get { return _u; } }

        public Linear uStart { get { return _uStart; } }

        public Linear uEnd { get { return _uEnd; } }

        public Surface Au { get { return _Au; } }

        public Distributedload veda { get { return _veda; } }

        public Distributedload ved { get { return _ved; } }

        public Distributedload vede { get { return _vede; } }

        public Distributedload vrd_max { get { return _vrd_max; } }

        public Distributedload vRd_c { get { return _vRd_c; } }

        public Distributedload vRd_sy_HDB { get { return _vRd_sy_HDB; } }

        public Distributedload vRd_sy_MT { get { return _vRd_sy_MT; } }

        public Distributedload vRd_sy_ZT_1m { get { return _vRd_sy_ZT_1m; } }

        /// <summary>
        /// Get-only auto property whose value is computed in the constructor.
        /// </summary>
        public Distributedload vRd_sy_ZT { get;  }

        public Distributedload req_vRd_sy_ZT { get { return _req_vRd_sy_ZT; } }

        public Linear req_Distance_ZT { get { return _req_Distance_ZT; } }

        public Distributedload req_ExtravRd_sy_HDB { get { return _req_ExtravRd_sy_HDB; } }

        public int req_ExtraHDBAnchorCount { get { return _req_ExtraHDBAnchorCount; } }

        public Linear req_HDBDiameter { get { return _req_HDBDiameter; } }

        public Linear z { get { return _z; } }
        public Distributedload S_vRd { get; }
    }
}
