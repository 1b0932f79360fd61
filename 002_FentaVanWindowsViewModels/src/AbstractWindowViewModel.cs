/*
 * Holds a window's content, title and icon on top of the enabled and visible flags inherited from
 * the control base. Each property follows the same pattern: compare, store, then raise a change
 * notification with a cached args object. Assigning an equal value again is therefore silent.
 */
using System.ComponentModel;

using FentaVan.Extensions;

namespace FentaVan.Windows.ViewModels;

public abstract class AbstractWindowViewModel:AbstractControlViewModel,IContentViewModel{
    private object? m_content;
    private string? m_title;
    private object? m_icon;

    public object? Content{
        get=>this.m_content;
        set{
            if(!object.Equals(this.m_content,value)){
                this.m_content=value;
                firePropertyChangedEvent(AbstractWindowViewModel.m_contentArgs);
            }
        }
    }

    public string? Title{
        get=>this.m_title;
        set{
            // string.Equals compares ordinally and case-sensitively, so changing "ok" to "OK"
            // notifies, while two null titles count as equal and raise nothing.
            if(!string.Equals(this.m_title,value)){
                this.m_title=value;
                firePropertyChangedEvent(AbstractWindowViewModel.m_titleArgs);
            }
        }
    }

    public object? Icon{
        get=>this.m_icon;
        set{
            if(!object.Equals(this.m_icon,value)){
                this.m_icon=value;
                firePropertyChangedEvent(AbstractWindowViewModel.m_iconArgs);
            }
        }
    }

    /// <summary>
    /// Built once for the type and shared by all instances, rather than created on every property
    /// change.
    /// </summary>
    private static readonly PropertyChangedEventArgs m_contentArgs=EventExtensions.CreatePropertyChangedArgs<AbstractWindowViewModel>(o => o.Content);
    private static readonly PropertyChangedEventArgs m_titleArgs=EventExtensions.CreatePropertyChangedArgs<AbstractWindowViewModel>(o => o.Title);
    private static readonly PropertyChangedEventArgs m_iconArgs=EventExtensions.CreatePropertyChangedArgs<AbstractWindowViewModel>(o => o.Icon);
}
