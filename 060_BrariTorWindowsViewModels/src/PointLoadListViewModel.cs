/*
 * Holds the point-load table of one input screen: a fatigue flag, the load collection, header
 * texts from resources, and four commands to add, remove, insert and clear loads. The commands are
 * created once in the constructor and never replaced. PointLoads stays null until a caller assigns
 * a collection.
 */
using System.ComponentModel;
using BrariTor.Project;
using FentaVan.Windows.ViewModels;
using BrariTor.Commands;
using FentaVan.WPF.Controls;

namespace BrariTor.Windows.ViewModels
    {
    public sealed class PointLoadListViewModel : FentaVan.Windows.ViewModels.AbstractControlViewModel
        {
        static readonly PropertyChangedEventArgs m_isFatigueArgs = EventExtensions.CreatePropertyChangedArgs<PointLoadListViewModel>( p => p.IsFatigue );
        static readonly PropertyChangedEventArgs m_pointLoadsArgs = EventExtensions.CreatePropertyChangedArgs<PointLoadListViewModel>( p => p.PointLoads );

        public PointLoadListViewModel()
            {
                AddLoad = new AddElementCollectionCommand<IPointLoad>();
                RemoveLoad = new RemoveElementCollectionCommand<IPointLoad>();
                InsertLoad = new InsertElementCollectionCommand<IPointLoad>();
                ClearLoad = new ClearElementCollectionCommand<IPointLoad>();
            }

        bool m_isFatigue;
        IElementCollection<IPointLoad> m_pointloads;

        public bool IsFatigue
            {
            get { return m_isFatigue; }
            set
                {
                // Equals on the two bools means that assigning the current value raises nothing.
                if( !Equals( m_isFatigue, value ) )
                    {
                    m_isFatigue = value;
                    firePropertyChangedEvent( m_isFatigueArgs );
                    }
                }
            }

        public IElementCollection<IPointLoad> PointLoads
            {
            get { return m_pointloads; }
            set
                {
                // The comparison is by reference, so handing over a new collection object always
                // notifies, while changes inside the same collection raise nothing here.
                if( !ReferenceEquals( m_pointloads, value ) )
                    {
                    m_pointloads = value;
                    firePropertyChangedEvent( m_pointLoadsArgs );
                    }
                }
            }

        public string PointLoadsText
            {
            get {
                // Both header texts are read from the resources on every get and raise no change
                // notice.
                return Windows.ViewModels.Properties.Resources.PointLoadsTableHeader;
                }
            }

        public string LoadText
            {
            get {
                return Windows.ViewModels.Properties.Resources.LoadTableHeader;
                }
            }

        public AddElementCollectionCommand<IPointLoad> AddLoad { get; }

        public RemoveElementCollectionCommand<IPointLoad> RemoveLoad { get; }

        public InsertElementCollectionCommand<IPointLoad> InsertLoad { get; }

        public ClearElementCollectionCommand<IPointLoad> ClearLoad { get; }
        }
    }
