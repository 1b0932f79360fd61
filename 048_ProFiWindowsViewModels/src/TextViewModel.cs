/*
 * Pairs a text string with a derived Value and a ValueType tag. The base class binds Text one way
 * to Value through the virtual ConvertTextToValue, which turns blank text into null and keeps
 * other text as is. TextViewModel<T> routes that conversion through a supplied converter and
 * exposes Value typed, with a protected setter. TwoWayTextViewModel<T> replaces the binding with a
 * two-way one built from forward and reverse converters. Both generic types pick ValueType from T.
 */
using FentaVan.Extensions;
using FentaVan.WPF.Controls;
using Hardcodet.Util.Dependencies;
using SellaVia.Measurement;
using SellaVia.WPF.Controlls;
using System;
using System.ComponentModel;
using System.Linq.Expressions;

namespace ProFi.Windows.ViewModels
{
    public class TextViewModel : AbstractBindableViewModel
    {
        #region Fields

        /// <summary>
        /// This evaluates to "Text-&gt;Value". TwoWayTextViewModel reuses the key when it replaces
        /// the binding.
        /// </summary>
        protected const string TextToValueBindingKey = nameof(Text) + "->" + nameof(Value);

        private static readonly PropertyChangedEventArgs m_valueArgs = EventExtensions.CreatePropertyChangedArgs<TextViewModel>(o => o.Value);
        private static readonly PropertyChangedEventArgs m_textArgs = EventExtensions.CreatePropertyChangedArgs<TextViewModel>(o => o.Text);
        private static readonly PropertyChangedEventArgs m_valueTypeArgs = EventExtensions.CreatePropertyChangedArgs<TextViewModel>(o => o.ValueType);

        private object m_value;
        private string m_text;
        private ValueTypeOf m_valueType;
        #endregion

        #region Properties

        public object Value
        {
            get => m_value;
            set
            {
                // This compares object references, so a freshly boxed number equal to the old one
                // still raises the event.
                if (value != m_value)
                {
                    m_value = value;
                    firePropertyChangedEvent(m_valueArgs);
                }
            }
        }

        public string Text
        {
            get => m_text;
            set
            {
                if (!string.Equals(m_text, value))
                {
                    m_text = value;
                    firePropertyChangedEvent(m_textArgs);
                }
            }
        }

        public ValueTypeOf ValueType
        {
            get => m_valueType;
            set
            {
                if (!object.Equals(m_valueType, value))
                {
                    m_valueType = value;
                    firePropertyChangedEvent(m_valueTypeArgs);
                }
            }
        }
        #endregion

        #region Constructors

        public TextViewModel()
        {
            // ConvertTextToValue is passed as a method group on this instance, so a subclass
            // override is the converter actually used.
            m_bindings.Add(TextToValueBindingKey,
                LambdaBinding.BindOneWay(
                    () => Text,
                    () => Value,
                    ConvertTextToValue
                ));
        }

        #endregion

        protected virtual object ConvertTextToValue(string text)
        {
            // Null or whitespace-only text gives null. Any other text, for example " 12 ", is
            // returned unchanged, spaces included.
            if (string.IsNullOrWhiteSpace(text))
            {
                return null;
            }

            return text;
        }
    }

    public class TextViewModel<T> : TextViewModel
    {
        #region Properties

        /// <summary>
        /// A null base value reads as default(T), for example 0 for int. The typed setter is
        /// protected.
        /// </summary>
        public new T Value { get => base.Value == null ? default(T) : (T)base.Value; protected set => base.Value = value; }

        #endregion

        #region Fields

        private readonly Func<string, T> m_converter;

        #endregion

        protected TextViewModel()
        {
            // This tests type assignability, not numeric conversion: int gives Int, double gives
            // Double, and float, long or string give Object.
            if (typeof(int).IsAssignableFrom(typeof(T)))
                ValueType = ValueTypeOf.Int;
            else if (typeof(double).IsAssignableFrom(typeof(T)))
                ValueType = ValueTypeOf.Double;
            else
                ValueType = ValueTypeOf.Object;
        }

        public TextViewModel(Func<string, T> converter)
            : this()
        {
            // This runs after the base constructor and this(), so the binding is already
            // registered when the converter is stored.
            m_converter = converter ?? throw new ArgumentNullException(nameof(converter));
        }

        #region AbstractTextViewModel

        protected override object ConvertTextToValue(string text)
        {
            return m_converter(text);
        }

        #endregion
    }

    public class TwoWayTextViewModel<T> : TextViewModel
    {
        #region Properties

        /// <summary>
        /// The getter unboxes without a null check. That is why the constructor seeds Value with
        /// default(T) first: for a value-type T, a null could not be unboxed.
        /// </summary>
        public new T Value { get => (T)base.Value; set => base.Value = value; }

        #endregion

        protected TwoWayTextViewModel()
        {
            if (typeof(int).IsAssignableFrom(typeof(T)))
                ValueType = ValueTypeOf.Int;
            else if (typeof(double).IsAssignableFrom(typeof(T)))
                ValueType = ValueTypeOf.Double;
            else
                ValueType = ValueTypeOf.Object;
        }

        public TwoWayTextViewModel(
            Func<string, T> forwardConverter, Func<T, string> reverseConverter)
                : this()
        {
            Value = default(T);

            // The base constructor already added the one-way binding under the same key, and
            // Dictionary.Add throws on a duplicate key, so the dictionary is cleared first.
            m_bindings.Clear();
            m_bindings.Add(TextToValueBindingKey,
                LambdaBinding.BindTwoWay(
                    () => Text,
                    () => Value,
                    forwardConverter,
                    reverseConverter
                ));
        }
    }
}
