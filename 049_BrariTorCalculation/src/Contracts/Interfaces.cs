/*
 * Declares the read-only inputs the calculation works on: a concrete grade with its design
 * strengths, a slab with cover, heights, width and joint roughness, and a lattice girder made of
 * two property sets, one for serviceability and one against shear. It also declares load items,
 * merge limits and an option flag. Only IConcreteModel is public; the rest stay internal to the
 * assembly. The classes in Models implement these interfaces, and ModelExtensions fills the slab
 * and girder models from project objects.
 */
using System;
using BrariTor.Calculation.Contracts;

namespace BrariTor.Calculation.Contracts
{
    public interface IConcreteModel
    {
        string Name { get; }
        double fck { get; }

        double fcd { get; }

        double fctd { get; }

        double AlphaCC { get; }

        double GammaC { get; }
    }

    internal interface ILatticeGirderModel
    {
        int LatticeGriderCount { get; }

        ELatticeGriderServiceabilityInputOption LatticeGriderServiceabilityInputOption { get; }

        ILatticeGirderPropertiesModel LatticeGriderServiceability { get; }

        ILatticeGirderPropertiesModel LatticeGriderAgainstShear { get; }

        /// <summary>
        /// In LatticeGirderModel, Clone gives the copy its own property sets when they are
        /// LatticeGirderPropertiesModel instances, so changing one copy's girder leaves the other
        /// alone.
        /// </summary>
        ILatticeGirderModel Clone();

        bool IsBaseLatticeGirder { get; }
    }

    internal interface ILatticeGirderPropertiesModel
    {
        ELatticeGirderType LatticeGriderType { get; }

        string LatticeGriderName { get; }

        /// <summary>
        /// Settable so callers can switch the direction; in LatticeGirderPropertiesModel the setter
        /// recomputes Roh.
        /// </summary>
        ELatticeGirderDirection LatticeGirderDirection { get; set; }

        double h { get; }

        double ds_UG { get; }

        double ds_OG { get; }

        double ds_DIA { get; }

        double sG { get; }

        double sG_req { get; }

        double fyd { set; get; }

        double Roh { get; }

        double AlphaGeo1_RAD { get; }

        double AlphaGeo2_RAD { get; }
    }

    internal interface ILoadItemModel
    {
        double As { get; set; }

        double VEd { get; set; }

        double x0 { get; set; }

        double VEd_min { get; set; }

        double VEd_max { get; set; }
        int NumberOfLoadCycles { get; set; }
        EFatigueLoadingCase FatigueLoadingCase { get; set; }
        double delta_pmin { get; set; }

        double delta_pmax { get; set; }
    }

    internal interface IMergeModel
    {
        double min_z { get; }

        double min_sG { get; }
    }

    internal interface IOptionModel
    {
        bool VEdLE05VRdmax { get; }
    }

    internal interface ISlabModel
    {
        double c { get; }

        IConcreteModel Concrete { get; }

        double d { get; }

        double h { get; }

        double bw { get; }

        ESurfaceRoughness SurfaceRoughness { get; }

        ESlabType Type { get; }

        bool IsFatigue { get; }

        double cotThetaFormStaticLoads { get; }
    }
}
