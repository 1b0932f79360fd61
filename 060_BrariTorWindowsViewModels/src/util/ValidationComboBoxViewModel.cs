using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

using BrariTor;
using BrariTor.Windows.ViewModels.util;

namespace BrariTor.Windows.ViewModels.util
{
   /// <summary>
   /// Combo box view-model that also reports validation messages per property, so a binding can
   /// show them through INotifyDataErrorInfo.
   /// </summary>
   public class ValidationComboBoxViewModel<T> : ComboBoxViewModel<T>, IValidationViewModel
   {
      /// <summary>
      /// Maps a property name to its messages; a key is kept only while its list is non-empty,
      /// which is what HasErrors relies on.
      /// </summary>
      private readonly Dictionary<string, List<object>> m_messageStorage;

      protected ValidationComboBoxViewModel()
      {
         m_messageStorage = new Dictionary<string, List<object>>();
      }

      public ValidationComboBoxViewModel(Func<T, string> itemTextProvider) : base(itemTextProvider)
      {
         m_messageStorage = new Dictionary<string, List<object>>();
      }

      // INotifyDataErrorInfo
      public IEnumerable GetErrors(string propertyName)
      {
         List<object> errors = null;
         // A null name skips the lookup; a null or empty name returns every stored message once,
         // with duplicates across properties removed.
         if (propertyName == null || !m_messageStorage.TryGetValue(propertyName, out errors))
         {
            if (string.IsNullOrEmpty(propertyName))
               errors = m_messageStorage.Values.SelectMany(list => list).Distinct().ToList();
         }

         // Returns null for an unknown non-empty property name.
         return errors;
      }

      // INotifyDataErrorInfo
      public bool HasErrors { get { return m_messageStorage.Count > 0; } }

      // INotifyDataErrorInfo
      public event EventHandler<DataErrorsChangedEventArgs> ErrorsChanged;

      /// <summary>
      /// Adds the specified message to the storage, for the specified propertyName.
      /// </summary>
      /// <param name="propertyArgs">The property arguments identifying the error source.</param>
      /// <param name="message"></param>
      void IValidationViewModel.AddError(DataErrorsChangedEventArgs propertyArgs, object message)
      {
         GenericHelperMethods.ThrowIfNull(propertyArgs, nameof(propertyArgs));
         // Messages are appended without a duplicate check, so the same message can be held twice
         // and then needs two removals.
         if (m_messageStorage.ContainsKey(propertyArgs.PropertyName))
         {
            m_messageStorage[propertyArgs.PropertyName].Add(message);
            fireErrorsChangedEvent(propertyArgs);
         }
         else
         {
            m_messageStorage.Add(propertyArgs.PropertyName, new List<object> { message });
            fireErrorsChangedEvent(propertyArgs);
         }
      }

      /// <summary>
      /// Removes the specified message from the storage, for the specified propertyName.
      /// </summary>
      /// <param name="propertyArgs">The property arguments identifying the error source.</param>
      /// <param name="message"></param>
      void IValidationViewModel.RemoveError(DataErrorsChangedEventArgs propertyArgs, object message)
      {
         GenericHelperMethods.ThrowIfNull(propertyArgs, nameof(propertyArgs));
         // Remove drops only the first equal entry; an unknown property raises no event.
         if (m_messageStorage.ContainsKey(propertyArgs.PropertyName))
         {
            m_messageStorage[propertyArgs.PropertyName].Remove(message);
            // Dropping the emptied key keeps HasErrors false once the last message is gone.
            if (m_messageStorage[propertyArgs.PropertyName].Count.Equals(0))
               m_messageStorage.Remove(propertyArgs.PropertyName);

            fireErrorsChangedEvent(propertyArgs);
         }
      }

      /// <summary>
      /// Clears all errors from the storage for the given property/field.
      /// </summary>
      /// <param name="propertyArgs">The name of the property/field whose errors you wish to clear.</param>
      void IValidationViewModel.ClearError(DataErrorsChangedEventArgs propertyArgs)
      {
         GenericHelperMethods.ThrowIfNull(propertyArgs, nameof(propertyArgs));
         // Clearing a property that has no messages raises no ErrorsChanged event.
         if (m_messageStorage.ContainsKey(propertyArgs.PropertyName))
         {
            m_messageStorage.Remove(propertyArgs.PropertyName);
            fireErrorsChangedEvent(propertyArgs);
         }
      }


      protected void fireErrorsChangedEvent(DataErrorsChangedEventArgs args)
      {
         ErrorsChanged?.Invoke(this, args);
      }
   }
}
