/*
 * Control view model holding an image source as a string, alongside the inherited visibility and
 * enabled state. Setting Source raises property-changed with a cached argument only when the new
 * string differs, since object.Equals on strings compares content.
 */
using FentaVan.Extensions;
using FentaVan.WPF.Controls;
using System;
using System.ComponentModel;
using System.Linq.Expressions;

namespace ProFi.Windows.ViewModels
{
    public class ImageSourceViewModel : AbstractControlViewModel
    {
        #region Properties

        public string Source
        {
            get => m_source;
            set
            {
                if (!object.Equals(m_source, value))
                {
                    m_source = value;
                    firePropertyChangedEvent(m_sourceArgs);
                }
            }
        }

        private string m_source;

        private static readonly PropertyChangedEventArgs m_sourceArgs = EventExtensions.CreatePropertyChangedArgs<ImageSourceViewModel>(o => o.Source);
        #endregion

        #region Constructors

        public ImageSourceViewModel()
        {
        }

        #endregion
    }

}
