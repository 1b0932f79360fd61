/*
 * Runs the Pririra calculation over every position loaded from an Excel workbook and collects one
 * tab-separated row per position of the provided reinforcement values from the dynamic
 * lattice-girder bond proof. ClassInit converts the workbook into the element service tree, saves
 * that tree beside the workbook as .hdb and fills the shared position dictionaries. Before each
 * test, MyTestInitialize fetches the view, calculation and request services and unlocks the plus
 * service. The test walks the dictionaries key by key and hands each in-range position to Compare,
 * which appends one row to the shared asValues builder. At the end it copies the collected text to
 * the clipboard and to a file on the desktop. The class and its test both carry Ignore, so the
 * test runner skips them while that attribute is present.
 */
using Pririra.Calculation.ETA;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Reflection;
using Console = System.Console;
using Pririra.ExcelUnitTests;
using SellaVia.Data;
using SellaVia.Common;
using SellaVia.Measurement;
using ExcelDataReader;
using SellaVia.Math;
using System.Windows.Forms;
using Pririra.Calculation.Contracts;
using Pririra.Contracts;

namespace Pririra.ExcelUnitTests.ETA_A_Fatigue
{
    [TestClass, Ignore]
    public class CreateAsValuesForExcel : ExcelTest
    {
        /// <summary>
        /// Position numbers for which Compare runs no calculation and writes a row of zeros; filled
        /// from GetCalculationExceptionIDs at the start of the test.
        /// </summary>
        private List<int> noCalculations;
        /// <summary>
        /// Gets one line per compared position, in visiting order; its text is what goes to the
        /// clipboard and the desktop file.
        /// </summary>
        private StringBuilder asValues;

        [ClassInitialize]
        public static void ClassInit(TestContext testContext)
        {
            // The flag is cleared before any position is created, and the class cleanup clears it
            // again.
            ProgramProperties.UseOldBoundProofData = false;

            // Reflection reaches the static field behind Application.ProductName so that it reads
            // "HDB" for this run; because the field is static, SetValue ignores the object
            // argument.
            var productNameDelc = typeof(Application).GetField("productName",
                 BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public);
            productNameDelc.SetValue(Application.ProductName, "HDB");

            var productVersionDelc = typeof(Application).GetField("productVersion",
                 BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public);

            // Without a test context nothing is loaded, and the shared dictionaries keep what they
            // held before.
            if (testContext != null)
            {
                var directory = UnitTestProperties.Directory;

                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();

                StructurePosition.PositionTag = "HDB_CALCULATION";
                string xlsxFile = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);
                // If the workbook is missing, the dictionaries stay empty and the test returns
                // early without writing any output.
                if (File.Exists(Path.Combine(directory, xlsxFile)))
                {

                    // clear the elementService of existing entries
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();

                    //Convert xlsx to ElementService tree
                    string saveAsHdbFile = xlsxFile.Substring(0, xlsxFile.LastIndexOf('.')) + ".hdb";
                    // The root is cleared first so the tree holds only this workbook's rows. The
                    // tree is then saved next to the workbook under the same name with the
                    // extension replaced, e.g. "Fatigue.xlsx" becomes "Fatigue.hdb".
                    ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), xlsxFile);

