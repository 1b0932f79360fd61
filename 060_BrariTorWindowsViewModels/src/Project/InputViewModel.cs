/*
 * Collects the project data of the input page: five text values with change notification,
 * read-only labels from the resources, and a command that opens a dialog to edit the nested
 * company details. The parameterless constructor creates the command and the nested company view
 * model. The constructor that takes a service provider runs the parameterless one first and then
 * stores the provider, which the command needs to find its dialog factory. Without a provider the
 * command cannot execute.
 */
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Input;

using FentaVan.Windows.ViewModels;
using FentaVan.WPF.Controls;

using BrariTor.Windows.ViewModels.Properties;
using BrariTor.Windows.ViewModels.Dialog;

namespace BrariTor.Windows.ViewModels.Project
{
	public class InputViewModel : AbstractValidationViewModel
	{
		#region static fields
		private static readonly PropertyChangedEventArgs m_concretePlantValueArgs =
			EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.ConcretePlantValue);

		private static readonly PropertyChangedEventArgs m_operatorValueArgs =
			EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.OperatorValue);

		private static readonly PropertyChangedEventArgs m_buildingProjectValueArgs =
			EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.BuildingProjectValue);

		private static readonly PropertyChangedEventArgs m_planNumberValueArgs =
			EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.PlanNumberValue);

		private static readonly PropertyChangedEventArgs m_floorValueArgs =
			EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.FloorValue);
		#endregion
		public InputViewModel()
		{
			// CanExecute checks the provider field each time it is asked, so an instance built
			// without a provider keeps the button disabled, and OnCompanyDetailInputExecute is
			// never run with a null provider.
			this.m_companyDetailInputCommand = new DelegateCommand(this.OnCompanyDetailInputExecute, p => (m_serviceProvider != null));
			// Created once and kept for the life of this view model; every opening of the dialog
			// edits this same instance, so entered company data stays between openings.
			m_companyDetailInput = new CompanyDetailInputViewModel() {Header="Firmendaten"}; 
		}

		public InputViewModel(IServiceProvider serviceProvider)
			: this()
		{
			// The chained constructor has already created the command and the nested model;
			// storing the provider afterwards is enough because CanExecute reads the field only
			// when it is queried.
			this.m_serviceProvider = serviceProvider.ThrowIfNull("serviceProvider");
		}

		#region Properties
		/// <summary>
		/// Der Namen des aktuellen Programmpunktes.
		/// </summary>
		public String Header
		{
			get
			{
				return Resources.Project;
			}
		}

		public String ConcretePlantText
		{
			get
			{
				return Resources.ConcretePlant;
			}
		}

		public String OperatorText
		{
			get
			{
				return Resources.Operator;
			}
		}

		public String BuildingProjectText
		{
			get
			{
				return Resources.BuildingProject;
			}
		}

		public String PlanNumberText
		{
			get
			{
				return Resources.PlanNumber;
			}
		}

		public String FloorText
		{
			get
			{
				return Resources.Floor;
			}
		}

		/// <summary>
		/// Der aktuelle Wert des Betonwerkes.
		/// </summary>
		public String ConcretePlantValue
		{
			get
			{
				return m_concretePlantValue;
			}
			set
			{
				// Ordinal comparison: the same text again raises no event, so bindings are not
				// updated in a loop.
				if (!String.Equals(m_concretePlantValue, value))
				{
					m_concretePlantValue = value;
					this.firePropertyChangedEvent(m_concretePlantValueArgs);
				}
			}
		}

		/// <summary>
		/// Get-only; the command object never changes after construction, so the view can bind to
		/// it once.
		/// </summary>
		public ICommand CompanyDetailInputCommand
		{
			get
			{
				return m_companyDetailInputCommand;
			}
		}

		public CompanyDetailInputViewModel CompanyDetailInput
		{
			get
			{
				return m_companyDetailInput;
			}
		}

		public String OperatorValue
		{
			get
			{
				return m_operatorValue;
			}
			set
			{
				if (!String.Equals(m_operatorValue, value))
				{
					m_operatorValue = value;
					this.firePropertyChangedEvent(m_operatorValueArgs);
				}
			}
		}

		/// <summary>
		/// Der aktuelle Wert der Bauvorhabens.
		/// </summary>
		public String BuildingProjectValue
		{
			get
			{
				return m_buildingProjectValue;
			}
			set
			{
				if (!String.Equals(m_buildingProjectValue, value))
				{
					m_buildingProjectValue = value;
					this.firePropertyChangedEvent(m_buildingProjectValueArgs);
				}
			}
		}

		/// <summary>
		/// Der aktuelle Wert der Planungsnummer.
		/// </summary>
		public String PlanNumberValue
		{
			get
			{
				return m_planNumberValue;
			}
			set
			{
				if (!String.Equals(m_planNumberValue, value))
				{
					m_planNumberValue = value;
					this.firePropertyChangedEvent(m_planNumberValueArgs);
				}
			}
		}

		/// <summary>
		/// Der aktuelle Wert der Stockwerke.
		/// </summary>
		public String FloorValue
		{
			get
			{
				return m_floorValue;
			}
			set
			{
				if (!String.Equals(m_floorValue, value))
				{
					m_floorValue = value;
					this.firePropertyChangedEvent(m_floorValueArgs);
				}
			}
		}
		#endregion

		#region Hilfsmethoden

		/// <summary>
		/// The command parameter must be the button that triggered it; any other object makes the
		/// cast throw InvalidCastException. The button and the shared company view model are passed
		/// to the factory together.
		/// </summary>
		private void OnCompanyDetailInputExecute(Object parameter)
		{
			IDetailDialogWindowFactory factory = m_serviceProvider.GetService<IDetailDialogWindowFactory>();
			factory.CreateNewDetailDialogAndShow((System.Windows.Controls.Button)parameter, m_companyDetailInput);
		}
		#endregion

		#region Member

		private readonly ICommand m_companyDetailInputCommand;

		/// <summary>
		/// Public as a field as well as through CompanyDetailInput; both give the same instance,
		/// and the field is not readonly, so it can be replaced from outside without any change
		/// event.
		/// </summary>
		public CompanyDetailInputViewModel m_companyDetailInput;

		private readonly IServiceProvider m_serviceProvider;

		/// <summary>
		/// Values start as empty strings, not null, so the equality checks in the setters and bound
		/// text boxes see blank text.
		/// </summary>
		private String m_concretePlantValue = String.Empty;
			
		private String m_operatorValue = String.Empty;

		private String m_buildingProjectValue = String.Empty;

		private String m_planNumberValue = String.Empty;

		private String m_floorValue = String.Empty;

		#endregion
	}
}
