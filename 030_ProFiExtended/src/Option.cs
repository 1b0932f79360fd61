/*
 * Stores a typed option value together with a default that SetDefault restores, and raises
 * PropertyChanged as 'Value' when the value is replaced. When the value implements
 * INotifyPropertyChanged, the option subscribes to it and re-raises its changes as 'Value.<name>'.
 * That way a single listener on the option sees both replacements and edits inside the value.
 * Defaults implementing ICloneable<T> are copied on reset, so the current value and the default
 * are separate objects.
 */
using ProFi.Contracts;
using System;
using System.ComponentModel;

namespace ProFi.Extended
{
    /// <summary>
    /// Berechnungsoptionen
    /// </summary>
    /// <typeparam name="T">Type mit Standardwert</typeparam> 
    public class Option<T> : IOption<T>
    {
        T m_value;

        #region Public properties

        object IOption.Value { get => Value; }

        T IOption<T>.Value { get => Value; }

        /// <summary>
        /// Aktueller Wert
        /// </summary>
        public T Value
        {
            get => m_value;
            set
            {
                var notificable = value as INotifyPropertyChanged;
                // object.Equals handles null on either side and uses the type's own Equals, so
                // assigning an equal value raises nothing and leaves subscriptions as they are.
                if (!object.Equals(value, Value))
                {
                    if (notificable != null)
                        notificable.PropertyChanged -= OnValuePropertyChanged;

                    m_value = value;

                    if (notificable != null)
                        notificable.PropertyChanged += OnValuePropertyChanged;

                    firePropertyChangedEvent(nameof(Value));
                }
            }
        }

        /// <summary>
        /// Standardwert
        /// </summary>
        internal T DefaultValue { get; set; }

        #endregion Public properties


        #region Public methods

        /// <summary>
        /// Aktuellen Wert auf Standardwert zurücksetzen
        /// </summary>
        public void SetDefault()
        {
            // The type test is made on DefaultValue. A null default, or one that is not
            // ICloneable<T>, takes the else branch and is assigned as it is.
            if (DefaultValue is ICloneable<T>)
            {
                // The clone gives the current value its own instance, so later edits to Value
                // cannot reach DefaultValue.
                Value = (DefaultValue as ICloneable<T>).Clone();
            }
            else
                Value = DefaultValue;
        }
        #endregion Public methods

        #region Public events

        /// <summary>
        /// INotifyPropertyChanged Implementierung
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;


        #endregion Public events

        #region Private methods

        void firePropertyChangedEvent(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }


        void OnValuePropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // For example, a held value that raises 'X' is reported by this option as 'Value.X'.
            firePropertyChangedEvent("Value." + e.PropertyName);
        }

        #endregion Private methods

    }
}
