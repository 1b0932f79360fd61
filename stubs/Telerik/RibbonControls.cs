// Stands in for the ribbon controls of the Telerik WPF suite: a ribbon window is a Window, the
// ribbon a tab control whose groups and buttons are plain WPF controls.
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;

[assembly: XmlnsDefinition("http://schemas.telerik.com/2008/xaml/presentation", "Telerik.Windows.Controls")]

namespace Telerik.Windows.Controls
{
    /// <summary>A window that holds a ribbon.</summary>
    public class RadRibbonWindow : Window
    {
        /// <summary>Whether the window takes the system's theme; a plain window always does.</summary>
        public static bool IsWindowsThemeEnabled { get; set; } = true;
    }

    /// <summary>
    /// The ribbon: its tabs; minimized it shows only the tab headers.
    /// </summary>
    public class RadRibbonView : TabControl
    {
        public static readonly DependencyProperty IsMinimizedProperty = DependencyProperty.Register(
            nameof(IsMinimized), typeof(bool), typeof(RadRibbonView),
            new FrameworkPropertyMetadata(false, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnIsMinimizedChanged));

        public bool IsMinimized
        {
            get { return (bool)GetValue(IsMinimizedProperty); }
            set { SetValue(IsMinimizedProperty, value); }
        }

        private static void OnIsMinimizedChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var ribbon = (RadRibbonView)d;
            foreach (var item in ribbon.Items)
            {
                if (item is RadRibbonTab tab && tab.Content is UIElement content)
                    content.Visibility = (bool)e.NewValue ? Visibility.Collapsed : Visibility.Visible;
            }
        }
    }

    /// <summary>A tab of the ribbon; its content is a row of groups.</summary>
    public class RadRibbonTab : TabItem
    {
    }

    /// <summary>A titled group of ribbon buttons.</summary>
    public class RadRibbonGroup : GroupBox
    {
    }

    /// <summary>A ribbon button with its text.</summary>
    public class RadRibbonButton : Button
    {
        public static readonly DependencyProperty TextProperty = DependencyProperty.Register(
            nameof(Text), typeof(string), typeof(RadRibbonButton), new PropertyMetadata(null, (d, e) => ((RadRibbonButton)d).Content = e.NewValue));

        public string Text
        {
            get { return (string)GetValue(TextProperty); }
            set { SetValue(TextProperty, value); }
        }
    }
}
