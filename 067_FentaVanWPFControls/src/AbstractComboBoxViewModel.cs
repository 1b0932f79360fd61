using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Data;

namespace FentaVan.WPF.Controls
{
    /// <summary>
    /// A combo box as a collection view of its items: a change of the view's current item reaches
    /// OnViewCurrentChanged, through the weak event manager where the class listens for weak events.
    /// </summary>
    public abstract class AbstractComboBoxViewModel : AbstractControlViewModel
    {
        private static readonly PropertyChangedEventArgs m_viewArgs = new PropertyChangedEventArgs("View");
        private ICollectionView m_view;

        public ICollectionView View
        {
            get { return m_view; }
            protected set
            {
                if (m_view == value)
                    return;
                if (m_view != null)
                    Unlisten(m_view);
                m_view = value;
                if (m_view != null)
                    Listen(m_view);
                firePropertyChangedEvent(m_viewArgs);
            }
        }

        protected virtual void OnViewCurrentChanged(object sender, EventArgs args)
        {
        }

        private void Listen(ICollectionView view)
        {
            if (this is IWeakEventListener listener)
                CurrentChangedEventManager.AddListener(view, listener);
            else
                view.CurrentChanged += OnViewCurrentChanged;
        }

        private void Unlisten(ICollectionView view)
        {
            if (this is IWeakEventListener listener)
                CurrentChangedEventManager.RemoveListener(view, listener);
            else
                view.CurrentChanged -= OnViewCurrentChanged;
        }
    }
}
