/*
 * Runs a merged print job, in which several positions are rendered one after another into a single
 * print document and shown in a preview window or sent to a printer chosen in a print dialog. The
 * outer service clones the print options, builds a PrintingControler over a fresh runtime and
 * hands that controler's document to the dialog. When the document begins printing, the controler
 * starts a background worker that walks the positions. The worker and the page handler take turns
 * through flags on PrintingObject: OnPrintPage parks in wait() with IsWaiting set, the worker
 * calculates the next position and assigns Position, which clears IsWaiting, and the worker then
 * spins while IsPrinting stays true. Both sides pump the WPF dispatcher through DoEvents while
 * they wait, and information and start/end events bubble from PrintingObject through the controler
 * to the service's own events.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Collections.Specialized;
using System.Collections.ObjectModel;
using System.Drawing.Printing;
using System.Threading;
using System.Windows;
using System.Windows.Threading;
using System.Reflection;
using System.Windows.Media;
using System.Windows.Documents;

using SellaVia;
using SellaVia.Log;
using SellaVia.Data;
using SellaVia.WPF.Controlls.PrintPreviewDialog;
using SellaVia.TestWriter.Contracts;

using ProFi.Contracts;
using ProFi.Project;
using ProFi.MergedPrinting.Ressources;

using WinPrintDialog = System.Windows.Forms.PrintDialog;

namespace ProFi.MergedPrinting.Services
{
    /// <summary>
    /// The service container must be supplied through OnApplicationServiceLoadFinished before Show,
    /// because init, start and the completion handler all resolve services from it.
    /// </summary>
    class MergedPrintingService : IMergedPrintingService, INotifyCollectionChanged
    {
        #region Fields

        /// <summary>
        /// Guards only the adding and removing of ProgressChanged handlers on the worker.
        /// </summary>
        object m_lock = new object();
        /// <summary>
        /// Configured in the constructor; start cancels it and waits until it is idle before
        /// building a new job, and its DoWork handler builds a controler when given this service as
        /// argument.
        /// </summary>
        BackgroundWorker m_backgroundWorker = new BackgroundWorker();

        /// <summary>
        /// Backing field for Controler; assign through the property so the handlers on the previous
        /// controler are detached.
        /// </summary>
        PrintingControler m_controler;

        List<IPosition> m_list = new List<IPosition>();

        /// <summary>
        /// Set in Show and read later in OnRunWorkerCompleted to choose between the preview window
        /// and the print dialog.
        /// </summary>
        bool m_WithPreview = false;
        #endregion

        #region Events

        /// <summary>
        /// Subscribers are attached straight to Positions, so they see every change to it,
        /// including the Clear done by init; the null checks only matter before the constructor
        /// assigns Positions.
        /// </summary>
        public event NotifyCollectionChangedEventHandler CollectionChanged
        {
            add
            {
                if (Positions != null)
                    Positions.CollectionChanged += value;
            }
            remove
            {
                if (Positions != null)
                    Positions.CollectionChanged -= value;
            }
        }
        public event NotifyInformationEventHandler InformationChanged;
        public event EventHandler ProgressStart;
        /// <summary>
        /// Implemented explicitly and forwarded to the worker's own event, so handlers receive only
        /// progress reported by that worker.
        /// </summary>
        event ProgressChangedEventHandler IMergedPrintingService.ProgressChanged
        {
            add { lock (m_lock) m_backgroundWorker.ProgressChanged += value; }
            remove { lock (m_lock) m_backgroundWorker.ProgressChanged -= value; }
        }
        public event EventHandler ProgressEnd;

        #endregion

        #region Constructors

        public MergedPrintingService()
        {
            // Both flags must be set, otherwise CancelAsync and ReportProgress throw
            // InvalidOperationException.
            m_backgroundWorker.WorkerSupportsCancellation = true;
            m_backgroundWorker.WorkerReportsProgress = true;
            m_backgroundWorker.DoWork += OnDoWork;
            m_backgroundWorker.RunWorkerCompleted += OnRunWorkerCompleted;

            Positions = new ObservableCollection<IPosition>();

            // Test-record mode is on by default; the controler then drops its information messages
            // and this service drops its started and ended texts.
            IsTestRecord = true;
        }

        #endregion

        #region Implemented Interfaces

        #region IService
        
        public string Name
        {
            // The service name is the full type name.
            get { return GetType().FullName; }
        }

        #endregion //IService

        #region IApplicationServices

        /// <summary>
        /// Set by OnApplicationServiceLoadFinished and cleared by Dispose.
        /// </summary>
        private IApplicationService ServiceContainer { get; set; }

        #endregion //IApplicationServices

        #region IMergedPrintingService
        // Made when the WPF preview asks for it: a field of a WPF type would keep the class from loading where WPF is missing (Mono).
        ImageSource m_IconImageSource => new ImageSourceConverter().ConvertFromString("pack://application:,,,/ProFi.Windows.Controls;component/Images/ProFi.ico") as ImageSource;
        /// <summary>
        /// Positions for the print job to place in the visitor string array
        /// </summary>
        internal ObservableCollection<IPosition> Positions { get; private set; }  

        /// <summary>
        /// IPrintOption
        /// </summary>
        internal IPrintOption PrintOption { get; private set; }

        /// <summary>
        /// Swapping the controler moves the three handlers from the old instance to the new one, so
        /// a replaced controler no longer raises events through this service; assigning the same
        /// instance does nothing.
        /// </summary>
        private PrintingControler Controler
        {
            get { return m_controler; }
            set
            {
                if (value != Controler)
                {
                    if (Controler != null)
                    {
                        Controler.PrintingStarted -= OnPrintingStarted;
                        Controler.InformationChanged -= OnInformationChanged;
                        Controler.PrintingEnded -= OnPrintingEnded;
                    }

                    m_controler = value;

                    if (Controler != null)
                    {
                        Controler.PrintingStarted += OnPrintingStarted;
                        Controler.InformationChanged += OnInformationChanged;
                        Controler.PrintingEnded += OnPrintingEnded;
                    }
                }
            }
        }

        /// <summary>
        /// is Testrecord gonna happen
        /// </summary>
        public bool IsTestRecord { get; set; }

        /// <summary>
        /// Lets the WPF dispatcher process queued work of higher than Background priority before
        /// returning; the page handler and the worker's wait loops spin on it. The assembly check
        /// keeps this a no-op when no WPF assembly is loaded.
        /// </summary>
        public static void DoEvents()
        {
            // Where WPF is not loaded there is no WPF application (Mono has no WPF at all).
            if (Array.Exists(AppDomain.CurrentDomain.GetAssemblies(), assembly => assembly.GetName().Name == "PresentationFramework"))
                DoDispatcherEvents();
        }

        /// <summary>
        /// Kept out of line so that DoEvents itself references no WPF type; the JIT resolves
        /// Application and Dispatcher only when this method is compiled, which happens after the
        /// assembly check has passed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static void DoDispatcherEvents()
        {
            if (Application.Current != null)
            {
                // Invoking an empty delegate at Background priority returns once the dispatcher
                // reaches it, that is after input, render and other higher-priority items queued
                // before it; called from another thread it blocks until the UI thread gets there.
                Application.Current.Dispatcher.Invoke(DispatcherPriority.Background,
                                                      new ThreadStart(delegate { }));
            }
        }

        /// <summary>
        /// <see cref="IDiposable.Dipose"/> again as specified for <see cref="IService"/>
        /// </summary>
        public void Dispose()
        {
            // Only drops the container reference; a worker that is still running is not stopped
            // here.
            ServiceContainer = null;
        }

        public void OnApplicationServiceLoadFinished(IApplicationService sender)
        {
            // Show, init and start read their services from the container stored here, so this
            // must have run before Show.
            ServiceContainer = sender as IApplicationService;
        }

        /// <summary>
        /// CancelProgress
        /// </summary>
        public void CancelProgress()
        {
            // Only requests cancellation; DoWork must observe it, and start waits for IsBusy to
            // turn false.
            if (m_backgroundWorker.IsBusy)
                m_backgroundWorker.CancelAsync();
        }

        /// <summary>
        /// Runs one whole job on the calling thread: reset, wizard, write the options back, then
        /// preview or print; it returns after the dialog closes.
        /// </summary>
        public void Show(bool withPreview)
        {
            try
            {
                // Stored before the wizard opens so the completion handler, which runs later,
                // knows which output to use.
                m_WithPreview = withPreview;
                //Initialize positions and print options
                init();

                var wizard = new MergedPrintingWizard(withPreview);
                var result = wizard.ShowDialog();

                // ShowDialog returns bool?, and only an explicit true counts, so closing or
                // cancelling the wizard leaves the printing service options untouched.
                if (result == true)
                {
                    //set print options in print options service
                    var printingService = ServiceContainer.GetService<IPrintingService>();
                    // The edited clone is written back into the shared printing service options,
                    // so the next init clones these values.
                    if (printingService != null)
                        printingService.Options.AdjustValues(PrintOption);

                    start();
                }
            }
            catch (Exception ex)
            {
                // Any failure, including one in the dialogs opened by start, is logged instead of
                // reaching the caller.
                LogWriter.Write(ELogType.Error, ex);
            }
        }

        #endregion

        #endregion //Implemented Interfaces

        #region Event Handling Methods

        private void OnPrintingStarted(object sender, EventArgs e)
        {
            // The started and ended texts are suppressed in test-record mode; information
            // forwarded from the controler is not filtered here.
            if (!IsTestRecord)
                fireInformationChangedEvent("Printing Started");
        }

        /// <summary>
        /// Relays the controler's messages, already filtered by its own IsTestRecord, to this
        /// service's InformationChanged.
        /// </summary>
        private void OnInformationChanged(object sender, NotifyInformationEventArgs args)
        {
            fireInformationChangedEvent(args.Info);
        }

        private void OnPrintingEnded(object sender, EventArgs e)
        {
            if (!IsTestRecord)
                fireInformationChangedEvent("Printing Ended");

            // ProgressEnd pairs with the ProgressStart raised in start and fires in either record
            // mode.
            fireProgressEndEvent();
        }
        #endregion //Event Handling Methods

        #region Utils

        /// <summary>
        /// Resets the job: empties Positions and takes a fresh clone of the printing service
        /// options, so edits in the wizard touch only the copy. If no printing service is found,
        /// PrintOption keeps its previous value.
        /// </summary>
        void init()
        {
            //Alle Position löschen
            Positions.Clear();
            //alle Printoption kopieren
            var service = ServiceContainer.GetService<IPrintingService>();
            if (service != null)
                PrintOption = service.Options.Clone() as IPrintOption;
        }

        private void fireInformationChangedEvent(string info)
        {
            // Raised synchronously on the reporting thread, which during iterate is the
            // controler's worker thread, so handlers that touch the UI must marshal themselves.
            if (InformationChanged != null)
                InformationChanged(this, new NotifyInformationEventArgs(info));
        }

        private void fireProgressStartEvent()
        {
            if (ProgressStart != null)
                ProgressStart(this, EventArgs.Empty);
        }

        private void fireProgressEndEvent()
        {
            if (ProgressEnd != null)
                ProgressEnd(this, EventArgs.Empty);
        }
        #endregion //Utils

        #region Action Print Methods

        /// <summary>
        /// A job still held by the service's worker is cancelled and waited out while the
        /// dispatcher is pumped, so two jobs never overlap here. With an empty Positions nothing is
        /// shown and no progress events fire.
        /// </summary>
        private void start()
        {
            CancelProgress();
            while (m_backgroundWorker.IsBusy)
                DoEvents();

            if (Positions.Count > 0)
            {
                fireProgressStartEvent();

                // Each job gets its own runtime from CreateNewRuntime; the controler disposes it
                // once the job has finished in OnRunWorkerCompleted.
                Controler = new PrintingControler(ServiceContainer.CreateNewRuntime(), Positions, IsTestRecord);

                // The completion handler is called directly on this thread with hand-built
                // arguments carrying the controler as Result and Cancelled false, so the dialogs
                // open on the caller's thread without the service's worker running.
                var arg = new RunWorkerCompletedEventArgs(Controler, null, false);
                OnRunWorkerCompleted(this, arg);
            }
        }


        #endregion

        #region Print Runtime Service BackGround Worker Methods

        /// <summary>
        /// With this service as argument, builds a controler over a new runtime without the
        /// test-record flag and returns it as Result for OnRunWorkerCompleted; any other argument
        /// leaves Result null, which the completion handler ignores.
        /// </summary>
        private void OnDoWork(object sender, DoWorkEventArgs e)
        {
            var service = e.Argument as MergedPrintingService;
            if (service != null)
            {
                service.Controler = new PrintingControler(service.ServiceContainer.CreateNewRuntime(),
                                                          service.Positions);
                e.Result = service.Controler;
            }
        }

        private void reportProgress(Object obj, int value)
        {
            if (obj is BackgroundWorker)
                (obj as BackgroundWorker).ReportProgress(value);
        }

        /// <summary>
        /// Presents the controler's document and then disposes the controler; cancelled arguments
        /// or a Result that is not a PrintingControler are ignored.
        /// </summary>
        private void OnRunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (!e.Cancelled && e.Result is PrintingControler)
            {
                var controler = e.Result as PrintingControler;

                //hand over print options and project to the printing object
                controler.PrintingObject.PrintOptions = PrintOption;
                // The project comes from the data root of this service's container, not from the
                // job runtime, so that container must resolve an IDataElementService with a Root.
                controler.PrintingObject.Project = ServiceContainer.GetService<IDataElementService>().Root.Project;

                // Both branches block until their dialog closes or Print returns, so the controler
                // is disposed only after the printing they trigger is over.
                if (m_WithPreview)
                {
                    // The preview gets the controler's PrintDocument; setting Owner needs a
                    // running WPF Application with a main window.
                    Window preview = new WPFPrintPreviewDialog
                    {
                        Document = controler.PrintDocument,
                        Zoom = 1,
                        Icon = m_IconImageSource,
                        ShowInTaskbar = false,
                        Owner = Application.Current.MainWindow
                    };
                    preview.ShowDialog();
                }
                else
                {
                    var printDialog = new WinPrintDialog();
                    printDialog.Document = controler.PrintDocument;
                    // Only OK prints; a cancelled dialog skips printing and the controler is still
                    // disposed below.
                    if (printDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    {
                        var document = printDialog.Document;
                        try
                        {
                            // PrintDocument.Print raises the begin, page and end events
                            // synchronously on this thread, so the whole handshake with the worker
                            // happens inside this call.
                            document.Print();
                        }
                        catch (Exception ex)
                        {
                            // Print errors are shown to the user instead of being logged, and
                            // disposal below still runs.
                            MessageBox.Show(ex.Message, "Exception", MessageBoxButton.OK, MessageBoxImage.Hand);
                        }
                    }
                }

                // Waits for the controler's worker, releases the printing object and disposes the
                // runtime created in start.
                controler.Dispose();
            }
        }

        /// <summary>
        /// Drives one job: owns the job runtime and the position list, wraps a PrintingObject and
        /// runs iterate on its own worker once the document begins printing. It relays the printing
        /// object's start, end and info events and stops its worker when the printing object
        /// reports a cancel.
        /// </summary>
        class PrintingControler : IPrintingObject
        {
            #region Members

            /// <summary>
            /// Runs iterate; it is started by start() when the document raises BeginPrint.
            /// </summary>
            BackgroundWorker m_backgroundWorker = new BackgroundWorker();

            PrintingObject m_printingObject;

            #endregion

            #region Events

            public event EventHandler PrintingStarted;
            public event EventHandler PrintingEnded;
            public event NotifyInformationEventHandler InformationChanged;

            #endregion

            #region Constructors

            public PrintingControler()
            {
                // CancelAsync, used by start, Cancel and Dispose, requires
                // WorkerSupportsCancellation.
                m_backgroundWorker.WorkerSupportsCancellation = true;
                m_backgroundWorker.WorkerReportsProgress = true;
                m_backgroundWorker.DoWork += OnDoWork;
                m_backgroundWorker.RunWorkerCompleted += OnRunWorkerCompleted;
            }

            /// <summary>
            /// Assigning PrintingObject through its setter attaches the four handlers, and setting
            /// ServiceContainer in the initializer makes the printing object cache the design code
            /// service and pass the runtime to the merged printing item.
            /// </summary>
            public PrintingControler(IApplicationService runtime, IList<IPosition> positions)
                : this()
            {
                Runtime = runtime;
                Positions = positions;

                //create printing object
                PrintingObject = new PrintingObject
                {
                    ServiceContainer = runtime
                };
            }

            /// <summary>
            /// The test writer is looked up only in test-record mode, and the runtime must
            /// implement SellaVia.Common.IApplicationServices for the cast. The WriteTest
            /// subscription is removed again in fireEndedEvent.
            /// </summary>
            public PrintingControler(IApplicationService runtime, IList<IPosition> positions, bool isTestRecord)
                : this(runtime, positions)
            {
                // Kept so fireInformationChangedEvent can drop every message in test-record mode.
                IsTestRecord = isTestRecord;

                if (isTestRecord)
                {
                    TestWriter = ((SellaVia.Common.IApplicationServices)Runtime).GetService(typeof(ITestWriterService)) as ITestWriterService;
                    if (TestWriter != null)
                        TestWriter.WriteTest += OnWriteTest;
                }
            }

            #endregion

            #region IPrintingObject-Properties

            public bool IsPrinting { get; private set; }

            public System.Drawing.Printing.PrintDocument PrintDocument
            {
                // Null before a printing object exists and after Dispose has cleared it.
                get { return m_printingObject ==  null ? null : m_printingObject.PrintDocument; }
            }
            #endregion

            #region Internal Properties

            internal PrintingObject PrintingObject
            {
                get { return m_printingObject; }
                private set
                {
                    // The printing object cannot be replaced between fireStartedEvent and
                    // fireEndedEvent; Dispose relies on the ended event having cleared IsPrinting
                    // first.
                    if (IsPrinting)
                        throw new InvalidOperationException();

                    if (value != PrintingObject)
                    {
                        if (PrintingObject != null)
                        {
                            // All four handlers must be detached, otherwise the old printing
                            // object would keep calling into this controler.
                            m_printingObject.PrintingStarted -= OnPrintingStarted;
                            m_printingObject.InformationChanged -= OnInformationChanged;
                            m_printingObject.PrintingEnded -= OnPrintingEnded;
                            m_printingObject.CancelEvent -= OnPrintingCanceled;
                        }

                        m_printingObject = value;

                        if (PrintingObject != null)
                        {
                            m_printingObject.PrintingStarted += OnPrintingStarted;
                            m_printingObject.InformationChanged += OnInformationChanged;
                            m_printingObject.PrintingEnded += OnPrintingEnded;
                            m_printingObject.CancelEvent += OnPrintingCanceled;
                        }
                    }
                }
            }

            #endregion

            #region Private Properties
            /// <summary>
            /// is Testrecord gonna happen
            /// </summary>
            private bool IsTestRecord { get; set; }

            /// <summary>
            /// Testrecord Service
            /// </summary>
            private ITestWriterService TestWriter { get; set; }

            /// <summary>
            /// Runtime Object
            /// </summary>
            private IApplicationService Runtime { get; set; }

            /// <summary>
            /// List of Positions
            /// </summary>
            private IList<IPosition> Positions { get; set; }
            #endregion

            #region Actions
            
            /// <summary>
            /// The order matters: the worker is stopped first, with the dispatcher pumped so
            /// iterate's loops can see the cancel, then the printing object is released, and the
            /// runtime is disposed last so iterate never uses it after disposal. Runtime is null
            /// afterwards, so this runs once per controler.
            /// </summary>
            public void Dispose()
            {
                while (m_backgroundWorker.IsBusy)
                {
                    m_backgroundWorker.CancelAsync();
                    DoEvents();
                }

                //dispose printing object
                if (PrintingObject != null)
                    PrintingObject.Dispose();

                
                TestWriter = null;
                // Goes through the setter, which detaches the handlers and throws if IsPrinting is
                // still true.
                PrintingObject = null;
                Positions = null;

                Runtime.Dispose();
                Runtime = null;
            }

            /// <summary>
            /// Requests the worker to stop and flags the printing object, whose CancelEvent calls
            /// back into OnPrintingCanceled; OnPrintPage then stops waiting for positions and ends
            /// the document.
            /// </summary>
            public void Cancel()
            {
                if (m_backgroundWorker.IsBusy)
                    m_backgroundWorker.CancelAsync();

                PrintingObject.Cancel();
            }
            #endregion

            #region Event Handling Methods

            private delegate void FireInformationEventHandler(string info);
            private delegate void FirePrintingEventHandler();

            /// <summary>
            /// Raised from the printing object's BeginPrint; this is what launches iterate.
            /// </summary>
            private void OnPrintingStarted(object sender, EventArgs e)
            {
                start();
            }

            private void OnInformationChanged(object sender, NotifyInformationEventArgs args)
            {
                fireInformationChangedEvent(args.Info);
            }
            
            private void OnPrintingEnded(object sender, EventArgs e)
            {
                fireEndedEvent();
            }

            /// <summary>
            /// Reached from PrintingObject.Cancel, also when EndPrint reports a cancelled job;
            /// iterate checks CancellationPending in each of its loops and returns.
            /// </summary>
            private void OnPrintingCanceled(object sender, EventArgs e)
            {
                m_backgroundWorker.CancelAsync();
                fireInformationChangedEvent("Canceled.");
            }
            #endregion

            #region Print Background Worker Methods

            /// <summary>
            /// Runs on the worker thread; start passes this same controler as argument, so iterate
            /// runs on this instance.
            /// </summary>
            private void OnDoWork(object sender, DoWorkEventArgs e)
            {
                var controler = e.Argument as PrintingControler;
                if (controler != null)
                    controler.iterate();
            }

            private void OnRunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
            {
                // Clears Position when iterate ends, whether it finished or was cancelled. The
                // setter clears IsWaiting, so an OnPrintPage parked in wait() is released. No
                // further position follows, so the document ends after the current page.
                if (e.Error != null)
                    LogWriter.Write(ELogType.Error, e.Error);

                PrintingObject.HasNextPosition = false;
                PrintingObject.Position = null;
            }

            private void OnWriteTest(object sender, EventArgs args)
            {

            }
            #endregion

            #region Utils
            
            /// <summary>
            /// Runs on the printing thread from BeginPrint. An earlier iteration is cancelled and
            /// waited out first, because RunWorkerAsync throws while the worker is busy. When the
            /// printing object is already cancelled, neither the started event nor the worker runs,
            /// and OnPrintPage then skips waiting because IsCanceled is set.
            /// </summary>
            private void start()
            {
                while (m_backgroundWorker.IsBusy)
                {
                    m_backgroundWorker.CancelAsync();
                    DoEvents();
                }

                if (!PrintingObject.IsCanceled)
                {
                    // IsPrinting is set before the worker starts, which locks the PrintingObject
                    // setter until fireEndedEvent.
                    fireStartedEvent();
                    m_backgroundWorker.RunWorkerAsync(this);
                }
            }

            /// <summary>
            /// Runs on the worker thread and handles one position per pass: calculate it, wait for
            /// the page handler to park, publish the position, then wait until its pages are
            /// printed. Every wait loop checks CancellationPending and returns, after which
            /// OnRunWorkerCompleted releases the page handler. Each element of Positions must be an
            /// HDBPosition, since the foreach cast throws otherwise.
            /// </summary>
            public void iterate()
            {
                var viewController = Runtime.GetService<IViewController>();
                var calcService = Runtime.GetService<ICalculationService>();
                var codeService = Runtime.GetService<IDesignCodeService>();
                viewController.Enabled = true;

                foreach (HDBPosition originalPosition in Positions)
                {
                    // bind to ViewController
                    var p = originalPosition.Clone() as HDBPosition;

                    // Checked before any work on the position, so a cancel between positions stops
                    // at once.
                    if (m_backgroundWorker.CancellationPending)
                        return;

                    // These texts reach listeners only outside test-record mode.
                    fireInformationChangedEvent("---------------");
                    fireInformationChangedEvent("Start Position " + p.Name);
                    fireInformationChangedEvent(string.Empty);
                    fireInformationChangedEvent("Set Position " + p.Name + " as Model");

                    // set correct design code, sets list of anchors, this 
                    // is temporary until methods are moved to model view controller, so that 
                    // anchor diameter are set with the modelviewcontroller.setmodel methode

                    codeService.SetCodeAsString(p.Common.DesignCode);
                    // The code read back after SetCodeAsString must be a DesignCode for the anchor
                    // diameters to be prepared before the model is set.
                    var code = codeService.Code as DesignCode;
                    code.GetListOfAnchorDiameters(p.Arrangement.Art, p.Geometry.Slab.SlabType);

                    //set model to viewcontroller
                    viewController.SetModel(p, true);

                    //calc
                    viewController.StartCalculation();

                    // StartCalculation returns while the calculation service may still be busy;
                    // this loop pumps the dispatcher until it is idle and reports Calculating on
                    // each round.
                    while (calcService.IsBusy)
                    {
                        if (m_backgroundWorker.CancellationPending)
                            return;
                        fireInformationChangedEvent("Calculating");
                        DoEvents();
                    }

                    fireInformationChangedEvent(p.Name + " calculated");

                    // The position is published only once the page handler is parked in wait(),
                    // because assigning Position is what releases it.
                    while (!PrintingObject.IsWaiting)
                    {
                        if (m_backgroundWorker.CancellationPending)
                            return;

                        fireInformationChangedEvent("Doesn't wait");
                        DoEvents();
                    }

                    // Example: with three positions the third has index 2, and 2 + 1 < 3 is false,
                    // so after its last page OnPrintPage ends the document. IndexOf returns the
                    // first equal entry, so a position listed twice reports its first index.
                    PrintingObject.HasNextPosition = Positions.IndexOf(originalPosition) + 1 < Positions.Count;
                    fireInformationChangedEvent("HasNextPosition: " + PrintingObject.HasNextPosition);

                    if (m_backgroundWorker.CancellationPending)
                        return;

                    // Setting Position initializes the merged printing item for the clone, sets
                    // IsPrinting and clears IsWaiting, which lets the parked OnPrintPage go on to
                    // draw; OriginalPosition keeps the list entry for the component path in the
                    // header.
                    PrintingObject.Position = p;
                    PrintingObject.OriginalPosition = originalPosition;

                    //pause position and wait until print engine calls position again
                    //(note: each time calc service is called, a wmTasks message will arrive and break
                    //the callstack, so must work with a wait property)
                    DoEvents();
                    // Spins until OnPrintPage sets IsPrinting to false after the position's last
                    // page, then the loop moves to the next position.
                    while (PrintingObject.IsPrinting)
                    {
                        if (m_backgroundWorker.CancellationPending)
                            return;
                        fireInformationChangedEvent("IsPrinting");
                        DoEvents();
                    }


                    fireInformationChangedEvent(string.Empty);
                    fireInformationChangedEvent("End Position " + p.Name);
                    fireInformationChangedEvent("---------------");
                    fireInformationChangedEvent(System.Environment.NewLine);
                    fireInformationChangedEvent(System.Environment.NewLine);
                }
            }

            public void iterate(int start, int end)
            {
            }

            private void fireStartedEvent()
            {
                // This is the controler's own flag, not the printing object's, and it locks the
                // PrintingObject setter.
                IsPrinting = true;
                if (PrintingStarted != null)
                    PrintingStarted(this, EventArgs.Empty);
            }

            private void fireEndedEvent()
            {
                // Runs from the printing object's EndPrint; clearing IsPrinting is what lets
                // Dispose replace the printing object.
                IsPrinting = false;

                if (TestWriter != null)
                    TestWriter.WriteTest -= OnWriteTest;
                if (PrintingEnded != null)
                    PrintingEnded(this, EventArgs.Empty);
            }

            private void fireInformationChangedEvent(string info)
            {
                // Every message, including those relayed from the printing object, is dropped in
                // test-record mode.
                if (InformationChanged != null && !IsTestRecord) 
                    InformationChanged(this, new NotifyInformationEventArgs(info));
            }
            #endregion
        }
        #endregion //Private Class Printing Controler
        /// <summary>
        /// Visitor Class
        /// 
        /// provides the print document for printing and supplies for 
        /// the current position that should be printed
        /// 
        /// </summary>
        class PrintingObject : IPrintingObject
        {
            #region Members

            /// <summary>
            /// Created in the constructor and wired through the PrintDocument setter.
            /// </summary>
            private PrintDocument m_printDocument;
            /// <summary>
            /// Header and footer frame shared with the merged printing item; it carries the page
            /// number, date, project and address text.
            /// </summary>
            private PageFrame PageFrame;

            /// <summary>
            /// The clone being printed; null between jobs and after the worker has completed.
            /// </summary>
            private IPosition m_position;

            private IApplicationService m_serviceContainer;
            /// <summary>
            /// Cached by the ServiceContainer setter; SetAddressText skips the address lookup while
            /// it is null.
            /// </summary>
            private IDesignCodeService codeService;

            object m_lock = new object();
            /// <summary>
            /// Every position is initialized for the results subject.
            /// </summary>
            static readonly EPrintSubject PRINT_SUBJECT = EPrintSubject.Results;

            /// <summary>
            /// Pages drawn since BeginPrint across all positions; DrawLayout adds it to the side
            /// start number, so the page notation runs on through the whole document.
            /// </summary>
            private int m_sideCounter;
            /// <summary>
            /// Footer text: the entry assembly's description, or the program version, behind a
            /// product prefix.
            /// </summary>
            private string Version;
            /// <summary>
            /// Overwritten on every page by DrawLayout with the print option date.
            /// </summary>
            private string ShortDate;

            #endregion

            #region Events

            public event EventHandler PrintingStarted;
            public event EventHandler PrintingEnded;
            public event NotifyInformationEventHandler InformationChanged;
            public event EventHandler CancelEvent;

            private delegate void FireInformationEventHandler(string info);
            private delegate void FirePrintingEventHandler();

            #endregion

            #region Constructors

            /// <summary>
            /// Builds the document, picks printer and paper, applies the margin settings and
            /// initializes PageFrame.
            /// </summary>
            public PrintingObject()
            {
                // Assigned through the setter so the begin, page and end handlers are attached.
                PrintDocument = new PrintDocument();
                var options = ProFi.Project.ApplicationServices.GetInstance().GetService<ProFi.Contracts.IOptionsService>();
                // The alternative printer applies only when it is configured and its name exactly
                // matches an installed printer; otherwise the default printer stays selected.
                if (options != null && options.AlternativeDefaultPrinter.Value != null && options.AlternativeDefaultPrinter.Value.Length > 0)
                {
                    foreach (string printer in PrinterSettings.InstalledPrinters)
                    {
                        if (printer == options.AlternativeDefaultPrinter.Value)
                        {
                            
                            m_printDocument.PrinterSettings.PrinterName = printer;
                            break;
                        }
                    }
                }           

                // m_printer, used below, is already set here because field initializers run before
                // the constructor body.
                PageFrame = new PageFrame();

                //Init Print dependency framework
                m_printer.Margins.Left = SellaVia.Setting.GetValue<int>("Margins", "Left", 25);
                // Margins come from the settings with defaults of left 25, right 10, top 10 and
                // bottom 20.
                m_printer.Margins.Right = SellaVia.Setting.GetValue<int>("Margins", "Right", 10);
                m_printer.Margins.Top = SellaVia.Setting.GetValue<int>("Margins", "Top", 10);
                m_printer.Margins.Bottom = SellaVia.Setting.GetValue<int>("Margins", "Bottom", 20);

                // An empty PaperSize setting keeps the printer's default paper; otherwise the
                // first paper size whose name equals the setting exactly is chosen, and an unknown
                // name changes nothing.
                string size = SellaVia.Setting.GetValue<string>("Margins", "PaperSize", string.Empty);
                if (size.Length > 0)
                {
                    foreach (var paperSize in PrintDocument.PrinterSettings.PaperSizes)
                    {
                        if (((PaperSize)paperSize).PaperName.Equals(size))
                        {
                            PrintDocument.DefaultPageSettings.PaperSize = (PaperSize)paperSize;
                            break;
                        }
                    }
                }

                // Runs after the paper size is chosen, so the margin bounds use the final page
                // settings.
                m_printer.SetDefaultMarginBounds(ref m_printDocument);
                // PageFrame gets the printer geometry and a 9-point Arial font used for all header
                // and footer text.
                PageFrame.Init(m_printer, new System.Drawing.Font("Arial", 9));

                // The entry assembly must carry an AssemblyDescriptionAttribute; indexing [0]
                // throws otherwise.
                // In a host without an entry assembly (a test runner) the version is the program's.
                Version = Assembly.GetEntryAssembly() == null ? ProgramProperties.Version : ((AssemblyDescriptionAttribute)Assembly.GetEntryAssembly().GetCustomAttributes(typeof(AssemblyDescriptionAttribute), false)[0]).Description;
                Version = "ProFi " + Version;
                ShortDate = System.DateTime.Now.ToShortDateString();
            }
            #endregion

            #region Properties
            
            /// <summary>
            /// Holds the margins and the MarginBounds rectangle that DrawLayout measures every line
            /// from.
            /// </summary>
            private SellaVia.Print_PHYSICAL m_printer = new Print_PHYSICAL();

            /// <summary>
            /// True from the assignment of a position until its last page is printed; iterate spins
            /// on it.
            /// </summary>
            public bool IsPrinting { get; private set; }

            internal IApplicationService ServiceContainer
            {
                [System.Diagnostics.DebuggerStepThrough]
                get { return m_serviceContainer; }
                // Only a new non-null container is taken; it is passed to the merged printing item
                // resolved from it, which must implement IMergedPrintingItem.
                set
                {
                    if (value != ServiceContainer && value != null)
                    {
                        m_serviceContainer = value;

                        //create printing item and register it as service
                        ((IMergedPrintingItem)PrintingItem).ServiceContainer = value;

                        codeService = m_serviceContainer.GetService<IDesignCodeService>();
                    }
                }
            }

            internal SellaVia.IStructureProject Project { get; set; }

            internal IPrintOption PrintOptions { get; set; }

            /// <summary>
            /// Resolved from the container on each access, so it follows a container change.
            /// </summary>
            private IPrintingService PrintingItem
            {
                [System.Diagnostics.DebuggerStepThrough]
                get { return ServiceContainer.GetService<IPrintingService>(); }
            }

            /// <summary>
            /// True while OnPrintPage is parked in wait(); the Position setter clears it.
            /// </summary>
            internal bool IsWaiting { get; private set; }

            /// <summary>
            /// Set only by Cancel and never cleared, so a cancelled object stays cancelled.
            /// </summary>
            internal bool IsCanceled { get; private set; }

            /// <summary>
            /// Set by iterate for each position and cleared when the worker completes; read after a
            /// position's last page to decide HasMorePages.
            /// </summary>
            internal bool HasNextPosition { get; set; }

            #endregion

            #region Printing Objects

            public PrintDocument PrintDocument
            {
                [System.Diagnostics.DebuggerStepThrough]
                get { return m_printDocument; }
                private set
                {
                    // Swapping the document moves the three handlers, so assigning null in Dispose
                    // detaches them.
                    if (value != PrintDocument)
                    {
                        // eventhandlers
                        if (PrintDocument != null)
                        {
                            PrintDocument.BeginPrint -= OnBeginPrint;
                            PrintDocument.PrintPage -= OnPrintPage;
                            PrintDocument.EndPrint -= OnEndPrint;
                        }

                        m_printDocument = value;

                        if (PrintDocument != null)
                        {
                            PrintDocument.BeginPrint += OnBeginPrint;
                            PrintDocument.PrintPage += OnPrintPage;
                            PrintDocument.EndPrint += OnEndPrint;
                        }
                    }
                }
            }

            
            public IPosition Position
            {
                [System.Diagnostics.DebuggerStepThrough]
                get { return m_position; }
                set
                {
                    m_position = value;

                    if (Position != null)
                    {
                        // Page numbering in PageFrame restarts at 1 for each position, while
                        // m_sideCounter keeps counting.
                        PageFrame.Page = 1;
                        ((IMergedPrintingItem)PrintingItem).Init(Position, PRINT_SUBJECT, PrintOptions, PageFrame);
                        // Marks the position as printing before the print thread is released, so
                        // iterate waits for its pages.
                        IsPrinting = true;
                    }

                    // Cleared for null as well, so the Position = null in the controler's
                    // completion handler releases a parked page handler.
                    IsWaiting = false;
                }
            }

            /// <summary>
            /// The list entry behind the cloned Position; DrawLayout builds the component path from
            /// it.
            /// </summary>
            public IPosition OriginalPosition { get; set; }

            public void Dispose()
            {
                PageFrame = null;
                PrintDocument = null;
                ServiceContainer = null;
            }

            /// <summary>
            /// Sets the flag read by OnPrintPage and informs the controler through CancelEvent,
            /// which stops its worker.
            /// </summary>
            public void Cancel()
            {
                IsCanceled = true;

                if (CancelEvent != null)
                    CancelEvent(this, EventArgs.Empty);
            }
            #endregion

            #region Print Event Handling Methods

            /// <summary>
            /// Runs on the printing thread when the document starts; the started event makes the
            /// controler launch iterate, so the worker is running before the first PrintPage.
            /// </summary>
            private void OnBeginPrint(object sender, System.Drawing.Printing.PrintEventArgs e)
            {
                if (!IsCanceled)
                    fireStartedEvent();

                PageFrame.Data_Project = Project;

                PrintDocument.DocumentName = "ProFi";

                PrintDocument.PrinterSettings.MaximumPage = 1;

                // m_sideCounter is reset so each print or preview run numbers its pages from the
                // side start number.
                PageFrame.Date = PrintOptions.Date;
                m_sideCounter = 0;
            }

            /// <summary>
            /// Called once per page on the printing thread. Example with A of two pages and B of
            /// one: on page 1 IsPrinting is false, so wait() parks until A is published; A draws
            /// and HasMorePages stays true, so IsPrinting stays true. Page 2 draws without waiting,
            /// HasMorePages turns false, IsPrinting follows, and HasMorePages becomes
            /// HasNextPosition, which is true. Page 3 waits for B, and after it HasNextPosition is
            /// false, so the document ends.
            /// </summary>
            private void OnPrintPage(object sender, System.Drawing.Printing.PrintPageEventArgs e)
            {
                // Not in the middle of a position: block until iterate supplies the next
                // calculated one. A cancelled job starts no iteration, so it does not wait.
                if (!IsPrinting && !IsCanceled)
                    wait();

                if (Position != null && !IsCanceled)
                {
                    // Important: IsPrinting needs to be set true before Position.PrintEvent is called, because
                    // PrintEvent triggers a wmPaintMessage that is raised asynchronous in the main application
                    // thread, so that Application.DoEvents is called internally. Then OnPrintPage will be called
                    // and shall wait until IsPrinting is set to false.
                    IsPrinting = true;

                    fireInformationChangedEvent("Printing Position" + Position.Name);

                    SetAddressText();
                    DrawLayout(e, m_sideCounter);
                    m_sideCounter++;

                    ((IMergedPrintingItem)PrintingItem).Print(this, e);

                    // The merged printing item decides through HasMorePages whether the position
                    // needs another page.
                    IsPrinting = e.HasMorePages;
                }

                // The position is finished, or none was set: continue the document only if iterate
                // reported further positions and the job was not cancelled.
                if (!IsPrinting)
                    e.HasMorePages = HasNextPosition && !IsCanceled;
            }
            #endregion

            #region Event Firing Methods

            /// <summary>
            /// Pumps the dispatcher on the printing thread, so the worker's calls into it can
            /// proceed, until iterate or the controler's completion handler assigns Position and
            /// clears IsWaiting.
            /// </summary>
            private void wait()
            {
                IsWaiting = true;

                do
                {
                    MergedPrintingService.DoEvents();
                }
                while (IsWaiting);
            }

            private void OnEndPrint(object sender, System.Drawing.Printing.PrintEventArgs e)
            {
                // A cancelled print job also cancels this object, which stops the worker through
                // CancelEvent.
                if (e.Cancel)
                    Cancel();

                // Raised even after a cancel; the controler clears its IsPrinting and the service
                // raises ProgressEnd.
                fireEndedEvent();
            }
            #endregion

            #region Utils

            private void fireStartedEvent()
            {
                if (PrintingStarted != null)
                    PrintingStarted(this, EventArgs.Empty);
            }

            private void fireEndedEvent()
            {
                if (PrintingEnded != null)
                    PrintingEnded(this, EventArgs.Empty);
            }

            private void fireInformationChangedEvent(string info)
            {
                if (InformationChanged != null)
                    InformationChanged(this, new NotifyInformationEventArgs(info));
            }

            // ---------------------------------------------------- Utils
            private void SetAddressText()
            {
                // Takes the header address from the contact whose country matches the design code
                // of the view controller's current model; without a code service, a design code or
                // a matching contact the previous address text stays.
                List<SellaVia.Contact.IContactData> listContacts = SellaVia.Contact.DalnonoContact.CountryContacts.Countries;
                DesignCode dc = null;

                if (codeService != null)
                {
                    // The model is the clone iterate set on the view controller for this position
                    // and must be an HDBPosition.
                    var model = (HDBPosition)((SellaVia.Common.IController)ServiceContainer.GetService<IViewController>()).Model;
                    dc = (DesignCode)codeService[model.Common.DesignCode];
                }

                if (dc != null)
                {
                    foreach (SellaVia.Contact.IContactData Contact in listContacts)
                    {
                        if (dc.ContryID == Contact.CountryID)
                        {
                            PageFrame.TextDALNONO_LANLADEX = Contact.Address;
                            break;
                        }
                    }
                }
            }

            /// <summary>
            /// Draws the Layout with the information of the project and position and the author
            /// </summary>
            /// <param name="e">printpapgeevent</param>
            /// <param name="page">number of the page in order to count the sides</param>
            private void DrawLayout(System.Drawing.Printing.PrintPageEventArgs e, int page)
            {
                //Set the size of the picture
                e.Graphics.PageUnit = System.Drawing.GraphicsUnit.Millimeter;
                // With millimetre units at scale 1, every length below is in millimetres, the
                // margin bounds included.
                e.Graphics.PageScale = 1.0f;

                //create a black pen
                System.Drawing.Pen pen = new System.Drawing.Pen(System.Drawing.Color.Black, 0.75f);

                //Set the Height of the layout
                float HeightLayout = (float)PageFrame.Header_Height;
                //Set the Width of the layout separation line
                float WidthBox = 50;
                //Set the width of the logo box
                float HeightBox = 40;

                System.Drawing.Bitmap bmp = ProFi.MergedPrinting.Properties.Resources.PRIRIRA_Logo;

                // Pixels divided by resolution give inches, times 25.4 gives millimetres; 300 px
                // at 96 dpi is 79.375 mm.
                float width = System.Convert.ToSingle((bmp.Width / bmp.HorizontalResolution) * 25.4);
                float height = System.Convert.ToSingle((bmp.Height / bmp.VerticalResolution) * 25.4);

                //Resize the image keeping its aspect ratio
                float factor = Math.Min((HeightBox - 1) / (width ), (HeightLayout - 1) / (height));

                // The factor fits the logo into 39 mm of width and HeightLayout minus 1 mm of
                // height at its aspect ratio; 79.375 by 39.6875 mm with HeightLayout 30 gives
                // min(39/79.375, 29/39.6875) = 0.491, about 39 by 19.5 mm.
                width = width * factor;
                height = height * factor;
                // The logo sits (WidthBox - HeightBox) / 2 = 5 mm inside the right margin and is
                // centred vertically in the header, here (30 - 19.5) / 2 = 5.25 mm below the top;
                // Convert.ToInt32 rounds each value to whole millimetres.
                System.Drawing.Rectangle dest_rect = new System.Drawing.Rectangle(
                    System.Convert.ToInt32(
                        m_printer.MarginBounds.Right - width - ((WidthBox - HeightBox) / 2)),
                    System.Convert.ToInt32(
                        m_printer.MarginBounds.Top + ((HeightLayout - height) / 2)),
                    System.Convert.ToInt32(width),
                    System.Convert.ToInt32(height));
                // Draw the image.
                e.Graphics.DrawImage(bmp, dest_rect,0,0,System.Convert.ToInt32(bmp.Width),System.Convert.ToInt32(bmp.Height),System.Drawing.GraphicsUnit.Pixel);
                bmp.Dispose();

                //Draw the box for all
                System.Drawing.Rectangle PrintAbleRect = new System.Drawing.Rectangle(m_printer.MarginBounds.Left, m_printer.MarginBounds.Top, m_printer.MarginBounds.Width, m_printer.MarginBounds.Height);
                // Frames the whole printable area given by the margin bounds.
                e.Graphics.DrawRectangle(pen, PrintAbleRect);

                // Print version bottom left
                new SellaVia.FString().Draw(Version + " – www.vendor.example", e.Graphics, PageFrame.Font, System.Drawing.Brushes.Black, m_printer.MarginBounds.Left, m_printer.MarginBounds.Bottom + 1);

                // Draw page notation
                string sideNotation = string.Empty;
                if (PrintOptions.PrintSideNotation.Enabled)
                {
                    var notation = PrintOptions.PrintSideNotation;
                    // Gives the page word, then prefix, separator, number, separator and suffix,
                    // each separator only next to a non-empty prefix or suffix; prefix "A",
                    // separator "-", empty suffix, start number 1 and page 2 give the page word
                    // followed by "A-3". With the notation disabled an empty string is drawn.
                    sideNotation = string.Format("{5} {0}{3}{1}{4}{2}",
                        notation.SidePreFix,
                        notation.SideStartNumber + page,
                        notation.SideSuffix,
                        notation.SidePreFix.Length > 0 ? notation.Separator : string.Empty,
                        notation.SideSuffix.Length > 0 ? notation.Separator : string.Empty,
                        Ressources.PrintOptionRessource.Page);
                }
                // Centred between the left and right margin bounds, one millimetre below the
                // bottom bound.
                new SellaVia.FString().Draw(sideNotation, e.Graphics, PageFrame.Font, System.Drawing.Brushes.Black, m_printer.MarginBounds.Left + ((m_printer.MarginBounds.Right - m_printer.MarginBounds.Left) - new SellaVia.FString().Measure(sideNotation, e.Graphics, PageFrame.Font)) / 2, m_printer.MarginBounds.Bottom + 1);

                // Draw date
                ShortDate = PrintOptions.Date.ToShortDateString();
                // Right-aligned on the right margin bound, on the same footer line as the version
                // and the page notation.
                new SellaVia.FString().Draw(ShortDate, e.Graphics, PageFrame.Font, System.Drawing.Brushes.Black, m_printer.MarginBounds.Right - new SellaVia.FString().Measure(ShortDate, e.Graphics, PageFrame.Font), m_printer.MarginBounds.Bottom + 1);

                System.Drawing.PointF oTemp1 = new System.Drawing.PointF(m_printer.MarginBounds.Left, m_printer.MarginBounds.Top + HeightLayout);
                System.Drawing.PointF oTemp2 = new System.Drawing.PointF(oTemp1.X + m_printer.MarginBounds.Width, oTemp1.Y);
                // Lower edge of the header, HeightLayout below the top bound.
                e.Graphics.DrawLine(pen, oTemp1, oTemp2);

                oTemp1 = new System.Drawing.PointF(oTemp2.X - WidthBox, (float)m_printer.MarginBounds.Top);
                oTemp2 = new System.Drawing.PointF(oTemp2.X - WidthBox, m_printer.MarginBounds.Top + HeightLayout);
                // Separates the logo box, WidthBox wide, at the right end of the header.
                e.Graphics.DrawLine(pen, oTemp1, oTemp2);

                // The header holds five text rows of equal height.
                float marginLine = HeightLayout / 5;

                // x offset of the value column: the wider of the two labels plus 10 mm, so values
                // line up to the right of both labels.
                float marginTop = Math.Max(
                    new SellaVia.FString().Measure(Properties.Resources.Project + " :", e.Graphics, PageFrame.Font),
                    new SellaVia.FString().Measure(Properties.Resources.Position + " :", e.Graphics, PageFrame.Font))
                    + 10;
                //Draw the project name
                new SellaVia.FString().Draw(Properties.Resources.Project + " :", e.Graphics, PageFrame.Font, System.Drawing.Brushes.Black, m_printer.MarginBounds.Left + 10, m_printer.MarginBounds.Top + 1);
                // Draw project information

                ProjectData _ProjectData = Project as ProjectData;
                int i = 0;
                // Project must be a ProjectData; otherwise both references are null and the
                // project lines and the address block below cannot be read.
                var structureProject = (SellaVia.Data.StructureProject)_ProjectData;
                // Up to three project lines; the non-empty ones take consecutive rows starting at
                // the project label's row.
                for (byte line = 0; line < 3; line++)
                {
                    string projectLine = structureProject.get_BP(line);
                    if (projectLine.Length > 0)
                    {
                        new SellaVia.FString().Draw(projectLine, e.Graphics, PageFrame.Font, System.Drawing.Brushes.Black, m_printer.MarginBounds.Left + marginTop, m_printer.MarginBounds.Top + 1 + marginLine * i);
                        i++;
                    }
                }
                // With no project line, i becomes 1 so the component row does not share the
                // project label's row.
                if (i == 0)
                    i++;



                //Draw position name + number of count
                string sCount = GetComponentNames((HDBPosition)OriginalPosition);
                // Example: two project lines fill rows 0 and 1, the component goes on row 2 and
                // the position on row 3; five rows fit, since each row is HeightLayout / 5.
                new SellaVia.FString().Draw(Ressources.PrintOptionRessource.Component + " : " + sCount, e.Graphics, PageFrame.Font, System.Drawing.Brushes.Black, m_printer.MarginBounds.Left + 10, m_printer.MarginBounds.Top + 1 + marginLine * i);
                i++;

                string ItemCount = string.Empty;
                // A multiplier such as "(3 ...)" is appended only when the position counts more
                // than once.
                if (Position.Common.Count > 1)
                {
                    ItemCount = string.Format("      ({0} {1})", Position.Common.Count, Properties.Resources.Times);
                }

                new SellaVia.FString().Draw(Properties.Resources.Position + " :", e.Graphics, PageFrame.Font, System.Drawing.Brushes.Black, m_printer.MarginBounds.Left + 10, m_printer.MarginBounds.Top + 1 + marginLine * i);
                new SellaVia.FString().Draw(m_position.Name + ItemCount, e.Graphics, PageFrame.Font, System.Drawing.Brushes.Black, m_printer.MarginBounds.Left + marginTop, m_printer.MarginBounds.Top + 1 + marginLine * i);
                //Rotate the rest of test -90 degree
                System.Drawing.Drawing2D.GraphicsState graphicState = e.Graphics.Save();
                // Moves the origin left of the frame by one text line height, at the bottom bound,
                // and turns by -90 degrees, so the address runs upward along the left edge; the
                // saved state restores normal drawing afterwards.
                e.Graphics.TranslateTransform(m_printer.MarginBounds.Left - e.Graphics.MeasureString("ABC", PageFrame.Font).Height, m_printer.MarginBounds.Top + m_printer.MarginBounds.Height);
                e.Graphics.RotateTransform(-90);
                //Draw project information
                string stemp = "";
                // Non-empty fields are joined with ", "; company "X", an empty street and city "Y"
                // give "X, Y".
                if (_ProjectData.Company.Length > 0) stemp += _ProjectData.Company;
                if (stemp.Length > 0 && _ProjectData.Street.Length > 0) stemp += ", ";
                if (_ProjectData.Street.Length > 0) stemp += _ProjectData.Street;
                if (stemp.Length > 0 && _ProjectData.PostalCodeAndCity.Length > 0) stemp += ", ";
                if (_ProjectData.PostalCodeAndCity.Length > 0) stemp += _ProjectData.PostalCodeAndCity;
                if (stemp.Length > 0 && _ProjectData.Phone.Length > 0) stemp += ", ";
                if (_ProjectData.Phone.Length > 0) stemp += _ProjectData.Phone;
                if (stemp.Length > 0 && _ProjectData.Website.Length > 0) stemp += ", ";
                if (_ProjectData.Website.Length > 0) stemp += _ProjectData.Website;
                if (stemp.Length > 0 && _ProjectData.Editor.Length > 0) stemp += ", ";
                if (_ProjectData.Editor.Length > 0) stemp += _ProjectData.Editor;
                new SellaVia.FString().Draw(stemp, e.Graphics, PageFrame.Font, System.Drawing.Brushes.Black, 0, 0);
                e.Graphics.Restore(graphicState);

                // The pen is released after the last line, with the graphics state already
                // restored.
                pen.Dispose();
            }

            /// <summary>
            /// interne Methode zur Ermittlung des Positionstexts
            /// </summary>
            /// <param name="structureElement">structureElement für das die Historie der Pathnames ermittelt wird</param>
            /// <returns>string, der aber am Anfang nicht mit dem entsprechenden Zeichen (/) beginnt!</returns>
            private string GetComponentNames(SellaVia.Data.StructureElement structureElement)
            {
                // A position yields only its parent path, and a component appends its own text,
                // for example "LV/NB/Wall"; other element types, a missing data root or a null
                // element give an empty string.
                string sResult = string.Empty;

                if (m_serviceContainer.GetService<IDataElementService>()?.Root == null || structureElement == null)

                {
                    return string.Empty;
                }

                if (structureElement is SellaVia.Data.StructurePosition)
                {
                    // Starts at the parent, so the position's own name is left out of the path.
                    sResult = GetParentName(structureElement.Parent); // erst dort beginnen, oben 'hängt' meist ein projectservicedataelement dran
                }
                else if (structureElement is SellaVia.Data.StructureComponent)
                {
                    string container = GetParentName(structureElement.Parent);

                    // Without a named container the component's text stands alone, and a null text
                    // becomes an empty string.
                    if (container.Length > 0)
                        sResult = container + "/" + ((DataElement)structureElement).Text;
                    else
                        sResult = ((DataElement)structureElement).Text ?? "";
                }

                return sResult;
            }

            /// <summary>
            /// Holt alle parent namen LV,NB etc. ohne bis zum root zu gehen.
            /// </summary>
            /// <param name="parent">Rekursiv den text holt von parent</param>
            /// <returns>gibt name von parent wieder</returns>
            private string GetParentName(SellaVia.Data.StructureComponent parent)
            {
                // Example: for a chain of an untitled root above LV above NB, GetParentName(NB)
                // returns "LV/NB"; the recursion stops at the first ancestor whose text is empty,
                // so that root adds nothing.
                if (parent == null)
                    return string.Empty;

                string result = ((DataElement)parent).Text;

                if (parent?.Parent != null && ((DataElement)parent.Parent).Text.Length > 0)
                    result = string.Format("{0}/{1}", GetParentName(parent.Parent), result);

                return result;
            }
            #endregion
        }
    }
}
