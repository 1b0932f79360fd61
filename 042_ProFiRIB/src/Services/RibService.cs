using SellaVia.Common;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Contracts.EnumDictionary;
using ProFi.Project;
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;
using System.Xml;
using System.Xml.Linq;

namespace ProFi.RIB.Services
{
    /// <summary>
    /// Bridges one exchange-file run: Init reads the file and culture, Load fills the model,
    /// Calculation and Print run on it, Save writes the results back into the same file. Init must
    /// run before Load, and OnApplicationServiceLoadFinished before Load, Print or Save.
    /// </summary>
    class RibService : IRibService
    {
        /// <summary>
        /// Applicationservice
        /// </summary>
        private IApplicationService applicationService;
        /// <summary>
        /// DataContext
        /// </summary>
        private HDBPosition position;
        /// <summary>
        /// ViewController
        /// </summary>
        private ProFi.Contracts.IViewController viewController;
        /// <summary>
        /// ProgramMode
        /// </summary>
        private ProgramMode programMode;
        /// <summary>
        /// Xdocument for Rib file
        /// </summary>
        private XDocument xDoc;
        /// <summary>
        /// Summarize uuid
        /// </summary>
        private int uuidTotalCross;
        /// <summary>
        /// hdb path and filename
        /// </summary>
        private string hdbFileName = string.Empty;
        /// <summary>
        /// String variable für Norm
        /// </summary>
        private string m_strNorm = string.Empty;

        /// <summary>
        /// Gets or sets the version.
        /// </summary>
        /// <value>
        /// The version.
        /// </value>
        public string Version { get; private set; } = "2017";

        /// <summary>
        /// Fields stay unset until Init and OnApplicationServiceLoadFinished run; nothing is loaded
        /// here.
        /// </summary>
        public RibService()
        {

        }

        #region IRibService Members
        public string Name
        {
            get
            {
                // Returns the runtime type name, so a subclass reports its own name.
                return GetType().Name;
            }
        }

        /// <summary>
        /// Gets the culture.
        /// </summary>
        /// <value>
        /// The culture.
        /// </value>
        public CultureInfo Culture { get; private set; }

        /// <summary>
        /// Gets the temporary filename.
        /// </summary>
        /// <value>
        /// The name of the temporary file.
        /// </value>
        public string TmpFileName { get; private set; }

        /// <summary>
        /// Gets the input path for hdb file.
        /// </summary>
        /// <value>
        /// The input path.
        /// </value>
        public string InputPath { get; private set; }

        /// <summary>
        /// Gets the output path.
        /// </summary>
        /// <value>
        /// The output path.
        /// </value>
        public string TmpOutputPath { get; private set; }

        /// <summary>
        /// Gets the output prefix for pdf/emf file.
        /// </summary>
        /// <value>
        /// The output prefix.
        /// </value>
        public string OutputPrefix { get; private set; }

        /// <summary>
        /// Gets the input filename for hdb file.
        /// </summary>
        /// <value>
        /// The input filename.
        /// </value>
        public string InputFilename { get; private set; }
        #endregion

        #region IService Members

        /// <summary>
        /// Called when [application service load finished].
        /// </summary>
        /// <param name="sender">The application service.</param>
        public void OnApplicationServiceLoadFinished(ProFi.Contracts.IApplicationService sender)
        {
            // Every later service lookup goes through this reference, so it must be set before
            // Load, Print or Save.
            applicationService = sender;
        }
        #endregion

        #region IDisposable Members

        /// <summary>
        /// Implementation from IDisposable
        /// </summary>
        public void Dispose()
        {

        }
        #endregion

        #region IRibService Members

