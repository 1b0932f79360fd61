using FluentValidation;
using BrariTor.Project;

namespace BrariTor.Validation.Internal
{
    public class ProjectValidator : AbstractValidator<IProject>
    {
        public ProjectValidator()
        {
            // Empty header fields are flagged with a Valid status, so they are reported without
            // blocking the project.
            RuleFor(p => p.BuildingProject).NotEmpty().WithLocalizedName(() => "Bauvorhaben").WithState(p => new ValidationState(EValidationStatus.Valid, 0));
            // Company rules dereference Company directly; the shown code has no null guard for it.
            RuleFor(p => p.Company.Name).NotEmpty().WithLocalizedName(() => "Firma").WithState(p => new ValidationState(EValidationStatus.Valid, 0));
            RuleFor(p => p.Company.StreetAndNumber).NotEmpty().WithLocalizedName(() => "Straße").WithState(p => new ValidationState(EValidationStatus.Valid, 0));
            RuleFor(p => p.Company.PostalCodeAndCity).NotEmpty().WithLocalizedName(() => "PLZ/Ort").WithState(p => new ValidationState(EValidationStatus.Valid, 0));
            RuleFor(p => p.Company.PhoneNumber).NotEmpty().WithLocalizedName(() => "Telefonnummer").WithState(p => new ValidationState(EValidationStatus.Valid, 0));
            RuleFor(p => p.Company.Homepage).NotEmpty().WithLocalizedName(() => "Homepage").WithState(p => new ValidationState(EValidationStatus.Valid, 0));
            RuleFor(p => p.Floor).NotEmpty().WithLocalizedName(() => "Geschoss").WithState(p => new ValidationState(EValidationStatus.Valid, 0));
            RuleFor(p => p.Operator).NotEmpty().WithLocalizedName(() => "Bearbeiter").WithState(p => new ValidationState(EValidationStatus.Valid, 0));
            RuleFor(p => p.PlanNumber).NotEmpty().WithLocalizedName(() => "Plannummer").WithState(p => new ValidationState(EValidationStatus.Valid, 0));
        }
    }
}
