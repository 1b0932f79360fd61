/*
 * Generic combo box model. Each item of Items is wrapped in a ComboBoxItemViewModel carrying its
 * display text and foreground, and the wrappers go into a collection view. SelectedItem and the
 * view's current item are kept in step in both directions. Collection and current-item changes
 * arrive as weak events through ReceiveWeakEvent, so the watched collections do not keep this
 * model alive. A collection change rebuilds every wrapper and then restores the selection.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq;
using System.Windows.Data;

using FentaVan.Windows.ViewModels;
using FentaVan.WPF.Controls;
using System.Windows;

namespace BrariTor.Windows.ViewModels.util
{
	public class ComboBoxViewModel<T> : AbstractComboBoxViewModel, IWeakEventListener
	{
		#region Static fields
		private static readonly PropertyChangedEventArgs m_itemsArgs = new PropertyChangedEventArgs("Items");

		private static readonly PropertyChangedEventArgs m_selectedItemArgs = new PropertyChangedEventArgs("SelectedItem");
		#endregion

		#region Properties
		/// <summary>
		/// Repräsentiert die aktuellen Elemente in der Combo-Box.
		/// </summary>
		public IEnumerable<T> Items
		{
			get
			{
				return m_items;
			}
			set
			{
				// Compares references, so assigning the same collection again does nothing, while
				// a new collection with equal contents still rebuilds the view.
				if (!Object.ReferenceEquals(m_items, value))
				{
					// The listener is removed from the old collection before the swap, so a
					// replaced collection no longer triggers rebuilds of this view.
					if(m_items != null && typeof(INotifyCollectionChanged).IsAssignableFrom(m_items.GetType()))
					{
						CollectionChangedEventManager.RemoveListener((INotifyCollectionChanged)m_items, this);
					}
					m_items = value;
					if(m_items != null && typeof(INotifyCollectionChanged).IsAssignableFrom(m_items.GetType()))
					{
						CollectionChangedEventManager.AddListener((INotifyCollectionChanged)m_items, this);
					}
					// createView enumerates the items; null gives an empty view.
					createView();
					this.firePropertyChangedEvent(m_itemsArgs);
				}
			}
		}

		public T SelectedItem
		{
			get
			{
				return m_selectedItem;
			}
			set
			{
				// For value types such as enums, each value is boxed separately, so this
				// comparison is false and every assignment runs OnSelectedItemChanged.
				if (!Object.ReferenceEquals(m_selectedItem, value))
				{
					m_selectedItem = value;
					this.OnSelectedItemChanged();
				}
			}
		}
		#endregion

		#region Constructors
		public ComboBoxViewModel()
		{
			//Nothing to do here
		}

		/// <summary>
		/// Shows each item as the given provider writes it.
		/// </summary>
		public ComboBoxViewModel(Func<T, String> itemTextProvider)
		{
			m_itemTextProvider = itemTextProvider ?? throw new ArgumentNullException(nameof(itemTextProvider));
		}

		private readonly Func<T, String> m_itemTextProvider;

		#endregion

		#region IWeakEventListener Members
		Boolean IWeakEventListener.ReceiveWeakEvent(Type managerType, Object sender, EventArgs e)
		{
			// Returning true tells the manager the event was handled; events from any other
			// manager return false.
			if(typeof(CurrentChangedEventManager).IsAssignableFrom(managerType))
			{
				this.OnViewCurrentChanged(sender, e);
				return true;
			}
			else if(typeof(CollectionChangedEventManager).IsAssignableFrom(managerType))
			{
				this.OnItemsChanged((IEnumerable<T>)sender, (NotifyCollectionChangedEventArgs)e);
				return true;
			}

			return false;
		}

		#endregion


		protected override void OnViewCurrentChanged(Object sender, EventArgs args)
		{
			// A null current item, meaning the view has no current position, becomes default(T).
			// Setting SelectedItem in turn looks for the matching wrapper in the view.
			AbstractComboBoxItemViewModel item = (AbstractComboBoxItemViewModel)this.View.CurrentItem;
			this.SelectedItem = (item == null) ? default(T) : (T)item.Content;
		}

		protected virtual void OnItemsChanged(IEnumerable<T> sender, NotifyCollectionChangedEventArgs args)
		{
			createView();
		}

		protected void createView()
		{
			// Takes a snapshot with ToList and wraps every item anew; null Items gives an empty
			// list. The current SelectedItem is passed along so the new view can point at it
			// again.
			var items = (m_items ?? Enumerable.Empty<T>()).ToList().ConvertAll(this.createComboBoxItem);
			this.View = this.CreateNewView(items, SelectedItem);
		}

		protected virtual ICollectionView CreateNewView(IEnumerable<AbstractComboBoxItemViewModel> items, T current)
		{
			// Picks the first wrapper whose Content equals the selection under Object.Equals; if
			// none matches, MoveCurrentTo is not called.
			ICollectionView view = CollectionViewSource.GetDefaultView(items);
			var temp = items.Where((item) => (Object.Equals(item.Content, current)));
			if (temp.Count() > 0)
			{
				view.MoveCurrentTo(temp.First());
			}
			return view;
		}

		protected virtual void OnSelectedItemChanged()
		{
			if (this.View != null)
			{
				// Same search in the existing view. Without a match the current position stays
				// where it is, but the change event is raised either way.
				var temp = this.View.OfType<AbstractComboBoxItemViewModel>().Where((item) => (Object.Equals(item.Content, SelectedItem)));
				if (temp.Count() > 0)
				{
					this.View.MoveCurrentTo(temp.First());
				}
			}

			this.firePropertyChangedEvent(m_selectedItemArgs);
		}

		protected virtual ComboBoxItemViewModel<T> createComboBoxItem(T content)
		{
			return new ComboBoxItemViewModel<T> { Content = content, Text = this.getString(content), Foreground = this.getForeground(content) };
		}

		protected virtual String getString(T item)
		{
			// Without a provider the item is formatted with "{0}", which gives its ToString text
			// and an empty string for null; for example an enum value shows its member name.
			return m_itemTextProvider == null ? String.Format("{0}", item) : m_itemTextProvider(item);
		}

		protected virtual String getForeground(T item)
		{
			return "Black";
		}

		internal void RefreshLanguage()
		{
			// Each element of the view must be a ComboBoxItemViewModel<T>, as createComboBoxItem
			// makes them. Only the text is recomputed; the foreground and the selection are kept.
			foreach (ComboBoxItemViewModel<T> comboBoxItem in this.View)
			{
				comboBoxItem.Text = this.getString(comboBoxItem.Content);
			}
		}


		#region Member
		private IEnumerable<T> m_items;

		private T m_selectedItem;
		#endregion

	}

	public class ComboBoxItemViewModel<T> : AbstractComboBoxItemViewModel
	{
		#region static fields
		private static readonly PropertyChangedEventArgs m_textArgs = new PropertyChangedEventArgs("Text");

		private static readonly PropertyChangedEventArgs m_foregroundArgs = new PropertyChangedEventArgs("Foreground");

		#endregion

		#region Properties
		/// <summary>
		/// Hides the untyped base Content with a typed one; the getter casts, so base content of
		/// another type throws InvalidCastException, and for value types so does a null content.
		/// </summary>
		public new T Content
		{
			get
			{
				return (T)base.Content;
			}
			set
			{
				base.Content = value;
			}
		}

		public String Text
		{
			get
			{
				return m_text;
			}
			set
			{
				if (!String.Equals(m_text, value))
				{
					m_text = value;
					this.firePropertyChangedEvent(m_textArgs);
				}
			}
		}

		/// <summary>
		/// Ruft die Schriftfarbe ab oder legt diese fest.
		/// </summary>
		public String Foreground
		{
			get
			{
				return m_foreground;
			}
			set
			{
				if (!String.Equals(m_foreground, value))
				{
					m_foreground = value;
					this.firePropertyChangedEvent(m_foregroundArgs);
				}
			}
		}

		#endregion

		#region Constructors
		public ComboBoxItemViewModel()
		{
			//Nothing to do here
		}
		#endregion

		#region fields
		/// <summary>
		/// Start as empty strings, so the first non-empty text counts as a change and raises the
		/// event.
		/// </summary>
		private String m_text = String.Empty;

		private String m_foreground = String.Empty;
		#endregion
	}

}
