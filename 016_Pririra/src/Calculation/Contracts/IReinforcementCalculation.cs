/*
 * Reinforcement evaluation over circular rings. It takes lattice girders, the column geometry
 * fields and the ring widths. AsProv returns a list of numbers, and two nested lists expose
 * sections and AsValue points grouped per ring. The type converter makes it expandable in property
 * grids.
 */
using Pririra.Contracts;
using System.Collections.Generic;
using System.ComponentModel;

namespace Pririra.Calculation.Contracts
{
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface IReinforcementCalculation
    {
        IList<ILatticeGirder> LatticeGirders { get; set; }
        int GeoCase { get; set; }
        double a { get; set; }
        double a1 { get; set; }
        double b { get; set; }
        double b1 { get; set; }
        double c { get; set; }
        double e { get; set; }
        EPositionOfEdge PositionOfEdge { get; set; }
        IList<double> CircularRingWidths { get; set; }
        List<double> AsProv();
        List<List<ICircularRingSection>> SectionsForEachCircularRing { get; }
        List<List<AsValue>> AsValuesForEachCircularRing { get; }
    }
}
