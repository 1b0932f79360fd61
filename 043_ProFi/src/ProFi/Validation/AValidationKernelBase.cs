/*
 * Runs validation checks for one position and keeps their results as messages keyed by message ID,
 * raising MessageListChanged only when those messages actually changed. Assigning the dependency
 * properties drives the work through the OnPropertyChanged override. A new service container wires
 * in the view controller, database service and Plus service. A new position first loads value
 * ranges from the database and then reruns every check that derived classes supply. A shared
 * Changed counter is raised by Add, Remove and Clear and reset to zero only when the event is
 * raised, so several edits produce a single notification.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Odbc;
using System.Reflection;
using System.Windows;
using SellaVia.Common;
using SellaVia.Log;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using SellaVia.DataBase;
using IViewController = ProFi.Contracts.IViewController;

namespace ProFi.Validation
{
    internal abstract class AValidationKernelBase : AHDBObject, IView
    {
        /// <summary>
        /// The position property.
        /// </summary>
        public static readonly DependencyProperty PositionProperty =
            Register<HDBPosition, AValidationKernelBase>(
                nameof(Position),
                null, OnPropertyChanged);

        /// <summary>
        /// The service container property.
        /// </summary>
        public static readonly DependencyProperty ServiceContainerProperty =
            Register<IApplicationService, AValidationKernelBase>(
                nameof(ServiceContainer),
                null, OnPropertyChanged);

        /// <summary>
        /// The view controller property.
        /// </summary>
        public static readonly DependencyProperty ViewControllerProperty =
            Register<IViewController, AValidationKernelBase>(
                nameof(ViewController),
                null, OnPropertyChanged);

        /// <summary>
        /// The Plus service property.
        /// </summary>
        public static readonly DependencyProperty PlusServiceProperty =
           Register<IPlusService, AValidationKernelBase>(
               nameof(PlusService),
               null, OnPropertyChanged);

        /// <summary>
        /// The data base service property.
        /// </summary>
        public static readonly DependencyProperty DataBaseServiceProperty =
            Register<IDatabaseService, AValidationKernelBase>(
                "DatabaseService",
                null, OnPropertyChanged);

        /// <summary>
        /// The messages property.
        /// </summary>
        public static readonly DependencyProperty MessagesProperty =
            Register<Dictionary<EValidationMessageID, IValidationMessage>, AValidationKernelBase>(
                nameof(Messages),
                null, OnPropertyChanged);

        /// <summary>
        /// The value ranges property.
        /// </summary>
        public static readonly DependencyProperty ValueRangesProperty =
            Register<Dictionary<string, IValueRange>, AValidationKernelBase>(
                nameof(ValueRanges),
                null, OnPropertyChanged);

        /// <summary>
        /// Receives model property changes forwarded by ModelPropertyChanged, which only forwards
        /// them while a position is set.
        /// </summary>
        protected abstract void OnPropertyChanged(object sender,
            PropertyChangedEventArgs args);

        /// <summary>
        /// Supplies the checks that rebuild Messages; they are expected to report through Add and
        /// Remove so that Changed is counted.
        /// </summary>
        protected abstract IEnumerable<Action> getAllCheckings();

        protected abstract void setMessageValueRange();

        /// <summary>
        /// Both dictionaries start empty so that Add, Remove and Clear work before any position or
        /// service is assigned.
        /// </summary>
        public AValidationKernelBase(string id)
        {
            DesignCode = id;
            Messages = new Dictionary<EValidationMessageID, IValidationMessage>();
            ValueRanges = new Dictionary<string, IValueRange>();
        }

        internal string DesignCode { get; private set; }

        /// <summary>
        /// Counts message edits since the last MessageListChanged event; fireMessageListChanged
        /// sends the event only when this is above zero and then resets it.
        /// </summary>
        private int Changed { get; set; }

        /// <summary>
        /// Gets or sets the position.
        /// </summary>
        public HDBPosition Position
        {
            get => GetValue<HDBPosition>(PositionProperty);
            set => SetValue(PositionProperty, value);
        }

        /// <summary>
        /// Gets or sets the view controller.
        /// </summary>
        public IViewController ViewController
        {
            get => GetValue<IViewController>(ViewControllerProperty);
            set => SetValue(ViewControllerProperty, value);
        }

        /// <summary>
        /// Gets or sets the Plus service.
        /// </summary>
        protected IPlusService PlusService
        {
            get => GetValue<IPlusService>(PlusServiceProperty);
            set => SetValue(PlusServiceProperty, value);
        }

        /// <summary>
        /// Gets or sets the data base service.
        /// </summary>
        public IDatabaseService DataBaseService
        {
            get => GetValue<IDatabaseService>(DataBaseServiceProperty);
            set => SetValue(DataBaseServiceProperty, value);
        }

        /// <summary>
        /// Gets or sets the service container.
        /// </summary>
        public IApplicationService ServiceContainer
        {
            get => GetValue<IApplicationService>(ServiceContainerProperty);
            set => SetValue(ServiceContainerProperty, value);
        }

        /// <summary>
        /// Gets or sets the messages.
        /// </summary>
        public Dictionary<EValidationMessageID, IValidationMessage> Messages
        {
            get => GetValue<Dictionary<EValidationMessageID, IValidationMessage>>(MessagesProperty);
            set => SetValue(MessagesProperty, value);
        }

        /// <summary>
        /// Gets Ranges
        /// </summary>
        public Dictionary<string, IValueRange> ValueRanges
        {
            get => GetValue<Dictionary<string, IValueRange>>(ValueRangesProperty);
            set => SetValue(ValueRangesProperty, value);
        }

        /// <summary>
        /// Called when a model property changed event occurs.
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="PropertyChangedEventArgs" /> instance containing
        ///     the event data.</param>
        public void ModelPropertyChanged(object sender,
           PropertyChangedEventArgs e)
        {
            try
            {
                // The switch has only a default branch, so every property name takes the same
                // path.
                switch (e.PropertyName)
                {
                    default:
                        if (Position != null)
                        {
                            OnPropertyChanged(sender, e);
                        }

                        break;
                }
            }
            catch (Exception exception)
            {
                // Exceptions from derived handlers are logged together with the XML of the current
                // position and are not rethrown to the model.
                var service = ServiceContainer.GetService<IDataElementService>();
                LogWriter.Write(ELogType.Error, exception,
                    service.Root.GetDataXML(Position));
            }
        }

        #region AHDBObject-abstracts

        /// <summary>
        /// Handles the notification that the framework property has been set.
        /// </summary>
        /// <param name="args"></param>
        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs args)
        {
            if (args.Property == PositionProperty)
            {
                // Ranges are reloaded before the checks run so the checks see limits for the new
                // position; with a null position loadByFallBack returns null and the ranges stay
                // cleared.
                loadRanges();

                if (args.NewValue != null)
                {
                    OnPositionChanged();
                }
            }
            else if (args.Property == ViewControllerProperty)
            {
                var vc = (IViewController)args.OldValue;

                // Detaching from the old controller before attaching to the new one keeps this
                // view registered with at most one controller.
                vc?.Detach(this);

                vc = (IViewController)args.NewValue;

                vc?.Attach(this);
            }
            else if (args.Property == DataBaseServiceProperty)
            {
                // A new database service makes cached ranges stale, but they are only reloaded on
                // the next position change.
                clearRanges();
            }
            else if (args.Property == ServiceContainerProperty)
            {
                var serviceContainer = (IApplicationService)args.NewValue;
                OnServiceContainerChanged(serviceContainer);
            }
        }

        /// <summary>
        /// Called when the service container changed.
        /// </summary>
        protected virtual void OnServiceContainerChanged(
            IApplicationService serviceContainer)
        {
            // unbind handler from the previous container
            if (PlusService != null)
            {
                // The handler must come off the old Plus service before the property is replaced,
                // or the old service would keep rerunning the checks.
                PlusService.PropertyChanged -= PlusService_PropertyChanged;
            }

            if (serviceContainer != null)
            {
                // Each assignment below goes back through OnPropertyChanged, so the view
                // controller attach and the range clearing happen as side effects.
                ViewController = serviceContainer.GetService<IViewController>();
                DataBaseService = serviceContainer.GetService<IDatabaseService>();

                PlusService = serviceContainer.GetService<IPlusService>();
                if (PlusService != null)
                {
                    PlusService.PropertyChanged += PlusService_PropertyChanged;
                }
            }
            else
            {
                ViewController = null;
                DataBaseService = null;
                PlusService = null;
            }
        }

        #endregion AHDBObject

        private void PlusService_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            switch (e.PropertyName)
            {
                // A change to either Plus flag alters how CheckTypeErrorAsWarning rates messages,
                // so every message is rebuilt from scratch.
                case nameof(IPlusService.Enabled):
                case nameof(IPlusService.IsErrorAsWarning):
                    Messages.Clear();
                    setMessageValueRange();
                    invoke(getAllCheckings());
                    // The explicit increment makes the event fire even when the rebuilt list
                    // matches the old one, since Clear on the dictionary does not count.
                    Changed++;
                    fireMessageListChanged();
                    break;
            }
        }

        /// <summary>
        /// Checkes the type type error as warning.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <returns>EValidationType.</returns>
        private EValidationType
            CheckTypeErrorAsWarning(EValidationType type)
        {
            // Example: ERROR with Plus enabled and IsErrorAsWarning set becomes WARNING; with Plus
            // absent or disabled, or for any other type, the type is returned unchanged.
            return type == EValidationType.ERROR && PlusService != null
                  && PlusService.Enabled && PlusService.IsErrorAsWarning
               ? EValidationType.WARNING
               : type;
        }

        /// <summary>
        /// Adds the specified type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="id">The identifier.</param>
        /// <param name="messageString">The message string.</param>
        protected void Add(EValidationType type, EValidationMessageID id,
           string messageString)
        {
            var message = new ValidationMessage(id,
               CheckTypeErrorAsWarning(type), messageString);

            // An existing entry is replaced only when the new message differs by Equals, so
            // repeated identical checks leave Changed at zero and raise no event.
            if (Messages.ContainsKey(id))
            {
                if (!Messages[id].Equals(message))
                {
                    Messages[id] = message;
                    Changed++;
                }
            }
            else
            {
                Messages.Add(id, message);
                Changed++;
            }
        }

        /// <summary>
        /// Adds the specified type.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="id">The identifier.</param>
        /// <param name="propertyName">Name of the property.</param>
        /// <param name="depencyProperty">The depency property.</param>
        /// <param name="messageString">The message string.</param>
        protected void Add(EValidationType type, EValidationMessageID id,
           string propertyName, string depencyProperty,
           string messageString)
        {
            // Same as the shorter overload, but the message also records the property and
            // dependency property it refers to.
            var message = new ValidationMessage(id,
               CheckTypeErrorAsWarning(type), messageString,
               propertyName, depencyProperty);

            if (Messages.ContainsKey(id))
            {
                if (!Messages[id].Equals(message))
                {
                    Messages[id] = message;
                    Changed++;
                }
            }
            else
            {
                Messages.Add(id, message);
                Changed++;
            }
        }

        /// <summary>
        /// Removes the specified identifier.
        /// </summary>
        /// <param name="id">The identifier.</param>
        protected void Remove(EValidationMessageID id)
        {
            // Removing an ID that is not present is ignored and does not count as a change.
            if (Messages.ContainsKey(id))
            {
                Messages.Remove(id);
                Changed++;
            }
        }

        /// <summary>
        /// Clears this instance.
        /// </summary>
        /// <returns>int the cleared messages.</returns>
        protected int Clear()
        {
            var clear = Messages.Count;
            if (clear > 0)
            {
                Messages.Clear();
                // Changed is set to the number of removed messages rather than increased; for
                // example three removed messages leave Changed at 3 whatever it held before.
                Changed = clear;
            }
            return clear;
        }

        /// <summary>
        /// on position changed.
        /// </summary>
        protected void OnPositionChanged()
        {
            // Messages is emptied directly, so only the explicit increment below guarantees that
            // listeners are told about the new position.
            Messages.Clear();

            var checkings = new List<Action>(getAllCheckings());
            // Setting message value ranges is appended so it runs after every check.
            checkings.Add(setMessageValueRange);

            invoke(checkings);
            Changed++;

            fireMessageListChanged();
        }

        /// <summary>
        /// Runs the checks in enumeration order; an exception from one check stops the rest.
        /// </summary>
        protected void invoke(IEnumerable<System.Action> checkings)
        {
            foreach (var check in checkings)
            {
                check.Invoke();
            }
        }

        protected void fireMessageListChanged()
        {
            // With no subscribers the counter is kept, so pending changes are still reported to
            // the first later call that has a listener.
            if (MessageListChanged != null && Changed > 0)
            {
                MessageListChanged(this, EventArgs.Empty);
                Changed = 0;
            }
        }

        internal void ClearMessages()
        {
            // The compound assignment reads Changed before Clear runs; for example with Changed at
            // 0 and three messages, Clear sets it to 3, then 0 + 3 is written back, so the event
            // fires whenever messages existed.
            Changed += Clear();
            fireMessageListChanged();
        }

        public event EventHandler MessageListChanged;

        #region range

        protected void clearRanges()
        {
            // The null-conditional allows a call while ValueRanges is unset.
            ValueRanges?.Clear();
        }

        protected void loadRanges()
        {
            if (DataBaseService != null)
            {
                load(getValueNames());
            }
        }

        /// <summary>
        /// Lazy iterator: the QueryVarEnums procedure runs only when enumeration starts, and each
        /// row's ID column must hold a string.
        /// </summary>
        public IEnumerable<string> getValueNames()
        {
            var vars = loadVars();
            foreach (DataRow row in vars.Rows)
            {
                yield return (string)row["ID"];
            }
        }

        private void load(IEnumerable<string> valueList)
        {
            // Ranges are rebuilt from scratch, so a variable with no range in the database ends up
            // with no entry.
            clearRanges();

            DataTable mergedTable = null;
            foreach (var propertyName in valueList)
            {
                var table = loadByFallBack(propertyName);
                // The first non-null result becomes the merged table with all of its rows; later
                // results add only their first row, and null or empty results are skipped.
                if (mergedTable == null)
                {
                    mergedTable = table;
                }
                else if (table != null && table.Rows.Count > 0)
                {
                    // The row is built from mergedTable's schema, so the copied item array must
                    // match that table's column count.
                    var row = mergedTable.NewRow();
                    var items = new object[table.Rows[0].ItemArray.Length];
                    Array.Copy(table.Rows[0].ItemArray, items,
                        table.Rows[0].ItemArray.Length);
                    row.ItemArray = items;
                    mergedTable.Rows.Add(row);
                }
            }

            // Without a position, or when every lookup returned null, no ranges are added.
            if (Position != null && mergedTable != null)
            {
                load(mergedTable);
            }
        }

        private void load(DataTable table)
        {
            var ranges = ValueRanges;

            foreach (DataRow row in table.Rows)
            {
                // The measurement class name is looked up first in the assembly of
                // MeasurementBase, then in the assembly that defines System.Type, where built-in
                // types such as System.Double are found.
                var measurement = typeof(MeasurementBase).Assembly.GetType(row["MeasurementClass"].ToString());

                Type type = null;
                if (measurement != null)
                {
                    type = typeof(ValueRange<>).MakeGenericType(measurement);
                }
                else
                {
                    type = typeof(ValueRange<>).MakeGenericType(typeof(Type).Assembly.GetType(row["MeasurementClass"].ToString()));
                }

                // The ValueRange constructor is picked at run time and must accept a DataRow.
                var range = Activator.CreateInstance(type, row);
                // Dictionary.Add throws if two rows share a VarName, so each variable name may
                // appear only once in the merged table.
                ranges.Add(row["VarName"].ToString(), (IValueRange)range);
            }
        }

        private DataTable loadByFallBack(string propertyName)
        {
            HDBPosition position = Position;

            DataTable range = null;

            // Lookups run from most to least specific: design code with unit case, design code
            // with case 0, "ALL" with unit case, then "ALL" with case 0; the first non-empty
            // result wins. A null result stops the chain and is returned.
            if (position != null)
            {
                // load vld value
                range = loadBy(propertyName,
                              position.Common.DesignCode,
                              position.Common.UnitCase);

                // load common value
                if (range != null && range.Rows.Count <= 0)
                {
                    range = loadBy(propertyName,
                       position.Common.DesignCode);

                    // load default value by case
                    if (range != null && range.Rows.Count <= 0)
                    {
                        range = loadBy(propertyName, position.Common.UnitCase);

                        //load default value 
                        if (range != null && range.Rows.Count <= 0)
                        {
                            range = loadBy(propertyName);
                        }
                    }
                }
            }
            return range;
        }

        private DataTable loadBy(string propertyName, string designCodeID, int unitCase)
        {
            // The design code and unit case come from the position's common data, not from the
            // DesignCode passed to the constructor.
            var cmd = createRangeQuery(propertyName, designCodeID, unitCase);
            return DataBaseService.readDataTable(cmd, "TAB_VALUERANGE");
        }

        private DataTable loadBy(string propertyName, string designCodeID)
        {
            // Case 0 is passed where no unit case applies.
            var cmd = createRangeQuery(propertyName, designCodeID, 0);
            return DataBaseService.readDataTable(cmd, "TAB_VALUERANGE");
        }

        private DataTable loadBy(string propertyName, int unitCase)
        {
            // "ALL" is passed where no design code applies.
            var cmd = createRangeQuery(propertyName, "ALL", unitCase);
            return DataBaseService.readDataTable(cmd, "TAB_VALUERANGE");
        }

        private DataTable loadBy(string propertyName)
        {
            var cmd = createRangeQuery(propertyName, "ALL", 0);
            return DataBaseService.readDataTable(cmd, "TAB_VALUERANGE");
        }

        private DataTable loadVars()
        {
            // Reads the list of variables whose ranges are loaded; its rows feed getValueNames.
            var cmd = new OdbcCommand("QueryVarEnums");
            cmd.CommandType = CommandType.StoredProcedure;
            return DataBaseService.readDataTable(cmd, "TAB_VALUEVARENUM");
        }

        private OdbcCommand createRangeQuery(string propertyName, string designCodeID, int unitCase)
        {
            var cmd = new OdbcCommand("QueryValueRangeByName");
            cmd.CommandType = CommandType.StoredProcedure;
            // ODBC binds stored procedure parameters by position, so they must be added in the
            // order the procedure expects: property name, design code, case.
            var param = new OdbcParameter("@PropertyName", OdbcType.VarChar);
            param.Value = propertyName;
            cmd.Parameters.Add(param);
            param = new OdbcParameter("@DesignCode", OdbcType.VarChar);
            param.Value = designCodeID;
            cmd.Parameters.Add(param);
            param = new OdbcParameter("@Case", OdbcType.Int);
            param.Value = unitCase;
            cmd.Parameters.Add(param);
            return cmd;
        }

        #endregion range
    }
}
