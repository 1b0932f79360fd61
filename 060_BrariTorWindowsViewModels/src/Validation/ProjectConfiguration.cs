/*
 * Connects the project model and the project input view model for validation. The constructor
 * registers handlers for four model properties and for the four matching view model properties,
 * then maps each validation property path to the view model property that should show its errors.
 * Deploy takes a validation result, clears the old messages on those four properties and attaches
 * each error whose path has a mapping.
 */
using System;
using System.Collections.Generic;
using System.Linq.Expressions;

using FluentValidation;
using FluentValidation.Internal;
using FluentValidation.Results;

using FentaVan.WPF.Controls;
using FentaVan.Windows.ViewModels;

namespace BrariTor.Windows.ViewModels.Validation
{
	class ProjectConfiguration : AbstractValidationConfiguration<BrariTor.Project.IProject, Project.InputViewModel>
	{
		public ProjectConfiguration(Func<ValidationResult> validationCallback): base(validationCallback)
		{
			base.RegisterHandler(p => p.BuildingProject);
			base.RegisterHandler(p => p.Floor);
			base.RegisterHandler(p => p.Operator);
			base.RegisterHandler(p => p.PlanNumber);

			base.RegisterHandler(vm => vm.BuildingProjectValue);
			base.RegisterHandler(vm => vm.FloorValue);
			base.RegisterHandler(vm => vm.OperatorValue);
			base.RegisterHandler(vm => vm.PlanNumberValue);

			// The key is the dotted property path of the expression, so p.Project.BuildingProject
			// is stored as "Project.BuildingProject" and errors reported under that name are shown
			// on BuildingProjectValue.
			this.AddMapping(p => p.Project.BuildingProject, vm => vm.BuildingProjectValue);
			this.AddMapping(p => p.Project.Floor, vm => vm.FloorValue);
			this.AddMapping(p => p.Project.Operator, vm => vm.OperatorValue);
			this.AddMapping(p => p.Project.PlanNumber, vm => vm.PlanNumberValue);
		}

		protected override void Deploy(ValidationResult result)
		{
			#region ClearMessages

			// Clearing all four first removes messages from an earlier result that no longer
			// fails; errors whose property has no mapping are dropped without being shown.
			ViewModel.ClearMessage(vm => vm.BuildingProjectValue);
			ViewModel.ClearMessage(vm => vm.FloorValue);
			ViewModel.ClearMessage(vm => vm.OperatorValue);
			ViewModel.ClearMessage(vm => vm.PlanNumberValue);

			#endregion

			foreach (var message in result.Errors)
			{
				if (m_mappingDictionary.ContainsKey(message.PropertyName))
				{
					base.ViewModel.AddMessage(m_mappingDictionary[message.PropertyName], message);
				}
			}
		}

        private void AddMapping(Expression<Func<BrariTor.Project.IPosition, Object>> vcExpression, 
                                Expression<Func<Project.InputViewModel, Object>> vmExpression)
        {
            var chain = PropertyChain.FromExpression(vcExpression);
            // A lambda with no member access, such as p => p, gives an empty chain and is
            // rejected. Registering the same path twice makes Dictionary.Add throw
            // ArgumentException.
            if (chain.Count == 0)
            {
                throw new ArgumentException("Problem beim Auflösen der ViewController-Expression", "vcExpression");
            }

            m_mappingDictionary.Add(chain.ToString(), vmExpression);
        }

		private readonly Dictionary<String, Expression<Func<Project.InputViewModel, Object>>> m_mappingDictionary
			= new Dictionary<string, Expression<Func<Project.InputViewModel, Object>>>();
	}
}
