/*
 * Holds a typed option value together with its default and raises PropertyChanged when the value
 * is replaced. Changes inside a value that implements INotifyPropertyChanged are passed on as
 * "Value.<name>", so listeners to the option also see edits to the object it holds.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;

namespace ProFi.Options
{
	public class Option<T>
		: Contracts.IOption<T>, Contracts.IOption, INotifyPropertyChanged, ICloneable
	{
		object Contracts.IOption.Value { [DebuggerStepThrough]get { return Value; } }
		T Contracts.IOption<T>.Value { [DebuggerStepThrough]get { return Value; } }

		public Option()
		{
		}

		public event PropertyChangedEventHandler PropertyChanged;

		T m_value;

		internal T DefaultValue { get; set; }

		public T Value
		{
			[DebuggerStepThrough]
			get { return m_value; }
			set
			{
				var oldInpc = Value as INotifyPropertyChanged;
				var newInpc = value as INotifyPropertyChanged;

				// Equal values, compared with Object.Equals, raise no event and keep the current
				// subscription, so assigning the same value twice notifies only once.
				if (!Object.Equals(value, Value))
				{
					if (oldInpc != null)
						oldInpc.PropertyChanged -= OnValuePropertyChanged;

					m_value = value;

					if (newInpc != null)
						newInpc.PropertyChanged += OnValuePropertyChanged;

					firePropertyChangedEvent("Value");
				}
			}
		}

		public void SetDefault() { Value = DefaultValue; }

		object ICloneable.Clone()
		{
			return Clone();
		}
		public Option<T> Clone()
		{
			// The clone holds the same value reference and subscribes to it through the setter.
			return new Option<T> { Value = this.Value, DefaultValue = this.DefaultValue };
		}

		private void firePropertyChangedEvent(string propertyName)
		{
			if (PropertyChanged != null)
				PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
		}

		void OnValuePropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			// A change of "Width" on the held object raises "Value.Width".
			firePropertyChangedEvent("Value." + e.PropertyName);
		}
	}
}
