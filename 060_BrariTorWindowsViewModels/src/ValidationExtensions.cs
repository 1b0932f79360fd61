/*
 * Extension methods that turn a member expression on a validation view-model into a member name
 * via LambdaHelper.GetMemberName. The name is wrapped in DataErrorsChangedEventArgs and passed to
 * the view-model's AddError, RemoveError or ClearError.
 */
using System;
using System.Linq.Expressions;

using BrariTor;

namespace BrariTor.Windows.ViewModels
{
    public static class ValidationExtensions
    {
        /// <summary>
        /// The message object is passed on unchanged, e.g. a FluentValidation failure from Deploy.
        /// </summary>
        public static void AddMessage<TSource>(this TSource viewModel, Expression<Func<TSource, object>> expression, object message) where TSource : IValidationViewModel
        {
            viewModel.ThrowIfNull(nameof(viewModel));
            string propertyName = LambdaHelper.GetMemberName(expression);
            viewModel.AddError(new System.ComponentModel.DataErrorsChangedEventArgs(propertyName), message);
        }

        public static void RemoveMessage<TSource>(this TSource viewModel, Expression<Func<TSource, object>> expression, object message) where TSource : IValidationViewModel
        {
            viewModel.ThrowIfNull(nameof(viewModel));
            string propertyName = LambdaHelper.GetMemberName(expression);
            viewModel.RemoveError(new System.ComponentModel.DataErrorsChangedEventArgs(propertyName), message);
        }

        /// <summary>
        /// Takes no message and calls ClearError with only the property's event arguments.
        /// </summary>
        public static void ClearMessage<TSource>(this TSource viewModel, Expression<Func<TSource, object>> expression) where TSource : IValidationViewModel
        {
            viewModel.ThrowIfNull(nameof(viewModel));
            string propertyName = LambdaHelper.GetMemberName(expression);
            viewModel.ClearError(new System.ComponentModel.DataErrorsChangedEventArgs(propertyName));
        }
    }
}
