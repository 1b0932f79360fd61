/*
 * Checks a load area's point loads against its length and support forces. On fatigue slabs it also
 * checks that each side's minimum shear force does not exceed its maximum. Every breach is
 * reported as a warning.
 */
using FluentValidation;
using System;
using System.Linq;
using BrariTor.Project;

namespace BrariTor.Validation.Internal
{
    internal class LoadAreaValidator : AbstractValidator<ILoadArea>
    {
        private readonly System.Threading.Tasks.TaskFactory<bool> m_predicateFactory;

        public LoadAreaValidator(IServiceProvider provider)
        {
            m_predicateFactory = new System.Threading.Tasks.TaskFactory<bool>();

            {
                GenericHelperMethods.ThrowIfNull(provider, nameof(provider));

                // Resolved once here, but its Model is read each time a fatigue condition is
                // evaluated.
                var positionProvider = provider.GetService<PositionProvider>();

                // Runs for each point load, and only when the area's Pointload flag is set.
                this.RuleForEach(area => area.PointLoads).Must((loadArea, load) =>
                {
                    return load.Distance.Value <= loadArea.Length.Value;
                }).When(area => area.Pointload).WithMessage("Die Entfernung der Einzellast ist höher als die Länge des Lastbereiches.").WithState(p => new ValidationState(EValidationStatus.Warning));
                // The load values are summed, so an empty list gives 0 and passes. Loads of 10 and
                // 15 against shear forces of 12 and 10 give 25 > 22 and raise a warning.
                this.RuleFor(area => area.PointLoads).Must((loadArea, loads) => loads.Sum(load => load.Value.Value) <= (loadArea.ShearForceLeft.Value + loadArea.ShearForceRight.Value)).When(area => area.Pointload).WithMessage("Die Summe der Einzellasten ist größer als die Summe der Auflagerkräfte.").WithState(p => new ValidationState(EValidationStatus.Warning));
                this.RuleFor(area => area.ShearForceLeftMin).Must((loadArea, load) => loadArea.ShearForceLeftMin.Value <= loadArea.ShearForceLeftMax.Value).When(area => positionProvider.Model.Slab.IsFatigue).WithMessage("Links: VEd,min > VEd,max").WithState(p => new ValidationState(EValidationStatus.Warning));
                this.RuleFor(area => area.ShearForceRightMin).Must((loadArea, load) => loadArea.ShearForceRightMin.Value <= loadArea.ShearForceRightMax.Value).When(area => positionProvider.Model.Slab.IsFatigue).WithMessage("Rechts: VEd,min > VEd,max").WithState(p => new ValidationState(EValidationStatus.Warning));
            }
        }
    }
}
