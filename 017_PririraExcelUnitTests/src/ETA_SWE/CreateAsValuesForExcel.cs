/*
 * Turns each spreadsheet test position into a tab-separated row of provided As values, copies the
 * rows to the clipboard and writes them to a desktop text file. ClassInit converts the workbook
 * into an HDB data root, saves it and loads both the HDB and the Excel position dictionaries.
 * Compare_ETA_SWE then takes the keys in order, calls Compare for each number in range and removes
 * every processed entry from both dictionaries. Compare runs the calculation service on the
 * position and appends one line per position to the shared asValues builder, which must exist
 * before Compare is called.
 */
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using Pririra.Contracts;
using SellaVia.Data;
using SellaVia.Measurement;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace Pririra.ExcelUnitTests.ETA_SWE
{
    /// <summary>
    /// Both the class and its test method carry Ignore, so the runner skips them unless ignored
    /// tests are run on purpose.
    /// </summary>
    [TestClass, Ignore]
    public class CreateAsValuesForExcel : ExcelTest
    {
        public CreateAsValuesForExcel() { }

        /// <summary>
        /// Position numbers returned by GetCalculationExceptionIDs; Compare writes an all-zero row
        /// for these instead of calculating them.
        /// </summary>
        private List<int> noCalculations;
        /// <summary>
        /// Collects one line per compared position, in key order, so the output lines up row for
        /// row with the workbook.
        /// </summary>
        private StringBuilder asValues;

        /// <summary>
        /// Initialisierung des Test-Frameworks.
        /// </summary>
        [ClassInitialize]
        public static void ClassInit(TestContext testContext)
        {
            // The global flag and the product name are set before the null check, so they apply
            // even when no test context is given.
            ProgramProperties.UseOldBoundProofData = false;
            typeof(System.Windows.Forms.Application).GetField("productName", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic).SetValue(System.Windows.Forms.Application.ProductName, "HDB");

            if (testContext == null)
                return;

            string directory = UnitTestProperties.Directory;
            m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
            m_excPositionDictionary = new Dictionary<string, ExcelPosition>();
            StructurePosition.PositionTag = "HDB_CALCULATION";
            string xlsPath = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);
            if (File.Exists(Path.Combine(directory, xlsPath)))
            {
                // The root is cleared first so the saved HDB file holds only the positions
                // generated from this workbook.
                ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();
                // Swaps the last extension for ".hdb", e.g. "ExcelTests\a.xlsx" becomes
                // "ExcelTests\a.hdb".
                string hdbPath = xlsPath.Substring(0, xlsPath.LastIndexOf('.')) + ".hdb";
                ExcelTest.ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), xlsPath);
                ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, hdbPath));
                loadHDBPositions(string.Empty);
                loadExcPositions(xlsPath);
            }
        }

        [ClassCleanup]
        public static void ClassInit()
        {
            ProgramProperties.UseOldBoundProofData = false;
            ProFi.Project.ApplicationServices.Destroy();
        }

        /// <summary>
        /// Wird bei jedem Test vor der Ausführung einmal aufgerufen.
        /// </summary>
        [TestInitialize]
        public void MyTestInitialize()
        {
            ViewController = ApplicationServices.GetInstance().GetService<IViewController>();
            CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));
            ViewController.Refresh();

            //Plus-Funktionen freischalten
            var plus = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
            // Unlocks the Plus features, then sets the private isErrorAsWarning field through
            // reflection; the null check lets this step be skipped when the field is not present.
            plus.WillUnlock(Password.GetPassword());
            plus.Enabled = true;
            var fieldInfo = plus.GetType().GetField("isErrorAsWarning", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            if (fieldInfo != null)
                fieldInfo.SetValue(plus, true);

            OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
        }

        /// <summary>
        /// Vergleich ETA-SWE
        /// </summary>
        [TestMethod, TestCategory("FDB II (As-Werte)"), Ignore]
        public void Compare_ETA_SWE()
        {
            // The handler is attached and the answer tables are filled before any position is
            // calculated.
            Request.Requesting += new IRequesting.RequestingEventHandler(calculation_Requesting);

            YesNoAnswers.Clear();
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);
            OptionAnswer = "Cancel";
            List<AssertFailedException> assertException = new List<AssertFailedException>();

            startBspNr = 1;
            if (m_excPositionDictionary.Count == 0)
                return;
            // The upper bound is the PositionNumber of the last Excel entry, so keys whose number
            // lies outside 1..endBspNr are removed without being compared.
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;

            //Liste der ETA-Fehler
            noCalculations = GetCalculationExceptionIDs();

            //StringBuilder für die AS-Werte (für excel;
            asValues = new StringBuilder();

            IList<string> keys = new List<string>(m_excPositionDictionary.Keys);
            if (keys.Count == 0)
                return;

            // Always works on keys[0]; the finally block removes that key whether Compare
            // succeeded or threw, so the loop ends once every key is consumed.
            for (; keys.Count > 0; )
			{
                var key = keys[0];
                try
                {
                    // Takes the first run of one to four digits in the key, e.g. "Bsp 12a" gives
                    // 12.
                    int nr = Convert.ToInt16(System.Text.RegularExpressions.Regex.Match(key.ToString(), @"\d\d?\d?\d?").Value);
                    if (nr >= startBspNr && nr <= endBspNr)
                        Compare(nr, m_hdbPositionDictionary[key], m_excPositionDictionary[keys[0]]);
                }
                catch (AssertFailedException ex)
                {
                    //Assert-Fail im Excel?
                    if (Math.Abs(m_excPositionDictionary[keys[0]].AsC + 1) > 0.0001 & Math.Abs(m_excPositionDictionary[keys[0]].u0 + 1) > 0.0001)
                    {
                        // An assertion failure is recorded only when neither AsC nor u0 is within
                        // 0.0001 of -1.
                        assertException.Add(ex);
                        Console.WriteLine("Assert failed on {0}:\\t{1}", key, ex.Message);
                    }
                }
                finally
                {
                    if (m_hdbPositionDictionary.ContainsKey(key))
                        m_hdbPositionDictionary.Remove(key);
                    if (m_excPositionDictionary.ContainsKey(key))
                        m_excPositionDictionary.Remove(key);
                    keys.RemoveAt(0);
                }
            }

            // Clipboard.SetText needs an STA thread and rejects an empty string, so at least one
            // position must have been compared.
            Clipboard.SetText(asValues.ToString());

            // Any earlier output file of the same name is deleted and rewritten on each run.
            string fullPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "As-Werte ETA-SWE (statisch).txt");
            if (File.Exists(fullPath) == true)
                File.Delete(fullPath);
            using (StreamWriter streamWriter = new StreamWriter(fullPath))
            {
                streamWriter.Write(asValues.ToString());
            }
        }

        private void Compare(int nr, IBasePosition position, ExcelPosition excelPosition)
        {
            CalculationEU calculation = null;

            // Listed numbers are not calculated; calculation stays null and the else branch writes
            // nine zeros.
            if (!noCalculations.Contains(nr))
            {
                //Arrange, act
                ViewController.Model = (SellaVia.Common.IModel)position;
                CalculationService.Start();
                calculation = CalculationService.PririraCalculationStrategy as CalculationEU;
				// When the strategy itself is not a CalculationEU, it is cast to
				// IDesignCodeMultipleCalculation and its StaticCalculation is used instead.
				if (calculation == null)
					calculation = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
            }

            //Assert
            var arrangement = calculation != null && calculation.Arrangement != null ? calculation.Arrangement as LatticeGirderArrangement : null;

            if (calculation != null && arrangement != null && arrangement.BondProof != null && arrangement.BondProof.AsProv != null && arrangement.BondProof.AsProv.Count > 0)
            {
                string s = String.Empty;
                int i = 0;
                for (int n = 0; n < arrangement.BondProof.AsProv.Count; n++)
                {
                    // The second-to-last AsProv entry is written only if BoundProofList has at
                    // least Count-1 entries; e.g. with 4 AsProv values and 2 bond proofs, indices
                    // 0, 1 and 3 are written and i becomes 3.
                    if (n != arrangement.BondProof.AsProv.Count - 2 || calculation.BoundProofList.Count >= arrangement.BondProof.AsProv.Count - 1)
                    {
                        s += arrangement.BondProof.AsProv[n].ToString();
                        if (n < 9)
                            s += "\t";
                        i++;
                    }
                }
                // Pads the row with zeros up to nine columns; with i = 3 six zeros follow, each
                // with a trailing tab.
                for (int n = i; n < 9; n++)
                {
                    s += "0";
                    if (n < 9)
                        s += "\t";
                }

                asValues.AppendLine(s);
            }
            else
            {
                string s = String.Empty;

                // Same nine-column layout as the padded branch, filled entirely with zeros.
                for (int n = 0; n < 9; n++)
                {
                    s += "0";
                    if (n < 9)
                        s += "\t";
                }

                asValues.AppendLine(s);
            }
        }
    }
}
