/*
 * Holds the input for a lattice girder layout: whether it is the base girder, its direction, the
 * slab width, the assembling-girder input option with its distance and count, and two
 * LatticeGirderProperties sets, one for assembling and one for additional girders. Each setter
 * stores its value and raises PropertyChanged through the base class only when the value changes,
 * reusing one event-args object per property. Measurement and property-set members are kept
 * non-null: the constructor fills them and their setters reject null. The ILatticeGirder view
 * exposes them without setters, and Clone builds a copy that shares none of these nested objects
 * with the source.
 */
using System;
using System.ComponentModel;

namespace BrariTor.Project
{
	[Serializable]
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class LatticeGirder : AbstractNotifyPropertyChanged, ILatticeGirder
	{
		/// <summary>
		/// Created once for the whole type from interface property expressions, so each change
		/// notification reuses the same object instead of allocating one per change.
		/// </summary>
		private static readonly PropertyChangedEventArgs m_isBaseLatticeGirderArgs = EventExtensions.CreatePropertyChangedArgs<ILatticeGirder>(p => p.IsBaseLatticeGirder);
		private static readonly PropertyChangedEventArgs m_directionArgs = EventExtensions.CreatePropertyChangedArgs<ILatticeGirder>(p => p.Direction);
		private static readonly PropertyChangedEventArgs m_assemblingGirderInputArgs = EventExtensions.CreatePropertyChangedArgs<ILatticeGirder>(p => p.AssemblingGirderInput);
		private static readonly PropertyChangedEventArgs m_slabWidthArgs = EventExtensions.CreatePropertyChangedArgs<ILatticeGirder>(p => p.SlabWidth);
		private static readonly PropertyChangedEventArgs m_assemblingGirderDistanceArgs = EventExtensions.CreatePropertyChangedArgs<ILatticeGirder>(p => p.AssemblingGirderDistance);
		private static readonly PropertyChangedEventArgs m_assemblingGirderCountArgs = EventExtensions.CreatePropertyChangedArgs<ILatticeGirder>(p => p.AssemblingGirderCount);
		private static readonly PropertyChangedEventArgs m_assemblingLatticeGirderPropertiesArgs = EventExtensions.CreatePropertyChangedArgs<ILatticeGirder>(p => p.AssemblingLatticeGirderProperties);
		private static readonly PropertyChangedEventArgs m_additionalLatticeGirderPropertiesArgs = EventExtensions.CreatePropertyChangedArgs<ILatticeGirder>(p => p.AdditionalLatticeGirderProperties);


		/// <summary>
		/// These reference fields stay null only until the constructor assigns them through the
		/// public setters.
		/// </summary>
		private MeasurementProperty<SellaVia.Measurement.Linear> m_slabWidth;
		private MeasurementProperty<SellaVia.Measurement.Linear> m_assemblingGirderDistance;
		private int m_assemblingGirderCount;
		private LatticeGirderProperties m_assemblingLatticeGirderProperties;
		private LatticeGirderProperties m_additionalLatticeGirderProperties;
		/// <summary>
		/// A new girder starts as a base girder running along, with input option GirderDistance
		/// and, from the int default, an assembling girder count of zero.
		/// </summary>
		private bool m_isBaseLatticeGirder = true;
		private ELatticeGirderDirection m_direction = ELatticeGirderDirection.along;
		private ELatticeGriderServiceabilityInputOption m_assemblingGirderInput = ELatticeGriderServiceabilityInputOption.GirderDistance;


		/// <inheritdoc />
		public LatticeGirder()
		{
			// Goes through the setters rather than the fields so the null checks apply; change
			// events fire here too, before any outside caller has had a chance to subscribe.
			SlabWidth = new MeasurementProperty<SellaVia.Measurement.Linear>();
			AssemblingGirderDistance = new MeasurementProperty<SellaVia.Measurement.Linear>();
			AssemblingLatticeGirderProperties = new LatticeGirderProperties();
			AdditionalLatticeGirderProperties = new LatticeGirderProperties();
		}


		/// <inheritdoc />
		public bool IsBaseLatticeGirder
		{
			get { return m_isBaseLatticeGirder; }
			set
			{
				// Object.Equals boxes and compares both values, so assigning the current value
				// again stores nothing and raises no event; Direction, AssemblingGirderInput and
				// AssemblingGirderCount use the same guard.
				if (false == Object.Equals(m_isBaseLatticeGirder, value))
				{
					m_isBaseLatticeGirder = value;
					firePropertyChangedEvent(m_isBaseLatticeGirderArgs);
				}
			}
		}

		/// <inheritdoc />
		public ELatticeGirderDirection Direction
		{
			get { return m_direction; }
			set
			{
				if (false == Object.Equals(m_direction, value))
				{
					m_direction = value;
					firePropertyChangedEvent(m_directionArgs);
				}
			}
		}


		/// <inheritdoc />
		public ELatticeGriderServiceabilityInputOption AssemblingGirderInput
		{
			get { return m_assemblingGirderInput; }
			set
			{
				if (false == Object.Equals(m_assemblingGirderInput, value))
				{
					m_assemblingGirderInput = value;
					firePropertyChangedEvent(m_assemblingGirderInputArgs);
				}
			}
		}


		#region ILatticeGirder-Members

		/// <inheritdoc />
		IMeasurementProperty<SellaVia.Measurement.Linear> ILatticeGirder.SlabWidth
		{
			// The interface view has only a getter, so code holding an ILatticeGirder gets the
			// same live object as SlabWidth but cannot swap it for another.
			get { return m_slabWidth; }
		}


		/// <inheritdoc />
		IMeasurementProperty<SellaVia.Measurement.Linear> ILatticeGirder.AssemblingGirderDistance
		{
			get { return m_assemblingGirderDistance; }
		}


		/// <inheritdoc />
		public int AssemblingGirderCount
		{
			// No range check is made: any int, zero or negative included, is stored and announced.
			get { return m_assemblingGirderCount; }
			set
			{
				if (false == Object.Equals(m_assemblingGirderCount, value))
				{
					m_assemblingGirderCount = value;
					firePropertyChangedEvent(m_assemblingGirderCountArgs);
				}
			}
		}

		/// <inheritdoc />
		ILatticeGirderProperties ILatticeGirder.AssemblingLatticeGirderProperties
		{
			// Returns the live property set held by this girder, not a copy.
			get { return m_assemblingLatticeGirderProperties; }
		}


		/// <inheritdoc />
		ILatticeGirderProperties ILatticeGirder.AdditionalLatticeGirderProperties
		{
			get { return m_additionalLatticeGirderProperties; }
		}

		#endregion


		/// <inheritdoc />
		public MeasurementProperty<SellaVia.Measurement.Linear> SlabWidth
		{
			get { return m_slabWidth; }
			// Null is rejected before anything changes, so a failed assignment keeps the previous
			// object and raises no event.
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				// Changing Value on the existing measurement object does not run this setter, so
				// no SlabWidth event comes from here in that case.
				if (m_slabWidth != value)
				{
					m_slabWidth = value;
					firePropertyChangedEvent(m_slabWidthArgs);
				}
			}
		}


