/*
 * Groups the three view models of one input screen (slab, lattice girder input and load area list)
 * under one object and adds an image path for display. Each setter replaces its value and raises a
 * change notice through cached event arguments. It does so only when the new value differs from
 * the old, so bound views rebind only on a real change.
 */
using FentaVan.WPF.Controls;
using System;
using System.ComponentModel;
using BrariTor.Windows.ViewModels.LatticeGirder;

namespace BrariTor.Windows.ViewModels
    {
    public class Input : AbstractViewModel
        {
        /// <summary>
        /// The four argument objects are built once per type from property expressions and reused
        /// on every notification instead of being created for each change.
        /// </summary>
        static readonly PropertyChangedEventArgs m_slabArgs = EventExtensions.CreatePropertyChangedArgs<Input>( p => p.Slab );
        static readonly PropertyChangedEventArgs m_latticeGirderArgs = EventExtensions.CreatePropertyChangedArgs<Input>( p => p.LatticeGirder );
        static readonly PropertyChangedEventArgs m_loadAreaListArgs = EventExtensions.CreatePropertyChangedArgs<Input>( p => p.LoadAreaList );
        static readonly PropertyChangedEventArgs m_imageSourceArgs = EventExtensions.CreatePropertyChangedArgs<Input>( p => p.ImageSource );

        private SlabViewModel m_slab;
        private InputViewModel m_latticeGirder;
        private LoadAreaListViewModel m_loadAreaList;

        /// <summary>
        /// This pack URI points into another assembly's resources and stays the value until
        /// ImageSource is set.
        /// </summary>
        private string m_imageSource = "pack://application:,,,/BrariTor.Windows.Controls;component/Images/Laengs.png";

        /// <summary>
        /// Gives each part a fresh child, so none of the three properties is null after this
        /// constructor.
        /// </summary>
        public Input()
            {
            Slab = new SlabViewModel();
            LatticeGirder = new InputViewModel();
            LoadAreaList = new LoadAreaListViewModel();
            }

        /// <summary>
        /// The children are taken as given and no argument is checked, so passing null leaves that
        /// property null.
        /// </summary>
        public Input(
            SlabViewModel slab,
            InputViewModel latticeGirder,
            LoadAreaListViewModel loadAreaList)
            {
            Slab = slab;
            LatticeGirder = latticeGirder;
            LoadAreaList = loadAreaList;
            }

        public SlabViewModel Slab
            {
            get { return m_slab; }
            set
                {
                // Change is judged by reference, so assigning a second instance with equal content
                // still raises the notice.
                if( !ReferenceEquals( m_slab, value ) )
                    {
                    m_slab = value;
                    firePropertyChangedEvent( m_slabArgs );
                    }
                }
            }

        public InputViewModel LatticeGirder
            {
            get { return m_latticeGirder; }
            set
                {
                if( !ReferenceEquals( m_latticeGirder, value ) )
                    {
                    m_latticeGirder = value;
                    firePropertyChangedEvent( m_latticeGirderArgs );
                    }
                }
            }

        public LoadAreaListViewModel LoadAreaList
            {
            get { return m_loadAreaList; }
            set
                {
                if( !ReferenceEquals( m_loadAreaList, value ) )
                    {
                    m_loadAreaList = value;
                    firePropertyChangedEvent( m_loadAreaListArgs );
                    }
                }
            }

        public string ImageSource
            {
            get { return m_imageSource; }
            set
                {
                // The comparison ignores case, so a path that differs only in letter case keeps
                // the old string and raises nothing.
                if( !string.Equals( m_imageSource, value,
                    StringComparison.InvariantCultureIgnoreCase ) )
                    {
                    m_imageSource = value;
                    firePropertyChangedEvent( m_imageSourceArgs );
                    }
                }
            }
    }
}
