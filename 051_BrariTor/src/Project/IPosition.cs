/*
 * Named model joining one slab, one lattice girder and a load-area collection; of these, only Name
 * has a setter.
 */
using SellaVia.Common;
using System.ComponentModel;

namespace BrariTor.Project
{
    /// <summary>
    /// Schnittstellenbeschreibung für IPosition
    /// </summary>
    public interface IPosition : IModel, INotifyPropertyChanged
    {
        string Name { get; set; }
        ISlab Slab { get; }
        ILatticeGirder LatticeGirder { get; }
        ILoadAreaCollection LoadAreas { get; }
    }
}
