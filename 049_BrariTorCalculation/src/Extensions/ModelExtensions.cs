/*
 * Builds calculation models from project objects: a position yields its slab or its lattice
 * girder, and each is copied into SlabModel or LatticeGirderModel with lengths read in the mm
 * unit. The position overloads only forward to the slab and girder overloads after the null guard.
 * The girder builder fills the property models in an order that lets their setters derive Roh and
 * the angles.
 */
using System;
using BrariTor.Calculation.Models;
using BrariTor.Project;
using BrariTor.Manager;

namespace BrariTor.Calculation.Extensions
{
    internal static class ModelExtensions
    {
        public static SlabModel CreateSlab(this IPosition position)
        {
            GenericHelperMethods.ThrowIfNull<IPosition>(position, "position");
            return CreateSlab(position.Slab);
        }

        public static SlabModel CreateSlab(this ISlab slab)
        {
            GenericHelperMethods.ThrowIfNull<ISlab>(slab, "slab");
            // bw is fixed at 1000 whatever the slab's size. cotThetaFormStaticLoads is not set
            // here, so it keeps its default of zero. The concrete name is parsed into strengths by
            // ConcreteModel.
            var retVal = new SlabModel
            {
                Concrete = new ConcreteModel(slab.Concrete),
                c = slab.ConcreteCover[SellaVia.Measurement.Linear.mm],
                h = slab.Height[SellaVia.Measurement.Linear.mm],
                d = slab.StaticHeight[SellaVia.Measurement.Linear.mm],
                SurfaceRoughness = slab.JointRoughness,
                bw = 1000,
                Type = slab.Type,
                IsFatigue = slab.IsFatigue,
            };
            return retVal;
        }

        public static LatticeGirderModel CreateLatticeGirder(this IPosition position)
        {
            GenericHelperMethods.ThrowIfNull<IPosition>(position, "position");
            return CreateLatticeGirder(position.LatticeGirder);
        }

        public static LatticeGirderModel CreateLatticeGirder(this ILatticeGirder latticeGirder)
        {
            GenericHelperMethods.ThrowIfNull<ILatticeGirder>(latticeGirder, "latticeGirder");
            var retVal = new LatticeGirderModel();
            retVal.IsBaseLatticeGirder = latticeGirder.IsBaseLatticeGirder;
            retVal.LatticeGriderServiceabilityInputOption = ELatticeGriderServiceabilityInputOption.GirderDistance;
            // Type is set first and sG last because each of those setters reruns Init: only the
            // final sG assignment sees ds_DIA, h and the spacing together, so only it yields a
            // non-zero Roh.
            var latticeG0 = new LatticeGirderPropertiesModel();
            latticeG0.LatticeGriderType = latticeGirder.AssemblingLatticeGirderProperties.Type;
            latticeG0.ds_DIA = latticeGirder.AssemblingLatticeGirderProperties.Diagonal[SellaVia.Measurement.Linear.mm];
            latticeG0.ds_OG = latticeGirder.AssemblingLatticeGirderProperties.TopChord[SellaVia.Measurement.Linear.mm];
            latticeG0.ds_UG = latticeGirder.AssemblingLatticeGirderProperties.BottomChord[SellaVia.Measurement.Linear.mm];
            latticeG0.h = latticeGirder.AssemblingLatticeGirderProperties.Height[SellaVia.Measurement.Linear.mm];
            
            // This replaces the GirderDistance default set above. An option other than the two
            // cases below leaves sG at zero, which makes Roh zero.
            retVal.LatticeGriderServiceabilityInputOption = latticeGirder.AssemblingGirderInput;
            switch (latticeGirder.AssemblingGirderInput)
            {
                case ELatticeGriderServiceabilityInputOption.SlabWidthAndGirderCount:
                    // Example: a slab width of 2500 mm with 4 girders gives sG = 625 mm.
                    latticeG0.sG = latticeGirder.SlabWidth[SellaVia.Measurement.Linear.mm] / latticeGirder.AssemblingGirderCount;
                    break;
                case ELatticeGriderServiceabilityInputOption.GirderDistance:
                    latticeG0.sG = latticeGirder.AssemblingGirderDistance[SellaVia.Measurement.Linear.mm];
                    break;
            }
            retVal.LatticeGriderServiceability = latticeG0;

            latticeG0 = new LatticeGirderPropertiesModel();
            latticeG0.LatticeGriderType = latticeGirder.AdditionalLatticeGirderProperties.Type;
            latticeG0.ds_DIA = latticeGirder.AdditionalLatticeGirderProperties.Diagonal[SellaVia.Measurement.Linear.mm];
            latticeG0.ds_OG = latticeGirder.AdditionalLatticeGirderProperties.TopChord[SellaVia.Measurement.Linear.mm];
            latticeG0.ds_UG = latticeGirder.AdditionalLatticeGirderProperties.BottomChord[SellaVia.Measurement.Linear.mm];
            latticeG0.h = latticeGirder.AdditionalLatticeGirderProperties.Height[SellaVia.Measurement.Linear.mm];
            // A spacing of -1 makes Init set Roh to zero and sG_req to -1 for the shear girder.
            latticeG0.sG = -1;
            retVal.LatticeGriderAgainstShear = latticeG0;

            return retVal;
        }
    }
}
