/*
 * Describes one lattice girder section: its type plus height, bottom chord, diagonal and top chord
 * measurements, each raising PropertyChanged only when it changes. Name builds a display label
 * from the type and those measurements read in fixed units, and Approval maps the type to a fixed
 * code string. The measurement members are created by the constructor, guarded against null by
 * their setters and exposed without setters through ILatticeGirderProperties. Clone copies the
 * type and each measured value into fresh objects.
 */
using System;
using System.ComponentModel;

namespace BrariTor.Project
{
	[Serializable]
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class LatticeGirderProperties : AbstractNotifyPropertyChanged, ILatticeGirderProperties
	{
		/// <summary>
		/// Built once per type and reused by every instance for its change notifications.
		/// </summary>
		private static readonly PropertyChangedEventArgs m_typeArgs = EventExtensions.CreatePropertyChangedArgs<ILatticeGirderProperties>(p => p.Type);
		private static readonly PropertyChangedEventArgs m_heightArgs = EventExtensions.CreatePropertyChangedArgs<ILatticeGirderProperties>(p => p.Height);
		private static readonly PropertyChangedEventArgs m_bottomChordArgs = EventExtensions.CreatePropertyChangedArgs<ILatticeGirderProperties>(p => p.BottomChord);
		private static readonly PropertyChangedEventArgs m_diagonalArgs = EventExtensions.CreatePropertyChangedArgs<ILatticeGirderProperties>(p => p.Diagonal);
		private static readonly PropertyChangedEventArgs m_topChordArgs = EventExtensions.CreatePropertyChangedArgs<ILatticeGirderProperties>(p => p.TopChord);



		/// <summary>
		/// A new section starts as type E, with measurement objects supplied by the constructor.
		/// </summary>
		private ELatticeGirderType m_type = ELatticeGirderType.E;
		private MeasurementProperty<SellaVia.Measurement.Linear> m_height;
		private MeasurementProperty<SellaVia.Measurement.Linear> m_bottomChord;
		private MeasurementProperty<SellaVia.Measurement.Linear> m_diagonal;
		private MeasurementProperty<SellaVia.Measurement.Linear> m_topChord;



		/// <inheritdoc />
		public LatticeGirderProperties()
		{
			Height = new MeasurementProperty<SellaVia.Measurement.Linear>();
			BottomChord = new MeasurementProperty<SellaVia.Measurement.Linear>();
			Diagonal = new MeasurementProperty<SellaVia.Measurement.Linear>();
			TopChord = new MeasurementProperty<SellaVia.Measurement.Linear>();
		}




		/// <inheritdoc />
		public ELatticeGirderType Type
		{
			get { return m_type; }
			set
			{
				if (false == Object.Equals(m_type, value))
				{
					m_type = value;
					firePropertyChangedEvent(m_typeArgs);
				}
			}
		}





		#region ILatticeGirderProperties-Members


		/// <inheritdoc />
		IMeasurementProperty<SellaVia.Measurement.Linear> ILatticeGirderProperties.Height
		{
			// Getter-only view of the same object the public Height property returns; interface
			// callers cannot replace it.
			get { return m_height; }
		}

		/// <inheritdoc />
		IMeasurementProperty<SellaVia.Measurement.Linear> ILatticeGirderProperties.BottomChord
		{
			get { return m_bottomChord; }
		}

		/// <inheritdoc />
		IMeasurementProperty<SellaVia.Measurement.Linear> ILatticeGirderProperties.Diagonal
		{
			get { return m_diagonal; }
		}

		/// <inheritdoc />
		IMeasurementProperty<SellaVia.Measurement.Linear> ILatticeGirderProperties.TopChord
		{
			get { return m_topChord; }
		}

		#endregion



		/// <inheritdoc />
		public MeasurementProperty<SellaVia.Measurement.Linear> Height
		{
			get { return m_height; }
			// Rejecting null lets Name, Clone and the interface getters dereference the four
			// measurements without their own checks.
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_height != value)
				{
					m_height = value;
					firePropertyChangedEvent(m_heightArgs);
				}
			}
		}


		/// <inheritdoc />
		public MeasurementProperty<SellaVia.Measurement.Linear> BottomChord
		{
			get { return m_bottomChord; }
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_bottomChord != value)
				{
					m_bottomChord = value;
					firePropertyChangedEvent(m_bottomChordArgs);
				}
			}
		}


		/// <inheritdoc />
		public MeasurementProperty<SellaVia.Measurement.Linear> Diagonal
		{
			get { return m_diagonal; }
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_diagonal != value)
				{
					m_diagonal = value;
					firePropertyChangedEvent(m_diagonalArgs);
				}
			}
		}


		/// <inheritdoc />
		public MeasurementProperty<SellaVia.Measurement.Linear> TopChord
		{
			get { return m_topChord; }
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_topChord != value)
				{
					m_topChord = value;
					firePropertyChangedEvent(m_topChordArgs);
				}
			}
		}


		/// <inheritdoc />
		public string Name
		{
			get
			{
				// FDBII gets a short label from the height alone, read in centimetres; chord and
				// diagonal sizes are left out.
				if (this.Type == ELatticeGirderType.FDBII)
				{
					return String.Format("FDB {0}", this.Height[SellaVia.Measurement.Linear.cm]);
				}
				else
				{
					// Other types list type, height in cm, then bottom chord, diagonal and top
					// chord in mm; the {2:00} and {4:00} items pad to two digits, so numeric
					// readings E, 12, 5, 7, 8 give 'E 12 - 05 7 08', while the diagonal gets no
					// padding.
					return String.Format("{0} {1} - {2:00} {3} {4:00}", this.Type, this.Height[SellaVia.Measurement.Linear.cm], this.BottomChord[SellaVia.Measurement.Linear.mm], this.Diagonal[SellaVia.Measurement.Linear.mm], this.TopChord[SellaVia.Measurement.Linear.mm]);
				}
			}
		}


		/// <inheritdoc />
		public string Approval
		{
			get
			{
				// E and EQ share one code; any type without a case here falls to the default and
				// yields an empty string.
				switch (Type)
				{
					case ELatticeGirderType.E: return "Z-15.1-147";
					case ELatticeGirderType.EV: return "Z-15.1-90";
					case ELatticeGirderType.EQ: return "Z-15.1-147";
					case ELatticeGirderType.FIL: return "Z-15.1-93";
					case ELatticeGirderType.FDBII: return "ETA 13/0521";

					default: return string.Empty;
				}
			}
		}




		#region ICloneable-Members

		/// <inheritdoc />
		object ICloneable.Clone()
		{
			return Clone();
		}



		/// <inheritdoc />
		public LatticeGirderProperties Clone()
		{
			// Each nested '{ Value = ... }' writes into the measurement object the new instance's
			// constructor created, so the copy shares no measurement objects with the source and
			// carries only their Value.
			return new LatticeGirderProperties()
			{
				BottomChord = { Value = this.BottomChord.Value },
				Diagonal = { Value = this.Diagonal.Value },
				Height = { Value = this.Height.Value },
				TopChord = { Value = this.TopChord.Value },
				Type = this.Type,
			};
		}

		#endregion

	}

}
