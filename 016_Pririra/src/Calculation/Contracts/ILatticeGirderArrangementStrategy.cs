/*
 * Picks one lattice girder arrangement for a given model and lists all available arrangements. Its
 * type converter makes it expandable in property grids.
 */
using Pririra.Contracts;
using System.Collections.Generic;
using System.ComponentModel;

namespace Pririra.Calculation.Contracts
{
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface ILatticeGirderArrangementStrategy
    {
        ILatticeGirderArrangement GetArrangement(ILatticeGirderArrangementStrategyModel model);

        List<ILatticeGirderArrangement> Arrangements { get; }
    }
}
