/*
 * Provides the plus-options service. It holds feature flags and a user-editable limit for maximum
 * longitudinal reinforcement, and reports Enabled only while a per-user unlock is active.
 * Unlocking accepts a two-part key that is checked against the hash of the current Windows user
 * name plus a stored constant. That same sum is saved as the unlock marker. On construction,
 * LoadSettings compares the saved marker with the sum recomputed for the current user. Every
 * change to IsUnlock saves the marker again. ShowOptionsDialogWindow opens the options dialog
 * modally, using a fresh view model that is disposed after the dialog closes.
 */
using System;
using System.Configuration;
using SellaVia.Common;
using ProFi.Contracts;
using ProFi.Options;
using System.ComponentModel;
using System.Security.Principal;

namespace ProFi.Extended
{
    /// <summary>
    /// PlusService Dienst
    /// </summary>
    class PlusService : IPlusService
    {
        bool enabled;
        bool isUnlock;

        bool isErrorAsWarning;
        bool isAllAvailableDesignCodes;
        /// <summary>
        /// Added to the user-name hash both when a key is checked and when the stored marker is
        /// written or read.
        /// </summary>
        int passwortHashCode = 653052113;

        #region Public properties

        /// <summary>
        /// <see cref="IService.Name"/>
        /// </summary>
        public string Name
        {
            get => GetType().Name;
        }

        /// <summary>
        /// <see cref="IService.Enabled"/> 
        /// </summary>
        public bool Enabled
        {
            // Reads false whenever the service is locked, regardless of the stored flag.
            get => isUnlock && enabled;
            set
            {
                // Writes are ignored while locked.
                if (isUnlock && enabled != value)
                {
                    enabled = value;

                    firePropertyChanged(nameof(Enabled));
                }
            }
        }

        /// <summary>
        /// Plus-Optionen sind freigeschaltet
        /// </summary>
        public bool IsUnlock
        {
            get => isUnlock;
            // Private, so only WillUnlock and DoLock change it. Every real change persists the
            // marker through SaveSettings.
            private set
            {
                if (isUnlock != value)
                {
                    isUnlock = value;

                    firePropertyChanged(nameof(IsUnlock));

                    SaveSettings();
                }
            }
        }

        /// <summary>
        /// <see cref="IPlusService.IsErrorAsWarning"/> 
        /// </summary>
        public bool IsErrorAsWarning
        {
            get => isErrorAsWarning;
            // Änderung via Options-Dialog
            internal set
            {
                // Assigns and raises PropertyChanged every time without comparing; the view model
                // makes that comparison before calling.
                isErrorAsWarning = value;

                firePropertyChanged(nameof(IsErrorAsWarning));
            }
        }

        /// <summary>
        /// <see cref="IPlusService.IsAllAvailableDesignCodes"/> 
        /// </summary>
        public bool IsAllAvailableDesignCodes
        {
            get => isAllAvailableDesignCodes;
            // Änderung via Options-Dialog
            internal set
            {
                isAllAvailableDesignCodes = value;

                firePropertyChanged(nameof(IsAllAvailableDesignCodes));
            }
        }

        /// <summary>
        /// Benutzereinstellung für manuelle Eingabe für max Längsbewehrung
        /// </summary>
        public bool IsMaxls_n_x_dmManual { get; set; }

        /// <summary>
        /// Benutzereingabe für max Längsbewehrung
        /// </summary>
        public double Maxls_n_x_dmManual { get; set; }

        #region SIA 262

        ISIA262PlusOption IPlusService.SIA262Option
        {
            get
            {
                return null;
            }
        }

        #endregion SIA 262

        #endregion Public properties

        #region Public methods

        /// <summary>
        /// <see cref="IsService.Equals(Object)"/>
        /// </summary>
        public override bool Equals(object obj)
        {
            SellaVia.Common.IService service = obj as SellaVia.Common.IService;
            if (service != null)
            {
                // Two services count as equal when the other service's Name matches this one's,
                // which is the runtime type name.
                return string.Equals(Name, service.Name);
            }
            return false;
        }

        /// <summary>
        /// <see cref="IsService.GetHashCode()"/>
        /// </summary>
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        /// <summary>
        /// Freigabe aller benutzten Ressourcen dieser Instanz
        /// </summary>
        public void Dispose()
        {

        }

        #endregion Public methods

