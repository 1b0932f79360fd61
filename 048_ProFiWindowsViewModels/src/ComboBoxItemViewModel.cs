/*
 * Combo box entry view models. The base adds a display Text and a Foreground colour name, both
 * empty by default and notified only on a value change, and exposes the library item's Content
 * through IContentViewModel. The generic subclass gives typed access to the same stored Content.
 */
using FentaVan.Extensions;
using FentaVan.WPF.Controls;
using SellaVia.Measurement;
using System;
using System.ComponentModel;
using System.Linq.Expressions;

namespace ProFi.Windows.ViewModels
{
    public class ComboBoxItemViewModel : FentaVan.WPF.Controls.AbstractComboBoxItemViewModel, IContentViewModel
    {
        #region Properties

        public string Text
        {
            get => m_text;
            set
            {
                // string.Equals compares ordinally by value, so reassigning identical text raises
                // nothing.
                if (!string.Equals(m_text, value))
                {
                    m_text = value;
                    firePropertyChangedEvent(m_textArgs);
                }
            }
        }

        public string Foreground
        {
            get => m_foreground;
            set
            {
                if (!string.Equals(m_foreground, value))
                {
                    m_foreground = value;
                    firePropertyChangedEvent(m_foregroundArgs);
                }
            }
        }

        #endregion

        #region Fields

        private string m_text = string.Empty;
        private string m_foreground = string.Empty;

        private static readonly PropertyChangedEventArgs m_textArgs = new PropertyChangedEventArgs(nameof(Text));
        private static readonly PropertyChangedEventArgs m_foregroundArgs = new PropertyChangedEventArgs(nameof(Foreground));

        #endregion

        #region Contructors

        public ComboBoxItemViewModel()
        {
        }
        #endregion

        #region IContentViewModel

        object IContentViewModel.Content => base.Content;

        #endregion
    }

    public class ComboBoxItemViewModel<T> : ComboBoxItemViewModel, IContentViewModel<T>
    {
        #region Properties

        /// <summary>
        /// The item's real content.
        /// </summary>
        public new T Content { get => (T)base.Content; set => base.Content = value; }

        #endregion

        #region IContentViewModel

        /// <summary>
        /// Both interface views return the stored object uncast, so they still work where the typed
        /// getter would fail to unbox a null Content for a value-type T.
        /// </summary>
        object IContentViewModel.Content => base.Content;

        #endregion
    }
}
