/*
 * View model for a table of load areas and their point loads. It exposes resource-based column
 * header texts, one set of add, remove, insert and clear commands for areas and another for point
 * loads, and a collection view whose current item is mirrored into SelectedLoadArea. Setting View
 * subscribes to the view's CurrentChanged event through CurrentChangedEventManager with this
 * object as weak listener, and ReceiveWeakEvent forwards those notifications to
 * OnViewCurrentChanged. View and SelectedLoadArea raise change notifications only when the value
 * actually changes.
 */
using System;
using System.Windows;
using System.ComponentModel;

using BrariTor.Project;
using BrariTor.Commands;

using FentaVan.WPF.Controls;

namespace BrariTor.Windows.ViewModels.LatticeGirder
{
    public class LoadAreaListViewModel : AbstractViewModel, IWeakEventListener 
    {
        /// <summary>
        /// All eight commands are created here once; because the fields are readonly, bindings to
        /// the command properties see the same instances for the object's whole lifetime.
        /// </summary>
        public LoadAreaListViewModel() {
            m_addAreaCommand = new AddElementCollectionCommand<ILoadArea>();
            m_removeAreaCommand = new RemoveElementCollectionCommand<ILoadArea>();
            m_insertAreaCommand = new InsertElementCollectionCommand<ILoadArea>();
            m_clearAreaCommand = new ClearElementCollectionCommand<ILoadArea>();

            m_addLoadCommand = new AddElementCollectionCommand<IPointLoad>();
            m_removeLoadCommand = new RemoveElementCollectionCommand<IPointLoad>();
            m_insertLoadCommand = new InsertElementCollectionCommand<IPointLoad>();
            m_clearLoadCommand = new ClearElementCollectionCommand<IPointLoad>();
        }

        /// <summary>
        /// Header texts are read from Properties.Resources on every get and never raise a change
        /// notification.
        /// </summary>
        public String PositionText {
            get {
                return Properties.Resources.PositionTableHeader;
            }
        }

        public String CommentText {
            get {
                return Properties.Resources.CommentTableHeader;
            }
        }

        public String ShearForceLeftText {
            get {
                return Properties.Resources.ShearForceLeftTableHeader;
            }
        }

        public String ShearForceRightText {
            get {
                return Properties.Resources.ShearForceRightTableHeader;
            }
        }

        public String BendingReinforcementLeftText {
            get {
                return Properties.Resources.BendingReinforcementLeftTableHeader;
            }
        }

        public String BendingReinforcementRightText {
            get {
                return Properties.Resources.BendingReinforcementRightTableHeader;
            }
        }

        public String ElementLengthText {
            get {
                return Properties.Resources.ElementLengthTableHeader;
            }
        }

        public String PointLoadsText {
            get {
                return Properties.Resources.PointLoadsTableHeader;
            }
        }

        public String DetailOutputText {
            get {
                return Properties.Resources.DetailOutputTableHeader;
            }
        }

        public String ShearLoadAcrossToLatticeGirderLengthwaysText {
            get {
                return Properties.Resources.ShearLoadAcrossToLatticeGirderLengthwaysTableHeader;
            }
        }

        /// <summary>
        /// Fixed text, not taken from resources, so it stays the same whatever resources are
        /// loaded.
        /// </summary>
        public String VEdLE05VRdmaxText {
            get {
                return @"VEd <= 0.5 VRd,max";
            }
        }

        public String LoadText {
            get {
                return Properties.Resources.LoadTableHeader;
            }
        }

        public String Positions {
            get {
                return Properties.Resources.Positions;
            }
        }

        /// <summary>
        /// Changing the view first detaches the weak listener from the old view, so a replaced view
        /// no longer drives SelectedLoadArea. Setting the same view again does nothing; setting
        /// null only detaches and leaves SelectedLoadArea at its last value.
        /// </summary>
        public ICollectionView View {
            get {
                return m_view;
            }
            set {
                if(m_view != value) {
                    if(m_view != null) {
                        CurrentChangedEventManager.RemoveListener(m_view,this);
                    }

                    m_view = value;

                    if(m_view != null) {
                        CurrentChangedEventManager.AddListener(m_view,this);
                        // Syncs SelectedLoadArea with the new view's current item right away
                        // instead of waiting for the next CurrentChanged.
                        OnViewCurrentChanged(m_view, EventArgs.Empty);
                    }

                    // Raised after the sync, so listeners to View already see the matching
                    // SelectedLoadArea.
                    firePropertyChangedEvent(m_viewArgs);
                }
            }
        }

