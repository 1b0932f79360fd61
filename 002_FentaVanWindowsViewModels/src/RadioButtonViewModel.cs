/*
 * Adds a group name to the toggle model, plus a generic variant whose Content is typed.
 */
using System.ComponentModel;

using FentaVan.Extensions;

namespace FentaVan.Windows.ViewModels;

public class RadioButtonViewModel:ToggleButtonViewModel{
    /// <summary>
    /// Starts empty rather than null, so readers of GroupName get a string before any assignment.
    /// </summary>
    private string m_groupName=string.Empty;

    public string GroupName{
        get=>this.m_groupName;
        set{
            if(!object.Equals(this.m_groupName,value)){
                this.m_groupName=value;
                firePropertyChangedEvent(RadioButtonViewModel.m_groupNameArgs);
            }
        }
    }

    private static readonly PropertyChangedEventArgs m_groupNameArgs=EventExtensions.CreatePropertyChangedArgs<RadioButtonViewModel>(o => o.GroupName);
}

public class RadioButtonViewModel<ContentType>:RadioButtonViewModel{
    public RadioButtonViewModel(){
        // Stores default(ContentType) in the base field so the typed getter's cast succeeds from
        // the start.
        this.Content=default!;
    }

    public new ContentType Content{
        get=>(ContentType)base.Content!;
        set=>base.Content=value;
    }
}
