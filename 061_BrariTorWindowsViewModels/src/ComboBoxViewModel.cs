/*
 * Combo box view model that wraps each item of a source sequence in a ComboBoxItemViewModel<T> and
 * shows the wrappers through a collection view whose current item tracks SelectedItem. Setting
 * Items, or a change raised by an observable source, rebuilds the view through createView, which
 * keeps the current selection if it is still present. Selection flows both ways. Setting
 * SelectedItem moves the view's current item. A current-item change that arrives through
 * ReceiveWeakEvent writes back to SelectedItem, and the equality check in the setter ends the
 * round trip.
 */
using FentaVan.Extensions;
using FentaVan.Windows.ViewModels;
using FentaVan.WPF.Controls;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Data;

namespace BrariTor.Windows.ViewModels {
    public class ComboBoxViewModel<T> : AbstractComboBoxViewModel, IWeakEventListener, IControlViewModel {

        private static readonly PropertyChangedEventArgs m_isVisibleArgs = EventExtensions.CreatePropertyChangedArgs<ComboBoxViewModel<T>>(o => o.IsVisible);
        private static readonly PropertyChangedEventArgs m_itemsArgs = new PropertyChangedEventArgs("Items");
        private static readonly PropertyChangedEventArgs m_selectedItemArgs = new PropertyChangedEventArgs("SelectedItem");

        private IEnumerable<T> m_items = null;
        private T m_selectedItem = default(T);
        private bool m_isVisible = true;
        /// <summary>
        /// Optional function that turns an item into text; when it is null, getString formats the
        /// item itself.
        /// </summary>
        private readonly Func<T, string> m_itemTextProvider = null;

        public ComboBoxViewModel(){ }

        public ComboBoxViewModel(Func<T, string> itemTextProvider) {
            m_itemTextProvider = GuardExtensions.ThrowIfNull(() => itemTextProvider);
        }

        public bool IsVisible {
            get { return m_isVisible; }
            set {
                if (!object.Equals(m_isVisible, value)) {
                    m_isVisible = value;
                    firePropertyChangedEvent(m_isVisibleArgs);
                }
            }
        }

        public IEnumerable<T> Items {
            get { return m_items; }
            set {
                if (m_items != value) {
                    // The old source's weak listener is removed before the source is replaced, so
                    // a dropped collection no longer triggers rebuilds. Weak listeners also keep
                    // the source from holding this view model alive.
                    if (m_items != null && typeof(INotifyCollectionChanged).IsAssignableFrom(m_items.GetType())) {
                        CollectionChangedEventManager.RemoveListener((INotifyCollectionChanged)m_items, this);
                    }

                    m_items = value;

                    if (m_items != null && typeof(INotifyCollectionChanged).IsAssignableFrom(m_items.GetType())) {
                        CollectionChangedEventManager.AddListener((INotifyCollectionChanged)m_items, this);
                    }

                    // The view is rebuilt before Items is announced, so listeners of Items already
                    // see the new view.
                    createView();
                    firePropertyChangedEvent(m_itemsArgs);
                }
            }
        }

        public T SelectedItem {
            get { return m_selectedItem; }
            set {
                // Setting an equal value does nothing, which stops the loop back through
                // OnViewCurrentChanged when the view moves.
                if (!SelectedItemEquals(value)) {
                    m_selectedItem = value;
                    OnSelectedItemChanged();
                }
            }
        }

        bool IControlViewModel.IsEnabled {
            get { return base.IsEnabled; }
            set { base.IsEnabled = value; }
        }

        /// <summary>
        /// Routes weak events by manager type; returning false tells the manager the event was not
        /// handled.
        /// </summary>
        bool IWeakEventListener.ReceiveWeakEvent(Type managerType, object sender, EventArgs e) {
            if (typeof(CurrentChangedEventManager).IsAssignableFrom(managerType)) {
                OnViewCurrentChanged(sender, e);
            } else
            if (typeof(CollectionChangedEventManager).IsAssignableFrom(managerType)) {
                OnItemsChanged((IEnumerable<T>)sender, (NotifyCollectionChangedEventArgs)e);
            } else return false;
            return true;
        }

        protected override void OnViewCurrentChanged(object sender, EventArgs args) {
            // With an empty view or no current item, CurrentItem is null and SelectedItem is
            // cleared to default(T).
            var current = (AbstractComboBoxItemViewModel)View.CurrentItem;
            SelectedItem = (current != null) ? (T)current.Content : default(T);
        }

        protected virtual void OnItemsChanged(IEnumerable<T> sender, NotifyCollectionChangedEventArgs args) {
            createView();
        }

        protected void createView() {
            // A null Items is treated as an empty collection.
            List<ComboBoxItemViewModel<T>> items = (m_items ?? Enumerable.Empty<T>()).ToList().ConvertAll(createComboBoxItem);
            // Passing SelectedItem lets the new view start on the same entry. For example, items
            // [1,2,3] rebuilt as [2,3] with selection 2 keep 2 as current.
            View = CreateNewView(items, SelectedItem);
        }

        protected virtual ICollectionView CreateNewView(IEnumerable<AbstractComboBoxItemViewModel> items, T current) {
            ICollectionView view = CollectionViewSource.GetDefaultView(items);
            var matches = items.Where((item) => object.Equals(item.Content, current));

            // When no item matches, the current position is left as the new view set it.
            if (matches.Count() > 0) 
                view.MoveCurrentTo(matches.First());

            return view;
        }
        
        protected virtual void OnSelectedItemChanged() {
            if (View != null) {
                // Matches by Content with object.Equals, which for reference types is looser than
                // the setter's identity check.
                var items = from item in View.OfType<AbstractComboBoxItemViewModel>()
                            where object.Equals(item.Content, SelectedItem)
                            select item;
                if (items.Count() > 0) {
                    View.MoveCurrentTo(items.First());
                } else {
                    // A selection not present in the list falls back to the first entry; with an
                    // empty view CurrentItem is null and the selection becomes default(T).
                    View.MoveCurrentToFirst();
                    var fallback = View.CurrentItem as ComboBoxItemViewModel<T>;
                    // Assigning here re-enters the setter. The nested call either finds the
                    // fallback in the view, or on an empty view gets default(T) equal to itself,
                    // and stops there.
                    SelectedItem = (fallback != null) ? fallback.Content : default(T);
                }
            }
            // Raised even when View is null, so every selection change is announced.
            firePropertyChangedEvent(m_selectedItemArgs);
        }

        protected virtual ComboBoxItemViewModel<T> createComboBoxItem(T content) {
            return new ComboBoxItemViewModel<T>() {
                Content = content,
                Text = getString(content),
                Foreground = getForeground(content)
            };
        }

        protected virtual string getString(T item) {
            // string.Format turns a null item into an empty string.
            return (m_itemTextProvider == null) ? string.Format("{0}", item) : m_itemTextProvider(item);
        }
        
        protected virtual string getForeground(T item) {
            // Fixed colour name; subclasses override it to colour single items.
            return "Black";
        }

        private bool SelectedItemEquals(T value) {
            // Value types compare by value and reference types by identity, so an equal but
            // distinct instance, such as a new string "a", still counts as a change.
            return typeof(T).IsValueType ? object.Equals(m_selectedItem, value)
                                         : ReferenceEquals(m_selectedItem, value);
        }

        public void RefreshLanguage() {
            // Re-runs getString on every wrapper, for example after the text provider's language
            // changes, without rebuilding the view or moving the selection.
            foreach (ComboBoxItemViewModel<T> item in View)
                item.Text = getString(item.Content);
        }
    }
}
