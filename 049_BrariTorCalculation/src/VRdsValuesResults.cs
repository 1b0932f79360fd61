/*
 * Wraps the raw numbers of a VRdsValues in unit-bearing measurement objects: angles in radians,
 * line loads in N_m, areas in mm2 and fyd in N_mm2. Everything is computed once in the constructor
 * and exposed read-only. Two values are derived rather than copied: a third of VRds_max, and VRds
 * with the IntoAccount factor divided out.
 */
using SellaVia.Common;
using SellaVia.Measurement;
using System.Security.Permissions;
using BrariTor.Calculation.Contracts;
using BrariTor.Calculation.Factories;
using BrariTor.Manager;
using BrariTor.Project;

namespace BrariTor.Calculation
{
    internal class VRdsValuesResults : IVRdsValuesResults
    {
        public VRdsValuesResults(VRdsValues values)
        {
            this.Alpha = MeasurementBase<Degree>.Create(values.AlphaRAD, Degree.RAD);
            this.UsedAlpha = MeasurementBase<Degree>.Create(values.UsedAlphaRAD, Degree.RAD);

            this.VRds = MeasurementBase<Lineload>.Create(values.VRds, Lineload.N_m);
            this.VRdsWithoutVRds_max = MeasurementBase<Lineload>.Create(values.VRdsWithoutVRds_max, Lineload.N_m);
            this.VRds_max = MeasurementBase<Lineload>.Create(values.VRds_max, Lineload.N_m);
            // Example: a VRds_max of 300 gives 100.
            this.VRds_max_Div_3 = MeasurementBase<Lineload>.Create(values.VRds_max / 3, Lineload.N_m);
            this.Asw_Div_s = MeasurementBase<Surface>.Create(values.Asw_Div_s, Surface.mm2);
            this.Asw = MeasurementBase<Surface>.Create(values.Asw, Surface.mm2);

            this.IntoAccount = values.IntoAccount;
            // Divides the factor back out, so VRds 90 with IntoAccount 0.9 gives 100. Because
            // IntoAccount is a double, a factor of zero yields an infinite or NaN value rather
            // than an exception.
            this.VRdsWithoutIntoAccount = MeasurementBase<Lineload>.Create(  values.VRds / this.IntoAccount, Lineload.N_m);
            this.fyd = MeasurementBase<Distributedload>.Create(values.fyd, Distributedload.N_mm2);
            this.PSI_Bar2 = values.PSI_Bar2;
        }

        public Degree Alpha { get; private set; }

        public Degree UsedAlpha { get; private set; }

        public Lineload VRds { get; private set; }

        public Lineload VRdsWithoutVRds_max { get; private set; }

        public Lineload VRdsWithoutIntoAccount { get; private set; }

        public Lineload VRds_max { get; private set; }

        public Lineload VRds_max_Div_3 { get; private set; }

        public Surface Asw_Div_s { get; private set; }

        public Surface Asw { get; private set; }

        public double IntoAccount { get; private set; }

        public Distributedload fyd { get; private set; }

        public double PSI_Bar2 { get; private set; }
    }
}
