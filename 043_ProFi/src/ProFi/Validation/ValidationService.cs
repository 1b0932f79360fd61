/*
 * Works out the validation messages for the current position and passes them on to attached
 * listeners. The service follows the view controller's model, which becomes Position. It builds
 * one kernel per available design code, plus an HDBS variant for some codes, and makes one kernel
 * active for the position's design code. The active kernel's messages, merged with those of the
 * dependency service when present, are sorted and stored in Messages. Setting Messages notifies
 * the message listeners. Most wiring happens as side effects of property changes: setting
 * ServiceContainer fetches the controller and design code service, which in turn attach the
 * service and build the kernels.
 */
using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Log;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Threading;
using System.Linq;
using System.Windows;
using IViewController = ProFi.Contracts.IViewController;
using IDesignCodeService = ProFi.Contracts.IDesignCodeService;

namespace ProFi.Validation
{
    #region Interface+Delegates+Enum

      

    internal class ValidationService : AHDBObject, IValidationService, IAttachableService<IValidationServiceFocusListener>, IAttachableService<IValidationServiceMessageListener>, IValidationServiceFocusListener, IServiceListener, IView, ProFi.Contracts.IService, SellaVia.Common.IService, IDisposable
    {
        #region Properties

        /// <summary>
        /// Each of these properties registers the shared change callback, and the OnPropertyChanged
        /// override below has a branch for every one of them except Kernels.
        /// </summary>
        public static readonly DependencyProperty ServiceContainerProperty = Register<IApplicationService, ValidationService>(nameof(ServiceContainer), null, new PropertyChangedCallback(AHDBObject.OnPropertyChanged));

        public static readonly DependencyProperty ViewControllerProperty = Register<IViewController, ValidationService>(nameof(ViewController), null, new PropertyChangedCallback(AHDBObject.OnPropertyChanged));
        public static readonly DependencyProperty DesignCodeServiceProperty = Register<IDesignCodeService, ValidationService>(nameof(DesignCodeService), null, new PropertyChangedCallback(AHDBObject.OnPropertyChanged));
        public static readonly DependencyProperty PositionProperty = Register<HDBPosition, ValidationService>(nameof(Position), null, new PropertyChangedCallback(AHDBObject.OnPropertyChanged));
        public static readonly DependencyProperty KernelsProperty = Register<Dictionary<string, AValidationKernelBase>, ValidationService>(nameof(Kernels), null, new PropertyChangedCallback(AHDBObject.OnPropertyChanged));
        public static readonly DependencyProperty ActiveKernelProperty = Register<AValidationKernelBase, ValidationService>(nameof(ActiveKernel), null, new PropertyChangedCallback(AHDBObject.OnPropertyChanged));

        public static readonly DependencyProperty MessageListProperty = Register<IEnumerable<IValidationMessage>, ValidationService>(nameof(Messages), null, new PropertyChangedCallback(AHDBObject.OnPropertyChanged));

        /// <summary>
        /// Backing field for MessagesProvider; its setter moves the Changed subscription along with
        /// the value.
        /// </summary>
        IValidationMessagesProvider m_messagesProvider;

        public string Name
        {
            // Uses the runtime type, so a subclass reports its own full name.
            get { return GetType().FullName; }
        }


        public IEnumerable<IValidationMessage> Messages
        {
            get { return GetValue<IEnumerable<IValidationMessage>>(this, MessageListProperty); }
            set { SetValue(this, MessageListProperty, value); }
        }

        public bool Enabled
        {
            get { return enabled; }
            set
            {
                // Listeners are notified only on a real change, so setting the same value twice
                // raises nothing.
                if (enabled != value)
                {
                    enabled = value;
                    fireMessageListChanged();
                }
            }
        }

        public bool IsSuccess
        {
            get
            {
                // A null or empty list counts as success, and null entries are skipped; a single
                // ERROR message makes the result false.
                if (Messages != null)
                {
                    foreach (var message in Messages)
                    {
                        if (message != null && message.Type == EValidationType.ERROR)
                            return false;
                    }
                }
                return true;
            }
        }

        public bool HasWarnings
        {
            get
            {
                // Mirrors IsSuccess: true as soon as one non-null WARNING is found, false for a
                // null or empty list.
                if (Messages != null)
                {
                    foreach (var message in Messages)
                    {
                        if (message != null && message.Type == EValidationType.WARNING)
                            return true;
                    }
                }
                return false;
            }
        }

