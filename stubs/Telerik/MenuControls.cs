// Stands in for the menus of the Telerik WPF suite: a context menu is an items control, a menu item a MenuItem
// whose Click hands on Telerik's routed event arguments, a split button a button with drop-down content.
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace Telerik.Windows
{
    /// <summary>The arguments of a Telerik routed event.</summary>
    public class RadRoutedEventArgs : RoutedEventArgs
    {
        public RadRoutedEventArgs(RoutedEvent routedEvent, object source) : base(routedEvent, source)
        {
        }
    }
}

namespace Telerik.Windows.Controls
{
    /// <summary>The drop-down menu of a split button.</summary>
    public class RadContextMenu : ContextMenu
    {
    }

    /// <summary>A menu item; Click tells its handlers with RadRoutedEventArgs.</summary>
    public class RadMenuItem : MenuItem
    {
        public new event System.EventHandler<RadRoutedEventArgs> Click;

        protected override void OnClick()
        {
            base.OnClick();
            Click?.Invoke(this, new RadRoutedEventArgs(MenuItem.ClickEvent, this));
        }
    }

    /// <summary>A ribbon button whose drop-down content opens below it.</summary>
    public class RadRibbonSplitButton : RadRibbonButton
    {
        public static readonly DependencyProperty DropDownContentProperty = DependencyProperty.Register(
            nameof(DropDownContent), typeof(object), typeof(RadRibbonSplitButton), new PropertyMetadata(null));

        public object DropDownContent
        {
            get => GetValue(DropDownContentProperty);
            set => SetValue(DropDownContentProperty, value);
        }

        protected override void OnClick()
        {
            base.OnClick();
            if (DropDownContent is ContextMenu menu)
            {
                menu.PlacementTarget = this;
                menu.Placement = PlacementMode.Bottom;
                menu.IsOpen = true;
            }
        }
    }
}
