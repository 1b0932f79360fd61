/*
 * Keeps keyboard navigation and focus in the listvOpenings list in step. Up and Down move the
 * selection one row, and each selection change queues focus onto the row's TextBox named
 * dxTextBox, which is found by searching that row's visual tree. Tab or Enter in the ys box moves
 * to the next row, and Enter in any other row box acts as Tab. When focus goes anywhere other than
 * a row holding an OpeningViewModel or the insert and remove buttons, the selection is cleared.
 */
using ProFi.Windows.ViewModels.Parameter;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using System.Windows.Media;
using System.Windows.Shapes;

namespace ProFi.Windows.Controls.DialogControls
{
    /// <summary>
    /// Interaktionslogik für OpeningsDetailInputControl.xaml
    /// </summary>
    public partial class OpeningsDetailInputControl : UserControl
    {
        public OpeningsDetailInputControl()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The guards keep the index inside 0..Count-1, so Up on row 0 and Down on the last row
        /// change nothing; the key is never marked handled.
        /// </summary>
        private void OnPreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (sender is ListView)
            {
                switch (e.Key)
                {
                    case Key.Up:
                        if (this.listvOpenings.SelectedIndex > 0)
                            this.listvOpenings.SelectedIndex--;
                        break;
                    case Key.Down:
                        if (this.listvOpenings.SelectedIndex < this.listvOpenings.Items.Count - 1)
                            this.listvOpenings.SelectedIndex++;
                        break;
                    default:
                        break;
                }
            }
        }

        /// <summary>
        /// When the row's container has not been generated, item is null and FindByName returns
        /// null, so nothing gets focus.
        /// </summary>
        private void OnSelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (this.listvOpenings.SelectedItems.Count > 0)
            {
                var selected = this.listvOpenings.SelectedItem;
                var item = this.listvOpenings.ItemContainerGenerator.ContainerFromItem(selected) as ListViewItem;
                var tb = this.FindByName("dxTextBox", item) as TextBox;

                if (tb != null)
                {
                    // Focus is queued rather than set here, so it runs after the current selection
                    // handling has finished.
                    tb.Dispatcher.BeginInvoke(new Func<bool>(tb.Focus));
                }
            }
        }

        /// <summary>
        /// Depth-first search with an explicit stack, starting at root itself. Children are pushed
        /// in index order, so later siblings are searched first. A child that is not a
        /// FrameworkElement is skipped along with everything below it.
        /// </summary>
        private FrameworkElement FindByName(string name, FrameworkElement root)
        {
            if (root == null)
                return null;

            Stack<FrameworkElement> tree = new Stack<FrameworkElement>();
            tree.Push(root);

            while (tree.Count > 0)
            {
                FrameworkElement current = tree.Pop();
                if (current.Name == name)
                    return current;

                int count = VisualTreeHelper.GetChildrenCount(current);
                for (int i = 0; i < count; ++i)
                {
                    DependencyObject child = VisualTreeHelper.GetChild(current, i);
                    if (child is FrameworkElement)
                        tree.Push((FrameworkElement)child);
                }
            }

            return null;
        }

        private void listvOpenings_PreviewLostKeyboardFocus(object sender, KeyboardFocusChangedEventArgs e)
        {
            // Moving to these buttons keeps the selection, so it is still set when they take
            // focus.
            if (e.NewFocus == btnRemoveOpening || e.NewFocus == btnInsertOpening)
                return;

            ListViewItem item = e.NewFocus as ListViewItem;
            // An element inside a row maps to its enclosing ListViewItem; a null NewFocus leaves
            // item null, which clears the selection.
            if (item == null && e.NewFocus != null)
                item = FindVisualParent<ListViewItem>(e.NewFocus as DependencyObject);

            if (item == null || !(item.Content is OpeningViewModel))
                listvOpenings.SelectedItem = null;
        }

        /// <summary>
        /// Recursion starts at the parent of child, so child itself is never tested, and it returns
        /// null on reaching the root.
        /// </summary>
        private T FindVisualParent<T>(DependencyObject child) where T : DependencyObject
        {
            DependencyObject parent = VisualTreeHelper.GetParent(child);
            if (parent == null)
                return null;

            if (parent is T typedParent)
                return typedParent;
            else
                return FindVisualParent<T>(parent);
        }

        private void OnLoadPreviewKeyDown(object sender, KeyEventArgs e)
        {
            var tb = sender as TextBox;
            if (tb != null)
            {
                switch (e.Key)
                {
                    case Key.Tab:
                        string prop = tb.GetBindingExpression(TextBox.TextProperty).ParentBinding.Path.Path;
                        // In the ys box, Tab selects the next row and is swallowed. With 3 rows
                        // and index 2, the test 2 < 2 fails, so the selection is cleared and Tab
                        // goes on normally.
                        if (prop == "ys")
                        {
                            if (listvOpenings.SelectedIndex < listvOpenings.Items.Count - 1)
                            {
                                this.listvOpenings.SelectedIndex++;
                                e.Handled = true;
                            }
                            else
                                this.listvOpenings.SelectedItem = null;
                        }
                        break;
                    case Key.Return:
                        prop = tb.GetBindingExpression(TextBox.TextProperty).ParentBinding.Path.Path;
                        // Enter in the ys box returns early after advancing; on the last row it
                        // clears the selection and falls through to the synthesized Tab.
                        if (prop == "ys")
                        {
                            if (listvOpenings.SelectedIndex < listvOpenings.Items.Count - 1)
                            {
                                this.listvOpenings.SelectedIndex++;
                                e.Handled = true;
                                return;
                            }
                            else
                                this.listvOpenings.SelectedItem = null;
                        }
                        // A Tab key-down is sent through InputManager using the keyboard's active
                        // source. RoutedEvent must be set before ProcessInput, and the Enter
                        // itself is marked handled.
                        KeyEventArgs tabEventArg = new KeyEventArgs(Keyboard.PrimaryDevice, Keyboard.PrimaryDevice.ActiveSource, 0, Key.Tab);
                        tabEventArg.RoutedEvent = Keyboard.KeyDownEvent;
                        InputManager.Current.ProcessInput(tabEventArg);
                        e.Handled = true;
                        break;
                    default:
                        break;
                }
            }
        }
    }
}
