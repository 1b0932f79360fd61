/*
 * Holds the display state of one tree node and raises change notifications for binding. A check
 * change is forwarded to the shared state manager after the node's own notification. A selection
 * change only swaps which of two image indices is looked up in the shared image table. Children
 * live in an observable collection, and each node keeps a link to its parent.
 */
using SellaVia.Data;
using ProFi.PartsList.Class;
using ProFi.PartsList.Interfaces;
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace ProFi.PartsList.ViewModel
{
    /// <summary>
    /// One checkable node of the position tree: a folder, a component or a position. A change of
    /// its check state is reported to the state manager, which brings parents and children in line.
    /// </summary>
    class TreeViewItemViewModel : INotifyPropertyChanged
    {
        /// <summary>
        /// One provider is shared by every node; the image path is looked up in its table on each
        /// read of ImageSource.
        /// </summary>
        private static readonly ImageSourceProvider imageSourceProvider = new ImageSourceProvider();

        private readonly IItemStateManager stateManager;
        private readonly int image;
        private readonly int selectedImage;
        /// <summary>
        /// Three-state value; the constructor sets only true or false.
        /// </summary>
        private bool? isChecked;
        private bool isSelected;

        public event PropertyChangedEventHandler PropertyChanged;

        public TreeViewItemViewModel(IItemStateManager stateManager, TreeViewItemViewModel parent, StructureElement element, string text, int image, int selectedImage, bool isChecked)
        {
            this.stateManager = stateManager;
            Parent = parent;
            Element = element;
            Text = text;
            this.image = image;
            this.selectedImage = selectedImage;
            this.isChecked = isChecked;
            Items = new ObservableCollection<TreeViewItemViewModel>();
        }

        public TreeViewItemViewModel Parent { get; }

        public StructureElement Element { get; }

        public string Text { get; }

        public ObservableCollection<TreeViewItemViewModel> Items { get; }

        /// <summary>
        /// Null when some children are checked and some are not.
        /// </summary>
        public bool? IsChecked
        {
            get { return isChecked; }
            set
            {
                // Only a real change notifies and calls the state manager, so assigning the value
                // the node already has, for example from the manager itself, does nothing.
                if (value != isChecked)
                {
                    isChecked = value;
                    firePropertyChangedEvent(nameof(IsChecked));
                    // Runs after the node's own notification, so the node already shows its new
                    // state when the manager adjusts other nodes; with a null manager the change
                    // stays local.
                    stateManager?.RefreshItemStates(this);
                }
            }
        }

        public bool IsSelected
        {
            get { return isSelected; }
            set
            {
                if (value != isSelected)
                {
                    isSelected = value;
                    firePropertyChangedEvent(nameof(IsSelected));
                    // ImageSource is computed from isSelected, so it has to be announced together
                    // with IsSelected.
                    firePropertyChangedEvent(nameof(ImageSource));
                }
            }
        }

        public string ImageSource
        {
            // Picks selectedImage while selected and image otherwise; for example, indices 2 and 3
            // show entry 3 while the node is selected.
            get { return imageSourceProvider.TreeViewImageSources[isSelected ? selectedImage : image]; }
        }

        private void firePropertyChangedEvent(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
