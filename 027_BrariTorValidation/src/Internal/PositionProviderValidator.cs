/*
 * Validates a position provider by handing its Model to the IPosition validator taken from the
 * service provider.
 */
using System;
using FluentValidation;
using BrariTor.Project;

namespace BrariTor.Validation.Internal
{
    internal sealed class PositionProviderValidator : AbstractValidator<PositionProvider>
    {
        public PositionProviderValidator(IServiceProvider provider)
        {
            GenericHelperMethods.ThrowIfNull(provider, nameof(provider));
            // The nested validator is resolved once, when this validator is constructed.
            RuleFor(pp => pp.Model).SetValidator(provider.GetService<IValidator<IPosition>>());
        }
    }
}