        /// <summary>
        /// Initializes the specified RIB-Start arguments.
        /// </summary>
        /// <param name="args">The arguments</param>
        public void Init(string[] args)
        {
            // Set ProgramMode to read input parameter
            programMode = HdbData.StartProgramMode;

            // Read application start arguments incl. document to be opened
            if (args[0].ToUpper().Contains("RIB"))
            {
                // Both branches take the second argument, so args must hold at least two entries
                // or indexing throws; the first entry only has to exist.
                TmpFileName = args[1];
            }
            else
            {
                TmpFileName = args[1];
            }

            // Load XML
            xDoc = XDocument.Load(TmpFileName);

            // Get file info
            Func<string, string> GetDataInfo = (x) =>
            {
                // Hole Tag
                var rib = xDoc.Descendants("Allgemein")
                    .Descendants(x)
                    .Select(iu => iu)
                    .ToList()?.FirstOrDefault();
                // Wenn null oder leer -> return null
                if (rib == null || string.IsNullOrEmpty(rib.Value))
                    return string.Empty;
                // Else: Wert zurück geben
                return rib.Value.Trim();
            };

            // Missing or empty tags yield an empty string, so paths and prefix are never null but
            // may be empty.
            TmpOutputPath = GetDataInfo("m_strAusgabePfad").Trim();
            OutputPrefix = GetDataInfo("m_strAusgabePrefix").Trim();
            InputPath = GetDataInfo("m_strEingabePfad").Trim();
            // With both values empty the derived hdb name becomes "\.hdb".
            InputFilename = GetDataInfo("m_strEingabeDateiname").Trim();

            // Create hdbFileName for load/save
            hdbFileName = $"{InputPath}\\{InputFilename}.hdb";

            // Die Norm im RIB-Dokument in der Allgemeinen Sektion
            m_strNorm = GetDataInfo("m_strNorm");

            // Create Culture
            if (GetDataInfo("m_nSprache") == "0") // Deutsch
                Culture = new CultureInfo("de-DE");
            else //Englisch
                Culture = new CultureInfo("en-GB");

            // Get Version
            Version = GetDataInfo("Version");
            // If version is empty or null, use the default version
            if (string.IsNullOrEmpty(Version))
                Version = "2017";

            // Starts the rib application service with culture
            if (programMode == ProgramMode.RIB2017)
            {
                // The culture is applied to the thread only in this mode; in other modes it is
                // stored on Culture but the thread keeps its own.
                Thread.CurrentThread.CurrentCulture = Culture;
                Thread.CurrentThread.CurrentUICulture = Culture;
            }

            // The digit sum is echoed back in Save; an absent UUID gives 0.
            uuidTotalCross = UUIDtotalcross(GetDataInfo("m_strProzessUUID"));
        }

        /// <summary>
        /// Loads file
        /// </summary>
        public void Load()
        {
            // Get viewcontroller
            viewController = applicationService.GetService<ProFi.Contracts.IViewController>();
            // Get the model from viewcontroller
            position = viewController.Model as HDBPosition;
            // Disable ViewController
            viewController.Enabled = false;

            // Make a backup of application culture
            var tmpCulture = Thread.CurrentThread.CurrentCulture;
            // Change application culture to invariant to ensure correct loading
            Thread.CurrentThread.CurrentCulture = new CultureInfo("");

            // Load RIB
            LoadRib();

            // Restore Culture
            Thread.CurrentThread.CurrentCulture = tmpCulture;

            // First clone position, then assign to viewcontroller
            position = position.Clone() as HDBPosition;

            // Assign model to viewController
            viewController.Model = position;
            // The model is swapped while the controller is disabled, and it is re-enabled before
            // Refresh so the refresh reaches the UI.
            viewController.Enabled = true;
            // Important: Call refresh on viewController, so that events
            // are fired and the UI elements (combobox, radiobutton) are
            // filled!
            viewController.Refresh();

            // Add Position to DataElementService
            var dataElementService = ApplicationServices.getSingletonService<IDataElementService>();
            // Changed is cleared after adding, so freshly loaded input does not count as an
            // unsaved edit.
            dataElementService.Root.AddElement(position, false);
            dataElementService.Root.Changed = false;
        }

        /// <summary>
        /// Starts calculation
        /// </summary>
        public void Calculation()
        {
            // Requires Load to have run first, since viewController is only assigned there.
            viewController.StartCalculation();
        }


