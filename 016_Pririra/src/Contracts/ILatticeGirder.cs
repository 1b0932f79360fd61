/*
 * Describes a lattice girder beyond its placement: a name, reinforcement area values for the
 * design and the bond proof, diagonal settings and a minimum length.
 */
using SellaVia.Data;
using System.Collections.Generic;
using System.ComponentModel;

namespace Pririra.Contracts
{
    public enum UpperLoopOfDiagonalsInputOption
    {
        Default,
        Manual,
    }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface ILatticeGirder : ISimpleLatticeGirder, IDataXMLValues
    {
        string Name { get; }

        bool IsIncludingDiagonals { get; }

        List<AsValue> AsValues { get; }

        List<AsValue> BondProofAsValues { get; }

        double UpperLoopOfDiagonals { get; }

        /// <summary>
        /// Unlike the other members, this one is settable, so a caller can change the flag.
        /// </summary>
        bool IsFrontOfColumn { get; set; }
        double MinGriderLength { get; }
    }
}
