/*
 * Connects an external XML exchange file to a ProFi position. Init picks the file path from the
 * arguments, loads the XML and reads paths, culture, norm and a process id from its Allgemein
 * section. Load fills the view controller's HDBPosition, first from a stored .ProFi file if one
 * exists and then from the Eingabe section. It then hands a clone of the position back to the
 * view. Calculation and Print go through application services. Save writes the position back in
 * production mode and always appends an Ergebnisse block to the same exchange file.
 * OnApplicationServiceLoadFinished and Init must run before Load, and Load before Save.
 */
using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Contracts.EnumDictionary;
using ProFi.Project;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;
using System.Xml;
using System.Xml.Linq;

namespace ProFi.valdeVik.Services
{
    internal class valdeVikService : ImbAECService
    {
        /// <summary>
        /// Starts as "2017" and stays so when the exchange file has no Version element or an empty
        /// one.
        /// </summary>
        public string Version { get; private set; } = "2017";

        public valdeVikService()
        {
        }

        /// <summary>
        /// Returns the runtime type name, so this service reports "valdeVikService".
        /// </summary>
        public string Name
        {
            get { return GetType().Name; }
        }
        public CultureInfo Culture { get; private set; }
        public string TmpFileName { get; private set; }
        public string InputPath { get; private set; }
        public string TmpOutputPath { get; private set; }
        public string OutputPrefix { get; private set; }
        public string InputFilename { get; private set; }

        /// <summary>
        /// Set by OnApplicationServiceLoadFinished; Load, Print, Save and LoadmbAEC all dereference
        /// it, so that call must come first.
        /// </summary>
        private IApplicationService applicationService;
        /// <summary>
        /// Built in Init as InputPath\InputFilename.ProFi; LoadHDB reads it and SaveHDB writes the
        /// same path.
        /// </summary>
        private string hdbFileName = string.Empty;

        private HDBPosition position;
        private ProFi.Contracts.IViewController viewController;
        private string m_strNorm = string.Empty;
        private ProgramMode programMode;
        /// <summary>
        /// The exchange document loaded in Init; LoadmbAEC reads its Eingabe section and SavembAEC
        /// appends results to it and saves it back.
        /// </summary>
        private XDocument xDoc;
        /// <summary>
        /// Digit sum of the process id from Init, written back as m_strProzessUUID in the results.
        /// </summary>
        private int uuidTotalCross = 0;

        public void OnApplicationServiceLoadFinished(IApplicationService sender)
        {
            applicationService = sender;
        }

        public void Dispose()
        {
        }

        /// <summary>
        /// When the first argument contains VALDEVIK the exchange file is the third argument,
        /// otherwise the second; too few arguments throw.
        /// </summary>
        public void Init(string[] args)
        {
            // Captured once here; it later decides whether the thread culture is switched and
            // whether Save writes the .ProFi file.
            programMode = HdbData.StartProgramMode;
            if (args[0].ToUpper().Contains("VALDEVIK"))
                TmpFileName = args[2];
            else
                TmpFileName = args[1];
            xDoc = XDocument.Load(TmpFileName);

            // Returns the trimmed text of the first matching element under any Allgemein node, or
            // an empty string when none exists.
            Func<string, string> descendantValue = (string tagName) =>
            {
                foreach (var attr in from simpleItem in xDoc.Descendants("Allgemein").Descendants(tagName)
                                     select simpleItem)
                {
                    return attr.Value.Trim();
                }

                return string.Empty;
            };

            TmpOutputPath = descendantValue("m_strAusgabePfad").Trim();
            OutputPrefix = descendantValue("m_strAusgabePrefix").Trim();
            InputPath = descendantValue("m_strEingabePfad").Trim();
            InputFilename = descendantValue("m_strEingabeDateiname").Trim();
            hdbFileName = string.Format(@"{0}\{1}.ProFi", InputPath, InputFilename);

            this.m_strNorm = descendantValue("m_strNorm");

            // Any value other than "0", including a missing element, selects en-GB.
            if (descendantValue("m_nSprache") == "0")
                Culture = new CultureInfo("de-DE");
            else
                Culture = new CultureInfo("en-GB");

            this.Version = descendantValue("Version");
            if(string.IsNullOrEmpty(Version))
                this.Version = "2017";

            // The thread culture changes only in this mode; in other modes Culture is stored but
            // not applied here.
            if (programMode == ProgramMode.Fertigteilbemessung)
            {
                System.Threading.Thread.CurrentThread.CurrentCulture = Culture;
                System.Threading.Thread.CurrentThread.CurrentUICulture = Culture;
            }

            var descendantStr = descendantValue("m_strProzessUUID");
            uuidTotalCross = UUIDtotalcross(descendantStr);
        }

