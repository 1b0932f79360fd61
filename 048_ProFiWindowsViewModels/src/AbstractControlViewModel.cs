/*
 * Extends the library control view model with an IsVisible flag that defaults to true and raises
 * property-changed only when the value really changes. It also implements IControlViewModel by
 * routing that interface's IsEnabled through the inherited IsEnabled, so both names read and write
 * one value. The event arguments are cached in a static field, so each change reuses one instance.
 */
using FentaVan.Extensions;
using FentaVan.WPF.Controls;
using System;
using System.ComponentModel;
using System.Linq.Expressions;

namespace ProFi.Windows.ViewModels
{
    public abstract class AbstractControlViewModel : FentaVan.WPF.Controls.AbstractControlViewModel, IControlViewModel
    {
        #region Properties

        public bool IsVisible
        {
            get => m_isVisible;
            set
            {
                if (!object.Equals(m_isVisible, value))
                {
                    m_isVisible = value;
                    firePropertyChangedEvent(m_isVisibleArgs);
                }
            }
        }

        #endregion

        #region Fields

        private bool m_isVisible = true;

        private static readonly PropertyChangedEventArgs m_isVisibleArgs = EventExtensions.CreatePropertyChangedArgs<AbstractControlViewModel>(o => o.IsVisible);

        #endregion

        #region Constructors

        public AbstractControlViewModel()
        {
        }

        #endregion

        #region IControlViewModel

        bool IControlViewModel.IsEnabled
        {
            get => IsEnabled;
            set => IsEnabled = value;
        }

        #endregion
    }
}