        /// <summary>
        /// Drucken ausführen
        /// </summary>
        public void Print()
        {
            // Printing is skipped silently when no printing service is registered.
            var printing = applicationService.GetService<IPrintingService>();
            if (printing != null)
                printing.PrintEmf(EPrintSubject.Results, TmpOutputPath, OutputPrefix);
        }

        /// <summary>
        /// Saves as RIB, HDB is additionally saved for faster loading.
        /// In case of HDB/StandAlone, no HDB is created.
        /// </summary>
        public void Save()
        {
            // Save HDB
            if (programMode == ProgramMode.RIB2013)
                SaveHDB();

            // Save RIB
            SaveRib();
        }

        #endregion

        #region Private Functions

        /// <summary>
        /// Load the xml hdb
        /// </summary>
        private void LoadHDB()
        {
            // Check if hdb file exists
            if (!File.Exists(hdbFileName))
                return;

            // Create XmlDocument to load/save files 
            var document = new XmlDocument();
            // Load File from hdbFileName
            document.Load(hdbFileName);
            // Check if save method was successful
            if (document.OuterXml.Length == 0)
                return;

            // Get the root node from xml
            var node = document.DocumentElement?
                .SelectSingleNode("CALCULATION_LIST");
            // If CALCULATION_LIST node is null or has no child nodes, return
            if (node == null || node.ChildNodes.Count == 0)
                return;

            // Get the hdb xml node
            node = node.ChildNodes[0];
            // Refresh all values in position by reading xmlnode data
            position.SetXMLValues(node);
        }