        public void Load()
        {

            viewController = applicationService.GetService<ProFi.Contracts.IViewController>();
            position = viewController.Model as HDBPosition;
            viewController.Enabled = false;

            // TryParse in LoadmbAEC uses the current culture, so the invariant culture makes
            // "12.5" parse as 12.5 whatever the user's locale. The previous culture is put back
            // afterwards.
            var cvFore = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("");

            // The stored .ProFi values go in first, and the exchange values loaded next overwrite
            // any field they both set.
            LoadHDB();
            LoadmbAEC();

            Thread.CurrentThread.CurrentCulture = cvFore;

            // The view controller gets back a clone rather than the instance it handed out.
            position = position.Clone() as HDBPosition;

            viewController.Model = position;
            viewController.Enabled = true;
            viewController.Refresh();
        }

        public void Calculation()
        {
            viewController.StartCalculation();
        }

        public void Print()
        {
            var print = applicationService.GetService<IPrintingService>();
            // Printing is skipped silently when no printing service is registered.
            if (print != null)
                print.PrintEmf(EPrintSubject.Results, TmpOutputPath, OutputPrefix);
        }

        public void Save()
        {
            // The .ProFi file is written only in production mode; the exchange file is written in
            // every mode.
            if (programMode == ProgramMode.Fertigteilproduktion)
                SaveHDB();

            SavembAEC();
        }

        private void LoadHDB()
        {
            // Each of these early returns leaves the position unchanged: no file, empty XML, no
            // CALCULATION_LIST, or a list without children. Only the first calculation child is
            // applied.
            if (!File.Exists(hdbFileName))
                return;

            var document = new XmlDocument();
            document.Load(hdbFileName);

            if (document.OuterXml.Length == 0)
                return;

            var calculationList = document.DocumentElement.SelectSingleNode("CALCULATION_LIST");
            if (calculationList == null || calculationList.ChildNodes.Count == 0)
                return;

            var calculation = calculationList.ChildNodes[0];

            position.SetXMLValues(calculation);
        }

