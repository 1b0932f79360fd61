/*
 * Read-only results for one angle: the angle given and the angle used, a strength, several
 * line-load variants of VRds, two reinforcement areas and two plain factors.
 */
using System.ComponentModel;
using SellaVia.Measurement;

namespace BrariTor.Calculation
{
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface IVRdsValuesResults
    {
        #region Properties

        Degree Alpha { get; }
        Degree UsedAlpha { get; }
        Distributedload fyd { get; }
        Lineload VRds { get; }
        Lineload VRdsWithoutIntoAccount { get; }
        Lineload VRdsWithoutVRds_max { get; }
        Lineload VRds_max { get; }
        Lineload VRds_max_Div_3 { get; }
        Surface Asw_Div_s { get; }
        Surface Asw { get; }
        double IntoAccount { get; }
        double PSI_Bar2 { get; }

        #endregion
    }
}
