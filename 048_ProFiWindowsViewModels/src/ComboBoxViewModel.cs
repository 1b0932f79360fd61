/*
 * Turns a sequence of T into a WPF collection view of ComboBoxItemViewModel<T> wrappers and keeps
 * that view in step with SelectedItem. Setting Items moves a weak collection-changed listener to
 * the new collection and rebuilds the view, and each change reported through ReceiveWeakEvent
 * rebuilds it again. Each rebuild wraps every item with a label and colour and makes current the
 * wrapper that matches SelectedItem. A current-item change in the view writes the wrapper's
 * Content back to SelectedItem. Setting SelectedItem moves the view to a matching wrapper or,
 * failing that, to the first one.
 */
using FentaVan.Extensions;
using FentaVan.WPF.Controls;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Data;

namespace ProFi.Windows.ViewModels
{
    public class ComboBoxViewModel<T> : FentaVan.WPF.Controls.AbstractComboBoxViewModel, IWeakEventListener, IControlViewModel
    {
        public bool IsVisible
        {
            get => m_isVisible;
            set
            {
                if (!object.Equals(m_isVisible, value))
                {
                    m_isVisible = value;
                    firePropertyChangedEvent(m_isVisibleArgs);
                }
            }
        }

        private bool m_isVisible = true;

        public IEnumerable<T> Items
        {
            get => m_items;
            set
            {
                // Identity check: assigning the same instance does nothing. In-place edits to a
                // collection without INotifyCollectionChanged, such as a List<T>, show up only
                // after a different instance is assigned.
                if (!ReferenceEquals(m_items, value))
                {
                    // Unregister for item events
                    if (m_items != null
                        && typeof(INotifyCollectionChanged).IsAssignableFrom(m_items.GetType()))
                    {
                        // Detaching from the old collection first keeps its later changes from
                        // rebuilding a view that now comes from the new Items.
                        CollectionChangedEventManager.RemoveListener((INotifyCollectionChanged)m_items, this);
                    }

                    // Set value
                    m_items = value;

                    // Register for item events
                    if (m_items != null
                        && typeof(INotifyCollectionChanged).IsAssignableFrom(m_items.GetType()))
                    {
                        CollectionChangedEventManager.AddListener((INotifyCollectionChanged)m_items, this);
                    }

                    // A null Items value is rebuilt as an empty view by createView.
                    createView();
                    firePropertyChangedEvent(m_itemsArgs);
                }
            }
        }

        private IEnumerable<T> m_items;

        public T SelectedItem
        {
            get => m_selectedItem;
            set
            {
                if (!SelectedItemEquals(value))
                {
                    m_selectedItem = value;
                    OnSelectedItemChanged();
                }
            }
        }

        private T m_selectedItem;

        private readonly Func<T, string> m_itemTextProvider;

        private static readonly PropertyChangedEventArgs m_isVisibleArgs = EventExtensions.CreatePropertyChangedArgs<AbstractControlViewModel>(o => o.IsVisible);
        private static readonly PropertyChangedEventArgs m_itemsArgs = new PropertyChangedEventArgs(nameof(Items));
        private static readonly PropertyChangedEventArgs m_selectedItemArgs = new PropertyChangedEventArgs(nameof(SelectedItem));

        public ComboBoxViewModel()
        {
        }

        /// <summary>
        /// Labels come from this provider. The parameterless constructor leaves it null, so
        /// getString falls back to the item's own text.
        /// </summary>
        public ComboBoxViewModel(Func<T, string> itemTextProvider)
        {
            m_itemTextProvider = GuardExtensions.ThrowIfNull(() => itemTextProvider);
        }

        bool IWeakEventListener.ReceiveWeakEvent(Type managerType, object sender, EventArgs e)
        {
            // Routing is by manager type. Current-item changes and collection changes each return
            // true as handled, and events from any other manager return false.
            if (typeof(CurrentChangedEventManager).IsAssignableFrom(managerType))
            {
                OnViewCurrentChanged(sender, e);
                
                return true;
            }
            else if (typeof(CollectionChangedEventManager).IsAssignableFrom(managerType))
            {
                // The sender is the collection the listener was added to. OnItemsChanged ignores
                // it and rebuilds from m_items.
                OnItemsChanged((IEnumerable<T>)sender, (NotifyCollectionChangedEventArgs)e);

                return true;
            }
            
            return false;
        }