        private void LoadmbAEC()
        {
            // Returns the trimmed text of the first valueName element under subName inside
            // Eingabe, or an empty string.
            Func<string, string, string> descendantValue = (string subName, string valueName) =>
            {
                foreach (var attr in from simpleItem in xDoc.Descendants("Eingabe").Descendants(subName).Descendants(valueName)
                                     select simpleItem)
                {
                    return attr.Value.Trim();
                }

                return string.Empty;
            };

            // Unparsable or empty text becomes 0, so missing elements load as zero.
            Func<string, int> valueToInt = (string valueString) =>
            {
                int value;
                if (!int.TryParse(valueString, out value))
                    return 0;

                return value;
            };

            Func<string, double> valueToDouble = (string valueString) =>
            {
                double value;
                if (!double.TryParse(valueString, out value))
                    return 0;

                return value;
            };

            // The file holds an FDB II position: the calculation, the report and the plan's girders
            // are those of the Pririra product.
            position.Common.Product = EProduct.Pririra;

            switch (this.m_strNorm)
            {
                case "FDB II - ETA (Deutschland)":
                    position.Common.DesignCode = "ETAD";
                    break;
                case "FDB II - ETA (A)":
                    position.Common.DesignCode = "ETAA";
                    break;
                // An unrecognised or missing norm falls back to the same code as the German
                // variant.
                default:
                    position.Common.DesignCode = "ETAD";
                    break;
            }
            var designCode = applicationService.GetService<ProFi.Contracts.IDesignCodeService>();
            designCode.SetCodeAsString(position.Common.DesignCode);

            // The PosTyp text loses its "aiFall" prefix before parsing, e.g. "aiFall4" gives 4; a
            // missing element gives 0.
            position.Common.UnitCase = valueToInt(descendantValue("DefSystem", "PosTyp").Replace("aiFall", ""));
            // For unit cases 5, 6 and 7 the first column dimension comes from Stuetze_d; every
            // other case reads Stuetze_a.
            switch (position.Common.UnitCase)
            {
                case 5:
                case 6:
                case 7:
                    position.Geometry.Column.a.set_Value(Linear.cm, valueToDouble(descendantValue("DefSystem", "Stuetze_d")));
                    break;
                default:
                    position.Geometry.Column.a.set_Value(Linear.cm, valueToDouble(descendantValue("DefSystem", "Stuetze_a")));
                    break;
            }
            position.Geometry.Column.b.set_Value(Linear.cm, valueToDouble(descendantValue("DefSystem", "Stuetze_b")));

            position.Geometry.Slab.h.set_Value(Linear.cm, valueToDouble(descendantValue("DefSystem", "Platte_h")));
            position.Geometry.Slab.dm.set_Value(Linear.cm, valueToDouble(descendantValue("DefSystem", "Platte_d")));

            // The identity matrix is the default and stays for cases 1, 5 and 10. It also stays
            // for any case without an element below, such as 0, because pos is then empty.
            position.Pririra.ColumnEdgeTransformation = new System.Drawing.Drawing2D.Matrix(1, 0, 0, 1, 0f, 0f);
            if (position.Common.UnitCase != 1 &&
                position.Common.UnitCase != 5 &&
                position.Common.UnitCase != 10)
            {
                string pos = string.Empty;
                // Cases 2, 6 and 9 read Stuetze_Lage_OU, case 3 reads Stuetze_Lage_LR, and cases
                // 4, 7 and 8 read Stuetze_Lage_OULR.
                switch (position.Common.UnitCase)
                {
                    case 2:
                    case 6:
                    case 9:
                        pos = descendantValue("DefSystem", "Stuetze_Lage_OU").Trim();
                        break;
                    case 3:
                        pos = descendantValue("DefSystem", "Stuetze_Lage_LR").Trim();
                        break;
                    case 4:
                    case 7:
                    case 8:
                        pos = descendantValue("DefSystem", "Stuetze_Lage_OULR").Trim();
                        break;
                }

                // In the Matrix(m11, m12, m21, m22, dx, dy) arguments, m22 = -1 flips the y axis
                // and m11 = -1 flips the x axis. Only the Unten and Rechts values mirror; Oben,
                // Links and ObenLinks keep the identity. For example, aiRandUntenRechts flips both
                // axes.
                if (pos == "aiRandOben")
                {
                    position.Pririra.ColumnEdgeTransformation = new System.Drawing.Drawing2D.Matrix(1, 0, 0, 1, 0f, 0f);
                }
                else if (pos == "aiRandUnten")
                {
                    position.Pririra.ColumnEdgeTransformation = new System.Drawing.Drawing2D.Matrix(1, 0, 0, -1, 0f, 0f);
                }
                else if (pos == "aiRandLinks")
                {
                    position.Pririra.ColumnEdgeTransformation = new System.Drawing.Drawing2D.Matrix(1, 0, 0, 1, 0f, 0f);
                }
                else if (pos == "aiRandRechts")
                {
                    position.Pririra.ColumnEdgeTransformation = new System.Drawing.Drawing2D.Matrix(-1, 0, 0, 1, 0f, 0f);
                }
                else if (pos == "aiRandObenLinks")
                {
                    position.Pririra.ColumnEdgeTransformation = new System.Drawing.Drawing2D.Matrix(1, 0, 0, 1, 0f, 0f);
                }
                else if (pos == "aiRandUntenLinks")
                {
                    position.Pririra.ColumnEdgeTransformation = new System.Drawing.Drawing2D.Matrix(1, 0, 0, -1, 0f, 0f);
                }
                else if (pos == "aiRandObenRechts")
                {
                    position.Pririra.ColumnEdgeTransformation = new System.Drawing.Drawing2D.Matrix(-1, 0, 0, 1, 0f, 0f);
                }
                else if (pos == "aiRandUntenRechts")
                {
                    position.Pririra.ColumnEdgeTransformation = new System.Drawing.Drawing2D.Matrix(-1, 0, 0, -1, 0f, 0f);
                }
            }

            // Stuetze_e is read only for cases 2, 4, 6 and 7; every other case sets e to 0.
            switch (position.Common.UnitCase)
            {
                case 2:
                case 4:
                case 6:
                case 7:
                    position.Geometry.Column.e.set_Value(Linear.cm, valueToDouble(descendantValue("DefSystem", "Stuetze_e")));
                    break;
                default:
                    position.Geometry.Column.e.set_Value(Linear.cm, 0.0);
                    break;
            }

            // Stuetze_c is read only for cases 3, 4 and 7; every other case sets c to 0.
            switch (position.Common.UnitCase)
            {
                case 3:
                case 4:
                case 7:
                    position.Geometry.Column.c.set_Value(Linear.cm, valueToDouble(descendantValue("DefSystem", "Stuetze_c")));
                    break;
                default:
                    position.Geometry.Column.c.set_Value(Linear.cm, 0.0);
                    break;
            }


            var loadOption = position.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>();
            // Three modes of load increase. aiBerechnungSchubspannung sets InnerOptions to 1 and
            // loads Mx and My moments. aiLastNaeherungswerte takes the percentage the active
            // design code gives for the unit case. Manual or any other value uses
            // Lasterhoehung_beta directly.
            switch (descendantValue("DefBelastung", "Lasterhoehung"))
            {

                case "aiBerechnungSchubspannung":
                    loadOption.InnerOptions = 1;
                    position.Loads.StaticLoad.IsMoment = true;
                    position.Loads.StaticLoad.set_Mx(PointMoment.kNm, valueToDouble(descendantValue("DefBelastung", "Lasterhoehung_Mx")));
                    position.Loads.StaticLoad.set_M_Y(PointMoment.kNm, valueToDouble(descendantValue("DefBelastung", "Lasterhoehung_My")));
                    break;

                case "aiLastNaeherungswerte":
                    loadOption.InnerOptions = 0;
                    // Uses the design code set just above, so the norm must be applied before this
                    // line.
                    position.Loads.StaticLoad.LoadIncreasePercent = (designCode.Code as DesignCode).GetLoadIncrease(position.Common.UnitCase);
                    break;

                case "aiLastManuell":
                default:
                    loadOption.InnerOptions = 0;
                    position.Loads.StaticLoad.LoadIncreasePercent = valueToDouble(descendantValue("DefBelastung", "Lasterhoehung_beta"));
                    break;
            }

            position.Loads.StaticLoad.VEd.set_Value(Pointload.kN, valueToDouble(descendantValue("DefBelastung", "Durchstanzlast_VEd")));

            // Removes every "ai" and turns underscores into slashes, e.g. "aiC30_37" becomes
            // "C30/37".
            position.Geometry.Slab.Concrete = descendantValue("DefMatQS", "C_Normalbeton").Replace("ai", "").Replace('_', '/');
            position.Geometry.Slab.Co.set_Value(Linear.cm, valueToDouble(descendantValue("DefMatQS", "c_nom_o")));
            position.Geometry.Slab.Cu.set_Value(Linear.cm, valueToDouble(descendantValue("DefMatQS", "c_nom_u")));

            var print = applicationService.GetService<IPrintingService>();
            // LongPrinting is true only when Art_Umfang is exactly "aiLang"; a missing value gives
            // short output.
            print.Options.LongPrinting = descendantValue("DefAusgabe", "Art_Umfang") == "aiLang";
        }