        /// <summary>
        /// Load Rib from xml
        /// </summary>
        private void LoadRib()
        {
            // Function to get certain Subs and Values
            Func<string, string, string> GetDataInfo = (subName, valueName) =>
            {
                // Hole Tag
                var rib = xDoc.Descendants("Eingabe")
                    .Descendants(subName)
                    .Descendants(valueName)
                    .Select(iu => iu)
                    .FirstOrDefault();
                // Wenn null oder leer -> return null
                if (rib == null || string.IsNullOrEmpty(rib.Value))
                    return string.Empty;
                // Else: Wert zurück geben
                return rib.Value.Trim();
            };

            // Function to parse ints from string
            Func<string, int> FormatInt = (valueString) =>
            {
                // Non-numeric or missing input becomes 0 rather than failing, so an absent
                // dimension silently reads as zero.
                int result;
                return int.TryParse(valueString, out result) ? result : 0;
            };

            // Function to parse doubles from string
            Func<string, double> FormatDouble = (valueString) =>
            {
                double result;
                // TryParse uses the thread culture, which Load sets to invariant around LoadRib,
                // so "1.5" is read as 1.5 even in a German session.
                return double.TryParse(valueString, out result) ? result : 0;
            };
            

            // The file holds an FDB II position: the calculation, the report and the plan's girders
            // are those of the Pririra product.
            position.Common.Product = EProduct.Pririra;

            // Set DesignCode
            var norm = GetDataInfo("DefSystem", "Norm");
            // The norm under DefSystem takes precedence; only when it matches none of these does
            // the free-text norm from the Allgemein section decide.
            switch (norm)
            {
                case ("aiSIA_262_Zif_art_0_3"):
                    position.Common.DesignCode = "SIA 262 03";
                    break;
                case ("aiSIA_262"):
                    position.Common.DesignCode = "SIA 262";
                    break;
                case ("aiHDB_CSTB"):
                    position.Common.DesignCode = "EC2FRA";
                    break;
                case ("aiHDB_EC2_D_Hegger"):
                    position.Common.DesignCode = "EC2D";
                    break;
                case ("aiHDB_EC2_ITA_Hegger"):
                    position.Common.DesignCode = "EC2ITA";
                    break;
                case ("aiHDB_EC2_A_Hegger"):
                    position.Common.DesignCode = "EC2A";
                    break;
                case ("aiHDB_ZUL_DIN_1045-1"):
                    position.Common.DesignCode = "HDB + DIN 1045-1";
                    break;
                default:
                    // Any unrecognised or empty norm text falls back to "ETA".
                    switch (m_strNorm)
                    {
                        case ("HDB-CE, ETA Zulassung Deutschland"):
                            position.Common.DesignCode = "ETAD";
                            break;
                        case ("HDB-CE, ETA Zulassung Europa"):
                            position.Common.DesignCode = "ETA";
                            break;
                        default:
                            position.Common.DesignCode = "ETA";
                            break;
                    }
                    break;
            }

            //Design code service and set the code as string
            var designCodeService = applicationService.GetService<ProFi.Contracts.IDesignCodeService>();
            // The code must be set on the service before the load-increase lookup further down,
            // which reads designCodeService.Code.
            designCodeService.SetCodeAsString(position.Common.DesignCode);

            // Set Cases
            position.Common.UnitCase = FormatInt(GetDataInfo("DefSystem", "PosTyp").Replace("aiFall", ""));

            // Cases 5, 6, 7
            switch (position.Common.UnitCase)
            {
                // These cases read the column dimension a from Stuetze_d instead of Stuetze_a.
                case 5:
                case 6:
                case 7:
                    position.Geometry.Column.a.set_Value(Linear.cm, FormatDouble(GetDataInfo("DefSystem", "Stuetze_d")));
                    break;
                default:
                    position.Geometry.Column.a.set_Value(Linear.cm, FormatDouble(GetDataInfo("DefSystem", "Stuetze_a")));
                    break;
            }
            position.Geometry.Column.b.set_Value(Linear.cm, FormatDouble(GetDataInfo("DefSystem", "Stuetze_b")));
            position.Geometry.Slab.h.set_Value(Linear.cm, FormatDouble(GetDataInfo("DefSystem", "Platte_h")));
            position.Geometry.Slab.dm.set_Value(Linear.cm, FormatDouble(GetDataInfo("DefSystem", "Platte_d")));

            // Und bei Case Nr. <> 1 und <> 5 und <> 10:
            position.Geometry.Column.IsEdgeUp = false;
            // All four edge flags are reset first so a case without an edge position never keeps
            // flags from a previous model.
            position.Geometry.Column.IsEdgeDown = false;
            position.Geometry.Column.IsEdgeLeft = false;
            position.Geometry.Column.IsEdgeRight = false;

            // Ran kante
            if (position.Common.UnitCase != 1 && position.Common.UnitCase != 5 && position.Common.UnitCase != 10)
            {
                // Unknown or empty position values leave all four flags false.
                var s = GetDataInfo("DefSystem", "Stuetze_Lage").Trim();
                if (s == "aiRandOben")
                    position.Geometry.Column.IsEdgeUp = true;
                else if (s == "aiRandUnten")
                    position.Geometry.Column.IsEdgeDown = true;
                else if (s == "aiRandLinks")
                    position.Geometry.Column.IsEdgeLeft = true;
                else if (s == "aiRandRechts")
                    position.Geometry.Column.IsEdgeRight = true;
                else if (s == "aiRandObenLinks")
                {
                    position.Geometry.Column.IsEdgeUp = true;
                    position.Geometry.Column.IsEdgeLeft = true;
                }
                else if (s == "aiRandUntenLinks")
                {
                    position.Geometry.Column.IsEdgeDown = true;
                    position.Geometry.Column.IsEdgeLeft = true;
                }
                else if (s == "aiRandObenRechts")
                {
                    position.Geometry.Column.IsEdgeUp = true;
                    position.Geometry.Column.IsEdgeRight = true;
                }
                else if (s == "aiRandUntenRechts")
                {
                    position.Geometry.Column.IsEdgeDown = true;
                    position.Geometry.Column.IsEdgeRight = true;
                }
            }

            switch (position.Common.UnitCase)
            {
                case 2:
                case 4:
                case 6:
                case 7:
                    // Only cases 2, 4, 6 and 7 read e; in other cases e keeps whatever the model
                    // already held.
                    position.Geometry.Column.e.set_Value(Linear.cm, FormatDouble(GetDataInfo("DefSystem", "Stuetze_e")));
                    break;
            }
            switch (position.Common.UnitCase)
            {
                case 3:
                case 4:
                case 7:
                    // Only cases 3, 4 and 7 read c; otherwise c is left unchanged.
                    position.Geometry.Column.c.set_Value(Linear.cm, FormatDouble(GetDataInfo("DefSystem", "Stuetze_c")));
                    break;
            }

            // RIB:nItemID = 3015 (0xbc7) 
            // Bemessung der Lasterhöhungsfaktoren für das einwirkende Kippmoment [AENDERUNG 6601 - 2]
            var lasterhoehung = GetDataInfo("DefBelastung", "Lasterhoehung");

            // Get perimeter option tool
            var optionStatic = position.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>();
            switch (lasterhoehung)
            {
                case "aiBerechnungSchubspannung":
                    // This option reads Mx and My in kNm from the file; the other two options
                    // leave the moment fields as they were.
                    optionStatic.InnerOptions = 1;
                    position.Loads.StaticLoad.IsMoment = true;
                    position.Loads.StaticLoad.set_Mx(PointMoment.kNm, FormatDouble(GetDataInfo("DefBelastung", "Lasterhoehung_Mx")));
                    position.Loads.StaticLoad.set_M_Y(PointMoment.kNm, FormatDouble(GetDataInfo("DefBelastung", "Lasterhoehung_My")));
                    break;
                case "aiLastNaeherungswerte":
                    optionStatic.InnerOptions = 0;

                    // Get multiplier out of designcode
                    position.Loads.StaticLoad.LoadIncreasePercent =
                        (designCodeService.Code as DesignCode).GetLoadIncrease(position.Common.UnitCase);
                    break;
                case "aiLastManuell":
                default:
                    optionStatic.InnerOptions = 0;
                    // Any unrecognised option is handled like the manual one, reading the factor
                    // from Lasterhoehung_beta (0 when missing).
                    position.Loads.StaticLoad.LoadIncreasePercent = FormatDouble(GetDataInfo("DefBelastung", "Lasterhoehung_beta"));
                    break;
            }

            // Load VEd
            position.Loads.StaticLoad.VEd.set_Value(Pointload.kN, FormatDouble(GetDataInfo("DefBelastung", "Durchstanzlast_VEd")));

            // Beton QS
            position.Geometry.Slab.Concrete = 
                GetDataInfo("DefMatQS", "C_Normalbeton")
                .Replace("ai","")
                .Replace('_','/');
            
            // Nominal covers top (Co) and bottom (Cu) are read in cm.
            position.Geometry.Slab.Co.set_Value(Linear.cm, FormatDouble(GetDataInfo("DefMatQS", "c_nom_o")));
            position.Geometry.Slab.Cu.set_Value(Linear.cm, FormatDouble(GetDataInfo("DefMatQS", "c_nom_u")));

            // Lang, Kurz
            applicationService.GetService<IPrintingService>().Options.LongPrinting = GetDataInfo("DefAusgabe", "Art_Umfang") == "aiLang";
        }