        /// <summary>
        /// Service, welches zusätzliche Validierungs-Meldungen liefern kann.
        /// </summary>
        protected IValidationMessagesProvider MessagesProvider
        {
            get { return m_messagesProvider; }
            set
            {
                // Assigning the same provider again is a no-op, which avoids subscribing
                // OnMessageListChanged twice. The old provider is unhooked first so only the
                // current one triggers rebuilds.
                if (m_messagesProvider != value)
                {
                    if (m_messagesProvider != null)
                        m_messagesProvider.Changed -= OnMessageListChanged;
                    m_messagesProvider = value;
                    if (m_messagesProvider != null)
                        m_messagesProvider.Changed += OnMessageListChanged;
                }
            }
        }

        #endregion

        #region Properties - Others receiver

        public HDBPosition Position
        {
            get { return GetValue<HDBPosition>(this, PositionProperty); }
            set { SetValue(this, PositionProperty, value); }
        }

        public IViewController ViewController
        {
            get { return GetValue<IViewController>(this, ViewControllerProperty); }
            set { SetValue(this, ViewControllerProperty, value); }
        }

        public IApplicationService ServiceContainer
        {
            get { return GetValue<IApplicationService>(this, ServiceContainerProperty); }
            set { SetValue(this, ServiceContainerProperty, value); }
        }

        public IDesignCodeService DesignCodeService
        {
          
            get { return GetValue<IDesignCodeService>(this, DesignCodeServiceProperty); }
            set { SetValue(this, DesignCodeServiceProperty, value); }
        }

        public Dictionary<string, AValidationKernelBase> Kernels
        {
            get { return GetValue<Dictionary<string, AValidationKernelBase>>(this, KernelsProperty); }
            set { SetValue(this, KernelsProperty, value); }
        }

        public AValidationKernelBase ActiveKernel
        {
            get { return GetValue<AValidationKernelBase>(this, ActiveKernelProperty); }
            set { SetValue(this, ActiveKernelProperty, value); }
        }

        #endregion

        public void Dispose()
        {
            // Each reset runs through the change handling: a null ViewController detaches this
            // service, a null DesignCodeService clears the kernels and the active kernel, and a
            // null Position drops the active kernel.
            ServiceContainer = null;
            ViewController = null;
            DesignCodeService = null;
            Position = null;
        }

        public void ModelPropertyChanged( object sender, PropertyChangedEventArgs e)
        {
            switch (e.PropertyName)
            {
                case "IModel":
                    // A model that is not an HDBPosition yields null and so clears Position.
                    var curPos = ViewController.Model as HDBPosition;

                    // A new model goes through the Position change handling. The same model is
                    // instead forwarded to the active kernel so it can check it again.
                    if (Position != curPos)
                        this.Position = curPos;
                    else
                    {
                        if (ActiveKernel != null)
                        {
                            ActiveKernel.ModelPropertyChanged(sender, e);
                        }
                    }
                    break;
                case "Common.DesignCode":
                case "IsHDBS":
                    // HDBS positions use the key with the "HDBS" suffix, e.g. DesignCode "SIA 262"
                    // gives "SIA 262HDBS". When that key is missing, the active kernel stays as it
                    // is and there is no fallback to the plain code. For non-HDBS positions, an
                    // unknown code also leaves the active kernel unchanged.
                    if ( Position != null && Position.IsHDBS)
                    {
                        if (Kernels?.ContainsKey(Position.Common.DesignCode + "HDBS") == true)
                            ActiveKernel = Kernels[Position.Common.DesignCode + "HDBS"];
                    }
                    else if (Position != null && Kernels?.ContainsKey(Position.Common.DesignCode) == true)
                    {
                        ActiveKernel = Kernels[Position.Common.DesignCode];
                    }
                    break;
                default: break;
            }
        }

        #region Delegates

        /// <summary>
        /// The sender is passed by ref, so a listener may replace it; fireFocusChanged passes a
        /// local copy.
        /// </summary>
        public delegate void FocusChangedDelegate(ref object obj, string propertyName);

        public delegate void MessageListChangedDelegate(object obj, EventArgs args);
        #endregion

        event MessageListChangedDelegate m_messageListChanged;
        event FocusChangedDelegate m_focusChanged;

