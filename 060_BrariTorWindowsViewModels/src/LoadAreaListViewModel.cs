/*
 * Backs a table of load areas with localized column headings, tooltips, four collection commands,
 * a nested point-load list that starts hidden, and a fatigue flag. The selected area is driven by
 * an ICollectionView. Assigning View subscribes this object through WPF's
 * CurrentChangedEventManager, which calls ReceiveWeakEvent; that forwards to OnViewCurrentChanged,
 * which copies the view's current item into SelectedLoadArea. Selection therefore flows one way,
 * from the view to this object, and setting SelectedLoadArea directly does not move the view's
 * current position.
 */
namespace BrariTor.Windows.ViewModels {
    using System;
    using System.ComponentModel;
    using System.Linq.Expressions;
    using System.Windows;
    using FentaVan.WPF.Controls;
    using Commands;
    using BrariTor.Project;
    using Properties;
    using static BrariTor.EventExtensions;


    public class LoadAreaListViewModel : AbstractViewModel, IWeakEventListener {
        private static readonly PropertyChangedEventArgs m_viewArgs = CreatePropertyChangedArgs<LoadAreaListViewModel>(p => p.View);
        private static readonly PropertyChangedEventArgs m_selectedLoadAreaArgs = CreatePropertyChangedArgs<LoadAreaListViewModel>(p => p.SelectedLoadArea);
        private static readonly PropertyChangedEventArgs m_isFatigueArgs = CreatePropertyChangedArgs<LoadAreaListViewModel>(p => p.IsFatigue);

        private ICollectionView m_view;
        private ILoadArea m_selectedLoadArea;
        private bool m_isFatigue;

        /// <summary>
        /// The commands and PointLoads are created here and exposed through get-only properties, so
        /// they are fixed for the lifetime of the instance; PointLoads starts with IsVisible set to
        /// false.
        /// </summary>
        public LoadAreaListViewModel() {
            AddArea = new AddElementCollectionCommand<ILoadArea>();
            RemoveArea = new RemoveElementCollectionCommand<ILoadArea>();
            InsertArea = new InsertElementCollectionCommand<ILoadArea>();
            ClearArea = new ClearElementCollectionCommand<ILoadArea>();

            PointLoads = new PointLoadListViewModel() {IsVisible = false};
        }

        public string PositionText {
            get {
                return Resources.PositionTableHeader;
            }
        }

        public string CommentText {
            get {
                return Resources.CommentTableHeader;
            }
        }

        public string ShearForceLeftText {
            get {
                return Resources.ShearForceLeftTableHeader;
            }
        }

        public string ShearForceRightText {
            get {
                return Resources.ShearForceRightTableHeader;
            }
        }

        public string BendingReinforcementLeftText {
            get {
                return Resources.BendingReinforcementLeftTableHeader;
            }
        }

        public string BendingReinforcementRightText {
            get {
                return Resources.BendingReinforcementRightTableHeader;
            }
        }

        public string ElementLengthText {
            get {
                return Resources.ElementLengthTableHeader;
            }
        }

        public string PointLoadsText {
            get {
                return Resources.PointLoadsTableHeader;
            }
        }

        public string DetailOutputText {
            get {
                return Resources.DetailOutputTableHeader;
            }
        }

        public string ShearLoadAcrossToLatticeGirderLengthwaysText {
            get {
                return Resources.ShearLoadAcrossToLatticeGirderLengthwaysTableHeader;
            }
        }

        /// <summary>
        /// Unlike the headings above, this text and the tooltips below are fixed literals, not
        /// resource lookups.
        /// </summary>
        public string VEdLE05VRdmaxText {
            get {
                return "VEd <= 0.5 VRd,max";
            }
        }

        public string Positions {
            get {
                return Resources.Positions;
            }
        }

        public ICollectionView View {
            get {
                return m_view;
            }
            set {
                // Reference comparison means assigning the same view again does nothing, so no
                // duplicate listener is registered.
                if (!ReferenceEquals(m_view, value)) {
                    // The old view is unsubscribed first so that its later current-item changes
                    // can no longer overwrite SelectedLoadArea.
                    if (m_view != null) {
                        CurrentChangedEventManager.RemoveListener(m_view,
                            this);
                    }

                    m_view = value;

                    if (m_view != null) {
                        // Because the subscription goes through a weak event manager, the view
                        // does not keep this object alive.
                        CurrentChangedEventManager.AddListener(m_view,
                            this);
                        // Syncing at once makes SelectedLoadArea match the new view's current item
                        // without waiting for the first change. When View is set to null this step
                        // is skipped and SelectedLoadArea keeps its previous value.
                        OnViewCurrentChanged(m_view,
                            EventArgs.Empty);
                    }

                    firePropertyChangedEvent(m_viewArgs);
                }
            }
        }

        public ILoadArea SelectedLoadArea {
            get {
                return m_selectedLoadArea;
            }
            set {
                // Only a different instance counts as a change, so re-selecting the same area
                // raises no event.
                if (!ReferenceEquals(m_selectedLoadArea, value)) {
                    m_selectedLoadArea = value;
                    firePropertyChangedEvent(m_selectedLoadAreaArgs);
                }
            }
        }


        public bool IsFatigue {
            get {
                return m_isFatigue;
            }
            set {
                if (!Equals(m_isFatigue, value)) {
                    m_isFatigue = value;
                    firePropertyChangedEvent(m_isFatigueArgs);
                }
            }
        }

        public PointLoadListViewModel PointLoads { get; }

        public AddElementCollectionCommand<ILoadArea> AddArea { get; }

        public string AddArea_ToolTip {
            get {
                return "Neue Position";
            }
        }

        public RemoveElementCollectionCommand<ILoadArea> RemoveArea { get; }

        public string RemoveArea_ToolTip {
            get {
                return "aktuelle Position löschen";
            }
        }

        public InsertElementCollectionCommand<ILoadArea> InsertArea { get; }

        public string InsertArea_ToolTip {
            get {
                return "Zeile einfügen";
            }
        }

        public ClearElementCollectionCommand<ILoadArea> ClearArea { get; }

        public string ClearArea_ToolTip {
            get {
                return "alle Positionen löschen";
            }
        }

        /// <summary>
        /// Returning true tells the weak event manager the event was handled; returning false
        /// reports that this listener does not handle events from that manager type.
        /// </summary>
        bool IWeakEventListener.ReceiveWeakEvent(Type managerType,
                                                 object sender,
                                                 EventArgs e) {
            if (typeof(CurrentChangedEventManager).IsAssignableFrom(managerType)) {
                OnViewCurrentChanged(sender,
                    e);
                return true;
            }

            return false;
        }

        protected void OnViewCurrentChanged(object sender,
                                            EventArgs args) {
            // Reads m_view rather than sender, so it relies on View being non-null. A view with no
            // current item, such as an empty view or one positioned before the first row, yields
            // null; a current item that is not an ILoadArea makes the cast throw.
            SelectedLoadArea = (ILoadArea)m_view.CurrentItem;
        }
    }
}
