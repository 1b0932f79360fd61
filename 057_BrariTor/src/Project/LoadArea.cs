/*
 * Holds the design inputs of one load area: position and comment text, left and right shear forces
 * each with a minimum and maximum, left and right bending reinforcement, a length, flags for
 * detail output, point-load calculation, shear acting across the girder and the V_Ed check, and a
 * point-load collection. Each setter raises PropertyChanged with a per-property args object only
 * when the stored value changes. The measurement members and the point-load collection are created
 * in the constructor and kept non-null by their setters, while the ILoadArea view exposes them
 * without setters. Clone produces a copy with its own measurement objects and a cloned point-load
 * collection.
 */
using System;
using System.ComponentModel;

namespace BrariTor.Project
{
	[Serializable]
	public class LoadArea : AbstractNotifyPropertyChanged, ILoadArea
	{
		/// <summary>
		/// Shared by every instance; Pointload and PointLoads have separate args, so the boolean
		/// flag and the collection raise distinct notifications.
		/// </summary>
		private static readonly PropertyChangedEventArgs m_positionArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.Position);
		private static readonly PropertyChangedEventArgs m_CommentArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.Comment);
		private static readonly PropertyChangedEventArgs m_shearForceLeftArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.ShearForceLeft);
		private static readonly PropertyChangedEventArgs m_shearForceLeftMinArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.ShearForceLeftMin);
		private static readonly PropertyChangedEventArgs m_shearForceLeftMaxArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.ShearForceLeftMax);
		private static readonly PropertyChangedEventArgs m_shearForceRightArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.ShearForceRight);
		private static readonly PropertyChangedEventArgs m_shearForceRightMinArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.ShearForceRightMin);
		private static readonly PropertyChangedEventArgs m_shearForceRightMaxArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.ShearForceRightMax);
		private static readonly PropertyChangedEventArgs m_bendingReinforcementLeftArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.BendingReinforcementLeft);
		private static readonly PropertyChangedEventArgs m_bendingReinforcementRightArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.BendingReinforcementRight);
		private static readonly PropertyChangedEventArgs m_lengthArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.Length);
		private static readonly PropertyChangedEventArgs m_detailOutputArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.DetailOutput);
		private static readonly PropertyChangedEventArgs m_pointLoadArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.Pointload);
		private static readonly PropertyChangedEventArgs m_pointLoadsArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.PointLoads);
		private static readonly PropertyChangedEventArgs m_shearLoadAcrossToLatticeGirderLengthwaysArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.ShearLoadAcrossToLatticeGirderLengthways);
		private static readonly PropertyChangedEventArgs m_VEdLE05VRdmaxArgs = EventExtensions.CreatePropertyChangedArgs<ILoadArea>(p => p.VEdLE05VRdmax);


        ///<summary>Position of the design section</summary>
        private string m_position = string.Empty;
        ///<summary>Comment of the load</summary>
        private string m_Comment = string.Empty;
        ///<summary>Maximum ultimate shear force of the left side in the work area</summary>
        private MeasurementProperty<SellaVia.Measurement.Lineload> m_shearForceLeft;
        ///<summary>Minimum shear force on the left side</summary>
        private MeasurementProperty<SellaVia.Measurement.Lineload> m_shearForceLeftMin;
        ///<summary>Maximum shear force on the left side</summary>
        private MeasurementProperty<SellaVia.Measurement.Lineload> m_shearForceLeftMax;
        ///<summary>Maximum ultimate shear force of the right side in the work area</summary>
        private MeasurementProperty<SellaVia.Measurement.Lineload> m_shearForceRight;
        ///<summary>Minimum shear force of the right side in the work area</summary>
        private MeasurementProperty<SellaVia.Measurement.Lineload> m_shearForceRightMin;
        ///<summary>Maximum shear force of the right side in the work area</summary>
        private MeasurementProperty<SellaVia.Measurement.Lineload> m_shearForceRightMax;
        ///<summary>Bending reinforcement of the left side</summary>
        private MeasurementProperty<SellaVia.Measurement.Surface> m_bendingReinforcementLeft;
        ///<summary>Bending reinforcement of the right side</summary>
        private MeasurementProperty<SellaVia.Measurement.Surface> m_bendingReinforcementRight;
        ///<summary>Length of the load area</summary>
        private MeasurementProperty<SellaVia.Measurement.Linear> m_length;

		///<summary>detail output to report template?</summary>
		private bool m_detailOutput;
        ///<summary>Calculation with individual loads</summary>
        private bool m_pointLoad;
        ///<summary>point load collection</summary>
        private PointLoadCollection m_pointLoads;
        ///<summary>shear load acting across the lattice girder length</summary>
        private bool m_shearLoadAcrossToLatticeGirderLengthways;
        ///<summary>V_Ed &lt;= 0.5 V_Rd,max?</summary>
        private bool m_VEdLE05VRdmax;


        /// <inheritdoc />
        public LoadArea()
		{
			// Every measurement and the point-load collection are assigned through their setters
			// so the null guards apply from the start; Position and Comment begin as empty strings
			// from their field initializers, and all four flags begin false.
			ShearForceLeft = new MeasurementProperty<SellaVia.Measurement.Lineload>();
			ShearForceLeftMin = new MeasurementProperty<SellaVia.Measurement.Lineload>();
			ShearForceLeftMax = new MeasurementProperty<SellaVia.Measurement.Lineload>();
			ShearForceRight = new MeasurementProperty<SellaVia.Measurement.Lineload>();
			ShearForceRightMin = new MeasurementProperty<SellaVia.Measurement.Lineload>();
			ShearForceRightMax = new MeasurementProperty<SellaVia.Measurement.Lineload>();
			BendingReinforcementLeft = new MeasurementProperty<SellaVia.Measurement.Surface>();
			BendingReinforcementRight = new MeasurementProperty<SellaVia.Measurement.Surface>();
			Length = new MeasurementProperty<SellaVia.Measurement.Linear>();
			PointLoads = new PointLoadCollection();
		}




		#region ILoadArea-Members


        /// <inheritdoc />
        public string Position
		{
			get { return m_position; }
			set
			{
				// string.Equals compares ordinally and treats two nulls as equal; there is no null
				// guard here, so Position can be set to null and read back as null, unlike the
				// measurement members.
				if (false == string.Equals(m_position, value))
				{
					m_position = value;
					firePropertyChangedEvent(m_positionArgs);
				}
			}
		}

        /// <inheritdoc />
        public string Comment
		{
			get { return m_Comment; }
			set
			{
				// Same rule as Position: a change of letter case alone counts as a change and
				// raises the event.
				if (false == string.Equals(m_Comment, value))
				{
					m_Comment = value;
					firePropertyChangedEvent(m_CommentArgs);
				}
			}
		}


        /// <inheritdoc />
        IMeasurementProperty<SellaVia.Measurement.Lineload> ILoadArea.ShearForceLeft
		{
			// Read-only interface view of the same object the public ShearForceLeft returns; the
			// other shear, reinforcement and length members follow the same pattern.
			get { return m_shearForceLeft; }
		}


        /// <inheritdoc />
        IMeasurementProperty<SellaVia.Measurement.Lineload> ILoadArea.ShearForceLeftMin
		{
			get { return m_shearForceLeftMin; }
		}


        /// <inheritdoc />
        IMeasurementProperty<SellaVia.Measurement.Lineload> ILoadArea.ShearForceLeftMax
		{
			get { return m_shearForceLeftMax; }
		}


        /// <inheritdoc />
        IMeasurementProperty<SellaVia.Measurement.Lineload> ILoadArea.ShearForceRight
		{
			get { return m_shearForceRight; }
		}


        /// <inheritdoc />
        IMeasurementProperty<SellaVia.Measurement.Lineload> ILoadArea.ShearForceRightMin
		{
			get { return m_shearForceRightMin; }
		}


        /// <inheritdoc />
        IMeasurementProperty<SellaVia.Measurement.Lineload> ILoadArea.ShearForceRightMax
		{
			get { return m_shearForceRightMax; }
		}


        /// <inheritdoc />
        IMeasurementProperty<SellaVia.Measurement.Surface> ILoadArea.BendingReinforcementLeft
		{
			get { return m_bendingReinforcementLeft; }
		}


        /// <inheritdoc />
        IMeasurementProperty<SellaVia.Measurement.Surface> ILoadArea.BendingReinforcementRight
		{
			get { return m_bendingReinforcementRight; }
		}


        /// <inheritdoc />
        IMeasurementProperty<SellaVia.Measurement.Linear> ILoadArea.Length
		{
			get { return m_length; }
		}


        /// <inheritdoc />
        public bool DetailOutput
		{
			get { return m_detailOutput; }
			set
			{
				// Boxed comparison via Object.Equals; assigning the current flag again raises
				// nothing.
				if (false == Object.Equals(m_detailOutput, value))
				{
					m_detailOutput = value;
					firePropertyChangedEvent(m_detailOutputArgs);
				}
			}
		}

        /// <inheritdoc />
        public bool Pointload
		{
			get { return m_pointLoad; }
			set
			{
				// This flag is independent of the PointLoads collection: toggling it neither
				// clears nor fills the collection, and replacing the collection leaves the flag as
				// it is.
				if (false == Object.Equals(m_pointLoad, value))
				{
					m_pointLoad = value;
					firePropertyChangedEvent(m_pointLoadArgs);
				}
			}
		}


        /// <inheritdoc />
        IPointLoadCollection ILoadArea.PointLoads
		{
			// Interface callers see the collection as IPointLoadCollection and cannot replace it;
			// only the concrete PointLoads property can.
			get { return m_pointLoads; }
		}


        /// <inheritdoc />
        public bool ShearLoadAcrossToLatticeGirderLengthways
		{
			get { return m_shearLoadAcrossToLatticeGirderLengthways; }
			set
			{
				if (false == Object.Equals(m_shearLoadAcrossToLatticeGirderLengthways, value))
				{
					m_shearLoadAcrossToLatticeGirderLengthways = value;
					firePropertyChangedEvent(m_shearLoadAcrossToLatticeGirderLengthwaysArgs);
				}
			}
		}





        #endregion







        /// <inheritdoc />
        public MeasurementProperty<SellaVia.Measurement.Lineload> ShearForceLeft
		{
			get { return m_shearForceLeft; }
			// Null throws before any state changes, so a failed assignment keeps the previous
			// measurement and raises no event; every measurement setter below works the same way.
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_shearForceLeft != value)
				{
					m_shearForceLeft = value;
					firePropertyChangedEvent(m_shearForceLeftArgs);
				}
			}
		}


        /// <inheritdoc />
        public MeasurementProperty<SellaVia.Measurement.Lineload> ShearForceLeftMin
		{
			get { return m_shearForceLeftMin; }
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_shearForceLeftMin != value)
				{
					m_shearForceLeftMin = value;
					firePropertyChangedEvent(m_shearForceLeftMinArgs);
				}
			}
		}


        /// <inheritdoc />
        public MeasurementProperty<SellaVia.Measurement.Lineload> ShearForceLeftMax
		{
			get { return m_shearForceLeftMax; }
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_shearForceLeftMax != value)
				{
					m_shearForceLeftMax = value;
					firePropertyChangedEvent(m_shearForceLeftMaxArgs);
				}
			}
		}


        /// <inheritdoc />
        public MeasurementProperty<SellaVia.Measurement.Lineload> ShearForceRight
		{
			get { return m_shearForceRight; }
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_shearForceRight != value)
				{
					m_shearForceRight = value;
					firePropertyChangedEvent(m_shearForceRightArgs);
				}
			}
		}


        /// <inheritdoc />
        public MeasurementProperty<SellaVia.Measurement.Lineload> ShearForceRightMin
		{
			get { return m_shearForceRightMin; }
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_shearForceRightMin != value)
				{
					m_shearForceRightMin = value;
					firePropertyChangedEvent(m_shearForceRightMinArgs);
				}
			}
		}


        /// <inheritdoc />
        public MeasurementProperty<SellaVia.Measurement.Lineload> ShearForceRightMax
		{
			get { return m_shearForceRightMax; }
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_shearForceRightMax != value)
				{
					m_shearForceRightMax = value;
					firePropertyChangedEvent(m_shearForceRightMaxArgs);
				}
			}
		}


        /// <inheritdoc />
        public MeasurementProperty<SellaVia.Measurement.Surface> BendingReinforcementLeft
		{
			get { return m_bendingReinforcementLeft; }
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_bendingReinforcementLeft != value)
				{
					m_bendingReinforcementLeft = value;
					firePropertyChangedEvent(m_bendingReinforcementLeftArgs);
				}
			}
		}


        /// <inheritdoc />
        public MeasurementProperty<SellaVia.Measurement.Surface> BendingReinforcementRight
		{
			get { return m_bendingReinforcementRight; }
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_bendingReinforcementRight != value)
				{
					m_bendingReinforcementRight = value;
					firePropertyChangedEvent(m_bendingReinforcementRightArgs);
				}
			}
		}


        /// <inheritdoc />
        public MeasurementProperty<SellaVia.Measurement.Linear> Length
		{
			get { return m_length; }
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_length != value)
				{
					m_length = value;
					firePropertyChangedEvent(m_lengthArgs);
				}
			}
		}


        /// <inheritdoc />
        public PointLoadCollection PointLoads
		{
			get { return m_pointLoads; }
			// Replacing the collection raises the PointLoads notification; editing items inside
			// the current collection does not run this setter.
			set { GenericHelperMethods.ThrowIfNull(value, "value");
				if (m_pointLoads != value)
				{
					m_pointLoads = value;
					firePropertyChangedEvent(m_pointLoadsArgs);
				}
			}
		}


        /// <inheritdoc />
        public bool VEdLE05VRdmax
		{
			get { return m_VEdLE05VRdmax; }
			set
			{
				if (false == Object.Equals(m_VEdLE05VRdmax, value))
				{
					m_VEdLE05VRdmax = value;
					firePropertyChangedEvent(m_VEdLE05VRdmaxArgs);
				}
			}
		}

		#region ICloneable-Members

		/// <inheritdoc />
		object System.ICloneable.Clone()
		{
			// Forwards so ICloneable callers get the same copy as the typed Clone.
			return Clone();
		}

		/// <inheritdoc />
		public LoadArea Clone()
		{
			// Starts from a fresh instance whose constructor already made every measurement and a
			// new point-load collection; the nested '{ Value = ... }' initializers write into
			// those objects instead of replacing them.
			LoadArea clone = new LoadArea()
			{
				BendingReinforcementLeft = { Value = this.BendingReinforcementLeft.Value },
				BendingReinforcementRight = { Value = this.BendingReinforcementRight.Value },
				Comment = this.Comment,
				DetailOutput = this.DetailOutput,
			};
            // The remaining members are copied by statements after construction; their order does
            // not matter because no setter here reads another property.
            clone.Length.Value = this.Length.Value;

    		clone.Pointload = this.Pointload;
			// The collection itself is replaced by a clone, which raises the PointLoads event on
			// the copy and discards the collection the constructor made; how deep that copy goes
			// is decided by PointLoadCollection.Clone.
			clone.PointLoads = this.PointLoads.Clone();
			clone.Position = this.Position;
            // Only Value is copied for each shear measurement, so the copy's measurement objects
            // stay distinct from the source's.
            clone.ShearForceLeft.Value = this.ShearForceLeft.Value;
            clone.ShearForceLeftMin.Value = this.ShearForceLeftMin.Value;
            clone.ShearForceLeftMax.Value = this.ShearForceLeftMax.Value;
            clone.ShearForceRight.Value = this.ShearForceRight.Value;
            clone.ShearForceRightMin.Value = this.ShearForceRightMin.Value;
            clone.ShearForceRightMax.Value = this.ShearForceRightMax.Value;

			clone.ShearLoadAcrossToLatticeGirderLengthways = this.ShearLoadAcrossToLatticeGirderLengthways;
			// Reads this instance's flag, like the other lines, even without the 'this.'
			// qualifier.
			clone.VEdLE05VRdmax = VEdLE05VRdmax;

			return clone;
		}

		#endregion


	}

}
