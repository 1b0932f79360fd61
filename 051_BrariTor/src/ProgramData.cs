/*
 * Holds program-wide settings and a unit-aware measurement property. ProgramProperties works out
 * the user data folder once, in its static constructor: a local runtime uses a BrariTor folder
 * under local application data, otherwise a config file beside the assembly supplies the path and
 * a key, and IsLocal turns false. MeasurementProperty wraps a measurement created through
 * MeasurementHelper, exposing its SI value and per-unit values and raising a Value notification
 * when either changes.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Xml.Linq;
using SellaVia;
using SellaVia.Measurement;

namespace BrariTor
{
    public static class ProgramProperties
    {
        /// <summary>
        /// Stays empty in a local runtime; otherwise holds the trimmed Key element of the config
        /// file, or empty when the file has none.
        /// </summary>
        public static string Key
        {
            get;
            private set;
        } = string.Empty;

        /// <summary>
        /// True by default and set false only after the config file has been read.
        /// </summary>
        public static bool IsLocal
        {
            get;
            private set;
        } = true;

        #region Fields (private)

        /// <summary>
        /// All static field initializers run before the static constructor body, so this name is
        /// set when SetUserDataPath reads it, although it is declared after Key and IsLocal.
        /// </summary>
        private static string _ConfigFileName = "Pririra_config.cfg";

        #endregion Fields

        #region Constructors (public)

        /// <summary>
        /// Runs once, on first use of ProgramProperties; if it throws, for example from
        /// XDocument.Load on malformed XML, every later access to the type throws
        /// TypeInitializationException.
        /// </summary>
        static ProgramProperties()
        {
            SetUserDataPath();
        }

        #endregion Constructors

        #region Properties (public)

        /// <summary>
        /// Set only by SetUserDataPath; in the config-file branch it is the configured path with
        /// environment variables expanded, and empty when the element is missing.
        /// </summary>
        public static string UserDataPath { get; private set; }

        public static string Version
        {
            get
            {
                System.Version l_Version = Assembly.GetEntryAssembly().GetName().Version;
                return $"{l_Version.Major}.{l_Version.Minor:00}.{l_Version.Build}.{l_Version.Revision}";
            }

        }


        #endregion Properties

        private static void SetUserDataPath()
        {
            // The runtime environment must equal the exact string Local; any other value takes the
            // config-file branch.
            if (SellaVia.Environments.GetTypeOfRuntimeEnvironment().Equals("Local"))
            {
                UserDataPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "BrariTor");
            }
            else
            {
                // The config file is looked for in the folder of the executing assembly, not in
                // the current directory.
                var dir = new FileInfo(Assembly.GetExecutingAssembly().Location).DirectoryName;
                string l_PathToConfigFile = string.Empty;
                if (File.Exists(Path.Combine(dir, _ConfigFileName)))
                {
                    l_PathToConfigFile = Path.Combine(dir, _ConfigFileName);
                }
                else
                {
                    // A missing config file is reported to the user and the process exits with
                    // code -1, so the load below runs only when the file was found.
                    System.Windows.Forms.MessageBox.Show(@"The file """ + _ConfigFileName + @""" was not found!", "BrariTor", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop);
                    Environment.Exit(-1);
                }
                XDocument xDoc = XDocument.Load(l_PathToConfigFile);

                // Returns the trimmed text of the first tagName element found beneath a
                // cConfigData element, or an empty string when there is none; the foreach returns
                // on its first item.
                Func<string, string> ReadFromConfigFile = tagName =>
                {
                    var simpleItems = from simpleItem in xDoc.Descendants("cConfigData").Descendants(tagName)
                                      select simpleItem;
                    foreach (var ab in simpleItems)
                    {
                        return ab.Value.Trim();
                    }
                    return string.Empty;
                };



                // Environment variables in the configured path, such as a %USERPROFILE% prefix,
                // are replaced by their values.
                UserDataPath = Environment.ExpandEnvironmentVariables(ReadFromConfigFile("Path_ConfigFileUser").Trim());

                Key = ReadFromConfigFile("Key").Trim();
                // IsLocal becomes false only here, after both values have been read.
                IsLocal = false;
            }



        }
    }
}

namespace BrariTor.Project
{
    /// <summary>
    /// Wraps one measurement instance created at construction and exposes it as a notifying
    /// property. The Value setter and the unit indexer raise the same Value notification, so
    /// listeners cannot tell which one was used.
    /// </summary>
    [Serializable]
    public sealed class MeasurementProperty<MeasurementType> : AbstractNotifyPropertyChanged, IMeasurementProperty<MeasurementType> where MeasurementType : MeasurementBase, new()
    {
        #region Fields (private)

        /// <summary>
        /// A static field of a generic class exists once per closed MeasurementType; the resolved
        /// name is Value in each.
        /// </summary>
        private static readonly System.ComponentModel.PropertyChangedEventArgs m_valueArgs = EventExtensions.CreatePropertyChangedArgs<IMeasurementProperty>(p => p.Value);
        /// <summary>
        /// The instance is never replaced; the setters change its value in place.
        /// </summary>
        private readonly MeasurementBase<MeasurementType, MeasurementUnit<MeasurementType>> m_value;

        #endregion Fields

        #region Constructors (public)

        public MeasurementProperty()
        {
            this.m_value = MeasurementHelper.Create<MeasurementType>();
        }

        #endregion Constructors

        #region Properties (public)

        public double Value
        {
            get { return this.m_value.ValueSI; }
            set
            {
                // object.Equals on boxed doubles compares values, so assigning the same number
                // raises nothing; NaN counts as equal to NaN here, so a repeated NaN raises
                // nothing either.
                if (!object.Equals(this.m_value.ValueSI, value))
                {
                    this.m_value.ValueSI = value;
                    firePropertyChangedEvent(m_valueArgs);
                }
            }
        }

        public double this[MeasurementUnit<MeasurementType> unit]
        {
            get
            {
                return this.m_value[unit];
            }
            set
            {
                // The current value is read in the requested unit before comparing, so the check
                // works in that unit's terms.
                if (!object.Equals(this.m_value[unit], value))
                {
                    this.m_value[unit] = value;
                    firePropertyChangedEvent(m_valueArgs);
                }
            }
        }

        #endregion Properties

        #region Methods (public)

        // Public Methods (2) 

        public string ToString(MeasurementUnit<MeasurementType> unit)
        {
            // The one-argument overload passes false, so no unit text is shown.
            return this.m_value.ToString(unit, false);
        }

        public string ToString(MeasurementUnit<MeasurementType> unit, bool isUnitVisible)
        {
            return this.m_value.ToString(unit, isUnitVisible);
        }

        #endregion Methods
    }
}
