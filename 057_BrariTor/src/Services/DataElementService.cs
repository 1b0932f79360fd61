using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Linq;
using System.Runtime.Serialization;
using System.Text.RegularExpressions;
using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Services;
using BrariTor.Project;

namespace BrariTor.Services
{
  /// <summary>
  ///   Provides services for data manipulation.
  /// </summary>
  internal class DataElementService : IDataElementService, IDelayLoadService
  {
    #region Regular expression
    /// <summary>
    /// Characters that GetMaxCopyNumber escapes so that an element's text is matched literally
    /// inside a regex pattern.
    /// </summary>
    private List<char> m_RegExMetaChar = new List<char>{ '[', ']', '(', ')', '{', '}', '|', '?', '+', '-', '*', '^', '$', '\\', '.' };
    #endregion

    #region Fields
    /// <summary>
    ///   Root element.
    /// </summary>
    private readonly BrariTorData m_root;

    /// <summary>
    ///   Referense to service container.
    /// </summary>
    private IServiceProvider m_serviceProvider = null;
    #endregion

    #region Construction
    /// <summary>
    ///   Constructor
    /// </summary>
    public DataElementService()
    {
      // Create root node.
      m_root = new BrariTorData();
      // DataSelectedElementChanged uses m_serviceProvider, which is set only in
      // OnContainerLoadFinished, so selection changes are expected only after the container has
      // loaded.
      m_root.SelectedElementChanging += this.DataSelectedElementChanging;
      m_root.SelectedElementChanged += this.DataSelectedElementChanged;
    }
    #endregion

    #region Presentation

    /// <summary>
    /// Name of this service.
    /// </summary>
    public string Name
    {
      get
      {
        return this.GetType().FullName;
      }
    }

    /// <summary>
    ///   Represents the data root service.
    /// </summary>
    StructureData SellaVia.Services.IDataElementService.Root
    {
      get
      {
        return m_root;
      }
    }

    /// <summary>
    ///   Returns the selected project.
    /// </summary>
    public IProject Project
    {
      get
      {
        return (IProject)m_root.Project;
      }
    }


    /// <summary>
    ///   Returns root object.
    /// </summary>
    internal BrariTorData Root
    {
      get
      {
        return m_root;
      }
    }
    #endregion

    #region Implementation of ISerializable interface
    public void GetObjectData(SerializationInfo info, StreamingContext context)
    {
    }
    #endregion

    #region Event handling
    /// <summary>
    ///   Raises, when selected element is changing.
    /// </summary>
    public void DataSelectedElementChanging(object sender, EventArgs e)
    {
    }

    /// <summary>
    ///   Raises, when selected element has been changed.
    /// </summary>
    public void DataSelectedElementChanged(object sender, EventArgs e)
    {
      // A selected project opens the project dialog, any other model goes to the view controller,
      // and any other element is ignored.
      var selectedElement = Root.SelectedElement;
      if (selectedElement is IProject)
      {
        m_serviceProvider.GetService<IWindowService>().ShowProjectDialog(selectedElement as IProject);
      }
      else if (selectedElement is IModel)
      {
        this.TrySetViewControllerModel(Root.SelectedElement);
      }
    }
    #endregion

    #region Handling service loading

    /// <summary>
    ///   Handles the presentation loading.
    ///   Registers handler to monitor the main data service.
    /// </summary>
    public void OnContainerLoadFinished(IServiceProvider container)
    {
      // Clears Changed after loading, so the state built up during start-up does not count as an
      // unsaved edit.
      m_serviceProvider = container.ThrowIfNull("container");
      Root.Changed = false;
    }

    #endregion    

    #region Methods

    /// <summary>
    /// Positions and components are added to the current component without being selected there;
    /// OnAddNewElement then decides selection. Elements of any other type are ignored. A null
    /// element throws.
    /// </summary>
    public void Add(IModel element, bool doSelect = true)
    {
      if (typeof(StructurePosition).IsAssignableFrom(element.ThrowIfNull("element").GetType()))
      {
        var position = (StructurePosition)element;
        Root.CurrentComponent.AddPosition(position, false);
        Root.OnAddNewElement(position, doSelect);
      }
      else if (typeof(StructureComponent).IsAssignableFrom(element.GetType()))
      {
        var component = (StructureComponent)element;
        Root.CurrentComponent.AddComponent(component, false);
        Root.OnAddNewElement(component, doSelect);
      }

    }
    /// <summary>
    ///   Add specified element to current component.
    /// </summary>
    /// <param name="element">
    ///   Element which should be added to current component.
    /// </param>
    public void Add(StructureElement element)
    {
      this.Add(element, true);
    }

