using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using BrariTor.Commands;
using BrariTor.Project;
using BrariTor.Services;
using SellaVia;
using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Data.Events;
using SellaVia.Measurement;

namespace BrariTor.Services
{
  /// <summary>
  ///   Controls the presentation of the model in the attached views.
  /// </summary>
  internal sealed class ViewController : AbstractNotifyPropertyChanged, IViewController, IDelayLoadService
  {
    #region Notification arguments
    private static readonly PropertyChangedEventArgs m_modelArgs = EventExtensions.CreatePropertyChangedArgs<ViewController>(o => o.Model);
    #endregion

    #region Fields
    /// <summary>
    ///   Reference to services.
    /// </summary>
    private IServiceProvider m_serviceProvider = null;

    /// <summary>
    ///   Attached views.
    /// </summary>
    private readonly List<IView> m_attachedViews = new List<IView>();

    /// <summary>
    ///   Reference to model.
    /// </summary>
    private IModel m_model = null;

    /// <summary>
    ///   Value indicator if controller should publish changes to its views.
    /// </summary>
    private bool m_enabled = false;

    private string m_workPlace = null;

    /// <summary>
    ///   Notifier for property changes of the position.
    /// </summary>
    private PropertyChangedNotifier<IPosition> m_positionNotifier;

    #endregion

    #region Construction
    /// <summary>
    /// Starts with position "1" as the model and shares that same instance as the template for new
    /// positions. Enabled is still false here, so setting it notifies no one.
    /// </summary>
    public ViewController()
    {
      var position = new Position{Name="1"};
      this.Model = position;
      StructureComponent.SpecificationForNewPosition = position;
      m_loadModelCommand = new LoadFileCommand();
      m_saveModelCommand = new SaveFileCommand();
      m_newModelCommand = new CreateNewDataCommand();

    }
    #endregion

    #region IViewController Members

    /// <summary>
    ///   Retrieves name of this service.
    /// </summary>
    public string Name
    {
      get
      {
        return this.GetType().FullName;
      }
    }

    /// <summary>
    /// A value indicator if this controller should publish changes to its views.
    /// </summary>
    public bool Enabled
    {
      get
      {
        return m_enabled;
      }
      set
      {
        m_enabled = value;
      }
    }

    /// <summary>
    ///   Represents the model this controller is monitoring.
    /// </summary>
    public IModel Model
    {
      get
      {
        return this.m_model;
      }
      set
      {
        // Reference comparison. The handler moves from the old model to the new one, so only the
        // current model's changes are forwarded.
        if (m_model != value)
        {
          if (m_model != null)
          {
            m_model.RemoveHandler(ModelPropertyChanged);
          }
          m_model = value;
          if (m_model != null)
          {
            m_model.AddHandler(ModelPropertyChanged);
          }
          firePropertyChangedEvent(m_modelArgs);
        }
      }
    }

    /// <summary>
    ///   Get or sets the current work place specification.
    /// </summary>
    public string WorkPlace
    {
      get { return m_workPlace; }
      set
      {
        // Ordinal comparison, so setting an equal value raises nothing.
        if (string.Equals(m_workPlace, value) == false)
        {
          m_workPlace = value;
          fireWorkPlaceChanged();
        }
      }
    }

    /// <summary>
    /// Event raised when work place is changed.
    /// </summary>
    public event IWorkPlace.WorkPlaceChangedEventHandler WorkPlaceChanged;

    /// <summary>
    ///   A command for loading data from file.
    /// </summary>
    private readonly AbstractServiceProviderCommand<string> m_loadModelCommand;
    AbstractCommand<string> IViewController.LoadModelCommand
    {
      get
      {
        return m_loadModelCommand;
      }
    }
    /// <summary>
    ///   A command for saving data to file.
    /// </summary>
    private readonly AbstractServiceProviderCommand<string> m_saveModelCommand;
    AbstractCommand<string> IViewController.SaveModelCommand
    {
      get
      {
        return m_saveModelCommand;
      }
    }

