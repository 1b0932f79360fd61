/*
 * Runs every spreadsheet test case through the static calculation and collects the provided
 * reinforcement values (AsProv) as tab-separated rows, which end up on the clipboard and in a text
 * file on the desktop. Class setup converts the spreadsheet into an HDB file and fills the static
 * position dictionaries shared through ExcelTest. Test setup fetches the services and unlocks the
 * plus service. Compare_ETA_A then drains both dictionaries key by key and calls Compare, which
 * appends one row per case. Class and test method carry Ignore, so MSTest skips them while that
 * attribute is present.
 */
#region Using Directives

using System;
using System.IO;
using System.Reflection;
using System.Linq;
using System.Collections.Generic;
using System.Text;

using Pririra.Calculation.ETA;

using Microsoft.VisualStudio.TestTools.UnitTesting;

using ProFi.Contracts;
using ProFi.Project;

using SellaVia.Common;
using SellaVia.Data;

using System.Windows.Forms;
#endregion

namespace Pririra.ExcelUnitTests.ETA_A
{
    /// <summary>
    /// Führt die Vergleichsrechnungen durch.
    /// Wird der Regex für die TestMethode geändert muß die Doku aktualisiert werden.
    /// </summary>
    [Microsoft.VisualStudio.TestTools.UnitTesting.TestClass]
    [Ignore]
    public class CreateAsValuesForExcel : ExcelTest
    {
        /// <summary>
        /// Case numbers from GetCalculationExceptionIDs; Compare runs no calculation for these and
        /// writes a zero row instead.
        /// </summary>
        List<int> noCalculations;

        /// <summary>
        /// Holds one line per compared case; it is written out only after the whole loop has ended.
        /// </summary>
        StringBuilder asValues;

        public CreateAsValuesForExcel() : base() { }

