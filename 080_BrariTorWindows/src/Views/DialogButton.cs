/*
 * Attached property that makes a click on a Button set its window's DialogResult to the attached
 * value, which closes a window opened with ShowDialog.
 */
using System.Windows;
using System.Windows.Controls;

namespace BrariTor.Windows.Views
{
    /// <summary>
    /// Gives a button in a data template the dialog result that a click sets on its window.
    /// </summary>
    public static class DialogButton
    {
        public static readonly DependencyProperty ResultProperty = DependencyProperty.RegisterAttached(
            "Result", typeof(bool?), typeof(DialogButton), new PropertyMetadata(null, OnResultChanged));

        public static bool? GetResult(DependencyObject element) => (bool?)element.GetValue(ResultProperty);

        public static void SetResult(DependencyObject element, bool? value) => element.SetValue(ResultProperty, value);

        private static void OnResultChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            if (d is Button button)
            {
                // Removing before adding keeps exactly one handler per button when Result is set
                // more than once; non-Button elements are ignored.
                button.Click -= OnClick;
                button.Click += OnClick;
            }
        }

        private static void OnClick(object sender, RoutedEventArgs e)
        {
            // The value is read at click time, so the latest Result is used; setting DialogResult
            // on a window that was not shown with ShowDialog throws.
            var window = Window.GetWindow((DependencyObject)sender);
            if (window != null)
                window.DialogResult = GetResult((DependencyObject)sender);
        }
    }
}
