/*
 * Represents one point load as four measurement values, a distance and three line-load quantities,
 * each kept in its own MeasurementProperty object and reported through property-change
 * notifications. The interface sees only read-only getters, while the public setters replace a
 * whole MeasurementProperty and reject null. Clone builds a fresh instance and copies just the
 * stored numbers.
 */
using System;
using System.ComponentModel;
using SellaVia;
using SellaVia.Measurement;

namespace BrariTor.Project
{
  [Serializable]
  public class PointLoad : AbstractNotifyPropertyChanged, IPointLoad
  {
    private MeasurementProperty<Linear> m_distance;
    private MeasurementProperty<Lineload> m_value;
    private MeasurementProperty<Lineload> m_VEd_fat_min;
    private MeasurementProperty<Lineload> m_VEd_fat_max;

    /// <summary>
    /// These event arguments are built once per type from the interface member names and reused on
    /// every change, rather than created per notification.
    /// </summary>
    private static readonly PropertyChangedEventArgs m_distanceArgs = EventExtensions.CreatePropertyChangedArgs<IPointLoad>(p => p.Distance);
    private static readonly PropertyChangedEventArgs m_valueArgs = EventExtensions.CreatePropertyChangedArgs<IPointLoad>(p => p.Value);
    private static readonly PropertyChangedEventArgs m_VEd_fat_minArgs = EventExtensions.CreatePropertyChangedArgs<IPointLoad>(p => p.VEd_fat_min);
    private static readonly PropertyChangedEventArgs m_VEd_fat_maxArgs = EventExtensions.CreatePropertyChangedArgs<IPointLoad>(p => p.VEd_fat_max);

    #region ctor

    public PointLoad()
    {
      // Assigning through the setters means all four fields are non-null before the constructor
      // returns.
      Distance = new MeasurementProperty<Linear>();
      Value = new MeasurementProperty<Lineload>();
      VEd_fat_min = new MeasurementProperty<Lineload>();
      VEd_fat_max = new MeasurementProperty<Lineload>();
    }

    #endregion

    #region IPointLoad-implementation

    IMeasurementProperty<Linear> IPointLoad.Distance
    {
      get { return m_distance; }
    }

    IMeasurementProperty<Lineload> IPointLoad.Value
    {
      get { return m_value; }
    }
    IMeasurementProperty<Lineload> IPointLoad.VEd_fat_min
    {
      get { return m_VEd_fat_min; }
    }
    IMeasurementProperty<Lineload> IPointLoad.VEd_fat_max
    {
      get { return m_VEd_fat_max; }
    }

    #endregion

    public MeasurementProperty<Linear> Distance
    {
      get { return m_distance; }
      set
      {
        value.ThrowIfNull("value");

        // An event is raised only when the new object differs from the stored one by !=; the other
        // three setters follow the same rule.
        if (m_distance != value)
        {
          m_distance = value;
          firePropertyChangedEvent(m_distanceArgs);
        }
      }
    }

    public MeasurementProperty<Lineload> Value
    {
      get { return m_value; }
      set
      {
        value.ThrowIfNull("value");

        if (m_value != value)
        {
          m_value = value;
          firePropertyChangedEvent(m_valueArgs);
        }
      }
    }

    public MeasurementProperty<Lineload> VEd_fat_min
    {
      get { return m_VEd_fat_min; }
      set
      {
        value.ThrowIfNull("value");

        if (m_VEd_fat_min != value)
        {
          m_VEd_fat_min = value;
          firePropertyChangedEvent(m_VEd_fat_minArgs);
        }
      }
    }

    public MeasurementProperty<Lineload> VEd_fat_max
    {
      get { return m_VEd_fat_max; }
      set
      {
        value.ThrowIfNull("value");

        if (m_VEd_fat_max != value)
        {
          m_VEd_fat_max = value;
          firePropertyChangedEvent(m_VEd_fat_maxArgs);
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
    /// Clones the point load
    /// </summary>
    /// <returns>A deep copy</returns>
    public PointLoad Clone()
    {
      // The nested initializers do not replace the properties. They set Value on the fresh
      // MeasurementProperty objects made by the constructor, so the clone shares no measurement
      // object with the original. No setter runs for them, so no change event is raised.
      return new PointLoad()
      {
        Distance = { Value = this.Distance.Value },
        Value = { Value = this.Value.Value },
        VEd_fat_min = { Value = this.VEd_fat_min.Value },
        VEd_fat_max = { Value = this.VEd_fat_max.Value }
      };
    }
    #endregion
  }
}
