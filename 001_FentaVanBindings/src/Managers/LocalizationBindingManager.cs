/*
 * Keeps bindings whose source is always CurrentCulture. When the culture changes, PropertyChanged
 * fires, and every binding added through AddCultureBinding writes valueProvider's result to its
 * target. The converter ignores the culture value and only calls valueProvider, so the provider
 * itself must read the current culture.
 */
using System;
using System.ComponentModel;
using System.Globalization;

using FentaVan.Bindings.Storage;
using FentaVan.Extensions;

namespace FentaVan.Bindings.Managers
{
    public sealed class LocalizationBindingManager : BindingCollection
    {
        private CultureInfo m_currentCulture;

        public LocalizationBindingManager() { }

        #region Properties
        public CultureInfo CurrentCulture
        {
            get { return m_currentCulture; }
            set
            {
                // Assigning an equal culture raises no event, so targets are refreshed only on a
                // real change.
                if (!Equals(m_currentCulture, value))
                {
                    m_currentCulture = value;

                    firePropertyChangedEvent(m_currentCultureArgs);
                }
            }
        }
        #endregion
        #region Methods
        public void AddCultureBinding<T>(System.Linq.Expressions.Expression<Func<T>> updateTarget, Func<T> valueProvider, bool initialUpdate = true)
        {
            var binding = AddOneWay(() => CurrentCulture, updateTarget, ci => valueProvider(), default(T));
            if (initialUpdate)
            {
                // This runs the update straight away instead of waiting for the first culture
                // change. If NewBindingMode is Deactivated, the node's ForceTargetUpdate throws
                // InvalidOperationException.
                binding.ForceTargetUpdate();
            }
        }
        #endregion
        #region Events
        protected override event PropertyChangedEventHandler PropertyChanged;

        private void firePropertyChangedEvent(PropertyChangedEventArgs args) => PropertyChanged?.Invoke(this, args);
        #endregion

        /// <summary>
        /// Created once and shared by every culture change, so no new args object is allocated per
        /// notification.
        /// </summary>
        private static readonly PropertyChangedEventArgs m_currentCultureArgs = EventExtensions.CreatePropertyChangedArgs<LocalizationBindingManager>(o => o.CurrentCulture);
    }
}