        protected override void OnViewCurrentChanged(object sender, EventArgs args)
        {
            // With no current item (an empty view, or a position outside the list) this is null
            // and yields default(T). Otherwise the wrapper's untyped Content is cast back to T.
            var content = (AbstractComboBoxItemViewModel)View.CurrentItem;
            SelectedItem = content is null ? default(T) : (T)content.Content;
        }

        protected virtual void OnItemsChanged(IEnumerable<T> sender, NotifyCollectionChangedEventArgs args)
        {
            createView();
        }

        protected void createView()
        {
            // ToList snapshots the source, so the view holds its own list and sees later source
            // changes only through another rebuild.
            var viewItems = (m_items ?? Enumerable.Empty<T>()).ToList().ConvertAll(createComboBoxItem);

            View = CreateNewView(viewItems, SelectedItem);
        }

        protected virtual ICollectionView CreateNewView(IEnumerable<AbstractComboBoxItemViewModel> items, T current)
        {
            // Each rebuild gets the default view of a fresh list, so the position of the previous
            // view is not carried over and is restored by value below.
            var view = CollectionViewSource.GetDefaultView(items);

            // Set current
            var currentItems = items.Where(item => object.Equals(item.Content, current));
            // Matching uses object.Equals on Content, so value equality applies even to reference
            // types. With items [1, 2, 3] and current 3, the third wrapper becomes current.
            if (currentItems.Count() > 0)
            {
                view.MoveCurrentTo(currentItems.First());
            }

            return view;
        }

        protected virtual void OnSelectedItemChanged()
        {
            // Before any view exists, only the event is raised.
            if (View != null)
            {
                var currentItems = View.OfType<AbstractComboBoxItemViewModel>().Where(item => object.Equals(item.Content, SelectedItem));

                if (currentItems.Count() > 0)
                {
                    View.MoveCurrentTo(currentItems.First());
                }
                else
                {
                    // When the selected value is absent, selection snaps to the first item and the
                    // setter runs again with that item; with an empty view CurrentItem is null and
                    // the selection falls back to default(T).
                    View.MoveCurrentToFirst();
                    // Trace for an int T set to 5 with an empty view: this sets 0, and the nested
                    // pass again finds no match and sets 0. The setter then sees no change and
                    // stops, and both passes raise PropertyChanged.
                    SelectedItem = View.CurrentItem is ComboBoxItemViewModel<T> first ? first.Content : default(T);
                }
            }

            firePropertyChangedEvent(m_selectedItemArgs);
        }

        protected virtual ComboBoxItemViewModel<T> createComboBoxItem(T content)
        {
            // Each wrapper carries the raw item as Content, which selection matching and
            // OnViewCurrentChanged read back.
            return new ComboBoxItemViewModel<T>
            {
                Content = content,
                Text = getString(content),
                Foreground = getForeground(content),
            };
        }

        protected virtual string getString(T item)
        {
            if (m_itemTextProvider is null)
            {
                // Interpolation renders a null item as an empty string and anything else through
                // ToString, for example 42 as "42".
                return $"{item}";
            }

            return m_itemTextProvider(item);
        }

        protected virtual string getForeground(T item)
        {
            // Every item gets Black unless a subclass overrides this.
            return "Black";
        }

        private bool SelectedItemEquals(T value)
        {
            // A value-type T compares by Equals. Any other T compares by reference, so an equal
            // but separate instance still counts as a change and reruns OnSelectedItemChanged.
            if (typeof(T).IsValueType)
            {
                return Equals(m_selectedItem, value);
            }
            else
            {
                return (object)m_selectedItem == (object)value;
            }
        }

        public void RefreshLanguage()
        {
            // Only Text is recomputed on the existing wrappers, so labels follow getString without
            // a rebuild or a selection change. Each element is cast to the type createComboBoxItem
            // produces.
            foreach (ComboBoxItemViewModel<T> vm in View)
            {
                vm.Text = getString(vm.Content);
            }
        }

        bool IControlViewModel.IsEnabled
        {
            get => IsEnabled;
            set => IsEnabled = value;
        }
    }
}
