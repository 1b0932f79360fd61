/*
 * Runs a punching-shear design as a static calculation plus, when the base calculation's DIN4149
 * flag is set, a seismic copy of it, and exposes the pair through one calculation interface. Start
 * clones the base by binary serialization, gives the clone the earthquake shear force from the
 * current model, runs the base and then the copy, and merges their reinforcement results when both
 * finished cleanly. Most result properties simply delegate to the base calculation. Status,
 * IsRepeated and ErrorID combine both runs, and events from the base are re-raised with the
 * original sender.
 */
using System.Linq;

using FentaVan.Extensions;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using HDB.Contracts;
using HDB.Project;
using SellaVia.Clipping;
using SellaVia.Common;
using SellaVia.Measurement;
using System.Collections.Generic;
using System.ComponentModel;
using Pririra.Contracts;
using System;

namespace Pririra.Calculation.ETA
{

	[Serializable]
	public partial class CalculationDE : IDesignCodeMultipleCalculation, IETADResults
	{
		#region [ private Member ]
		private CalculationEU baseCalculation;
		/// <summary>
		/// Null until Start finds DIN4149 set on the base, and reset to null at the start of every
		/// run.
		/// </summary>
		private CalculationEU seismicCalculation;

		private IViewController viewController;

        /// <summary>
        /// Zero means no error; otherwise it holds the base's error ID, or the seismic one only if
        /// the base had none.
        /// </summary>
        private int errorID = 0;

		#endregion [ private Member ]

		#region [ constructor ]

		/// <summary>
		/// The base is the only member of SetOfCalculations until Start adds a seismic copy; the
		/// view controller is kept so Start can read the earthquake load from the model.
		/// </summary>
		public CalculationDE(IApplicationService serviceContainer)
		{
			baseCalculation = new CalculationEU(serviceContainer);
			baseCalculation.Requesting += baseCalculation_Requesting;
			baseCalculation.PropertyChanged += baseCalculation_PropertyChanged;
			this.SetOfCalculations =
				new List<IDesignCodeCalculation>() { baseCalculation };

			this.viewController = serviceContainer.GetService<IViewController>();
		}
		#endregion [ constructor ]

		#region [ IDesignCodeMultipleCalculation ]

		public IDesignCodeCalculation BaseCalculation
		{
			get { return baseCalculation; }
		}

		public IDesignCodeCalculation SeismicCalculation
		{
			get { return seismicCalculation; }
		}

		public IList<IDesignCodeCalculation> SetOfCalculations
		{
			get;
			private set;
		}

		#endregion [ IDesignCodeMultipleCalculation ]

		#region [ IDesignCodeCalculation ]
		public event IRequesting.RequestingEventHandler Requesting;
		public event PropertyChangedEventHandler PropertyChanged;


		public bool IsDataWritingBack
		{
			get
			{
				return this.baseCalculation.IsDataWritingBack;
			}
			set
			{
				baseCalculation.IsDataWritingBack = value;
			}
		}

		/// <summary>
		/// True if either run asked to be repeated.
		/// </summary>
		public bool IsRepeated
		{
			get
			{
				if (this.seismicCalculation != null)
				{
					return this.baseCalculation.IsRepeated || this.seismicCalculation.IsRepeated;
				}
				else
				{
					return baseCalculation.IsRepeated;
				}
			}
		}

		/// <summary>
		/// When a seismic run exists and the base is OK, the base status is returned only if the
		/// seismic status is OK as well, so a seismic failure shows up; a failing base status is
		/// always returned as is.
		/// </summary>
		public IStatus Status
		{
			get
			{
                if (seismicCalculation != null && baseCalculation.Status.OK)
                {
                    if (baseCalculation.Status.OK && seismicCalculation.Status.OK)
                    {
                        return baseCalculation.Status;
                    }

                    return seismicCalculation.Status;

				}
                return baseCalculation.Status;
            }
		}
		#endregion [ IDesignCodeCalculation] 

		#region [ IETADResults ]
		public IETAResults SeismicResults
		{
			get { return this.seismicCalculation; }
		}

		public IETAResults StaticResults
		{
			get { return this.baseCalculation; }
		}

        public int ErrorID
        {
            get { return this.errorID; }
        }
        #endregion [ IETADResults ]

        #region [ IBondProofResults ]
        public bool BoundProofIsSuccess
        {
            get { return this.baseCalculation.BoundProofIsSuccess; }
        }

        public IList<IBondProofValues> BoundProofList
        {
            get { return this.baseCalculation.BoundProofList; }
        }


