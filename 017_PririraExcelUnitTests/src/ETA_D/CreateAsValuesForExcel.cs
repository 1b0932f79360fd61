/*
 * Converts a workbook of test rows into calculation positions, runs the calculation for each, and
 * writes the provided reinforcement values (AsProv) of each position as one tab-separated line to
 * the clipboard and to a text file on the desktop. ClassInit converts the workbook through the
 * base class's ExcelDataRootGenerator member, saves the result as an .hdb file and then fills the
 * HDB and Excel position dictionaries. MyTestInitialize fetches the services and unlocks the plus
 * service before each test. Compare_ETA_D takes the dictionary entries one by one and calls
 * Compare, which appends to the shared asValues builder. Both the class and its test method carry
 * IgnoreAttribute.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using Pririra.Contracts;
using SellaVia.Common;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using ProFi.Project;

namespace Pririra.ExcelUnitTests.ETA_D
{
    [IgnoreAttribute]
    [TestClass]
    public class CreateAsValuesForExcel : ExcelTest
    {
        public CreateAsValuesForExcel()
        {
        }

        /// <summary>
        /// Position numbers that must not be calculated, filled per run from
        /// GetCalculationExceptionIDs; Compare writes an all-zero line for each number in this
        /// list.
        /// </summary>
        private List<int> noCalculations;
        /// <summary>
        /// Collects one line per compared position; Compare appends to it and Compare_ETA_D copies
        /// the whole text out at the end.
        /// </summary>
        private StringBuilder asValues;

        [ClassInitialize]
        public static void ClassInit(TestContext testContext)
        {
            ProgramProperties.UseOldBoundProofData = false;
            // Overwrites the static productName field of Application with "HDB" through
            // reflection; for a static field the first SetValue argument is ignored.
            typeof(Application).GetField("productName",
                                         System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic)
                               .SetValue(Application.ProductName, "HDB");
            typeof(Application).GetField("productVersion",
                                         System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic);

            // Without a test context no workbook is read and the dictionaries are not assigned
            // here.
            if (testContext != null)
            {
                string testDir = UnitTestProperties.Directory;
                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();
                SellaVia.Data.StructurePosition.PositionTag = "HDB_CALCULATION";

                var xlsPath = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);
                if (File.Exists(Path.Combine(testDir, xlsPath)))
                {                    
                    // Clears the shared data root first so the root saved below does not keep
                    // elements from an earlier load.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();

                    // Same path with its last extension replaced, e.g. a workbook named Data.xlsx
                    // gives Data.hdb in the same folder.
                    string savePath = xlsPath.Substring(0, xlsPath.LastIndexOf('.')) + ".hdb";
                    ExcelTest.ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), xlsPath);
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, savePath));

                    // Compare_ETA_D later looks up each member name in both dictionaries, so both
                    // must hold an entry for every key of the Excel dictionary.
                    loadHDBPositions(String.Empty);
                    loadExcPositions(xlsPath);
                }
            }
        }

        /// <summary>
        /// Overloads the name ClassInit but runs once after the class's tests; it resets the proof
        /// flag and tears the services down.
        /// </summary>
        [ClassCleanup]
        public static void ClassInit()
        {
            ProgramProperties.UseOldBoundProofData = false;
            ApplicationServices.Destroy();
        }

        [TestInitialize]
        public void MyTestInitialize()
        {
            // Runs before each test and stores the services in the base class properties that
            // Compare uses.
            ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));
            ViewController.Refresh();

            var plus = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
            // Unlocks and enables the plus service, then sets its private isErrorAsWarning field
            // to true through reflection; if that field does not exist, the step is skipped
            // without error.
            plus.WillUnlock(Password.GetPassword());
            plus.Enabled = true;
            var isErrorAsWarningField = plus.GetType().GetField("isErrorAsWarning", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
            if (isErrorAsWarningField != null)
                isErrorAsWarningField.SetValue(plus, true);

            OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
        }

        [TestMethod]
        [TestCategory("FDB II (As-Werte)")]
        [IgnoreAttribute]
        public void Compare_ETA_D()
        {
            // Subscribes the base class handler to requests raised during calculations; the
            // YesNoAnswers keys and OptionAnswer set below are the replies prepared for those
            // requests.
            Request.Requesting += new IRequesting.RequestingEventHandler(calculation_Requesting);

            YesNoAnswers.Clear();
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);

            OptionAnswer = "Cancel";

            var assertFailedExceptions = new List<AssertFailedException>();

            // Covers positions 1 up to the number of the last Excel entry in dictionary
            // enumeration order; an empty dictionary ends the test at once and writes no file.
            startBspNr = 1;
            if (m_excPositionDictionary.Count == 0)
                return;
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;

            noCalculations = GetCalculationExceptionIDs();
            asValues = new StringBuilder();
            var memberNames = new List<string>(m_excPositionDictionary.Keys);
            if (memberNames.Count == 0)
                return;

            string memberName;
            // Each pass handles the first remaining name; the finally block removes that name from
            // the list and from both dictionaries, so every name is visited once even when Compare
            // throws.
            do
            {
                memberName = memberNames[0];
                try
                {
                    ExcelPosition excelPosition = m_excPositionDictionary[memberNames[0]];
                    // A name missing from the HDB dictionary throws KeyNotFoundException, which
                    // the catch does not handle, so it ends the test once the finally block has
                    // run.
                    IBasePosition hdbPosition = m_hdbPositionDictionary[memberName];

                    var nr = excelPosition.PositionNumber;
                    if (nr >= startBspNr && nr <= endBspNr)
                        Compare(nr, hdbPosition, excelPosition);
                }
                catch (AssertFailedException e)
                {
                    // A failed assertion is recorded and printed only when AsC and u0 of the Excel
                    // row both differ from -1 by more than 0.0001; rows where either value is -1
                    // are passed over silently.
                    if (Math.Abs(m_excPositionDictionary[memberNames[0]].AsC - (-1)) > 0.0001 & Math.Abs(m_excPositionDictionary[memberNames[0]].u0 - (-1)) > 0.0001)
                    {
                        assertFailedExceptions.Add(e);
                        System.Console.WriteLine("Assert failed on {0}:\\t{1}", memberName, e.Message);
                    }
                }
                finally
                {
                    if (m_hdbPositionDictionary.ContainsKey(memberName)) m_hdbPositionDictionary.Remove(memberName);
                    if (m_excPositionDictionary.ContainsKey(memberName)) m_excPositionDictionary.Remove(memberName);
                    memberNames.RemoveAt(0);
                }
            } while (memberNames.Count > 0);

            // The collected lines go to the clipboard and to a desktop text file; an existing file
            // of that name is deleted and written again.
            Clipboard.SetText(asValues.ToString());
            var filename = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "As-Werte ETA-D (statisch).txt");
            if (File.Exists(filename))
                File.Delete(filename);

            using (var stream = new StreamWriter(filename))
                stream.Write(asValues.ToString());
        }

        /// <summary>
        /// Runs the calculation for one position and appends one line of its AsProv values to
        /// asValues, or a line of zeros when there is nothing to read.
        /// </summary>
        private void Compare(int nr, IBasePosition position, ExcelPosition excelPosition)
        {
            CalculationEU s = null;
            // For positions listed in noCalculations no calculation runs, s stays null and the
            // else branch writes the zero line.
            if (!noCalculations.Contains(nr))
            {
                ViewController.Model = (SellaVia.Common.IModel)position;
                CalculationService.Start();
                s = CalculationService.PririraCalculationStrategy as CalculationEU;
                if (s == null)
                {
                    // When the strategy is not a CalculationEU itself, the cast requires
                    // IDesignCodeMultipleCalculation (otherwise InvalidCastException is thrown)
                    // and its static calculation is used instead.
                    s = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
                }
            }

            LatticeGirderArrangement arrangement = s != null && s.Arrangement != null ? s.Arrangement as LatticeGirderArrangement : null;

            if (s != null && arrangement != null && arrangement.BondProof != null && arrangement.BondProof.AsProv != null && arrangement.BondProof.AsProv.Count > 0)
            {
                string csvLine = string.Empty;
                int lines = 0;

                for (int i = 0; i < arrangement.BondProof.AsProv.Count; i++)
                {
                    // Drops the second-to-last AsProv entry when BoundProofList has fewer items
                    // than AsProv minus one; e.g. 5 entries and 3 bound proofs give 3 < 4, so
                    // indices 0, 1, 2 and 4 are written and lines ends at 4.
                    if (i == arrangement.BondProof.AsProv.Count - 2 && s.BoundProofList.Count < arrangement.BondProof.AsProv.Count - 1)
                        continue;
                    csvLine += arrangement.BondProof.AsProv[i];
                    if (i < 9)
                        csvLine += "\t";
                    lines++;
                }
                // Pads the line to nine values with zeros; in the example lines = 4 adds five
                // zeros. Because i stays below 9 here, every zero is followed by a tab and the
                // line ends in a tab.
                for (int i = lines; i < 9; i++)
                {
                    csvLine += "0";
                    if (i < 9)
                        csvLine += "\t";
                }

                asValues.AppendLine(csvLine);
            }
            else
            {
                // The same nine tab-terminated zeros as a fully padded line, so this row has the
                // same column count.
                string csv = string.Empty;
                for (int i = 0; i < 9; i++)
                {
                    csv += "0";
                    if (i < 9)
                        csv += "\t";
                }
                asValues.AppendLine(csv);
            }
        }
    }
}
