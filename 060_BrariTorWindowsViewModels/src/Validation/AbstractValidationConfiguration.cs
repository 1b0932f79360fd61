/*
 * Links a model and a view-model to a validation callback. Each registered member expression on
 * either side becomes a property-changed subscription on the current instance. Every such change,
 * and each swap of Model or ViewModel, reruns the callback and hands the result to the subclass's
 * Deploy. Triggers may be registered before or after the instances are set: the setters move all
 * existing subscriptions from the old instance to the new one. Validation only runs while both
 * Model and ViewModel are non-null.
 */
using FluentValidation.Results;

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Linq.Expressions;

using static BrariTor.EventExtensions;

namespace BrariTor.Windows.ViewModels.Validation
{
    internal abstract class AbstractValidationConfiguration<ModelType, ViewModelType> where ModelType : INotifyPropertyChanged where ViewModelType : IValidationViewModel
    {
        /// <summary>
        /// Produces the ValidationResult on each run; the public constructor rejects null through
        /// ThrowIfNull.
        /// </summary>
        private readonly Func<ValidationResult> m_validationCallback = null;

        private List<Expression<Func<ModelType, object>>> m_modelTriggers = null;
        private List<Expression<Func<ViewModelType, object>>> m_viewModelTriggers = null;
        private Dictionary<string, string> m_propertyMapping = null;
        private ModelType m_model = default(ModelType);
        private ViewModelType m_viewModel = default(ViewModelType);

        /// <summary>
        /// Only creates the collections; the public constructor chains here, so the trigger lists
        /// always exist before any registration.
        /// </summary>
        private AbstractValidationConfiguration()
        {
            m_modelTriggers = new List<Expression<Func<ModelType, object>>>();
            m_viewModelTriggers = new List<Expression<Func<ViewModelType, object>>>();
            m_propertyMapping = new Dictionary<string, string>();
        }

        public AbstractValidationConfiguration(Func<ValidationResult> validationCallback) : this()
        {
            m_validationCallback = validationCallback.ThrowIfNull(nameof(validationCallback));
        }

        public ModelType Model
        {
            get { return m_model; }
            set
            {
                // Assigning the same instance does nothing at all, not even a revalidation.
                if (!ReferenceEquals(m_model, value))
                {
                    // The old model is unsubscribed first, so its later changes no longer start a
                    // validation.
                    if (m_model != null)
                    {
                        foreach (var trigger in m_modelTriggers)
                        {
                            RemoveModelHandler(trigger);
                        }
                    }
                    m_model = value;
                    if (m_model != null)
                    {
                        foreach (var trigger in m_modelTriggers)
                        {
                            AddModelHandler(trigger);
                        }
                    }
                    // Runs after every swap; when the new value is null, Validate returns without
                    // calling the callback.
                    Validate();
                }
            }
        }

        public ViewModelType ViewModel
        {
            get { return m_viewModel; }
            set
            {
                if (!ReferenceEquals(m_viewModel, value))
                {
                    if (m_viewModel != null)
                    {
                        foreach (var trigger in m_viewModelTriggers)
                        {
                            RemoveViewModelHandler(trigger);
                        }
                    }
                    m_viewModel = value;
                    if (m_viewModel != null)
                    {
                        foreach (var trigger in m_viewModelTriggers)
                        {
                            AddViewModelHandler(trigger);
                        }
                    }
                    Validate();
                }
            }
        }

        public void RegisterHandler(Expression<Func<ModelType, object>> expression)
        {
            expression.ThrowIfNull(nameof(expression));
            // Duplicates are detected by member name, so two separate lambdas on the same member,
            // e.g. p => p.Height twice, throw ArgumentException.
            if (m_modelTriggers.ConvertAll(LambdaHelper.GetMemberName).Contains(LambdaHelper.GetMemberName(expression))) throw new ArgumentException();
            m_modelTriggers.Add(expression);
            if (m_model != null) AddModelHandler(expression);
        }

        public void DeregisterHandler(Expression<Func<ModelType, object>> expression)
        {
            expression.ThrowIfNull(nameof(expression));
            // Matches by member name. With no match, SingleOrDefault yields null, and
            // List.Remove(null) removes nothing.
            var expr = (from trigger in m_modelTriggers where string.Equals(LambdaHelper.GetMemberName(trigger), LambdaHelper.GetMemberName(expression)) select trigger).SingleOrDefault();
            m_modelTriggers.Remove(expr);
            if (m_model != null) RemoveModelHandler(expr);
        }

        public void RegisterHandler(Expression<Func<ViewModelType, object>> expression)
        {
            expression.ThrowIfNull(nameof(expression));
            // Same duplicate rule as for model triggers, but checked only against the view-model
            // trigger list.
            if (m_viewModelTriggers.ConvertAll(LambdaHelper.GetMemberName).Contains(LambdaHelper.GetMemberName(expression))) throw new ArgumentException();
            m_viewModelTriggers.Add(expression);
            if (m_viewModel != null) AddViewModelHandler(expression);
        }

        public void DeregisterHandler(Expression<Func<ViewModelType, object>> expression)
        {
            expression.ThrowIfNull(nameof(expression));
            var expr = (from trigger in m_viewModelTriggers where string.Equals(LambdaHelper.GetMemberName(trigger), LambdaHelper.GetMemberName(expression)) select trigger).SingleOrDefault();
            m_viewModelTriggers.Remove(expr);
            if (m_viewModel != null) RemoveViewModelHandler(expr);
        }

        protected void AddModelHandler(Expression<Func<ModelType, object>> expression)
        {
            // Subscribes OnModelChanged for the named member only. Callers check that m_model is
            // non-null before calling.
            m_model.AddHandler(OnModelChanged, LambdaHelper.GetMemberName(expression));
        }

        protected void RemoveModelHandler(Expression<Func<ModelType, object>> expression)
        {
            m_model.RemoveHandler(OnModelChanged, LambdaHelper.GetMemberName(expression));
        }

        /// <summary>
        /// The constraint names IValidationViewModel, so the instance is cast to
        /// INotifyPropertyChanged to reach AddHandler.
        /// </summary>
        protected void AddViewModelHandler(Expression<Func<ViewModelType, object>> expression)
        {
            ((INotifyPropertyChanged)m_viewModel).AddHandler(OnViewModelChanged, LambdaHelper.GetMemberName(expression));
        }

        protected void RemoveViewModelHandler(Expression<Func<ViewModelType, object>> expression)
        {
            ((INotifyPropertyChanged)m_viewModel).RemoveHandler(OnViewModelChanged, LambdaHelper.GetMemberName(expression));
        }

        /// <summary>
        /// Sender and arguments are ignored; any registered member change reruns the whole
        /// validation.
        /// </summary>
        private void OnModelChanged(object sender, PropertyChangedEventArgs args)
        {
            Validate();
        }

        private void OnViewModelChanged(object sender, PropertyChangedEventArgs args)
        {
            Validate();
        }

        /// <summary>
        /// The callback runs synchronously on the calling thread, and its result goes straight to
        /// Deploy.
        /// </summary>
        protected void Validate()
        {
            if (ViewModel != null && Model != null) Deploy(m_validationCallback.Invoke());
        }

        /// <summary>
        /// Receives every validation result; the subclass turns its errors into view-model
        /// messages.
        /// </summary>
        protected abstract void Deploy(ValidationResult result);
    }
}
