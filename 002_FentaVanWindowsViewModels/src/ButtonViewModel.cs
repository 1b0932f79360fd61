/*
 * Describes a button: its content, a command with its parameter, and the default and cancel flags,
 * plus the inherited enabled and visible flags. Each setter calls firePropertyChangedEvent only
 * when object.Equals reports a different value, so listeners see one notification per real change.
 * ToggleButtonViewModel builds on this class, and the check box and radio button models build on
 * that.
 */
using System.ComponentModel;
using System.Windows.Input;

using FentaVan.Extensions;

namespace FentaVan.Windows.ViewModels;

public class ButtonViewModel:AbstractControlViewModel,IContentViewModel{
    private object? m_content;
    private ICommand? m_command;
    private object? m_commandParameter;
    private bool m_isDefault;
    private bool m_isCancel;

    public object? Content{
        get=>this.m_content;
        set{
            // For reference values object.Equals defers to the value's own Equals override, so a
            // new object equal to the current one is not stored and raises nothing.
            if(!object.Equals(this.m_content,value)){
                this.m_content=value;
                firePropertyChangedEvent(ButtonViewModel.m_contentArgs);
            }
        }
    }

    public ICommand? Command{
        get=>this.m_command;
        set{
            // Unless the command type overrides Equals, this is a reference check: only a
            // different command instance is stored and announced.
            if(!object.Equals(this.m_command,value)){
                this.m_command=value;
                firePropertyChangedEvent(ButtonViewModel.m_commandArgs);
            }
        }
    }

    public object? CommandParameter{
        get=>this.m_commandParameter;
        set{
            if(!object.Equals(this.m_commandParameter,value)){
                this.m_commandParameter=value;
                firePropertyChangedEvent(ButtonViewModel.m_commandParameterArgs);
            }
        }
    }

    public bool IsDefault{
        get=>this.m_isDefault;
        set{
            if(!object.Equals(this.m_isDefault,value)){
                this.m_isDefault=value;
                firePropertyChangedEvent(ButtonViewModel.m_isDefaultArgs);
            }
        }
    }

    public bool IsCancel{
        get=>this.m_isCancel;
        set{
            if(!object.Equals(this.m_isCancel,value)){
                this.m_isCancel=value;
                firePropertyChangedEvent(ButtonViewModel.m_isCancelArgs);
            }
        }
    }

    /// <summary>
    /// One cached args object per property, shared by all buttons and reused on each notification.
    /// </summary>
    private static readonly PropertyChangedEventArgs m_contentArgs=EventExtensions.CreatePropertyChangedArgs<ButtonViewModel>(o => o.Content);
    private static readonly PropertyChangedEventArgs m_commandArgs=EventExtensions.CreatePropertyChangedArgs<ButtonViewModel>(o => o.Command);
    private static readonly PropertyChangedEventArgs m_commandParameterArgs=EventExtensions.CreatePropertyChangedArgs<ButtonViewModel>(o => o.CommandParameter);
    private static readonly PropertyChangedEventArgs m_isDefaultArgs=EventExtensions.CreatePropertyChangedArgs<ButtonViewModel>(o => o.IsDefault);
    private static readonly PropertyChangedEventArgs m_isCancelArgs=EventExtensions.CreatePropertyChangedArgs<ButtonViewModel>(o => o.IsCancel);
}
