/*
 * Keeps ImageSource, the pack URI of one of two pictures, in step with the assigned load area.
 * Assigning LoadArea moves the PropertyChanged subscription from the old area to the new one and
 * recomputes the picture, and every later change notification of the area recomputes it again.
 * Only Update changes ImageSource.
 */
using System;
using System.ComponentModel;

using FentaVan.WPF.Controls;

using BrariTor.Project;

namespace BrariTor.Windows.ViewModels
{
    /// <summary>
    /// Picks the input picture for the selected load area: the girder loaded along its length, or
    /// across it when the area's shear load acts across the girder. Follows the area's changes.
    /// </summary>
    public class ImageController : AbstractViewModel
    {
        public const string Lengthways = "pack://application:,,,/BrariTor.Windows.Controls;component/Images/Laengs.png";
        public const string Across = "pack://application:,,,/BrariTor.Windows.Controls;component/Images/Quer.png";

        private static readonly PropertyChangedEventArgs m_loadAreaArgs = EventExtensions.CreatePropertyChangedArgs<ImageController>(p => p.LoadArea);
        private static readonly PropertyChangedEventArgs m_imageSourceArgs = EventExtensions.CreatePropertyChangedArgs<ImageController>(p => p.ImageSource);

        private ILoadArea m_loadArea;
        private string m_imageSource = Lengthways;

        public ILoadArea LoadArea
        {
            get { return m_loadArea; }
            set
            {
                if (!ReferenceEquals(m_loadArea, value))
                {
                    // The old area is unsubscribed first, so its later changes no longer reach
                    // this view model; the empty property name registers for every property of the
                    // area.
                    if (m_loadArea != null)
                        PropertyChangedEventManager.RemoveHandler(m_loadArea, OnLoadAreaChanged, string.Empty);
                    m_loadArea = value;
                    if (m_loadArea != null)
                        PropertyChangedEventManager.AddHandler(m_loadArea, OnLoadAreaChanged, string.Empty);
                    firePropertyChangedEvent(m_loadAreaArgs);
                    // Recomputed after the LoadArea notification; a null area gives Lengthways.
                    Update();
                }
            }
        }

        public string ImageSource
        {
            get { return m_imageSource; }
            private set
            {
                // Setting the same URI raises nothing, so updates that do not change the picture
                // stay silent.
                if (!string.Equals(m_imageSource, value))
                {
                    m_imageSource = value;
                    firePropertyChangedEvent(m_imageSourceArgs);
                }
            }
        }

        private void OnLoadAreaChanged(object sender, PropertyChangedEventArgs args)
        {
            Update();
        }

        private void Update()
        {
            ImageSource = m_loadArea != null && m_loadArea.ShearLoadAcrossToLatticeGirderLengthways ? Across : Lengthways;
        }
    }
}
