/*
 * Checks that the project's descriptive fields are filled in: building project, company name,
 * street, postal code and city, phone, homepage, floor, operator and plan number. Each gap is
 * reported under a German display name as a hint rather than an error.
 */
using FluentValidation;
using BrariTor.Project;

namespace BrariTor.Validation.Internal
{
    public class ProjectValidator : AbstractValidator<IProject>
    {
        public ProjectValidator()
        {
            // Every rule attaches a fresh ValidationState with status Hint and error id 0 as
            // custom state, so consumers can read the severity from each failure. WithName
            // replaces the property name shown in the message.
            RuleFor(p => p.BuildingProject).NotEmpty().WithName("Bauvorhaben").WithState(p => new ValidationState(EValidationStatus.Hint, 0));
            RuleFor(p => p.Company.Name).NotEmpty().WithName("Firma").WithState(p => new ValidationState(EValidationStatus.Hint, 0));
            RuleFor(p => p.Company.StreetAndNumber).NotEmpty().WithName("Straße").WithState(p => new ValidationState(EValidationStatus.Hint, 0));
            RuleFor(p => p.Company.PostalCodeAndCity).NotEmpty().WithName("PLZ/Ort").WithState(p => new ValidationState(EValidationStatus.Hint, 0));
            RuleFor(p => p.Company.PhoneNumber).NotEmpty().WithName("Telefonnummer").WithState(p => new ValidationState(EValidationStatus.Hint, 0));
            RuleFor(p => p.Company.Homepage).NotEmpty().WithName("Homepage").WithState(p => new ValidationState(EValidationStatus.Hint, 0));
            RuleFor(p => p.Floor).NotEmpty().WithName("Geschoss").WithState(p => new ValidationState(EValidationStatus.Hint, 0));
            RuleFor(p => p.Operator).NotEmpty().WithName("Bearbeiter").WithState(p => new ValidationState(EValidationStatus.Hint, 0));
            RuleFor(p => p.PlanNumber).NotEmpty().WithName("Plannummer").WithState(p => new ValidationState(EValidationStatus.Hint, 0));
        }
    }
}