        private void SaveHDB()
        {
            var dataService = applicationService.GetService<IDataElementService>();
            // The data root is cleared first, so the saved file holds only this position.
            dataService.Root.Clear();
            dataService.Root.AddElement(position, false);
            dataService.Root.Save(string.Format(@"{0}\{1}.ProFi", InputPath, InputFilename));
        }

        private void SavembAEC()
        {
            var erg = new XElement("Ergebnisse");

            // The digit sum computed in Init is written back, not the original process id text.
            erg.Add(new XElement("m_strProzessUUID", uuidTotalCross.ToString()));

            var calculationService = applicationService.GetService<ICalculationService>();
            // Status is 1 when the calculation service reports OK, otherwise 0.
            erg.Add(new XElement("Status", calculationService.Status.OK ? 1 : 0));

            // The results go into the document loaded in Init, and each call appends another
            // Ergebnisse element.
            xDoc.Root.Add(erg);

            var validationService = applicationService.GetService<IValidationService>();
            var varNameService = applicationService.GetService<IVarNameService>();

            if (validationService != null)
            {
                var validationMessage = validationService.Messages as IList<IValidationMessage>;
                if (validationMessage.Count > 0)
                {
                    XElement xmlWarnung = new XElement("Warnungen");
                    XElement xmlFehler = new XElement("Fehlermeldungen");
                    XElement xmlInfo = new XElement("Informationen");
                    for (int i = 0; i < validationMessage.Count; i++)
                    {
                        switch (validationMessage[i].Type)
                        {
                            case EValidationType.ERROR:
                                // Each entry is the display name for the message's property, a
                                // space, then the message text with known variable names replaced.
                                xmlFehler.Add(new XElement("Fehler", string.Format("{0} {1}", varNameService[validationMessage[i].PropertyName], parseString(validationMessage[i].Text, varNameService))));
                                break;
                            case EValidationType.INFORMATION:
                                xmlInfo.Add(new XElement("Info", string.Format("{0} {1}", varNameService[validationMessage[i].PropertyName], parseString(validationMessage[i].Text, varNameService))));
                                break;
                            case EValidationType.WARNING:
                                xmlWarnung.Add(new XElement("Warnung", string.Format("{0} {1}", varNameService[validationMessage[i].PropertyName], parseString(validationMessage[i].Text, varNameService))));
                                break;
                        }
                    }

                    // Groups are added only when they have entries, in the order errors, warnings,
                    // information.
                    if (xmlFehler.HasElements)
                        erg.Add(xmlFehler);

                    if (xmlWarnung.HasElements)
                        erg.Add(xmlWarnung);

                    if (xmlInfo.HasElements)
                        erg.Add(xmlInfo);
                }
            }

            // Overwrites the exchange file that Init read, so the caller finds the results in the
            // file it passed in.
            xDoc.Save(TmpFileName);
        }

