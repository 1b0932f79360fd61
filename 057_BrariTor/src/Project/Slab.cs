/*
 * Holds the input that describes a slab: its type, concrete grade, joint roughness, three lengths
 * and the fatigue settings, with a property-change notification for each. Scalar settings have
 * defaults and are compared with Equals before being stored, so assigning the same value again
 * raises nothing. The three lengths live in MeasurementProperty objects that ISlab exposes
 * read-only and that the public setters replace whole, refusing null. Clone builds a fresh Slab
 * and copies the values over.
 */
using System;
using System.ComponentModel;
using SellaVia;
using SellaVia.Measurement;

namespace BrariTor.Project
{
  /// <summary>
  /// ExpandableObjectConverter lets a PropertyGrid show the slab as an expandable node with its own
  /// properties.
  /// </summary>
  [Serializable]
  [TypeConverter(typeof(ExpandableObjectConverter))]
  public class Slab : AbstractNotifyPropertyChanged, ISlab
  {
    private MeasurementProperty<Linear> m_concreteCover;
    private MeasurementProperty<Linear> m_height;
    private MeasurementProperty<Linear> m_staticHeight;
    /// <summary>
    /// Starts false; the two fatigue fields below keep their defaults whether or not it is set.
    /// </summary>
    private bool m_isFatigue;

    private ESlabType m_type = ESlabType.PrefabricatedSlab;
    private string m_concrete = "C20/25";
    private ESurfaceRoughness m_jointRoughness = ESurfaceRoughness.rough;

    private EFatigueLoadingCase m_fatigueLoadingCase = EFatigueLoadingCase.NumberOfLoadCycles;
    /// <summary>
    /// The default is one million cycles; the setter accepts any int, including zero or negative
    /// values, without checking.
    /// </summary>
    private int m_numberOfLoadCycles = 1000000;


    private static readonly PropertyChangedEventArgs m_typeArgs = EventExtensions.CreatePropertyChangedArgs<ISlab>(p => p.Type);
    private static readonly PropertyChangedEventArgs m_concreteArgs = EventExtensions.CreatePropertyChangedArgs<ISlab>(p => p.Concrete);
    private static readonly PropertyChangedEventArgs m_concreteCoverArgs = EventExtensions.CreatePropertyChangedArgs<ISlab>(p => p.ConcreteCover);
    private static readonly PropertyChangedEventArgs m_jointRoughnessArgs = EventExtensions.CreatePropertyChangedArgs<ISlab>(p => p.JointRoughness);
    private static readonly PropertyChangedEventArgs m_heightArgs = EventExtensions.CreatePropertyChangedArgs<ISlab>(p => p.Height);
    private static readonly PropertyChangedEventArgs m_staticHeightArgs = EventExtensions.CreatePropertyChangedArgs<ISlab>(p => p.StaticHeight);
    private static readonly PropertyChangedEventArgs m_isFatigueArgs = EventExtensions.CreatePropertyChangedArgs<ISlab>(p => p.IsFatigue);
    private static readonly PropertyChangedEventArgs m_fatigueLoadingCaseArgs = EventExtensions.CreatePropertyChangedArgs<ISlab>(p => p.FatigueLoadingCase);
    private static readonly PropertyChangedEventArgs m_numberOfLoadCyclesArgs = EventExtensions.CreatePropertyChangedArgs<ISlab>(p => p.NumberOfLoadCycles);

    #region ctor

    public Slab()
    {
      // Each length is set through its setter, so none of the three fields is null after
      // construction.
      ConcreteCover = new MeasurementProperty<Linear>();
      Height = new MeasurementProperty<Linear>();
      StaticHeight = new MeasurementProperty<Linear>();
    }

    #endregion

    #region ISlab-implementation

    public ESlabType Type
    {
      get { return m_type; }
      set
      {
        // The static Equals boxes both enum values and compares them; the same pattern guards
        // IsFatigue, FatigueLoadingCase and NumberOfLoadCycles.
        if (!Equals(m_type, value))
        {
          m_type = value;
          firePropertyChangedEvent(m_typeArgs);
        }
      }
    }

