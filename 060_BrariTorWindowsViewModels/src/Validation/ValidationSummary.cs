/*
 * Holds the data for the validation summary view. It wraps every failure of a result as a
 * ValidationSummaryFailure, sorted by raw property path, and exposes fixed column header texts.
 */
using FentaVan.WPF.Controls;
using SellaVia.Design;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using FluentValidation.Results;

namespace BrariTor.Windows.ViewModels.Validation
{
    public class ValidationSummary : AbstractViewModel
    {
        private readonly ObservableCollection<ValidationSummaryFailure> m_failures;

        public ValidationSummary(ValidationResult result)
        {
            result.ThrowIfNull(nameof(result));
            // Sorting uses the raw PropertyName before the display transform, so rows appear in
            // path order, not in the order of their shown names.
            IEnumerable<ValidationSummaryFailure> source = result.Errors.OrderBy(failure => failure.PropertyName).Select(failure => new ValidationSummaryFailure(failure));
            m_failures = new ObservableCollection<ValidationSummaryFailure>(source);
        }

        /// <summary>
        /// Cancel, Type, PropertyName and Message are the texts for the dialog's button and column
        /// headers.
        /// </summary>
        public String Cancel => Text.Cancel;

        public String Type => "Typ";

        public String PropertyName => "Eigenschaft";

        public String Message => "Nachricht";

        public ObservableCollection<ValidationSummaryFailure> Failures => m_failures;
    }
}