    /// <summary>
    ///   A command for creating new data.
    /// </summary>
    private readonly AbstractServiceProviderCommand<object> m_newModelCommand;
    AbstractCommand<object> IViewController.NewModelCommand
    {
      get
      {
        return m_newModelCommand;
      }
    }

    /// <summary>
    ///   Invokes when model is changed.
    /// </summary>
    public void ModelPropertyChanged(object sender, PropertyChangedEventArgs e)
    {
      this.firePropertyChangedEvent(e);
    }

    /// <summary>
    ///   Attaches the specified view.
    /// </summary>
    public void Attach(IView view)
    {
      view.ThrowIfNull("view");
      // Guards against subscribing a view twice, which would duplicate its notifications.
      if (!m_attachedViews.Contains(view))
      {
          this.AddHandler(view.ModelPropertyChanged);
          m_attachedViews.Add(view);
      }
    }

    /// <summary>
    ///   Detaches the specified view.
    /// </summary>
    public void Detach(IView view)
    {
      view.ThrowIfNull("view");
      // RemoveHandler runs even for a view that was never attached.
      this.RemoveHandler(view.ModelPropertyChanged);
      if (m_attachedViews.Contains(view))
      {
        m_attachedViews.Remove(view);
      }
    }

    /// <summary>
    ///   Refreshs the attached views.
    /// </summary>
    public void Refresh()
    {
            // The base call bypasses the Enabled check, so Refresh notifies views even while
            // disabled. A cleared template is then rebuilt from a clone of the current position.
            base.firePropertyChangedEvent(m_modelArgs);
            if (StructureComponent.SpecificationForNewPosition == null && Model != null && typeof(StructurePosition).IsAssignableFrom(m_model.GetType()))
            {
                StructureComponent.SpecificationForNewPosition = (StructurePosition)((StructurePosition)m_model).Clone();
            }
    }


    #endregion

    #region Handling service loading

    /// <summary>
    /// Handles the presentation loading.
    /// </summary>
    public void OnContainerLoadFinished(IServiceProvider container)
    {
      // The PositionProvider added here lives only in this local container, which this controller
      // and its commands use; the outer container does not receive it.
      var services = new ServiceContainer(container.ThrowIfNull("container"));
      if(services.GetService<PositionProvider>() == null)
      {
        services.AddService(new PositionProvider(services.GetService<IViewController>(), false), true);
      }
      m_serviceProvider = services;
      m_loadModelCommand.Services = services;
      m_saveModelCommand.Services = services;
      m_newModelCommand.Services = services;
      // A new document is created at load time whenever the command allows it.
      if (m_newModelCommand.CanExecute(null))
      {
        m_newModelCommand.Execute(null);
      }

     // Uses the outer container. The cast throws if the model is not an IPosition.
     ExchangeHandler.DoExchange((IPosition)this.Model, container.GetService<IDataElementService>().Project);
    }
    #endregion

    #region Private methods
    /// <summary>
    ///   Invokes the Changed event.
    /// </summary>
    private void firePropertyChangedEvent(PropertyChangedEventArgs args)
    {
      // Every model notification passes through Enabled, which starts false.
      if (Enabled)
      {
        base.firePropertyChangedEvent(args);
      }
    }

    /// <summary>
    ///   Invokes the work place changed event.
    /// </summary>
    private void fireWorkPlaceChanged()
    {
      // Copied to a local so that a handler removed in between cannot turn the call into a null
      // call.
      IWorkPlace.WorkPlaceChangedEventHandler handler = WorkPlaceChanged;
      if (handler != null) handler(this, EventArgs.Empty);
    }

    /// <summary>
    ///   Invoke if one property of the model has been changed.
    /// </summary>
    private void OnLegacyPropertyChanged(object sender, PropertyChangedEventArgs args)
    {
      m_serviceProvider.GetService<IDataElementService>().Root.Changed = true;
    }
    #endregion
  }

  /// <summary>
  ///   Creates services for controlling presentation of a model.
  /// </summary>
  public class ViewControllerFactory : IServiceFactory
  {
    public IService CreateService()
    {
      return new ViewController();
    }
  }
}