        #region Interface: IApplicationServiceLoadFinished

        void ProFi.Contracts.IService.OnApplicationServiceLoadFinished(IApplicationService sender)
        {
            // Setting the container triggers fetching of the view controller and design code
            // service in OnPropertyChanged. The dependency service then becomes the extra message
            // source.
            ServiceContainer = sender;
            MessagesProvider = sender.GetService<IDependencyService>();
        }

        #endregion

        /// <summary>
        /// Keeps track of attached message listeners so each one is subscribed at most once.
        /// </summary>
        List<IValidationServiceMessageListener> m_messageListHandlerList = new List<IValidationServiceMessageListener>();

        #region IView-Interface

        /// <summary>
        /// Re-runs the "IModel" handling of ModelPropertyChanged: a new model becomes the Position,
        /// an unchanged one is checked again by the active kernel.
        /// </summary>
        public void refresh()
        {
            this.ModelPropertyChanged(this, new PropertyChangedEventArgs("IModel"));
        }

        bool enabled = true;

        #endregion

        #region Interface: IService<ValidationServiceFocusListener>

        /// <summary>
        /// Same bookkeeping for focus listeners: the list guards against duplicate and unmatched
        /// event subscriptions.
        /// </summary>
        List<IValidationServiceFocusListener> m_focusHandlerList = new List<IValidationServiceFocusListener>();

        public void Attach(IValidationServiceFocusListener client)
        {
            // Null clients and clients already attached are ignored, so attaching twice still
            // yields only one notification per change.
            if (client != null && !m_focusHandlerList.Contains(client))
            {
                m_focusChanged += client.OnFocusChanged;
                m_focusHandlerList.Add(client);
            }
        }

        public void Detach(IValidationServiceFocusListener client)
        {
            // Only a client found in the list is unsubscribed, so detaching an unknown client does
            // nothing.
            if (client != null && m_focusHandlerList.Contains(client))
            {
                m_focusChanged -= client.OnFocusChanged;
                m_focusHandlerList.Remove(client);
            }
        }

        #endregion

        #region Interface: IService<ValidationServiceMessageListener>

        public void Attach(IValidationServiceMessageListener client)
        {
            // Same guard as the focus listeners: null or already attached clients are ignored.
            if (client != null && !m_messageListHandlerList.Contains(client))
            {
                m_messageListChanged += client.OnMessageChanged;
                m_messageListHandlerList.Add(client);
            }
        }

        public void Detach(IValidationServiceMessageListener client)
        {
            if (client != null && m_messageListHandlerList.Contains(client))
            {
                m_messageListChanged -= client.OnMessageChanged;
                m_messageListHandlerList.Remove(client);
            }
        }

        #endregion

        #region IValidationServiceFocusListener-Interface

        public void OnFocusChanged(ref object sender, string propertyName)
        {
            // Relays the focus change to this service's own listeners; the incoming sender is
            // dropped and this service is sent as the sender instead.
            fireFocusChanged(propertyName);
        }

        #endregion

        #region Overrides