		/// <inheritdoc />
		public MeasurementProperty<SellaVia.Measurement.Linear> AssemblingGirderDistance
		{
			get { return m_assemblingGirderDistance; }
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_assemblingGirderDistance != value)
				{
					m_assemblingGirderDistance = value;
					firePropertyChangedEvent(m_assemblingGirderDistanceArgs);
				}
			}
		}


		/// <inheritdoc />
		public LatticeGirderProperties AssemblingLatticeGirderProperties
		{
			get { return m_assemblingLatticeGirderProperties; }
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_assemblingLatticeGirderProperties != value)
				{
					m_assemblingLatticeGirderProperties = value;
					firePropertyChangedEvent(m_assemblingLatticeGirderPropertiesArgs);
				}
			}
		}


		/// <inheritdoc />
		public LatticeGirderProperties AdditionalLatticeGirderProperties
		{
			get { return m_additionalLatticeGirderProperties; }
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_additionalLatticeGirderProperties != value)
				{
					m_additionalLatticeGirderProperties = value;
					firePropertyChangedEvent(m_additionalLatticeGirderPropertiesArgs);
				}

			}
		}


		#region ICloneable-Members

		/// <inheritdoc />
		object ICloneable.Clone()
		{
			// The non-generic ICloneable entry point forwards to the typed Clone, so both give the
			// same copy.
			return Clone();
		}


		/// <inheritdoc />
		public LatticeGirder Clone()
		{
			// The nested form 'AssemblingGirderDistance = { Value = ... }' does not assign a new
			// object; it sets Value on the measurement the new instance's constructor just
			// created, so the copy owns its measurement objects and only Value is carried over.
			// Both property sets are cloned in turn, so editing the clone does not reach the
			// source's sets.
			return new LatticeGirder()
			{
				AdditionalLatticeGirderProperties = this.AdditionalLatticeGirderProperties.Clone(),
				AssemblingGirderCount = this.AssemblingGirderCount,
				AssemblingGirderDistance = { Value = this.AssemblingGirderDistance.Value },
				AssemblingGirderInput = this.AssemblingGirderInput,
				AssemblingLatticeGirderProperties = this.AssemblingLatticeGirderProperties.Clone(),
				Direction = this.Direction,
				IsBaseLatticeGirder = this.IsBaseLatticeGirder,
				SlabWidth = { Value = this.SlabWidth.Value },
			};
		}

		#endregion
	}

}
