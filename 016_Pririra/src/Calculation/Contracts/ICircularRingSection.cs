/*
 * A section of a circular ring: it reports its area and tests whether a 2D point lies inside it.
 */
using SellaVia.Math;
using System.ComponentModel;

namespace Pririra.Calculation.Contracts
{
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface ICircularRingSection
    {
        bool CheckIsPointInSection(Vector2D p);
        double Area { get; }
    }
}
