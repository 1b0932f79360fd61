/*
 * Combo box entry view models. The plain class carries display Text and a Foreground colour name,
 * and raises a change event only when the new string differs. It exposes the base Content through
 * IContentViewModel. The generic subclass adds a typed Content over that same base value, so both
 * interfaces read one store.
 */
using FentaVan.Windows.ViewModels;
using FentaVan.WPF.Controls;
using System;

namespace BrariTor.Windows.ViewModels {
    public class ComboBoxItemViewModel : AbstractComboBoxItemViewModel, IContentViewModel {
        /// <summary>
        /// Shared event args, reused for every change notification instead of being allocated per
        /// change.
        /// </summary>
        private static readonly System.ComponentModel.PropertyChangedEventArgs m_textArgs = new System.ComponentModel.PropertyChangedEventArgs("Text");
        private static readonly System.ComponentModel.PropertyChangedEventArgs m_foregroundArgs = new System.ComponentModel.PropertyChangedEventArgs("Foreground");

        private string m_text = string.Empty;
        private string m_foreground = string.Empty;

        public ComboBoxItemViewModel() : base() { }

        public string Text {
            get { return m_text; }
            set {
                if (!string.Equals(m_text, value)) {
                    m_text = value;
                    firePropertyChangedEvent(m_textArgs);
                }
            }
        }

        public string Foreground {
            get { return m_foreground; }
            set {
                if (!string.Equals(m_foreground, value)) {
                    m_foreground = value;
                    firePropertyChangedEvent(m_foregroundArgs);
                }
            }
        }

        object IContentViewModel.Content => base.Content;
    }

    public class ComboBoxItemViewModel<T> : ComboBoxItemViewModel, IContentViewModel<T>, IContentViewModel {
        public ComboBoxItemViewModel() { }

        public T Content {
            // This is an unboxing cast, so it throws if base.Content holds another type, or holds
            // null while T is a value type.
            get { return (T)base.Content; }
            set { base.Content = value; }
        }

        object IContentViewModel.Content => base.Content;
    }
}
