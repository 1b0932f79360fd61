/*
 * Minimal girder geometry: its type, a 2D base point and direction, its length, height and dsD,
 * shown as expandable in property grids.
 */
using SellaVia.Math;
using ProFi.Contracts;
using System.ComponentModel;

namespace Pririra.Contracts
{
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface ISimpleLatticeGirder
    {
        ELatticeGirderType LatticeGirderType { get; }
        
        Vector2D BasePoint { get; }
        
        Vector2D Direction { get; }
        
        double Length { get; }
        
        double Height { get; }
        
        double dsD { get; }
    }
}
