/*
 * Validates slab dimensions. Concrete cover, height and static height must each lie in an open
 * range. Static height may not exceed height minus cover, and every failure carries Error status.
 */
using System;
using FluentValidation;
using SellaVia.Measurement;
using BrariTor.Project;

namespace BrariTor.Validation.Internal
{
    internal class SlabValidator : AbstractValidator<ISlab>
    {
        public SlabValidator(IServiceProvider provider)
        {
            GenericHelperMethods.ThrowIfNull(provider, nameof(provider));

            // The upper bound of 6.0001 cm lets a cover of exactly 6 cm pass the exclusive range
            // check.
            RuleFor(slab => slab.ConcreteCover).Must(PredicateHelper.BeInRange(Linear.cm, 0, 6.0001)).WithName("Betondeckung").WithState(p => new ValidationState(EValidationStatus.Error, 0));
            RuleFor(slab => slab.Height).Must(PredicateHelper.BeInRange(Linear.m, 0, 10)).WithName("Deckenstärke").WithState(p => new ValidationState(EValidationStatus.Error, 0));
            RuleFor(slab => slab.StaticHeight).Must(PredicateHelper.BeInRange(Linear.m, 0, 10)).WithName("statische Höhe").WithState(p => new ValidationState(EValidationStatus.Error, 0));
            // Compares the raw Value fields without a unit conversion. The 0.00001 tolerance lets
            // an exact match pass: height 0.20 and cover 0.03 allow a static height up to 0.17.
            RuleFor(slab => slab.StaticHeight).Must((slab, staticHeight) => !(staticHeight.Value > (slab.Height.Value - slab.ConcreteCover.Value + 0.00001))).WithMessage("Die statische Höhe ist größer als Deckenstärke abzüglich Betondeckung!").WithState(p => new ValidationState(EValidationStatus.Error, 0));
        }
    }
}