    /// <summary>
    ///   Add specified element to current component.
    /// </summary>
    /// <param name="element">
    ///   Element which should be added to current component.
    /// </param>
    public void Add(StructureElement element, bool doSelect)
    {
      var newElement = Root.AddElement(element, doSelect);

      if (doSelect)
      {
        // The view controller receives the element returned by AddElement, not the argument.
        this.TrySetViewControllerModel(newElement);
      }
    }

    /// <summary>
    /// Clones the view controller's model, which must be a StructureElement. The copy gets the base
    /// text with every "(n)" removed, numbered one above the highest match among positions of the
    /// current component. Example: "Pos" and "Pos (2)" exist, so copying "Pos (2)" gives "Pos (3)".
    /// </summary>
    public void CopyDataElement()
    {
      var viewController = m_serviceProvider.GetService<IViewController>();
      var oldElement = viewController.Model as StructureElement;
      var newElement = (StructureElement)oldElement.Clone();

      if (Root.CurrentComponent != null)
      {
        // Removes every "(digits)" group, not only a trailing one. Example: "A (1) B" becomes "A
        // B" and keeps its inner double space.
        var elemenText = Regex.Replace(oldElement.Text, @"(\((?<num>\d*)\))?", "").Trim();
        var max = this.GetMaxCopyNumber(elemenText);
        max += 1;
        // With no matching position, max is -1 and becomes 0, so the copy keeps the clone's text.
        if (max > 0)
        {
          newElement.Text = string.Format("{0} ({1})", elemenText, max);
        }
      }
      this.Add(newElement);
    }

    public bool Constains(DataElement element)
    {
      return this.GetCurrentComponentElement(element) != null;
    }

    public StructureElement GetCurrentComponentElement(DataElement element)
    {
      if (element != null)
      {
        // Lookup is by Text only, so any element with the same text counts as contained.
        return Root.CurrentComponentContains(element.Text);
      }
      return null;
    }

    public void ReplaceDataElement(StructureElement oldElement, StructureElement newElement)
    {
      Root.ReplaceElement(oldElement, newElement, true);
    }

    #endregion

    #region Protected methods
    /// <summary>
    ///   Tries to set the specified model to view controller.
    ///   If the specified model is somehow invalid, the model would not be set.
    ///   Returns true if the model has been set.
    /// </summary>
    protected bool TrySetViewControllerModel(DataElement element)
    {
      if (element is IModel)
      {
        var viewController = m_serviceProvider.GetService<IViewController>();
        viewController.Model = element;
        // Returns false when the controller did not keep the assigned model.
        return viewController.Model == element;
      }
      return false;
    }

    #endregion
    /// <summary>
    /// Returns -1 when no position matches, 0 when only an unnumbered one matches, and otherwise
    /// the highest number. Only Position items count. The pattern is anchored at both ends, so
    /// "Old Pos (4)" does not match the base "Pos".
    /// </summary>
    private int GetMaxCopyNumber(string text)
    {
      var para = string.Empty;
      
      foreach(char ch in text)
      {
        if (m_RegExMetaChar.Contains(ch))
        {
          para += "\\";
        }
        para += ch.ToString();
      }
      text = para;
      var regName = string.Format(@"\A{0} *(\((?<num>\d*)\))? *\z", text);
      Match match = null;
      var max = -1;
      Root.CurrentComponent.List.OfType<Position>().Where(item =>
      {
        match = Regex.Match(item.Text, regName);
        if (match.Success)
        {
          max = Math.Max(max, 0);
          int currentNum = 0;
          // An empty "()" does not parse and counts as 0.
          if (Int32.TryParse(match.Groups["num"].Value, out currentNum))
          {
            max = Math.Max(max, currentNum);
          }
        }
        return match.Success;
      }).Count(); //This code has a side-effect, so Count count a loop-implicitly
      return max;
    }
  }

  public class DataElementServiceFactory : IServiceFactory
  {
    public IService CreateService()
    {
      return new DataElementService();
    }
  }
}
