/*
 * Check box models: a plain toggle subclass, and a generic one that exposes Content as a typed
 * property.
 */
namespace FentaVan.Windows.ViewModels;

public class CheckBoxViewModel:ToggleButtonViewModel{}

public class CheckBoxViewModel<ContentType>:CheckBoxViewModel{
    public CheckBoxViewModel(){
        this.Content=default!;
    }

    public new ContentType Content{
        get=>(ContentType)base.Content!;
        set=>base.Content=value;
    }
}
