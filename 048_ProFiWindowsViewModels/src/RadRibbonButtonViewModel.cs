/*
 * Ribbon button view model that adds an Image object and a Text label, empty by default, to
 * ButtonViewModel. Each raises property-changed with cached arguments when it changes.
 */
using FentaVan.Extensions;
using FentaVan.Windows.ViewModels;
using SellaVia.Measurement;
using System;
using System.ComponentModel;
using System.Linq.Expressions;

namespace ProFi.Windows.ViewModels
{
    public class RadRibbonButtonViewModel : ButtonViewModel
    {
        #region Properties

        public object Image
        {
            get => m_image;
            set
            {
                // The != here compares object references, so a separate but equal image object
                // still counts as a change. Text instead compares string values.
                if (m_image != value)
                {
                    m_image = value;
                    firePropertyChangedEvent(m_imageArgs);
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

        private object m_image;
        private string m_text = string.Empty;

        private static readonly PropertyChangedEventArgs m_imageArgs = EventExtensions.CreatePropertyChangedArgs<RadRibbonButtonViewModel>(o => o.Image);
        private static readonly PropertyChangedEventArgs m_textArgs = EventExtensions.CreatePropertyChangedArgs<RadRibbonButtonViewModel>(o => o.Text);
        #endregion

        #region Constructors

        public RadRibbonButtonViewModel()
        {
            // EMPTY
        }

        #endregion
    }
}
