/*
 * Extends the button model with a checked state that starts false and notifies only on real
 * changes. The check box and radio button models inherit it, together with the button's command
 * and content.
 */
using System.ComponentModel;

using FentaVan.Extensions;

namespace FentaVan.Windows.ViewModels;

public class ToggleButtonViewModel:ButtonViewModel{
    private bool m_isChecked;

    public bool IsChecked{
        get=>this.m_isChecked;
        set{
            if(!object.Equals(this.m_isChecked,value)){
                this.m_isChecked=value;
                firePropertyChangedEvent(ToggleButtonViewModel.m_isCheckedArgs);
            }
        }
    }

    private static readonly PropertyChangedEventArgs m_isCheckedArgs=EventExtensions.CreatePropertyChangedArgs<ToggleButtonViewModel>(o => o.IsChecked);
}
