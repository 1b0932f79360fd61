/*
 * Backs the plus-options dialog. The two general flags are written through to the service as soon
 * as they change. The manual limit flag and its text, by contrast, are copied from the service at
 * construction and written back only when OK runs. The limit is edited as text with up to three
 * decimals and parsed again on OK, so text that does not parse leaves the service value untouched.
 * SetDefaultCommand resets that text to 5.5 when it is invoked with the parameter naming the
 * property.
 */
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.ComponentModel;
using System.Windows;

namespace ProFi.Extended
{
    /// <summary>
    /// Einstellungen - Plus-Optionen ViewModel
    /// </summary>
    class PlusOptionsViewModel : INotifyPropertyChanged, IDisposable
    {
        /// <summary>
        /// Taken from the application service registry. The setters and OK cast it to PlusService
        /// to reach setters that are not on the interface, so they require that implementation to
        /// be registered.
        /// </summary>
        IPlusService plusService;

        #region Public properties

        public string General_Header { get => "General"; }

        public string SIA262_Header { get => "SIA 262"; }

        public bool IsErrorAsWarning
        {
            get => plusService.IsErrorAsWarning;
            set
            {
                // Compares before writing, so a no-op assignment raises no event. The service
                // raises its own PropertyChanged as well.
                if (plusService.IsErrorAsWarning != value)
                {
                    (plusService as PlusService).IsErrorAsWarning = value;

                    firePropertyChangedEvent(nameof(IsErrorAsWarning));
                }
            }
        }


        public bool IsAllAvailableDesignCodes
        {
            get => plusService.IsAllAvailableDesignCodes;
            set
            {
                if (plusService.IsAllAvailableDesignCodes != value)
                {
                    (plusService as PlusService).IsAllAvailableDesignCodes = value;

                    firePropertyChangedEvent(nameof(IsAllAvailableDesignCodes));
                }
            }
        }

        /// <summary>
        /// Edited locally and forwarded to the service only in OK. Setting it raises no
        /// PropertyChanged.
        /// </summary>
        public bool IsMaxls_n_x_dmManual { get; set; }

        public string Maxls_n_x_dmManual { get; set; }

        #region SIA 262

        public IPlusService PlusService { get => plusService; }

        #endregion SIA 262

        public ActionCommand SetDefaultCommand { get; set; }

        #endregion Public properties

        #region Public Events

        /// <summary>
        /// INotifyPropertyChanged Implementierung
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;


        #endregion Public Events

        /// <summary>
        /// Konstruktor
        /// </summary>
        public PlusOptionsViewModel()
        {
            plusService = ApplicationServices.GetInstance().GetService<IPlusService>();

            SetDefaultCommand = new ActionCommand(setDefault);

            IsMaxls_n_x_dmManual = plusService.IsMaxls_n_x_dmManual;
            // The format '0.###' keeps up to three decimals and drops trailing zeros, using the
            // current culture. For example, 5.5 becomes '5.5' and 5.12345 becomes '5.123'.
            Maxls_n_x_dmManual = plusService.Maxls_n_x_dmManual.ToString("0.###");
        }

        #region Public methods

        /// <summary>
        /// <see cref="IDisposable.Dispose"/>
        /// </summary>
        public void Dispose()
        {

        }

        /// <summary>
        /// Befehl für Ok Taste
        /// </summary>
        public void OK()
        {
            if (plusService.IsMaxls_n_x_dmManual != IsMaxls_n_x_dmManual)
                (plusService as PlusService).IsMaxls_n_x_dmManual = IsMaxls_n_x_dmManual;

            double dValue;
            // TryParse uses the current culture, matching the formatting in the constructor. Text
            // that fails to parse is ignored and the service keeps its previous value.
            if (double.TryParse(Maxls_n_x_dmManual, out dValue))
            {
                if (plusService.Maxls_n_x_dmManual != dValue)
                    (plusService as PlusService).Maxls_n_x_dmManual = dValue;
            }
        }

        #endregion Public methods

        #region Private methods
        void firePropertyChangedEvent(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        void setDefault(object parameter)
        {
            // Only the parameter 'Maxls_n_x_dmManual' is handled; any other parameter does
            // nothing.
            if (parameter.ToString() == "Maxls_n_x_dmManual")
            {
                // The format '0.0' gives '5.5', or '5,5' under a comma separator. The event is
                // raised by hand because the property is auto-implemented and raises none itself.
                Maxls_n_x_dmManual = 5.5.ToString("0.0");

                firePropertyChangedEvent(nameof(Maxls_n_x_dmManual));
            }
        }
        #endregion Private methods   
    }
}
