/*
 * Exposes the view controller's current model, cast to HDBPosition, as a bindable Model property.
 * The constructor registers the instance with the controller through Attach. After that,
 * ModelPropertyChanged copies the controller's model whenever a change named IModel is reported,
 * and SyncModelWithController does the same copy on demand.
 */
using FentaVan.Extensions;
using FentaVan.WPF.Controls;
using SellaVia.Common;
using ProFi.Contracts;
using ProFi.Project;
using System.ComponentModel;

namespace ProFi.Windows.ViewModels
{
  /// <summary>
  /// Gibt die Position des IViewController in XAML verfügbar
  /// </summary>
  public sealed class PositionProvider : AbstractViewModel, IView
  {
    public PositionProvider(IViewController viewController)
    {
      m_viewController = GuardExtensions.ThrowIfNull(() => viewController);
      // Model stays null until the first IModel change or a call to SyncModelWithController.
      m_viewController.Attach(this);
    }

    /// <summary>
    /// Ruft jene Position an, die sich im IViewController befindet
    /// </summary>
    public HDBPosition Model
    {
      get => m_model;
      set
      {
        if (m_model != value)
        {
          m_model = value;
          firePropertyChangedEvent(m_modelArgs);
        }
      }
    }

    #region SellaVia.Common.IView implementieren

    public void ModelPropertyChanged(object sender, PropertyChangedEventArgs e)
    {
      // Other property names are ignored. A model that is not an HDBPosition sets Model to null
      // and raises the change if one was set before.
      if (e.PropertyName == "IModel")
      {
        Model = m_viewController.Model as HDBPosition;
      }
    }

    [System.Obsolete("Fehlendes Inital-IModel")]
    public void SyncModelWithController()
    {
      Model = m_viewController.Model as HDBPosition;
    }
    #endregion

    private static readonly PropertyChangedEventArgs m_modelArgs = EventExtensions.CreatePropertyChangedArgs<PositionProvider>(o => o.Model);

    private readonly IViewController m_viewController;
    private HDBPosition m_model;
  }
}
