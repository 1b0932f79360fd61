using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows;

using FentaVan.Windows.ViewModels;
using FentaVan.IO;
using FentaVan.WPF.Controls;

namespace BrariTor.Windows.ViewModels
{
	/// <summary>
	/// Keeps validation messages per property name and reports them through INotifyDataErrorInfo. A
	/// property appears in the store only while it has at least one message, which is what
	/// HasErrors relies on.
	/// </summary>
	public abstract class AbstractValidationViewModel : FentaVan.WPF.Controls.AbstractViewModel, IValidationViewModel, INotifyDataErrorInfo
	{

		#region Events
		/// <summary>
		/// Tritt auf, wenn sich die Validierungsergebnisse für ein Objekt geändert haben.
		/// </summary>
		public event EventHandler<DataErrorsChangedEventArgs> ErrorsChanged;

		#endregion

		#region Constructors
		public AbstractValidationViewModel()
		{
			m_messageStorage = new Dictionary<string, List<Object>>();
		}

		#endregion

		#region Methods

		/// <summary>
		/// Ruft die Validierungsergebnisse für eine angegebene Eigenschaft oder für die gesamte Entität ab.
		/// </summary>
		/// <param name="propertyName">
		/// Der Name der Eigenschaft, deren Validierungsergebnisse abgerufen werden sollen, or null (Microsoft Visual Basic: Nothing) 
		/// oder eine leere Zeichenfolge („“), um die Validierungsergebnisse für die Entitätsebene abzurufen.
		/// </param>
		/// <returns>
		/// Die Validierungsergebnisse für die angegebene Eigenschaft.
		/// </returns>
		public IEnumerable GetErrors(String propertyName)
		{
			List<Object> retMessage = null;

			// Try to get messages for specific property
			if(propertyName == null || !m_messageStorage.TryGetValue(propertyName, out retMessage))
			{
				// Try to get all messages
				if(String.IsNullOrEmpty(propertyName))
				{
					retMessage = m_messageStorage.Values.SelectMany(delegate(List<Object> list)
						{
							return list;
						}).Distinct().ToList();
				}
			}

			return retMessage;
		}

		/// <summary>
		/// Ruft einen Wert ab, der angibt, ob die Entität derzeit gültige Validierungsergebnisse aufweist.
		/// </summary>
		/// <value>
		/// true, wenn derzeit Validierungsergebnisse für die Entität vorhanden sind, andernfalls false.
		/// </value>
		public Boolean HasErrors
		{
			get
			{
				return (m_messageStorage.Count > 0);
			}
		}

		/// <summary>
		/// Löst das Ereignis ErrorsChanged aus.
		/// </summary>
		/// <param name="args">
		/// Ein <see cref="DataErrorsChangedEventArgs"/>, das die Eigenschaft oder die gesamte Entität angibt, 
		/// für die sich die Validierungsergebnisse geändert haben.
		/// </param>
		protected void fireErrorsChangedEvent(DataErrorsChangedEventArgs args)
		{
			// Copying the delegate first means a handler removed between the check and the call
			// cannot cause a null reference.
			EventHandler<DataErrorsChangedEventArgs> tmp = ErrorsChanged;
			if(tmp != null)
			{
				tmp(this, args);
			}
		}

		/// <summary>
		/// Duplicate messages are kept, and ErrorsChanged fires on every call. PropertyName must
		/// not be null, since dictionary lookups throw on a null key.
		/// </summary>
		void IValidationViewModel.AddError(DataErrorsChangedEventArgs propertyArgs, Object message)
		{
			propertyArgs.ThrowIfNull("propertyArgs");

			if(m_messageStorage.ContainsKey(propertyArgs.PropertyName))
			{
				m_messageStorage[propertyArgs.PropertyName].Add(message);
				this.fireErrorsChangedEvent(propertyArgs);
			}
			else
			{
				m_messageStorage.Add(propertyArgs.PropertyName, new List<Object>() { message });
				this.fireErrorsChangedEvent(propertyArgs);
			}
		}

		void IValidationViewModel.RemoveError(DataErrorsChangedEventArgs propertyArgs, Object message)
		{
			propertyArgs.ThrowIfNull("propertyArgs");

			if(m_messageStorage.ContainsKey(propertyArgs.PropertyName))
			{
				// List.Remove drops only the first equal message. The event still fires if nothing
				// matched.
				m_messageStorage[propertyArgs.PropertyName].Remove(message);

				// Remove entry from storage if no error messages are present in list
				if(m_messageStorage[propertyArgs.PropertyName].Count.Equals(0))
				{
					m_messageStorage.Remove(propertyArgs.PropertyName);
				}

				this.fireErrorsChangedEvent(propertyArgs);
			}
		}

		void IValidationViewModel.ClearError(DataErrorsChangedEventArgs propertyArgs)
		{
			propertyArgs.ThrowIfNull("propertyArgs");

			// No event is raised when the property had no messages.
			if(m_messageStorage.ContainsKey(propertyArgs.PropertyName))
			{
				m_messageStorage.Remove(propertyArgs.PropertyName);
				this.fireErrorsChangedEvent(propertyArgs);
			}
		}

		#endregion

		#region fields
		private readonly Dictionary<String, List<Object>> m_messageStorage;

		/// <summary>
		/// Bindings of the deriving view models to their model, created with the view model.
		/// </summary>
		protected readonly FentaVan.Bindings.Storage.BindingCollection m_bindings = new FentaVan.Bindings.Storage.BindingCollection();
		#endregion
	}
}