        /// <summary>
        /// Normally driven by the view's current item, but it can also be set directly; a direct
        /// set does not move the view's current item.
        /// </summary>
        public ILoadArea SelectedLoadArea {
            get {
                return m_selectedLoadArea;
            }
            set {
                // On an interface type != compares references, so assigning the same object again
                // raises no event.
                if (m_selectedLoadArea != value) {
                    m_selectedLoadArea = value;
                    firePropertyChangedEvent(m_selectedLoadAreaArgs);
                }
            }
        }

        /// <summary>
        /// This class hands no collection or selection to any of these commands; it only exposes
        /// them for binding.
        /// </summary>
        public AddElementCollectionCommand<ILoadArea> AddArea {
            get {
                return m_addAreaCommand;
            }
        }

        public RemoveElementCollectionCommand<ILoadArea> RemoveArea {
            get {
                return m_removeAreaCommand;
            }
        }

        public InsertElementCollectionCommand<ILoadArea> InsertArea {
            get {
                return m_insertAreaCommand;
            }
        }

        public ClearElementCollectionCommand<ILoadArea> ClearArea {
            get {
                return m_clearAreaCommand;
            }
        }

        public AddElementCollectionCommand<IPointLoad> AddLoad {
            get {
                return m_addLoadCommand;
            }
        }

        public RemoveElementCollectionCommand<IPointLoad> RemoveLoad {
            get {
                return m_removeLoadCommand;
            }
        }

        public InsertElementCollectionCommand<IPointLoad> InsertLoad {
            get {
                return m_insertLoadCommand;
            }
        }

        public ClearElementCollectionCommand<IPointLoad> ClearLoad {
            get {
                return m_clearLoadCommand;
            }
        }

        #region IWeakEventListener

        /// <summary>
        /// Returns true only for CurrentChangedEventManager or a manager derived from it, marking
        /// the event as handled; any other manager gets false and nothing is updated.
        /// </summary>
        bool IWeakEventListener.ReceiveWeakEvent(Type managerType, object sender, EventArgs e) {
            if (typeof(CurrentChangedEventManager).IsAssignableFrom(managerType)) {
                OnViewCurrentChanged(sender, e);
                return true;
            }

            return false;
        }

        #endregion

        #region OnMethods

        protected void OnViewCurrentChanged(object sender, EventArgs args) {
            // Reads m_view rather than sender and requires it to be non-null, which the View
            // setter ensures by calling this only after attaching a non-null view. A null current
            // item, as in an empty view, yields null; an item that is not an ILoadArea raises
            // InvalidCastException.
            SelectedLoadArea = (ILoadArea)m_view.CurrentItem;
        }

        #endregion

        #region Fields

        /// <summary>
        /// Argument objects are built once from a property-selector lambda and shared by all
        /// instances for every notification of that property.
        /// </summary>
        private static readonly PropertyChangedEventArgs m_viewArgs 
            = EventExtensions.CreatePropertyChangedArgs<LoadAreaListViewModel>(p => p.View); 
        ICollectionView m_view;

        private static readonly PropertyChangedEventArgs m_selectedLoadAreaArgs 
            = EventExtensions.CreatePropertyChangedArgs<LoadAreaListViewModel>(p => p.SelectedLoadArea);
        ILoadArea m_selectedLoadArea;

        /// <summary>
        /// Readonly and assigned only in the constructor.
        /// </summary>
        readonly AddElementCollectionCommand<ILoadArea> m_addAreaCommand;
        readonly RemoveElementCollectionCommand<ILoadArea> m_removeAreaCommand;
        readonly InsertElementCollectionCommand<ILoadArea> m_insertAreaCommand;
        readonly ClearElementCollectionCommand<ILoadArea> m_clearAreaCommand;

        readonly AddElementCollectionCommand<IPointLoad> m_addLoadCommand;
        readonly RemoveElementCollectionCommand<IPointLoad> m_removeLoadCommand;
        readonly InsertElementCollectionCommand<IPointLoad> m_insertLoadCommand;
        readonly ClearElementCollectionCommand<IPointLoad> m_clearLoadCommand;

        #endregion
    }
}
