/*
 * Validates a position by running the slab, lattice girder and load area validators, each resolved
 * from the service provider, on the matching parts.
 */
using System;
using FluentValidation;
using BrariTor.Project;

namespace BrariTor.Validation.Internal
{
    internal class PositionValidator : AbstractValidator<IPosition>
    {
        public PositionValidator(IServiceProvider provider)
        {
            GenericHelperMethods.ThrowIfNull(provider, nameof(provider));

            RuleFor(p => p.Slab).SetValidator(provider.GetService<IValidator<ISlab>>());
            RuleFor(p => p.LatticeGirder).SetValidator(provider.GetService<IValidator<ILatticeGirder>>());
            // RuleForEach runs the load area validator on each element of LoadAreas separately.
            RuleForEach(p => p.LoadAreas).SetValidator(provider.GetService<IValidator<ILoadArea>>());
        }
    }
}