        /// <summary>
        /// Save as HDB
        /// </summary>
        private void SaveHDB()
        {
            // Save HDB Input-Data for faster loading
            var dataElementService = applicationService.GetService<IDataElementService>();
            // The root is cleared first so the saved file holds only this one position.
            dataElementService.Root.Clear();
            dataElementService.Root.AddElement(position as HDBPosition, false);
            dataElementService.Root.Save($"{InputPath}\\{InputFilename}.hdb");
        }

        /// <summary>
        /// Save as RIB
        /// </summary>
        private void SaveRib()
        {
            // Ergebnisse sind berechnet worden
            var elements = new XElement("Ergebnisse");

            // UUID
            elements.Add(new XElement("m_strProzessUUID", uuidTotalCross.ToString()));

            // Apply calculation status
            elements.Add(new XElement("Status", (applicationService.GetService<ICalculationService>().Status.OK == true) ? 1 : 0));

            // Add element to xDoc
            xDoc.Root.Add(elements);
            
            // Get Messages
            var validationService = applicationService.GetService<IValidationService>();
            // A missing validation service leaves out all message lists but still saves the file.
            if (validationService != null)
            {
                // Convert messages to IList
                var messages = validationService.Messages as IList<IValidationMessage>;
                // If count is larger null
                if (messages.Count > 0)
                {
                    // Create xml elements that hold the validation messages
                    var warnings = new XElement("Warnungen");
                    // Lists are built separately and attached in the order errors, warnings,
                    // information, whatever order the messages come in.
                    var errors = new XElement("Fehlermeldungen");
                    var information = new XElement("Informationen");
                    
                    // Loop throug messages list
                    for (int i = 0; i < messages.Count; i++)
                    {
                        // Message types other than these three are dropped.
                        switch (messages[i].Type)
                        {
                            case EValidationType.ERROR:
                                errors.Add(new XElement("Fehler", messages[i].Text));
                                break;
                            case EValidationType.WARNING:
                                warnings.Add(new XElement("Warnung", messages[i].Text));
                                break;
                            case EValidationType.INFORMATION:
                                information.Add(new XElement("Info", messages[i].Text));
                                break;
                        }
                    }

                    // Apply error messages
                    if (errors.HasElements)
                        elements.Add(errors);

                    // Apply warnings
                    if (warnings.HasElements)
                        elements.Add(warnings);

                    // Apply information
                    if (information.HasElements)
                        elements.Add(information);
                }
            }

            // Save to RIB
            xDoc.Save(TmpFileName);
        }

