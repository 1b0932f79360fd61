using FentaVan.Extensions;

namespace ProFi.Windows.ViewModels
{
  /// <summary>
  /// Basis-Dialog für dynamische Umschaltung der ViewModels.
  /// </summary>
  public class DetailDialog : AbstractControlViewModel
  {
    #region Felder

    /// <summary>
    /// Das aktuelle ViewModel.
    /// </summary>
    private object model;

    #endregion

    #region Konstruktoren

    /// <summary>
    /// Konstruktor
    /// </summary>
    public DetailDialog()
    {

    }

    #endregion

    #region Eigenschaften

    /// <summary>
    /// Holt oder setzt das Model des ViewModels.
    /// </summary>
    public object Model
    {
      get
      {
        return model;
      }
      set
      {
        // Reference comparison: setting the same instance raises no event, but an equal new object
        // does.
        if (model != value)
        {
          model = value;
          this.firePropertyChangedEvent(m_modelArgs);
        }
      }
    }

    #endregion

    private static readonly System.ComponentModel.PropertyChangedEventArgs m_modelArgs = EventExtensions.CreatePropertyChangedArgs<DetailDialog>(p => p.Model);
  }
}
