/*
 * Adds enabled and visible flags, both starting true, to the base view model, and every other
 * control view model here derives from it. Each setter stores the value and calls
 * firePropertyChangedEvent only when the value really changes. It passes an event-args object
 * built once per property.
 */
using System.ComponentModel;

using FentaVan.Extensions;

namespace FentaVan.Windows.ViewModels;

public abstract class AbstractControlViewModel:AbstractViewModel,IControlViewModel{
    private bool m_isEnabled=true;
    private bool m_isVisible=true;

    public bool IsEnabled{
        get=>this.m_isEnabled;
        set{
            // The comparison boxes both bools; assigning the value it already holds raises no
            // notification.
            if(!object.Equals(this.m_isEnabled,value)){
                this.m_isEnabled=value;
                firePropertyChangedEvent(AbstractControlViewModel.m_isEnabledArgs);
            }
        }
    }

    public bool IsVisible{
        get=>this.m_isVisible;
        set{
            if(!object.Equals(this.m_isVisible,value)){
                this.m_isVisible=value;
                firePropertyChangedEvent(AbstractControlViewModel.m_isVisibleArgs);
            }
        }
    }

    private static readonly PropertyChangedEventArgs m_isEnabledArgs=EventExtensions.CreatePropertyChangedArgs<AbstractControlViewModel>(o => o.IsEnabled);
    private static readonly PropertyChangedEventArgs m_isVisibleArgs=EventExtensions.CreatePropertyChangedArgs<AbstractControlViewModel>(o => o.IsVisible);
}