        /// <summary>
        /// Bei Änderung von bestimmten Eigenschaften Validierung aktualisieren.
        /// </summary>
        /// <param name="args">Objekt welches eine Eigenschaftsänderung beschreibt.</param>
        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs args)
        {
            try
            {
                if (args.Property == ServiceContainerProperty)
                {
                    // A null container is ignored here; nothing is detached or cleared in that
                    // case.
                    IApplicationService newValue = (IApplicationService)args.NewValue;
               
                    if (newValue != null)
                    {
                        // These assignments run their own change branches, attaching this service
                        // to the controller and building the kernels.
                        ViewController = newValue.GetService<IViewController>();
                        DesignCodeService = newValue.GetService<IDesignCodeService>();
                        if (ActiveKernel != null )
                        {
                            ActiveKernel.ServiceContainer = ServiceContainer;
                        }
                    }
                }
                else if (args.Property == ViewControllerProperty)
                { 
                    // Moves the attachment from the old to the new controller, so only the current
                    // controller reaches this service.
                    if (args.OldValue != null)
                        ((IViewController)args.OldValue).Detach(this);
                    if (args.NewValue != null)
                        ((IViewController)args.NewValue).Attach(this);
                }
                else if (args.Property == DesignCodeServiceProperty)
                {
                    //Kernels entsprechend der verfügbaren Normen (Designcodes) konfigurieren.

                    if (args.OldValue != null)
                    {
                        // Drops the active kernel and all kernels built for the previous design
                        // code service before rebuilding.
                        if (ActiveKernel != null)
                            ActiveKernel.Position = null;
                        ActiveKernel = null;
                        
                        
                        if (Kernels != null)
                            Kernels.Clear();
                    }

                    if (args.NewValue != null)
                    {
                        if (Kernels == null)
                            Kernels = new Dictionary<string, AValidationKernelBase>();

                        // For each code, one base kernel from createKernel goes in under its ID
                        // and possibly one HDBS kernel under ID + "HDBS". For example, "SIA
                        // 262:2013" gives a SIA2622013 kernel and a SIA262HDBS kernel, and
                        // "EC2FRA" gives a Default kernel and an EC2HDBS kernel. A code ID listed
                        // twice makes Dictionary.Add throw, and the catch below logs it.
                        foreach (var code in ((IDesignCodeService)args.NewValue).AvailableCodes)
                        {
                            Kernels.Add(code.ID, this.createKernel(code.ID));

                            if (code.ID.Equals("SIA 262") || code.ID.Equals("SIA 262:2013"))
                            {
                                Kernels.Add(code.ID + "HDBS", new SIA262HDBS.ValidationKernel(ServiceContainer));
                            }
                            else if (code.ID.Contains("EC2"))
                            {
                                Kernels.Add(code.ID + "HDBS", new EC2HDBS.ValidationKernel(ServiceContainer));
                            }
                            else if (code.ID.Equals("ETAA"))
                            {
                                Kernels.Add(code.ID + "HDBS", new ETAAHDBS.ValidationKernel(ServiceContainer));
                            }
                            else if (code.ID.Contains("ETA"))
                            {
                                Kernels.Add(code.ID + "HDBS", new EC2HDBS.ValidationKernel(ServiceContainer));
                            }
                        }

                        // The plain design-code kernel is picked here even for HDBS positions; a
                        // later "IsHDBS" or "Common.DesignCode" change in ModelPropertyChanged can
                        // switch to the HDBS kernel.
                        if (Position != null )
                            ActiveKernel = Kernels[Position.Common.DesignCode];
                    }
                }
                else if (args.Property == PositionProperty)
                {
                    if (args.OldValue != null)
                    {
                        HDBPosition oldPosition = (HDBPosition)args.OldValue;

                        // Clearing the active kernel runs the ActiveKernel branch, which
                        // unsubscribes the old kernel and strips its container and position.
                        ActiveKernel = null;
                    }

                    if (args.NewValue != null)
                    {
                        HDBPosition newPosition = (HDBPosition)args.NewValue;
                        
                        // Same key choice as in ModelPropertyChanged: HDBS positions look up the
                        // "HDBS" key. If no matching kernel exists, ActiveKernel stays null after
                        // the reset above.
                        if( newPosition.IsHDBS)
                        {
                            if (Kernels?.ContainsKey(Position.Common.DesignCode + "HDBS") == true)
                            {
                                if ( ActiveKernel != Kernels[Position.Common.DesignCode + "HDBS"])
                                {
                                    ActiveKernel = Kernels[Position.Common.DesignCode + "HDBS"];
                                }
                                else
                                {
                                    // When the wanted kernel is already active, it is not
                                    // reassigned; only the current container is handed over again.
                                    ActiveKernel.ServiceContainer = ServiceContainer;
                                }
                            }
                        }
                        else if ( Kernels?.ContainsKey(newPosition.Common.DesignCode) == true)
                        {
                            if (ActiveKernel != Kernels[Position.Common.DesignCode])
                            {
                                ActiveKernel = Kernels[Position.Common.DesignCode];
                            }
                            else
                            {
                                ActiveKernel.ServiceContainer = ServiceContainer;
                            }
                        }
                    }
                }
                else if(args.Property == ActiveKernelProperty)
                {
                    if(args.OldValue != null)
                    {
                        AValidationKernelBase oldKernel = (AValidationKernelBase)args.OldValue;
                        // The old kernel is unhooked and emptied, so it no longer feeds messages
                        // into this service.
                        oldKernel.MessageListChanged -= OnMessageListChanged;
                        oldKernel.ServiceContainer = null;
                        oldKernel.Position = null;
                    }

                    if( args.NewValue != null)
                    {
                        AValidationKernelBase newKernel = (AValidationKernelBase)args.NewValue;
                        // Subscribing before handing over the Position means any
                        // MessageListChanged the kernel raises while taking the position is
                        // already received.
                        newKernel.MessageListChanged += OnMessageListChanged;
                        newKernel.ServiceContainer = ServiceContainer;
                        newKernel.Position = Position;
                    }
                }
                else if (args.Property == MessageListProperty)
                {
                    // Messages changes only through OnMessageListChanged, which always assigns a
                    // new list, so listeners are notified for every rebuild.
                    fireMessageListChanged();
                }

            }
            catch (Exception ex)
            {
                // Errors from any branch are logged together with the data XML of the current
                // Position, and are not rethrown.
                IDataElementService dataService = ServiceContainer.GetService<IDataElementService>();
                LogWriter.Write(ELogType.Error, ex, dataService.Root.GetDataXML(Position));
            }
        }

