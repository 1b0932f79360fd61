/*
 * Defines contracts for view models that expose content as an object or typed, and a bindable view
 * model holding untyped Content, Header and DetailInput. Each of these raises property-changed
 * only when its value changes. The generic subclass re-exposes Header and Content typed by casting
 * the stored objects, and seeds both with default values so those casts work for value types.
 */
using FentaVan.Extensions;
using System;
using System.Linq.Expressions;

namespace ProFi.Windows.ViewModels
{
    public interface IContentViewModel : FentaVan.WPF.Controls.IViewModel
    {
        object Content { get; }
    }

    public interface IContentViewModel<T> : IContentViewModel
    {
        new T Content { get; }
    }

    public class ContentViewModel : AbstractBindableViewModel, IContentViewModel
    {
        #region Properties

        public object Content
        {
            get => m_content;
            set
            {
                // object.Equals compares values, so assigning a boxed 5 over a stored 5 raises
                // nothing.
                if (!object.Equals(m_content, value))
                {
                    m_content = value;
                    firePropertyChangedEvent(m_contentArgs);
                }
            }
        }

        public object Header
        {
            get => m_header;
            set
            {
                if (!object.Equals(m_header, value))
                {
                    m_header = value;
                    firePropertyChangedEvent(m_headerArgs);
                }
            }
        }

        public object DetailInput
        {
            get => m_detailInput;
            set
            {
                if (!object.Equals(m_detailInput, value))
                {
                    m_detailInput = value;
                    firePropertyChangedEvent(m_detailInputArgs);
                }
            }
        }

        private object m_content;
        private object m_header;
        private object m_detailInput;

        private static readonly System.ComponentModel.PropertyChangedEventArgs m_contentArgs = EventExtensions.CreatePropertyChangedArgs<ContentViewModel>(o => o.Content);
        private static readonly System.ComponentModel.PropertyChangedEventArgs m_headerArgs = EventExtensions.CreatePropertyChangedArgs<ContentViewModel>(o => o.Header);
        private static readonly System.ComponentModel.PropertyChangedEventArgs m_detailInputArgs = EventExtensions.CreatePropertyChangedArgs<ContentViewModel>(o => o.DetailInput);

        #endregion

        #region Constructors

        public ContentViewModel()
        {
            // EMPTY
        }

        #endregion
    }

    public class ContentViewModel<HeaderType, ContentType> : ContentViewModel
    {
        #region Constructors

        public ContentViewModel()
        {
            // For a value type such as int, this stores a boxed 0 and raises the event. For a
            // reference type it stores null, which equals the initial field, so nothing is raised.
            Header = default(HeaderType);
            Content = default(ContentType);
        }

        #endregion

        public new HeaderType Header { get => (HeaderType)base.Header; set => base.Header = value; }

        /// <summary>
        /// The cast throws if a value of another type was stored through the untyped base property.
        /// </summary>
        public new ContentType Content { get => (ContentType)base.Content; set => base.Content = value; }
    }
}
