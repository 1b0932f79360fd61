/*
 * Validation service built on FluentValidation: hands out a validator per type, exposes a
 * ValidationResult and raises property-change notifications.
 */
using FluentValidation;
using FluentValidation.Results;
using System.ComponentModel;

namespace BrariTor.Services
{
    public interface IValidationService : SellaVia.Common.IService, IDelayLoadService, INotifyPropertyChanged
    {
        IValidator<T> GetValidator<T>();
        ValidationResult Result { get; }
        void CreateBackground();
    }
}
