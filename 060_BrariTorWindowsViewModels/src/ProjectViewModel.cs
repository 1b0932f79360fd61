
/*
 * Holds the project header data for editing: string values for concrete plant, operator, building
 * project, plan number and floor, plus a CompanyViewModel. Each value has a matching label read
 * from the localized resources. The constructor registers two-way bindings in the inherited
 * m_bindings that pair members of the IProject in Project, and of its Company, with these
 * properties. The service-provider constructor chains to that constructor, so the bindings are
 * registered whichever constructor is used. The company detail handler reads the dialog factory
 * from the service provider.
 */
using SellaVia.Data;

using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;

using static BrariTor.EventExtensions;
using BrariTor.Project;
using static BrariTor.ServiceContainerExtensions;

using BrariTor.Windows.ViewModels.Dialog;

namespace BrariTor.Windows.ViewModels
{    
    public class ProjectViewModel : AbstractValidationViewModel
    {
        #region lokale Variablen
        /// <summary>
        /// Built once per type and reused for every change notification of the matching property.
        /// </summary>
        private static readonly PropertyChangedEventArgs m_projectArgs = CreatePropertyChangedArgs<ProjectViewModel>(p => p.Project);
        private static readonly PropertyChangedEventArgs m_concretePlantValueArgs = CreatePropertyChangedArgs<ProjectViewModel>(p => p.ConcretePlantValue);
        private static readonly PropertyChangedEventArgs m_operatorValueArgs = CreatePropertyChangedArgs<ProjectViewModel>(p => p.OperatorValue);
        private static readonly PropertyChangedEventArgs m_buildingProjectValueArgs = CreatePropertyChangedArgs<ProjectViewModel>(p => p.BuildingProjectValue);
        private static readonly PropertyChangedEventArgs m_planNumberValueArgs = CreatePropertyChangedArgs<ProjectViewModel>(p => p.PlanNumberValue);
        private static readonly PropertyChangedEventArgs m_floorValueArgs = CreatePropertyChangedArgs<ProjectViewModel>(p => p.FloorValue);

        /// <summary>
        /// Stays null when the parameterless constructor is used; only the company detail handler
        /// reads it.
        /// </summary>
        private readonly IServiceProvider m_serviceProvider = null;
        private IProject m_project = null;
        private string m_concretePlantValue = string.Empty;
        private string m_operatorValue = string.Empty;
        private string m_buildingProjectValue = string.Empty;
        private string m_planNumberValue = string.Empty;
        private string m_floorValue = string.Empty;
        #endregion


        public ProjectViewModel()
        {
            // Company is get-only, so it can only be assigned here, and the company bindings below
            // address its members.
            Company = new CompanyViewModel()
            {
                Header = Properties.Resources.Company
            };

            #region Projectdata
            // Project is still null when these bindings are registered. Each call pairs a member
            // path on the project with a view-model property, and the five Company members pair
            // with the same fields of the CompanyViewModel.
            m_bindings.AddTwoWay(() => Project.BuildingProject, () => BuildingProjectValue);
            m_bindings.AddTwoWay(() => Project.ConcretePlant, () => ConcretePlantValue);
            m_bindings.AddTwoWay(() => Project.Company.Name, () => Company.CompanyName);
            m_bindings.AddTwoWay(() => Project.Company.StreetAndNumber, () => Company.StreetAndNumber);
            m_bindings.AddTwoWay(() => Project.Company.PostalCodeAndCity, () => Company.PostalCodeAndCity);
            m_bindings.AddTwoWay(() => Project.Company.PhoneNumber, () => Company.PhoneNumber);
            m_bindings.AddTwoWay(() => Project.Company.Homepage, () => Company.Homepage);
            m_bindings.AddTwoWay(() => Project.Floor, () => FloorValue);
            m_bindings.AddTwoWay(() => Project.Operator, () => OperatorValue);
            m_bindings.AddTwoWay(() => Project.PlanNumber, () => PlanNumberValue);
            #endregion
        }

        public ProjectViewModel(IServiceProvider serviceProvider) : this()
        {
            // ": this()" runs the binding setup first; the provider then goes through ThrowIfNull
            // before it is stored.
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
        }

        /// <summary>
        /// Header and the *Text properties return resource strings directly, with no backing field
        /// and no change notification.
        /// </summary>
        public string Header { get { return Properties.Resources.Project; } }

        public string ConcretePlantText { get { return Properties.Resources.ConcretePlant; } }
        public string ConcretePlantValue
        {
            get { return m_concretePlantValue; }
            set
            {
                // string.Equals is ordinal and case-sensitive, so "A" to "a" raises a
                // notification. Null and the initial empty string also count as different. The
                // other value setters follow the same rule.
                if (!string.Equals(m_concretePlantValue, value))
                {
                    m_concretePlantValue = value;
                    firePropertyChangedEvent(m_concretePlantValueArgs);
                }
            }
        }

        /// <summary>
        /// Set once in the constructor, so bindings and views share one instance for the
        /// view-model's lifetime.
        /// </summary>
        public CompanyViewModel Company { get; }

        public string OperatorText { get { return Properties.Resources.Operator; } }
        public string OperatorValue
        {
            get { return m_operatorValue; }
            set
            {
                if (!string.Equals(m_operatorValue, value))
                {
                    m_operatorValue = value;
                    firePropertyChangedEvent(m_operatorValueArgs);
                }
            }
        }

        public string BuildingProjectText { get { return Properties.Resources.BuildingProject; } }
        public string BuildingProjectValue
        {
            get { return m_buildingProjectValue; }
            set
            {
                if (!string.Equals(m_buildingProjectValue, value))
                {
                    m_buildingProjectValue = value;
                    firePropertyChangedEvent(m_buildingProjectValueArgs);
                }
            }
        }

        public string PlanNumberText { get { return Properties.Resources.PlanNumber; } }
        public string PlanNumberValue
        {
            get { return m_planNumberValue; }
            set
            {
                if (!string.Equals(m_planNumberValue, value))
                {
                    m_planNumberValue = value;
                    firePropertyChangedEvent(m_planNumberValueArgs);
                }
            }
        }

        public string FloorText { get { return Properties.Resources.Floor; } }
        public string FloorValue
        {
            get { return m_floorValue; }
            set
            {
                if (!string.Equals(m_floorValue, value))
                {
                    m_floorValue = value;
                    firePropertyChangedEvent(m_floorValueArgs);
                }
            }
        }

        public IProject Project
        {
            get { return m_project; }
            set
            {
                // Reference equality: assigning the same project instance again raises no
                // notification.
                if (!ReferenceEquals(m_project, value))
                {
                    m_project = value;
                    firePropertyChangedEvent(m_projectArgs);
                }
            }
        }

        #region Common       
        private void OnCompanyDetailInputExecute(object parameter)
        {
            // The parameter is cast to Button, so any other non-null type throws
            // InvalidCastException. The dialog is given the shared Company view-model.
            m_serviceProvider.GetService<IDetailDialogWindowFactory>().CreateNewDetailDialogAndShow((Button)parameter, Company);
        }
        #endregion
    }
}