        protected void OnPropertyChanged(object sender, PropertyChangedEventArgs args)
        {
            try
            {
                // Reacts only to design code changes and always picks the plain, non-HDBS kernel;
                // a code without a kernel leaves ActiveKernel unchanged.
                if(args.PropertyName == "Common.DesignCode")
                {
                    if (Position != null && Kernels?.ContainsKey(Position.Common.DesignCode) == true)
                        ActiveKernel = Kernels[Position.Common.DesignCode];
                }
            }
            catch (Exception ex)
            {
                IDataElementService dataService = ServiceContainer.GetService<IDataElementService>();
                LogWriter.Write(ELogType.Error, ex, dataService.Root.GetDataXML(Position));
            }
        }
        #endregion

        /// <summary>
        /// Bei geänderter Messageliste von Controllern oder Eingabeclient Meldungen abholen und neue Liste erstellen.
        /// </summary>
        private void OnMessageListChanged(object sender, EventArgs e)
        {
            // Without an active kernel nothing is rebuilt, even when the provider reports a
            // change, so Messages keeps its last list.
            if (ActiveKernel != null)
            {
                if (MessagesProvider != null)
                {
                    // Union also drops duplicate messages under their default equality. List.Sort
                    // relies on the messages' own comparison.
                    List<IValidationMessage> messageList = new List<IValidationMessage>(ActiveKernel.Messages.Values.Union(MessagesProvider));
                    // Sortieren nach Messagetype.
                    messageList.Sort();
                    Messages = messageList;
                }
                else
                {
                    List<IValidationMessage> messageList = new List<IValidationMessage>(ActiveKernel.Messages.Values);
                    // Sortieren nach Messagetype.
                    messageList.Sort();
                    Messages = messageList;
                }
            }
        }

        private void fireMessageListChanged()
        {
            // The null check covers the case where no message listener is attached.
            if (m_messageListChanged != null)
                m_messageListChanged(this, EventArgs.Empty);
        }

        private void fireFocusChanged(string propertyName)
        {
            // The ref parameter needs a variable; whatever a listener writes into it is discarded.
            object sender = this;

            if (m_focusChanged != null)
                m_focusChanged(ref sender, propertyName);
        }

        /// <summary>
        /// Entsprechend dem im Projekt angegebenen Designcode, wird ein entsprechendes Kernel-Objekt zurück geliefert.
        /// </summary>
        /// <param name="designCode">Designcode</param>
        private AValidationKernelBase createKernel(string designCode)
        {
            // Maps a design code ID to its base kernel: both SIA 262 spellings with and without "
            // 03" get their own kernel, the ETA codes share the ETA kernel, and every other ID,
            // including the listed EC2 codes, gets the Default kernel.
            switch (designCode)
            {
                case "SIA 262":
                case "SIA 262 03":
                    return new SIA262.ValidationKernel(ServiceContainer);
                case "SIA 262:2013":
                case "SIA 262:2013 03":
                    return new SIA2622013.ValidationKernel(ServiceContainer);
                case "ETA":
                case "ETAD":
                case "ETAA":
                case "ETANOR":
                case "ETASWE":
                    return new ETA.ValidationKernel(ServiceContainer);
                case "EC2SWE":
                case "EC2FRA":
                case "EC2ITA":
                default:
                    return new Default.ValidationKernel(ServiceContainer);
            }
        }
    }



    #endregion

}
