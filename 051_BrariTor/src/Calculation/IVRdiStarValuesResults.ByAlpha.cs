/*
 * Holds per-angle results: two angles, a strength and two distributed loads.
 */
using System.ComponentModel;
using SellaVia.Measurement;

namespace BrariTor.Calculation
{
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface IVRdiStarValuesResults
    {
        #region Properties

        Degree Alpha1 { get; }
        Degree Alpha2 { get; }
        Distributedload fyd { get; }
        /// <summary>
        /// Unlike the other members, Roh and mue have setters and can change after the object is
        /// created.
        /// </summary>
        double Roh { get; set; }
        Distributedload VRdiStar { get; }
        Distributedload VRdi { get; }
        double mue { get; set; }

        #endregion
    }
}