        #endregion [ IBondProofResults ]

        #region [ IValuesForCalculationOfPerimeter ]
        public HDB.Contracts.EnumDictionary.PerimeterType GetInnerPerimeterType()
        {
            return this.baseCalculation.GetInnerPerimeterType();
        }

        public HDB.Contracts.EnumDictionary.PerimeterType OuterPerimeterType
        {
            get { return this.baseCalculation.OuterPerimeterType; }
        }
        #endregion [ IValuesForCalculationOfPerimeter ]

        public void Start()
		{
            // Rebuilding the list each run drops the seismic copy from any earlier run.
            this.SetOfCalculations.Clear();
			this.SetOfCalculations.Add(this.baseCalculation);
            seismicCalculation = null;

            errorID = 0;
			 
            if (baseCalculation.DIN4149)
            {
                #region [ seismic ]
                // The copy is taken while DIN4149 is still true, and only then is the flag cleared
                // on the base, so the base runs as a static design and the copy as the seismic
                // one.
                seismicCalculation = CloneData(this.baseCalculation);
                this.SetOfCalculations.Add(seismicCalculation);
                baseCalculation.DIN4149 = false;
                // Assumes the model is an HDBPosition; the copy's VEd is replaced by the
                // earthquake punching shear force.
                this.seismicCalculation.VEd =
                     (viewController.Model as HDBPosition).Loads.StaticLoad.PunchingShearforceEarthquake.get_Value(Pointload.N);

                #endregion [ seismic ]
            }

            // The base was added first, so it finishes before the copy starts and its IsRepeated
            // and ErrorID are already set when StartSubCalculation checks them.
            this.SetOfCalculations.ToList().ForEach((n) =>
            {
                if (n == baseCalculation)
                {
                    n.Start();
                    return;
                }

                StartSubCalculation(n);
            });

            if (baseCalculation.ErrorID != 0)
            {
                errorID = baseCalculation.ErrorID;
            }
            if (errorID == 0 && this.seismicCalculation != null && this.seismicCalculation.ErrorID != 0)
            {
                errorID = this.seismicCalculation.ErrorID;
            }
            // Results are merged only when both runs finished with no repeat request and no error.
            if (this.seismicCalculation != null && baseCalculation.IsRepeated == false &&
                this.seismicCalculation.IsRepeated == false && errorID==0)
            {
                this.SummaryCalculation();
            }
            // Restores the flag cleared above so the base's input is unchanged for the next run.
            if (this.seismicCalculation != null)
            {
                baseCalculation.DIN4149 = true;
            }


        }
		
		#region [ public methods ]

		/// <summary>
		/// Refreshes the base only when its product is EProduct.PC; otherwise nothing happens.
		/// </summary>
		public void Refresh()
		{
			if (baseCalculation.Product == EProduct.PC)
			{
				baseCalculation.DesignCodeCalculationRefresh();
			}
		}
		#endregion [ public methods ]

		#region [ private methods ]
		/// <summary>
		/// Passes the original sender on, so listeners see the inner calculation rather than this
		/// wrapper.
		/// </summary>
		private void baseCalculation_PropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			if (this.PropertyChanged != null)
			{
				this.PropertyChanged(sender, e);
			}
		}

		private void baseCalculation_Requesting(object sender, RequestEventArgs e)
		{
			if (this.Requesting != null)
			{
				this.Requesting(sender, e);
			}
		}
 

        /// <summary>
        /// Unlike the forwarders above, this raises the event with this wrapper as sender.
        /// </summary>
        private void firePropertyChanged(string propertyName)
		{
			if (this.PropertyChanged != null)
			{
				this.PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
			}
		}
        #endregion [ private methods ]

        #region [ CloneData ]

        /// <summary>
        /// CloneData
        /// </summary>
        private CalculationEU CloneData(CalculationEU @base)
        {
            // A null base yields a null clone.
            if (@base == null)
                return null;

            // Detaching first keeps this wrapper's handlers out of what the formatter writes; they
            // are attached again after the copy is read back.
            @base.Requesting -= new HDB.Contracts.IRequesting.RequestingEventHandler(baseCalculation_Requesting);
            @base.PropertyChanged -= new System.ComponentModel.PropertyChangedEventHandler(baseCalculation_PropertyChanged);
            System.IO.MemoryStream stream = new System.IO.MemoryStream();
            System.Runtime.Serialization.IFormatter formatter =
                new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();

            formatter.Serialize(stream, @base);
            stream.Seek(0, System.IO.SeekOrigin.Begin);
            CalculationEU clone = (CalculationEU)formatter.Deserialize(stream);
            // The clone gets the same service container object as the base.
            clone.ServiceContainer = @base.ServiceContainer;
            stream.Close();

            @base.Requesting += new HDB.Contracts.IRequesting.RequestingEventHandler(baseCalculation_Requesting);
            @base.PropertyChanged += new System.ComponentModel.PropertyChangedEventHandler(baseCalculation_PropertyChanged);
            return clone;
        }
        #endregion

