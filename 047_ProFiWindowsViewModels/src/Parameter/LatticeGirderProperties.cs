using FentaVan.Extensions;
using System.ComponentModel;

namespace ProFi.Windows.ViewModels.Parameter
{
    /// <summary>
    /// One row of the bond-proof dialog: a lattice girder set (assembly or additional girders) under its caption.
    /// </summary>
    public class LatticeGirderProperties : AbstractBindableViewModel
    {
        private HeaderViewModel m_header = ViewModelFactory.CreateHeader(string.Empty);

        public HeaderViewModel Header
        {
            get { return m_header; }
            set
            {
                if (!ReferenceEquals(m_header, value))
                {
                    m_header = value;
                    firePropertyChangedEvent(m_headerArgs);
                }
            }
        }

        private static readonly PropertyChangedEventArgs m_headerArgs = EventExtensions.CreatePropertyChangedArgs<LatticeGirderProperties>(o => o.Header);
    }
}
