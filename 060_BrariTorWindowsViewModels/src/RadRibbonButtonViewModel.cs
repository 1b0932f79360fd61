#pragma warning restore 1591

namespace BrariTor.Windows.ViewModels {
    using System;
    using System.ComponentModel;
    using System.Linq.Expressions;
    using FentaVan.Windows.ViewModels;
    using SellaVia;
    using static BrariTor.EventExtensions;

#pragma warning disable 1591

    /// <summary>
    /// Represents a ribbon button with an image and a text.
    /// </summary>
    public class RadRibbonButtonViewModel : ButtonViewModel
    {
        /// <summary>
        /// The m_image args
        /// </summary>
        private static readonly PropertyChangedEventArgs m_imageArgs = CreatePropertyChangedArgs<RadRibbonButtonViewModel>(o => o.Image);

        /// <summary>
        /// The m_image
        /// </summary>
        private object m_image;

        /// <summary>
        /// The m_text args
        /// </summary>
        private static readonly PropertyChangedEventArgs m_textArgs = CreatePropertyChangedArgs<RadRibbonButtonViewModel>(o => o.Text);

        /// <summary>
        /// The m_text
        /// </summary>
        private string m_text = string.Empty;

        /// <summary>
        /// Initializes a new instance of the <see cref="RadRibbonButtonViewModel" /> class.
        /// </summary>
        public RadRibbonButtonViewModel() { }

        /// <summary>
        /// Gets or sets the image.
        /// </summary>
        /// <value>
        /// The image.
        /// </value>
        public object Image {
            get { return m_image; }
            set {
                // The object operator compares references, so an equal but distinct image instance
                // still raises a change.
                if (m_image != value) {
                    m_image = value;
                    firePropertyChangedEvent(m_imageArgs);
                }
            }
        }

        /// <summary>
        /// Gets or sets the text.
        /// </summary>
        /// <value>
        /// The text.
        /// </value>
        public string Text {
            get { return m_text; }
            set {
                // string.Equals is ordinal, and null differs from empty. The text starts empty, so
                // bindings see no null until one is set.
                if (!string.Equals(m_text, value)) {
                    m_text = value;
                    firePropertyChangedEvent(m_textArgs);
                }
            }
        }
    }
}