    public string Concrete
    {
      get { return m_concrete; }
      set
      {
        // String.Equals compares ordinally and case-sensitively, so "c20/25" counts as a change;
        // null is accepted and stored.
        if (!String.Equals(m_concrete, value))
        {
          m_concrete = value;
          firePropertyChangedEvent(m_concreteArgs);
        }
      }
    }

    IMeasurementProperty<Linear> ISlab.ConcreteCover
    {
      get { return m_concreteCover; }
    }

    public ESurfaceRoughness JointRoughness
    {
      get { return m_jointRoughness; }
      set
      {
        if (!Equals(m_jointRoughness, value))
        {
          m_jointRoughness = value;
          firePropertyChangedEvent(m_jointRoughnessArgs);
        }
      }
    }


    IMeasurementProperty<Linear> ISlab.Height
    {
      get { return m_height; }
    }

    IMeasurementProperty<Linear> ISlab.StaticHeight
    {
      get { return m_staticHeight; }
    }
    #endregion

    #region ISlab fatigue implementation

    public bool IsFatigue
    {
      get { return m_isFatigue; }
      set
      {
        if (!Equals(m_isFatigue, value))
        {
          m_isFatigue = value;
          firePropertyChangedEvent(m_isFatigueArgs);
        }
      }
    }

    public EFatigueLoadingCase FatigueLoadingCase
    {
      get { return m_fatigueLoadingCase; }
      set
      {
        if (!Equals(m_fatigueLoadingCase, value))
        {
          m_fatigueLoadingCase = value;
          firePropertyChangedEvent(m_fatigueLoadingCaseArgs);
        }
      }
    }

    public int NumberOfLoadCycles
    {
      get { return m_numberOfLoadCycles; }
      set
      {
        if (!Equals(m_numberOfLoadCycles, value))
        {
          m_numberOfLoadCycles = value;
          firePropertyChangedEvent(m_numberOfLoadCyclesArgs);
        }
      }
    }

    #endregion

    public MeasurementProperty<Linear> ConcreteCover
    {
      get { return m_concreteCover; }
      set
      {
        value.ThrowIfNull("value");

        // The check uses != against the stored object, the same as in Height and StaticHeight;
        // only a different object raises the event.
        if (m_concreteCover != value)
        {
          m_concreteCover = value;
          firePropertyChangedEvent(m_concreteCoverArgs);
        }
      }
    }

    public MeasurementProperty<Linear> Height
    {
      get { return m_height; }
      set
      {
        value.ThrowIfNull("value");

        if (m_height != value)
        {
          m_height = value;
          firePropertyChangedEvent(m_heightArgs);
        }
      }
    }

    public MeasurementProperty<Linear> StaticHeight
    {
      get { return m_staticHeight; }
      set
      {
        value.ThrowIfNull("value");

        if (m_staticHeight != value)
        {
          m_staticHeight = value;
          firePropertyChangedEvent(m_staticHeightArgs);
        }
      }
    }

    #region ICloneable-implementation

    object System.ICloneable.Clone()
    {
      return this.Clone();
    }
    #endregion

    #region C#Cloning

    /// <summary>
    /// Clones the slab
    /// </summary>
    /// <returns>A deep copy</returns>
    public Slab Clone()
    {
      // Scalar properties go through their setters on the fresh slab, so an event fires only where
      // the value differs from the default, for example Concrete "C30/37" against "C20/25". The
      // lengths instead set Value on the new instance's own MeasurementProperty objects.
      return new Slab()
      {
        Concrete = Concrete,
        ConcreteCover = { Value = ConcreteCover.Value },
        Height = { Value = Height.Value },
        JointRoughness = JointRoughness,
        StaticHeight = { Value = StaticHeight.Value },
        Type = Type,
        IsFatigue = IsFatigue,
        FatigueLoadingCase = FatigueLoadingCase,
        NumberOfLoadCycles = NumberOfLoadCycles
      };
    }
    #endregion

  }
}
