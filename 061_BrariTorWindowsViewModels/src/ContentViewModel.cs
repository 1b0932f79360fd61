/*
 * View models that pair a Header with a Content. Each is stored as object and announced only when
 * object.Equals reports a change. The generic subclass hides both with typed properties that cast
 * the same stored values.
 */
using FentaVan.Extensions;
using FentaVan.Windows.ViewModels;
using System;
using System.ComponentModel;
using System.Linq.Expressions;

namespace BrariTor.Windows.ViewModels {
    public class ContentViewModel : 
        AbstractBindableDictionaryViewModel, 
        IContentViewModel 
    {
        private static readonly PropertyChangedEventArgs m_contentArgs = EventExtensions.CreatePropertyChangedArgs<ContentViewModel>( o => o.Content);
        private static readonly PropertyChangedEventArgs m_headerArgs = EventExtensions.CreatePropertyChangedArgs<ContentViewModel>( o => o.Header);

        private object m_content;
        private object m_header;

        public ContentViewModel() { }
        
        public object Content {
            get { return m_content; }
            set { if (!object.Equals(m_content, value)) { m_content = value; firePropertyChangedEvent(m_contentArgs); } }
        }

        public object Header {
            get { return m_header; }
            set { if (!object.Equals(m_header, value)) { m_header = value; firePropertyChangedEvent(m_headerArgs); } }
        }
    }

    public class ContentViewModel<HeaderType, ContentType> : ContentViewModel
    {
        public ContentViewModel() {
            // Stores typed defaults so the typed getters can cast. With HeaderType int, Header
            // becomes a boxed 0, whereas casting the initial null to int would throw.
            Header = default(HeaderType);
            Content = default(ContentType);
        }

        public new HeaderType Header {
            // Throws if a value of another type was stored through the base object property.
            get { return (HeaderType)base.Header; }
            set { base.Header = value; }
        }

        public new ContentType Content {
            get { return (ContentType)base.Content; }
            set { base.Content = value; }
        }
    }
}
