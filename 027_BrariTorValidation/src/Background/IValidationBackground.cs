using System.ComponentModel;
using FluentValidation.Results;
using BrariTor.Project;

namespace BrariTor.Validation.Background
{
    /// <summary>
    /// Keeps Result up to date with the validation of Model.
    /// </summary>
    internal interface IValidationBackground : INotifyPropertyChanged
    {
        IPosition Model { get; set; }
        ValidationResult Result { get; }
    }
}
