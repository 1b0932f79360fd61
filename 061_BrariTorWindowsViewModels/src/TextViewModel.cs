/*
 * Text-entry view models that derive a Value from typed Text through a binding registered under a
 * fixed key. The base class binds one way: blank text passes as null and any other text passes
 * unchanged. The generic subclass replaces that binding with a two-way one built from
 * caller-supplied converters, and it sets ValueType from T.
 */
using FentaVan.Extensions;
using Hardcodet.Util.Dependencies;
using SellaVia.WPF.Controlls;
using System;
using System.ComponentModel;
using System.Linq.Expressions;

namespace BrariTor.Windows.ViewModels {
    public class TextViewModel : AbstractBindableDictionaryViewModel {
        protected const string TextToValueBindingKey = "Text->Value";
        private static readonly PropertyChangedEventArgs m_valueArgs = EventExtensions.CreatePropertyChangedArgs<TextViewModel>(o => o.Value);
        private static readonly PropertyChangedEventArgs m_textArgs = EventExtensions.CreatePropertyChangedArgs<TextViewModel>(o => o.Text);
        private static readonly PropertyChangedEventArgs m_valueTypeArgs = EventExtensions.CreatePropertyChangedArgs<TextViewModel>(o => o.ValueType);

        private object m_value;
        private string m_text;
        private ValueTypeOf m_valueType;

        public TextViewModel() : base() {
            m_bindings.Add(
                TextToValueBindingKey,
                LambdaBinding.BindOneWay(() => Text, () => Value, ConvertTextToValue)
            );
        }

        public object Value {
            get { return m_value; }
            set {
                // The != operator on object compares references, so equal values in different
                // boxes count as a change.
                if (value != m_value) {
                    m_value = value;
                    firePropertyChangedEvent(m_valueArgs);
                }
            }
        }

        public string Text {
            get { return m_text; }
            set {
                if (!string.Equals(m_text, value)) {
                    m_text = value;
                    firePropertyChangedEvent(m_textArgs);
                }
            }
        }

        public ValueTypeOf ValueType {
            get { return m_valueType; }
            set {
                if (!object.Equals(m_valueType, value)) {
                    m_valueType = value;
                    firePropertyChangedEvent(m_valueTypeArgs);
                }
            }
        }

        protected virtual object ConvertTextToValue(string text) {
            // Empty or whitespace-only text, such as three spaces, yields null rather than a
            // string.
            if (string.IsNullOrWhiteSpace(text))
                return null;
            return text;
        }
    }

    public class TwoWayTextViewModel<T> : TextViewModel {
        /// <summary>
        /// Protected, so outside code must supply both converters.
        /// </summary>
        protected TwoWayTextViewModel() : base() {
            // Only an exact int or double matches here; for example, int? or float falls through
            // to Object.
            if (typeof(int).IsAssignableFrom(typeof(T)))
                this.ValueType = ValueTypeOf.Int;
            else if (typeof(double).IsAssignableFrom(typeof(T)))
                this.ValueType = ValueTypeOf.Double;
            else this.ValueType = ValueTypeOf.Object;
        }

        public TwoWayTextViewModel(Func<string, T> forwardConverter, Func<T, string> reverseConverter) : this(){
            // Stores a typed default so the typed getter's cast also works for value types.
            Value = default(T);
            
            // The base constructor already added this key, and Dictionary.Add would throw on the
            // duplicate, so the one-way binding is dropped first.
            m_bindings.Clear();
            m_bindings.Add(
                TextToValueBindingKey,
                LambdaBinding.BindTwoWay(() => Text, () => Value, forwardConverter, reverseConverter)
            );
        }

        public new T Value {
            get { return (T)base.Value; }
            set { base.Value = value; }
        }
    }
}
