/*
 * Combines one static design calculation with an optional seismic and an optional dynamic
 * calculation into a single calculation object. A subclass builds the static calculation in Init.
 * Start resets the other two and then calls CalculationInit, so any seismic or dynamic calculation
 * must be set and added to SetOfCalculations there. Start runs the static calculation first and
 * forwards the events of every calculation to this object's subscribers. When nothing failed, it
 * merges the required reinforcement of all calculations and writes it back into each one. Geometry
 * and perimeter queries are answered by the static calculation alone, while Status, ErrorID and
 * IsRepeated combine the results of every calculation that is present.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Runtime.Serialization.Formatters.Binary;
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using ProFi.Contracts;
using ProFi.Contracts.EnumDictionary;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Abstract base whose subclasses must assign staticCalculation in Init, because the
    /// constructor subscribes to its events immediately afterwards.
    /// </summary>
    [Serializable]
    public abstract class MultipleCalculation : IDesignCodeMultipleCalculation, IETAMultipleResults, IValuesForCalculationOfPerimeter
    {
        #region properties

        /// <summary>
        /// The reference calculation; Start never replaces it and it supplies every dimension and
        /// perimeter value below.
        /// </summary>
        protected CalculationEU staticCalculation;
        /// <summary>
        /// Null until CalculationInit assigns it; Start sets it back to null on every run.
        /// </summary>
        protected CalculationEU seismicCalculation;
        protected CalculationEU dynamicCalculation;
        protected IViewController viewController;

        public IDesignCodeCalculation StaticCalculation
        {
            get { return staticCalculation; }
        }

        public IDesignCodeCalculation SeismicCalculation
        {
            get { return seismicCalculation; }
        }

        public IDesignCodeCalculation DynamicCalculation
        {
            get { return dynamicCalculation; }
        }

        /// <summary>
        /// The static calculation is always first, followed by whatever CalculationInit adds; Start
        /// rebuilds the list on each run.
        /// </summary>
        public IList<IDesignCodeCalculation> SetOfCalculations { get; protected set; }


        /// <summary>
        /// First non-zero error in the order static, seismic, dynamic; zero means no error.
        /// </summary>
        private int errorID;
        /// <summary>
        /// GeoCase at the time a blade-column change was last reported by Refresh; starts at 0.
        /// </summary>
        private int lastBladeColumnGeoCase;
        public event ProFi.Contracts.IRequesting.RequestingEventHandler Requesting;
        public event PropertyChangedEventHandler PropertyChanged;

        #endregion

        #region fields

        protected IApplicationService serviceContainer;

        #endregion

        #region Init

        protected abstract void Init();

        /// <summary>
        /// Called by Start after the list has been reduced to the static calculation alone.
        /// </summary>
        protected abstract void CalculationInit();

        #endregion

        #region Constructors

        public MultipleCalculation(IApplicationService serviceContainer)
        {
            this.serviceContainer = serviceContainer;
            Init();
            // The static calculation stays subscribed for this object's lifetime, while secondary
            // calculations are subscribed only during their own run.
            staticCalculation.Requesting += new IRequesting.RequestingEventHandler(baseCalculation_Requesting);
            staticCalculation.PropertyChanged += new PropertyChangedEventHandler(baseCalculation_PropertyChanged);
            SetOfCalculations = new List<IDesignCodeCalculation> { staticCalculation };
            viewController = serviceContainer.GetService<IViewController>();
        }

        public bool IsDataWritingBack
        {
            get { return staticCalculation.IsDataWritingBack; }
            set { staticCalculation.IsDataWritingBack = value; }
        }

        public bool IsRepeated
        {
            get
            {
                // A calculation that is absent counts as not repeated; any calculation that is
                // present and repeated makes the whole result repeated.
                if (seismicCalculation == null)
                    return staticCalculation.IsRepeated || (dynamicCalculation != null && dynamicCalculation.IsRepeated);
                else
                    return staticCalculation.IsRepeated || seismicCalculation.IsRepeated || (dynamicCalculation != null && dynamicCalculation.IsRepeated);
            }
        }

        public IStatus Status
        {
            get
            {
                // Precedence: a failed dynamic status wins, even over a failed static one. Without
                // seismic, the static status is returned. If static and seismic are both OK, the
                // static status is returned; otherwise the failing one is returned.
                if (dynamicCalculation != null && dynamicCalculation.Status.OK == false)
                    return dynamicCalculation.Status;
                if (seismicCalculation == null || staticCalculation.Status.OK == false)
                    return staticCalculation.Status;
                if (staticCalculation.Status.OK && seismicCalculation.Status.OK)
                    return staticCalculation.Status;
                return seismicCalculation.Status;
            }
        }
        #endregion

        #region Methods

        /// <summary>
        /// Neither overload consults serviceContainer: callers get default(T) or null.
        /// </summary>
        public T GetService<T>()
        {
            return default(T);
        }

        public object GetService(Type serviceType)
        {
            return null;
        }

        /// <summary>
        /// Seismic and dynamic results are null when the last Start did not set them.
        /// </summary>
        public IETAResults SeismicResults
        {
            get { return seismicCalculation; }
        }

        public IETAResults StaticResults
        {
            get { return staticCalculation; }
        }

        public IETAResults DynamicResults
        {
            get { return dynamicCalculation; }
        }

        public int ErrorID
        {
            get { return errorID; }
        }

        public bool BoundProofIsSuccess
        {
            get { return staticCalculation.BoundProofIsSuccess; }
        }

        public IList<IBondProofValues> BoundProofList
        {
            get { return staticCalculation.BoundProofList; }
        }

        public PerimeterType GetInnerPerimeterType()
        {
            return staticCalculation.GetInnerPerimeterType();
        }

        public PerimeterType OuterPerimeterType
        {
            get { return staticCalculation.OuterPerimeterType; }
        }

        /// <summary>
        /// Explicit implementation, so it is reachable only through
        /// IValuesForCalculationOfPerimeter.
        /// </summary>
        bool IValuesForCalculationOfPerimeter.IsBladeColumn()
        {
            return staticCalculation.CheckIsBladeColumn();
        }

        /// <summary>
        /// These dimensions and flags mirror the static calculation and are not combined across
        /// calculations.
        /// </summary>
        public double a
        {
            get { return staticCalculation.a; }
        }

        public double a1
        {
            get { return staticCalculation.a1; }
        }

        public double b
        {
            get { return staticCalculation.b; }
        }

        public double b1
        {
            get { return staticCalculation.b1; }
        }

        public double c
        {
            get { return staticCalculation.c; }
        }

        public double e
        {
            get { return staticCalculation.e; }
        }

        public bool aIsBladeColumn
        {
            get { return staticCalculation.aIsBladeColumn; }
        }

        public bool bIsBladeColumn
        {
            get { return staticCalculation.bIsBladeColumn; }
        }

        public int GeoCase
        {
            get { return staticCalculation.GeoCase; }
        }

        public void Start()
        {
            SetOfCalculations.Clear();
            SetOfCalculations.Add(staticCalculation);
            seismicCalculation = null;
            dynamicCalculation = null;
            errorID = 0;
            CalculationInit();
            // Iterates over a ToList copy of the set, with the static calculation first.
            SetOfCalculations.ToList().ForEach(n =>
            {
                // With more than one calculation, bond-proof errors are suppressed during the
                // individual runs; SummaryCalculation sets the flag back to false before the
                // arrangement step.
                if (SetOfCalculations.Count() > 1)
                {
                    (n as CalculationEU).IsSkipBoundproofErrors = true;
                }
                // The static calculation runs with its permanent event subscription, and the rest
                // of the lambda is skipped for it.
                if (n == staticCalculation)
                {
                    n.Start();
                    return;
                }
                // If the static run reports a repeat, the secondary calculations are not started
                // at all.
                if (staticCalculation.IsRepeated == false)
                {
                    if (staticCalculation.ErrorID == 0)
                    {
                        // Events are forwarded only for the duration of the run. Removing a newly
                        // created delegate works because delegate equality compares target and
                        // method.
                        n.Requesting += new IRequesting.RequestingEventHandler(baseCalculation_Requesting);
                        n.PropertyChanged += new PropertyChangedEventHandler(baseCalculation_PropertyChanged);
                        n.Start();
                        n.Requesting -= new IRequesting.RequestingEventHandler(baseCalculation_Requesting);
                        n.PropertyChanged -= new PropertyChangedEventHandler(baseCalculation_PropertyChanged);
                    }
                    else
                    {
                        // After a static error, secondary calculations run without event
                        // forwarding. A failing one has its repeat flag cleared, so it cannot make
                        // IsRepeated true.
                        n.Start();
                        if ((n as CalculationEU).ErrorID != 0 && (n as CalculationEU).IsRepeated)
                        {
                            (n as CalculationEU).SetIsRepeated(false);
                        }
                    }
                }
            });

            // Same precedence as ErrorID: a static error hides the others, and seismic hides
            // dynamic.
            if (staticCalculation.ErrorID != 0)
                errorID = staticCalculation.ErrorID;
            if (errorID == 0 && seismicCalculation != null && seismicCalculation.ErrorID != 0)
                errorID = seismicCalculation.ErrorID;
            if (errorID == 0 && dynamicCalculation != null && dynamicCalculation.ErrorID != 0)
                errorID = dynamicCalculation.ErrorID;
            // Summary runs only when static is not repeated, at least one secondary calculation
            // exists and is not repeated, and no error occurred. With the static calculation
            // alone, it never runs.
            if (staticCalculation.IsRepeated == false)
            {
                if (seismicCalculation != null && seismicCalculation.IsRepeated == false
                    || dynamicCalculation != null && dynamicCalculation.IsRepeated == false)
                {
                    if (errorID == 0)
                        SummaryCalculation();
                }
            }
        }

        public void Refresh()
        {
            // Captured before the refresh so a change in either flag can be detected.
            bool aIsBladeColumn = staticCalculation.aIsBladeColumn;
            bool bIsBladeColumn = staticCalculation.bIsBladeColumn;
            if (staticCalculation.Product == EProduct.Pririra)
            {
                staticCalculation.DesignCodeCalculationRefresh();
            }
            // Example: GeoCase moves from 1 to 2 while aIsBladeColumn stays true, which raises the
            // notification. If neither side is a blade column, a GeoCase change alone does
            // nothing.
            if (aIsBladeColumn != staticCalculation.aIsBladeColumn
                || bIsBladeColumn != staticCalculation.bIsBladeColumn
                || (lastBladeColumnGeoCase != staticCalculation.GeoCase
                && (staticCalculation.aIsBladeColumn || staticCalculation.bIsBladeColumn)))
            {
                firePropertyChanged("IsBladeColumn");
                lastBladeColumnGeoCase = staticCalculation.GeoCase;
                // The blade-column request is skipped while data is being written back.
                if (IsDataWritingBack == false)
                {
                    staticCalculation.BladeColumnRequest();
                }
            }
        }

        /// <summary>
        /// Re-raises with the original sender, so subscribers see which calculation changed.
        /// </summary>
        protected void baseCalculation_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (PropertyChanged != null)
            {
                PropertyChanged(sender, e);
            }
        }

        protected void baseCalculation_Requesting(object sender, RequestEventArgs e)
        {
            if (Requesting != null)
            {
                Requesting(sender, e);
            }
        }

        /// <summary>
        /// Unlike the forwarders, this raises the event with this object as sender.
        /// </summary>
        private void firePropertyChanged(string propertyName)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
        }

        protected CalculationEU CloneData(CalculationEU @base)
        {
            CalculationEU result = null;
            if (@base != null)
            {
                @base.Requesting -= new IRequesting.RequestingEventHandler(baseCalculation_Requesting);
                @base.PropertyChanged -= new PropertyChangedEventHandler(baseCalculation_PropertyChanged);
                MemoryStream memory = new MemoryStream();
                BinaryFormatter binaryFormatter = new BinaryFormatter();
                binaryFormatter.Serialize(memory, @base);
                memory.Seek(0, SeekOrigin.Begin);
                result = (CalculationEU)binaryFormatter.Deserialize(memory);
                // ServiceContainer is assigned to the clone after deserialization as a reference
                // to the original's container.
                result.ServiceContainer = @base.ServiceContainer;
                memory.Close();
                @base.Requesting += new IRequesting.RequestingEventHandler(baseCalculation_Requesting);
                @base.PropertyChanged += new PropertyChangedEventHandler(baseCalculation_PropertyChanged);

            }
            return result;
        }

        private void SummaryCalculation()
        {
            SetOfCalculations.ToList().ForEach(n =>
            {
                (n as CalculationEU).IsSkipBoundproofErrors = false;
            });
            // Decisive reinforcement defaults to the static one and switches only to a strictly
            // larger first AsReq. Example: static 5, seismic 7, dynamic 6 selects seismic. With
            // seismic 7 and dynamic 7, neither is strictly larger, so static stays.
            EDecisiveCalculation decisiveReinforcement = staticCalculation.DecisiveReinforcement;
            double staticAsReq = staticCalculation.AsReq.Count > 0 ? staticCalculation.AsReq[0] : 0.0;
            double seismicAsReq = seismicCalculation != null && seismicCalculation.AsReq.Count > 0 ? seismicCalculation.AsReq[0] : 0.0;
            double dynamicAsReq = dynamicCalculation != null && dynamicCalculation.AsReq.Count > 0 ? dynamicCalculation.AsReq[0] : 0.0;
            if (Math.Max(staticAsReq, dynamicAsReq) < seismicAsReq)
            {
                decisiveReinforcement = seismicCalculation.DecisiveReinforcement;
            }
            if (Math.Max(staticAsReq, seismicAsReq) < dynamicAsReq)
            {
                decisiveReinforcement = dynamicCalculation.DecisiveReinforcement;
            }
            // The longest ring list wins, and on equal counts the earlier calculation keeps it.
            List<double> ringDiameters = staticCalculation.CircularRingWidths;
            if (seismicCalculation != null && seismicCalculation.CircularRingWidths.Count > ringDiameters.Count)
            {
                ringDiameters = seismicCalculation.CircularRingWidths;
            }
            if (dynamicCalculation != null && dynamicCalculation.CircularRingWidths.Count > ringDiameters.Count)
            {
                ringDiameters = dynamicCalculation.CircularRingWidths;
            }
            List<double> asReq = new List<double>();
            // Per-ring maximum with missing entries counted as 0. Example: static [3, 2] and
            // seismic [4] give [4, 2].
            for (int i = 0; i < ringDiameters.Count; i++)
            {
                double asReqMax = i < staticCalculation.AsReq.Count ? staticCalculation.AsReq[i] : 0.0;
                asReqMax = Math.Max(asReqMax, seismicCalculation != null && i < seismicCalculation.AsReq.Count ? seismicCalculation.AsReq[i] : 0.0);
                asReqMax = Math.Max(asReqMax, dynamicCalculation != null && i < dynamicCalculation.AsReq.Count ? dynamicCalculation.AsReq[i] : 0.0);
                asReq.Add(asReqMax);
            }

            // Absent calculations contribute 0 to these maxima.
            double ls_req = Math.Max(Math.Max(staticCalculation.ls_req, seismicCalculation != null ? seismicCalculation.ls_req : 0.0), dynamicCalculation != null ? dynamicCalculation.ls_req : 0.0);
            double ReqRohBondProof15d = Math.Max(Math.Max(staticCalculation.ReqRohBondProof15d, seismicCalculation != null ? seismicCalculation.ReqRohBondProof15d : 0.0), dynamicCalculation != null ? dynamicCalculation.ReqRohBondProof15d : 0.0);

            // Every calculation receives the same merged values, so their arrangements are based
            // on the envelope of all cases.
            if (ringDiameters.Count > 0)
            {
                staticCalculation.Calculation_Arrangement(ringDiameters, asReq, ls_req, decisiveReinforcement, ReqRohBondProof15d);
                if (seismicCalculation != null)
                {
                    seismicCalculation.Calculation_Arrangement(ringDiameters, asReq, ls_req, decisiveReinforcement, ReqRohBondProof15d);
                }
                if (dynamicCalculation != null)
                {
                    dynamicCalculation.Calculation_Arrangement(ringDiameters, asReq, ls_req, decisiveReinforcement, ReqRohBondProof15d);
                }
            }
            // errorID is 0 on entry, so this records the first error raised by the arrangement
            // step with the same precedence as in Start.
            if (staticCalculation.ErrorID != 0)
                errorID = staticCalculation.ErrorID;
            if (errorID == 0 && seismicCalculation != null && seismicCalculation.ErrorID != 0)
                errorID = seismicCalculation.ErrorID;
            if (errorID == 0 && dynamicCalculation != null && dynamicCalculation.ErrorID != 0)
                errorID = dynamicCalculation.ErrorID;
        }

        #endregion
    }
}
