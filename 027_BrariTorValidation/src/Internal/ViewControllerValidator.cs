/*
 * Validates a view controller by handing its model, read as a position, to the position validator
 * obtained from the service provider.
 */
using System;
using BrariTor;
using BrariTor.Project;
using FluentValidation;
using BrariTor.Services;

namespace BrariTor.Validation.Internal
{
    internal class ViewControllerValidator : AbstractValidator<IViewController>
    {
        public ViewControllerValidator(IServiceProvider provider)
        {
            provider.ThrowIfNull("provider");
            // A model that does not implement IPosition becomes null through the as cast.
            RuleFor(vc => vc.Model as IPosition).SetValidator(provider.GetService<IValidator<IPosition>>());
        }
    }
}
