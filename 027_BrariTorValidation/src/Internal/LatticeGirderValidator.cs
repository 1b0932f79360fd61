/*
 * Checks lattice girder dimensions against the slab of the current position model and reports each
 * breach as a warning state rather than an error. Each rule reads the slab from the service
 * provider, so it sees the model at validation time, not the one present at construction.
 */
using System;
using FluentValidation;
using SellaVia.Measurement;
using BrariTor.Project;

namespace BrariTor.Validation.Internal
{
    internal class LatticeGirderValidator : AbstractValidator<ILatticeGirder>
    {
        public LatticeGirderValidator(IServiceProvider provider)
        {
            GenericHelperMethods.ThrowIfNull(provider, nameof(provider));

            this.RuleFor(latticeGirder => latticeGirder.AssemblingLatticeGirderProperties.Height).Must((latticeGirder, height) =>
            {
                var slab = provider.GetService<PositionProvider>().Model.Slab;
                // Height may not exceed slab height minus twice the concrete cover, compared on
                // raw Value numbers. For example, a slab of 20 with cover 2 allows heights up to
                // 16.
                return !(height.Value > slab.Height.Value - 2 * slab.ConcreteCover.Value);
            }).When(latticeGirder => latticeGirder.IsBaseLatticeGirder).WithMessage("Die Höhe des Gitterträgers ist größer als Deckenstärke abzüglich zwei mal Betondeckung!").WithState(p => new ValidationState(EValidationStatus.Warning));
            // Unlike the other rules, this one has no base-girder condition and runs for every
            // girder.
            this.RuleFor(latticeGirder => latticeGirder.AdditionalLatticeGirderProperties.Height).Must((latticeGirder, height) =>
            {
                var slab = provider.GetService<PositionProvider>().Model.Slab;
                return !(height.Value > slab.Height.Value - 2 * slab.ConcreteCover.Value);
            }).WithMessage("Die Höhe des Gitterträgers ist größer als Deckenstärke abzüglich zwei mal Betondeckung!").WithState(p => new ValidationState(EValidationStatus.Warning));
            this.RuleFor(latticeGirder => latticeGirder.AssemblingGirderDistance).Must((latticeGirder, distance) => distance[Linear.cm] >= 10d).When(latticeGirder => latticeGirder.IsBaseLatticeGirder).WithMessage("Der Abstand der Grundträger muss größer/gleich 10 cm sein!").WithState(p => new ValidationState(EValidationStatus.Warning));
            this.RuleFor(latticeGirder => latticeGirder.AssemblingGirderDistance).Must((latticeGirder, distance) =>
            {
                var slab = provider.GetService<PositionProvider>().Model.Slab;
                // The spacing limit is the smaller of 75 cm and five slab heights: a 12 cm slab
                // gives 60 cm, and a 20 cm slab gives 75 cm.
                double val = Math.Min(75.0, 5d * slab.Height[Linear.cm]);
                return distance[Linear.cm] <= val;
            }).When(latticeGirder => latticeGirder.IsBaseLatticeGirder).WithMessage("Der Abstand der Grundträger muss kleiner/gleich 75 cm bzw. 5h sein!").WithState(p => new ValidationState(EValidationStatus.Warning));
        }

    }

}