        private int UUIDtotalcross(string uuid)
        {
            int ret = 0;

            // Sums every decimal digit in the text, e.g. "a1b2-3" gives 1 + 2 + 3 = 6; text
            // without digits gives 0.
            var m = Regex.Matches(uuid, @"(\d)");
            for (int i = 0; i < m.Count; i++)
            {
                ret += Convert.ToInt16(m[i].Value);
            }
            return ret;
        }

        private string parseString(string str, IVarNameService varNameService)
        {
            string retStr = str;

            // The trailing period is dropped only from the copy used for splitting; retStr keeps
            // it.
            if (str.EndsWith("."))
                str = str.Remove(str.LastIndexOf('.'));

            // Splitting on spaces, parentheses and commas can yield empty entries, which the loop
            // skips.
            string[] words = str.Split(' ', '(', ')', ',');
            for (int i = 0; i <= words.Length - 1; i++)
            {
                if (!string.IsNullOrEmpty(words[i]))
                {
                    var nameWrapper = varNameService[words[i]];
                    if (nameWrapper != null)
                    {
                        // Replace swaps every occurrence of the word anywhere in the text,
                        // including inside longer words, for the name the service returns.
                        retStr = retStr.Replace(words[i], nameWrapper.ToString());
                    }

                }
            }

            return retStr;
        }
    }
}