        #region [ Functional Method ]

        /// <summary>
        /// The decisive reinforcement comes from the run with the larger first AsReq entry, and
        /// ties go to the base. Example: base AsReq [4.2, 3.0] and seismic [5.1] make the seismic
        /// run decisive.
        /// </summary>
        private void SummaryCalculation()
        {
            var decisiveReinforcement = baseCalculation.DecisiveReinforcement;
            double AsReq_Base = baseCalculation.AsReq.Count > 0 ? baseCalculation.AsReq[0] : 0;
            double AsReq_Seismic = seismicCalculation.AsReq.Count > 0 ? seismicCalculation.AsReq[0] : 0;
            if (AsReq_Base < AsReq_Seismic)
            {
                decisiveReinforcement = this.seismicCalculation.DecisiveReinforcement;
            }

            //配置情報をカバーする
            var circularRingWidths = baseCalculation.CircularRingWidths.Count >= this.seismicCalculation.CircularRingWidths.Count ?
                 baseCalculation.CircularRingWidths : this.seismicCalculation.CircularRingWidths;


            // Takes the maximum at each index and treats a missing entry as 0; with the example
            // above the merged list is [5.1, 3.0]. The ring widths above come from the longer
            // list, with ties going to the base.
            List<double> AsReq = new List<double>();
            for (int i = 0; i < System.Math.Max(baseCalculation.AsReq.Count, this.seismicCalculation.AsReq.Count); i++)
            {
                AsReq.Add(System.Math.Max(i < baseCalculation.AsReq.Count ? baseCalculation.AsReq[i] : 0,
                    i < this.seismicCalculation.AsReq.Count ? this.seismicCalculation.AsReq[i] : 0));
            }

            // The required length and the bond-proof ratio are the larger of the two runs.
            double ls_req = System.Math.Max(baseCalculation.ls_req, this.seismicCalculation.ls_req);
            double ReqRohBondProof15d = System.Math.Max(baseCalculation.ReqRohBondProof15d, this.seismicCalculation.ReqRohBondProof15d);
            baseCalculation.Calculation_Arrangement(circularRingWidths,
                AsReq, ls_req, decisiveReinforcement, ReqRohBondProof15d);

            // Both runs lay out the same merged reinforcement, so their arrangements match.
            this.seismicCalculation.Calculation_Arrangement(circularRingWidths,
                AsReq, ls_req, decisiveReinforcement, ReqRohBondProof15d);

            // errorID is 0 on entry, because Start calls this only when it is 0, so this collects
            // errors from the arrangement step.
            if (baseCalculation.ErrorID != 0)
            {
                errorID = baseCalculation.ErrorID;
            }
            if (errorID == 0 && this.seismicCalculation != null && this.seismicCalculation.ErrorID != 0)
            {
                errorID = this.seismicCalculation.ErrorID;
            }
        }

        /// <summary>
        /// The base branch starts it directly; any other calculation runs only if the base did not
        /// ask to be repeated.
        /// </summary>
        private void StartSubCalculation(IDesignCodeCalculation n)
        {
            if (n == baseCalculation)
            {
                n.Start();
                return;
            }

            if (baseCalculation.IsRepeated == false)
            {
                if (baseCalculation.ErrorID == 0)
                {
                    // Forwarding is attached only for the duration of this run and then removed.
                    n.Requesting += baseCalculation_Requesting;
                    n.PropertyChanged += baseCalculation_PropertyChanged;
                    n.Start();

                    n.Requesting -= baseCalculation_Requesting;
                    n.PropertyChanged -= baseCalculation_PropertyChanged;
                    return;
                }
                else
                {
                    // After a base error the copy runs without forwarding, and its repeat request
                    // is cleared if it also failed.
                    n.Start();
                    if ((n as CalculationEU).ErrorID != 0 && (n as CalculationEU).IsRepeated)
                    {
                        (n as CalculationEU).SetIsRepeated(false);
                    }
                }
            }
        }
        #endregion

    }
}