        #region IApplicationServiceListener Member
        /// <summary>
        /// Runs once the application has loaded its services. It creates an OptionFactory and reads
        /// the 'Options' configuration section, and both results are discarded.
        /// </summary>
        void ProFi.Contracts.IService.OnApplicationServiceLoadFinished(ProFi.Contracts.IApplicationService sender)
        {
            new OptionFactory();

            ConfigurationManager.GetSection("Options");
        }



        #endregion IApplicationServiceListener Member

        /// <summary>
        /// Freischalten der Optionen mit Anmeldenamen-Passwort
        /// </summary>
        /// <remarks>
        /// Muster der Eingabe lautet 'HashCodeAnmeldenamen'-'HashCodeAnmeldenamen Passwort'
        /// und stellt somit die Freischaltung
        /// für den angemeldeten Benutzer dar
        /// </remarks>
        public bool CheckPasswort(string passwort)
        {
            // Requires exactly one '-'; with no dash or with several, Length is not 2 and the
            // check fails. The hash codes of the two parts must add up to the user-name hash plus
            // the constant. Integer addition wraps in the default unchecked context, and it does
            // so on both sides alike.
            string[] passwortParts = passwort.Split('-');
            return (passwortParts.Length == 2) &&
                   ((passwortParts[0].GetHashCode() + passwortParts[1].GetHashCode())
                     ==
                     (UserName.GetHashCode() + passwortHashCode));
        }

        /// <summary>
        /// Prüft Passwort und schaltet frei, wenn Überprüfung erfolgreich ist
        /// </summary>
        public bool WillUnlock(string passwort)
        {
            if (CheckPasswort(passwort))
            {
                IsUnlock = true; // Automatische Aktualisierung von Einstellungen
                return true;
            }

            return false;
        }

        public void DoLock()
        {
            // The IsUnlock setter saves only when the state actually changes. The unconditional
            // SaveSettings below makes sure the cleared marker is written even if the service was
            // already locked.
            IsUnlock = false; // Automatische Aktualisierung von Einstellungen

            Enabled = false;

            SaveSettings();
        }
        public void ShowOptionsDialogWindow()
        {
            PlusOptionsWindow window = new PlusOptionsWindow();

            // ShowDialog blocks until the window closes; the using block then disposes the view
            // model.
            using (PlusOptionsViewModel viewModel = new PlusOptionsViewModel())
            {
                window.DataContext = viewModel;

                window.ShowDialog();
            }
        }

        #region Private properties

        string UserName
        {
            get
            {
                string userName = WindowsIdentity.GetCurrent().Name;
                return userName.Substring(userName.IndexOf(@"\") + 1);
            }

        }

        #endregion Private properties

        #region Public events

        /// <summary>
        /// INotifyPropertyChanged Implementierung
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;


        #endregion Public events

        #region Private method
        protected void firePropertyChanged(string propertyName)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
        }

        void LoadSettings()
        {
            // The service stays locked unless the stored value parses and equals the sum
            // recomputed for the current user name. When nothing is stored, the default 0 is read,
            // and a cleared value fails TryParse.
            isUnlock = false;

            int iHashCode;               // Hashcode des Benutzeranmeldename
            if (int.TryParse(SellaVia.Setting.GetValue("Plus", "Extended", 0).ToString(), out iHashCode))
                isUnlock = (iHashCode == (UserName.GetHashCode() + passwortHashCode));
        }

        void SIA262OptionChanged(object sender, PropertyChangedEventArgs e)
        {
            // Re-raises a nested change with the prefix 'SIA262Option.', in the same way Option<T>
            // prefixes 'Value.'.
            firePropertyChanged("SIA262Option." + e.PropertyName);
        }

        void SaveSettings()
        {
            // Writes the sum as text when unlocked and clears the value when locked. The marker
            // therefore matches in LoadSettings only for the same user name.
            SellaVia.Setting.SetValue("Plus", "Extended", isUnlock ? (UserName.GetHashCode() + passwortHashCode).ToString() : string.Empty);
        }

        #endregion Private method


        #region Constructor
        public PlusService()
        {
            // The manual limit starts off, with 5.5 as its value, which is the same value the view
            // model's reset command restores. LoadSettings then restores only the unlock state.
            IsMaxls_n_x_dmManual = false;
            Maxls_n_x_dmManual = 5.5; // [%o] Re 161.5.20
            LoadSettings();
        }
        #endregion Constructor
    }
}