        /// <summary>
        /// Wandelt die UUID um.
        /// Auslesen aus der UUIDString Klasse writeString Methode).
        /// </summary>
        /// <param name="uuid">
        /// nr(3)nItemID=Ausgabenummer_1_1;nr(0)n=_enter_;nr(24)Summe=t#zb#b#bg#www_#_j#u##v_#jv#####_#_svuj#bb#_#_#vsrjrtsw_###%_#_###_##__%%/np;2_2_1_1_1_1_2_2_2__1_4_1_1_2_2055_3_3_2_1_2_1_2_1_2_I_2_0_1_2_2_1_1_3_23-
        /// nr(114)Summe=21/ns.1/4;2_4_2_4_2_4_2nr(4)
        /// ri/nr(47)Summe=2.1/ng/_0702_0___oc/_____05188_/_#sbw#bb#w#######__##____e_#Ausgabe_1#_6_#_0_1_9_0_0_0_#3
        /// 
        /// Auslesen aus der readString Methode:
        /// \d+(\d)(3)nItemID=(\d+(\.\d+)*)_1_1_(0)(_)(n)= 0 (24)nr+(24)") SUMME=(?<n>%s)-(114)nr_+(114)") SUMME=(?<n>%s)-(4)n.*(47)Summe=\d+(\.\d+)*"
        /// </param>
        /// <returns></returns>
        private static int UUIDtotalcross(string uuid)
        {
            // Sums every decimal digit in the string, ignoring all other characters. Example:
            // "a1b23" gives 1+2+3 = 6; no digits gives 0.
            var total = 0;
            var matches = Regex.Matches(uuid, @"(\d)");
            for (int i = 0; i < matches.Count; i++)
            {
                // Each match is a single digit, so each addend lies between 0 and 9.
                total += Convert.ToInt16(matches[i].Value);
            }
            return total;
        }

        /// <summary>
        /// Get certain xml data
        /// </summary>
        /// <param name="subName">The name of the sub node in Eingabe</param>
        /// <param name="valueName">The name of the value node in sub node</param>
        /// <returns>string</returns>
        private string GetInputData(string subName, string valueName)
        {
            // Hole Tag
            var rib = xDoc.Descendants("Eingabe")
                .Descendants(subName)
                .Descendants(valueName)
                .Select(iu => iu)
                .FirstOrDefault();
            // Wenn null oder leer -> return null
            if (rib == null || string.IsNullOrEmpty(rib.Value))
                return string.Empty;
            // Else: Wert zurück geben
            return rib.Value.Trim();
        }
        #endregion //Private Functions

    }
}
