/*
 * One entry of a lattice girder's VRds list: the Lineload VRds, two cotTheta values with the
 * notice that goes with them, and three VrdsMax values.
 */
using System.ComponentModel;
using SellaVia.Measurement;

namespace BrariTor.Calculation
{
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface IVRdsValuesResults
    {
        #region Properties (public)

        // Public Properties (7) 
        Lineload VRds { get; }

        ENoticesID CotThetaNoticesID { get; }

        double CotThetaValue { get; }

        double CotThetaValue2 { get; }

        Distributedload VrdsMax_1 { get; }

        Distributedload VrdsMax_2 { get; }

        Distributedload VrdsMax_3 { get; }

        #endregion Properties
    }
}