                    //Save tree
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, saveAsHdbFile));

                    // reset m_hbd- and m_exelPositionDictionary
                    loadHDBPositions(string.Empty);
                    // Both dictionaries must use the same keys, because the test looks up every
                    // Excel key in the HDB dictionary as well.
                    loadExcPositions(xlsxFile);
                }
            }
        }

        /// <summary>
        /// Runs once after all tests of the class: it resets the flag and destroys the application
        /// services the tests used.
        /// </summary>
        [ClassCleanup()]
        public static void ClassInit()
        {
            ProgramProperties.UseOldBoundProofData = false;
            ApplicationServices.Destroy();
        }

        #region init
        [TestInitialize]
        public void MyTestInitialize()
        {
            // Services are fetched again before every test and stored in base-class members;
            // Compare uses ViewController and CalculationService.
            ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));


            ViewController.Refresh();

            //Register Plugin                
            IPlusService plusService = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));

            plusService.WillUnlock(Password.GetPassword());
            plusService.Enabled = true;

            // isErrorAsWarning is a private field looked up by name; if the service type has no
            // such field, the setting is skipped instead of failing.
            FieldInfo plusServiceField =
            plusService.GetType().GetField("isErrorAsWarning", BindingFlags.Instance | BindingFlags.NonPublic);

            if (plusServiceField != null)
            {
                plusServiceField.SetValue(plusService, true);
            }
            OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();

        }
        #endregion

        [TestMethod, TestCategory("FDB II (As-Werte)"), Ignore]
        public void Compare_ETA_A_FatigueDesign()
        {
            // The handler is attached before any calculation so that requests raised during Start
            // can be answered from the preset YesNoAnswers (all Yes) and OptionAnswer.
            Request.Requesting += calculation_Requesting;
            YesNoAnswers.Clear();
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);

            OptionAnswer = "Cancel";



            List<AssertFailedException> exceptions = new List<AssertFailedException>();
            startBspNr = 1;
            // An empty workbook ends the test here, before any file is written.
            if (m_excPositionDictionary.Count == 0)
                return;
            // The upper bound comes from the last dictionary entry, so positions are expected in
            // ascending number order.
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;


            noCalculations = GetCalculationExceptionIDs();
            asValues = new StringBuilder();



            // IterateOverPositions

            IList<string> remainingKeys = new List<string>(m_excPositionDictionary.Keys);

            if (remainingKeys.Count == 0)
                return;

            // Keys are taken from the front of a copied key list. The finally block removes the
            // current key from the list and from both dictionaries, so the loop ends even when a
            // comparison throws.
            while (remainingKeys.Count > 0)
            {
                string currentKey = remainingKeys[0];
                try
                {
                    var excelPosition = m_excPositionDictionary[remainingKeys[0]];
                    // Only AssertFailedException is caught below. A key missing from the HDB
                    // dictionary, or any other exception, leaves the loop and ends the test once
                    // finally has run.
                    IBasePosition position = m_hdbPositionDictionary[currentKey];

                    int positionNumber = excelPosition.PositionNumber;
                    // Positions outside startBspNr..endBspNr get no row; e.g. with bounds 1..40,
                    // position 0 is skipped.
                    if (positionNumber >= startBspNr && positionNumber <= endBspNr)
                        Compare(positionNumber, position, excelPosition);
                }
                catch (AssertFailedException ex)
                {
                    // A failure is kept only when both AsC and u0 differ from -1 by more than
                    // 0.0001; e.g. an Excel row with AsC = -1 has its failure dropped. The single
                    // & evaluates both sides.
                    if (Math.Abs(m_excPositionDictionary[remainingKeys[0]].AsC + 1) > 0.0001 & Math.Abs(m_excPositionDictionary[remainingKeys[0]].u0 + 1) > 0.0001)
                    {
                        exceptions.Add(ex);
                        Console.WriteLine("Assert failed on {0}:\\t{1}", currentKey, ex.Message);
                    }
                }
                finally
                {
                    //Delete from local test data once calculated
                    if (m_hdbPositionDictionary.ContainsKey(currentKey)) { 
                        m_hdbPositionDictionary.Remove(currentKey);
                    }
                    if (m_excPositionDictionary.ContainsKey(currentKey))
                    {
                        m_excPositionDictionary.Remove(currentKey);
                    }
                    remainingKeys.RemoveAt(0);
                }
                           
            }
            // The path is the user's desktop. The text is placed on the clipboard first, and any
            // older file of the same name is deleted before the new one is written.
            string currentAssemblyPath = Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop);
            Clipboard.SetText(asValues.ToString());
            string fileName = Path.Combine(currentAssemblyPath, "As-Werte ETA-A (Ermüdung).txt");
            if (File.Exists(fileName))
            {
                File.Delete(fileName);
            }
            using (StreamWriter outputFile = new StreamWriter(fileName))
            {
                outputFile.Write(asValues.ToString());
            }
            //Save result in Desktop

        }


        /// <summary>
        /// Calculates one position unless its number is in noCalculations, then appends exactly one
        /// line to asValues. The line holds the dynamic bond proof's AsProv values padded with
        /// zeros to nine columns, or nine zeros when the static arrangement has no AsProv values.
        /// Each value and each padding zero is followed by a tab.
        /// </summary>
        private void Compare(int nr, IBasePosition position, ExcelPosition excelPosition)
        {

            CalculationEU staticCalculation = null;
            CalculationEU dynamicCalculation = null;
            if (!noCalculations.Contains(nr))
            {
                // Setting the model selects the position the calculation service works on, so
                // Start must come after it.
                ViewController.Model = (SellaVia.Common.IModel)position;


                CalculationService.Start();
                // A single-strategy run yields a CalculationEU directly. Otherwise the strategy is
                // cast to a multiple calculation with separate static and dynamic results, and
                // only in that case is dynamicCalculation set.
                staticCalculation = CalculationService.PririraCalculationStrategy as CalculationEU;
                if(staticCalculation == null)
                {
                    staticCalculation = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
                    dynamicCalculation = ((MultipleCalculation)CalculationService.PririraCalculationStrategy).DynamicCalculation as CalculationEU;
                }
            }

            LatticeGirderArrangement lgArrangement = staticCalculation != null && staticCalculation.Arrangement != null ? staticCalculation.Arrangement as LatticeGirderArrangement : null;
            LatticeGirderArrangement lgArrangementDyn = dynamicCalculation != null && dynamicCalculation.Arrangement != null ? dynamicCalculation.Arrangement as LatticeGirderArrangement : null;

            // The static arrangement decides whether a value row is written, but the values come
            // from the dynamic arrangement. With no dynamic result, the list stays empty and the
            // row becomes nine zeros.
            if (staticCalculation != null && lgArrangement != null && lgArrangement.BondProof != null && lgArrangement.BondProof.AsProv != null && lgArrangement.BondProof.AsProv.Count > 0)
            {
                string asRows = string.Empty;
                int count = 0;
                List<double> AsProvList = new List<double>();
                if (lgArrangementDyn?.BondProof?.AsProv != null)
                {
                    var asProvCount = lgArrangementDyn.BondProof.AsProv.Count();
                    for (int j = 0; j < asProvCount; j++)
                    {
                        AsProvList.Add(lgArrangementDyn.BondProof.AsProv[j]);
                    }
                }
                for (int i = 0; i < AsProvList.Count; i++)
                {

                    // With an intermediate part, the second-to-last value is left out when the
                    // dynamic bound proof list is shorter than the AsProv count minus one. E.g.
                    // four AsProv values and two bound proofs drop index 2, so three values are
                    // written.
                    if (!(lgArrangementDyn.BondProof.HasIntermediatePart && i == (AsProvList.Count() - 2) && dynamicCalculation.BoundProofList.Count < AsProvList.Count() - 1))
                    {

                        asRows = asRows + AsProvList[i].ToString();
                        if (i < 9)
                        {
                            asRows = asRows + "\t";
                        }

                        count++;
                    }
                }

                // Padding starts at the number of values written, so a shorter row is filled to
                // nine columns. E.g. values 1.5 and 2.0 give "1.5\t2\t" followed by seven "0\t".
                for (var i = count; i < 9; i++)
                {
                    asRows = asRows + "0";
                    if (i < 9)
                    {
                        asRows = asRows + "\t";
                    }

                }


                asValues.AppendLine(asRows);

            }

            else
            {
                string asRows = string.Empty;
                // Positions without a calculation or usable AsProv values still get a line, so
                // line n of the output still belongs to the nth compared position.
                for (int i = 0; i < 9; i++)
                {
                    asRows = asRows + "0";
                    if (i < 9)
                    {
                        asRows = asRows + "\t";
                    }

                }
                asValues.AppendLine(asRows);
            }



        }


    }
}