        [ClassInitialize()]
        public static new void ClassInit(TestContext testContext)
        {
            ProgramProperties.UseOldBoundProofData = false;
            // Sets the static productName field of Application through reflection; SetValue
            // ignores its first argument for a static field, so only "HDB" matters.
            typeof(Application).GetField("productName", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic).SetValue(Application.ProductName, "HDB");
            typeof(Application).GetField("productVersion", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);

            if (testContext != null)
            {
                string projectName = ProFi.Contracts.UnitTestProperties.Directory;

                // The dictionaries are created before the existence check, so a missing
                // spreadsheet leaves them empty rather than holding entries from an earlier run.
                ExcelTest.m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                ExcelTest.m_excPositionDictionary = new Dictionary<string, ExcelPosition>();

                StructurePosition.PositionTag = "HDB_CALCULATION";



                string excPath = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);

                // Without the spreadsheet the dictionaries stay empty, and Compare_ETA_A ends at
                // its empty check.
                if (System.IO.File.Exists(Path.Combine(projectName, excPath)))
                {
                    // The root is cleared first because SaveAsHDB only adds elements, and the
                    // whole root is saved right after.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();

                    // Swaps the extension after the last dot, e.g. "ExcelTests/Cases.xlsx" becomes
                    // "ExcelTests/Cases.hdb".
                    string hdbPath = excPath.Substring(0, excPath.LastIndexOf('.')) + ".hdb";

                    // Must run before Save and loadHDBPositions, since it adds one element per
                    // spreadsheet row to the root that is then written to disk.
                    ExcelTest.ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), excPath);
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, hdbPath));

                    ExcelTest.loadHDBPositions(string.Empty);
                    ExcelTest.loadExcPositions(excPath);
                }
            }
        }

        /// <summary>
        /// Despite its name, this parameterless overload is the class cleanup; it destroys
        /// ApplicationServices after all tests of the class have run.
        /// </summary>
        [ClassCleanup()]
        public static new void ClassInit()
        {
            ProgramProperties.UseOldBoundProofData = false;
            ProFi.Project.ApplicationServices.Destroy();
        }

        [TestInitialize()]
        public void MyTestInitialize()
        {
            ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));
            ViewController.Refresh();

            IPlusService plusService = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
            plusService.WillUnlock(Password.GetPassword());
            plusService.Enabled = true;
            // The private flag is looked up by name; if the service type has no such field, the
            // flag is left as it is.
            FieldInfo errorAsWarningInfo= plusService.GetType().GetField("isErrorAsWarning", BindingFlags.NonPublic | BindingFlags.Instance);
            if ( errorAsWarningInfo != null )
            {
                errorAsWarningInfo.SetValue(plusService, true);
            }

            OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
        }

        [TestMethod]
        [TestCategory("FDB II (As-Werte)")]
        [Ignore]
        public void Compare_ETA_A()
        {
            Request.Requesting += calculation_Requesting;

            // Preset answers are keyed by request name and are set before any calculation starts.
            YesNoAnswers.Clear();
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);
            OptionAnswer = "Cancel";

            List<AssertFailedException> faildList = new List<AssertFailedException>();

            startBspNr = 1;

            // With no spreadsheet cases the method returns early, so neither the clipboard nor the
            // desktop file is touched.
            if (m_excPositionDictionary.Count == 0)
                return;
            // The last entry's position number becomes the upper bound.
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;

            noCalculations = GetCalculationExceptionIDs();

            asValues = new StringBuilder();
            var keys = new List<string>(ExcelTest.m_excPositionDictionary.Keys);

            if (keys.Count == 0)
                return;

            do
            {
                var key = keys[0];

                try
                {
                    // Takes the first run of one to four digits in the key, e.g. "Pos17a" gives
                    // 17, and four digits always fit Int16. A key without digits gives an empty
                    // match, and Convert then throws a FormatException that the catch below does
                    // not handle.
                    int excNr = Convert.ToInt16(System.Text.RegularExpressions.Regex.Match(key.ToString(), @"\d\d?\d?\d?").Value);
                    // The continue still runs the finally block, which removes keys[0]; without
                    // that removal the loop would pick the same key again forever.
                    if (excNr < startBspNr || excNr > endBspNr)
                        continue;
                    int nr = excNr;
                    // Looks up the HDB position by the same key, so the HDB dictionary must hold
                    // every key of the spreadsheet dictionary.
                    Compare(nr, ExcelTest.m_hdbPositionDictionary[key], ExcelTest.m_excPositionDictionary[keys[0]]);
                }
                catch (AssertFailedException nunitAF)
                {
                    // A failure is recorded only when neither AsC nor u0 equals -1 (within
                    // 0.0001); a -1 in either marks a case the spreadsheet could not compute.
                    if (Math.Abs(ExcelTest.m_excPositionDictionary[keys[0]].AsC + 1) > 0.0001 &
                        Math.Abs(ExcelTest.m_excPositionDictionary[keys[0]].u0 + 1) > 0.0001)
                    {// not checked - excel error
                        faildList.Add(nunitAF);
                        Console.WriteLine("Assert failed on {0}:\\t{1}", key, nunitAF.Message);
                    }
                }
                finally
                {
                    // Removing each entry as the loop goes leaves both dictionaries empty once
                    // every key is handled.
                    if (ExcelTest.m_hdbPositionDictionary.ContainsKey(key)) ExcelTest.m_hdbPositionDictionary.Remove(key);
                    if (ExcelTest.m_excPositionDictionary.ContainsKey(key)) ExcelTest.m_excPositionDictionary.Remove(key);

                    keys.RemoveAt(0);
                }
            } while (keys.Count > 0);


            // Clipboard.SetText requires an STA thread; on any other thread it throws before the
            // desktop file is written.
            System.Windows.Forms.Clipboard.SetText(asValues.ToString());

            // The file name is fixed, so each run replaces the previous result.
            string path = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "As-Werte ETA-A (statisch).txt");
            if (System.IO.File.Exists(path))
                System.IO.File.Delete(path);
            using (var writer = new System.IO.StreamWriter(path))
            {
                writer.Write(asValues.ToString());
            }
        }



        /// <summary>
        /// Calculates one case and appends exactly one row to asValues; it makes no assertion
        /// itself.
        /// </summary>
        void Compare(int nr, IBasePosition position, ExcelPosition excelPosition)
        {

            CalculationEU calc = null;

            if (!noCalculations.Contains(nr))
            {
                ViewController.Model = (SellaVia.Common.IModel)position;

                CalculationService.Start();

                // The strategy must be either a CalculationEU or a multiple-design-code
                // calculation whose static part is one; any other type makes the cast below throw.
                calc = CalculationService.PririraCalculationStrategy as CalculationEU;

                if (calc == null)
                {
                    calc = ((Pririra.Calculation.Contracts.IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
                }
            }


            var latticeArrangement = calc != null && calc.Arrangement != null ? calc.Arrangement as LatticeGirderArrangement : null;

            // Only a lattice girder arrangement with at least one AsProv value gives real values;
            // every other case, including excluded ones, falls to the zero row.
            if (calc != null && latticeArrangement != null && latticeArrangement.BondProof != null && latticeArrangement.BondProof.AsProv != null && latticeArrangement.BondProof.AsProv.Count > 0)
            {
                var allValues = string.Empty;
                //AsAw
                int csCount = 0;
                for (int i = 0; i < latticeArrangement.BondProof.AsProv.Count; i++)
                {
                    // The second-to-last value is left out when BoundProofList has fewer than
                    // AsProv.Count - 1 entries, e.g. 5 values and 3 proofs skip index 3, so 4
                    // values remain.
                    if (i != latticeArrangement.BondProof.AsProv.Count - 2 || calc.BoundProofList.Count >= latticeArrangement.BondProof.AsProv.Count - 1)
                    {
                        allValues += latticeArrangement.BondProof.AsProv[i];
                        if (i < 9) allValues += "\t";
                        ++csCount;
                    }
                }
                // Pads with zeros up to nine fields. With values 0, 1, 2 and 4 kept, the row reads
                // "v0\tv1\tv2\tv4\t0\t0\t0\t0\t0\t". Every field below index 9 gets a tab, so the
                // row ends with one.
                for (int i = csCount; i < 9; i++)
                {
                    allValues += "0";
                    if (i < 9) allValues += "\t";
                }

                asValues.AppendLine(allValues);
            }
            else
            {
                var allValues = string.Empty;
                // Nine tab-terminated zeros keep this row aligned with the nine-field rows above.
                for (int i = 0; i < 9; i++)
                {
                    allValues += "0";
                    if (i < 9) allValues += "\t";
                }
                asValues.AppendLine(allValues);
            }
        }
    }
}
