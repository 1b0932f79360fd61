/*
 * Builds calculation positions from an Excel workbook once per class, runs the ETA calculation for
 * each of them and writes the provided bond-proof reinforcement values as tab-separated rows to
 * the clipboard and to a text file on the desktop. ClassInit converts the workbook to an HDB file
 * and fills the shared static position dictionaries. MyTestInitialize fetches the services before
 * each test. Compare_ETA_NOR walks the Excel keys in order and calls Compare for each one. Compare
 * appends exactly one nine-column row per position it receives, so output rows line up with the
 * processed positions.
 */
using System;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using System.Collections.Generic;
using System.Linq;
using ProFi.Contracts;
using Pririra.Calculation.ETA;
using ProFi.Project;
using SellaVia.Measurement;
using System.Reflection;
using System.Text;
using System.IO;
using System.Windows.Forms;

namespace Pririra.ExcelUnitTests.ETA_NOR
{
    [TestClass]
    public class CreateAsValuesForExcel : ExcelTest
    {
        /// <summary>
        /// Calculations, that throw unexpected exceptions.
        /// </summary>
        private List<int> noCalculations;
        /// <summary>
        /// Collects one output line per compared position; it is created anew at the start of each
        /// Compare_ETA_NOR run.
        /// </summary>
        StringBuilder asValues;
        public CreateAsValuesForExcel()
        {
        }

        /// <summary>
        /// Runs once before any test. The dictionaries stay empty unless the workbook exists, and
        /// an empty Excel dictionary makes Compare_ETA_NOR return without output.
        /// </summary>
        [ClassInitialize()]
        public static void ClassInit(TestContext testContext)
        {
            ProFi.Contracts.ProgramProperties.UseOldBoundProofData = false;
            // Sets the static productName field of Application through reflection so that
            // ProductName reports "HDB"; the target argument is ignored for a static field.
            typeof(System.Windows.Forms.Application).GetField("productName", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic).SetValue(System.Windows.Forms.Application.ProductName, "HDB");
            typeof(System.Windows.Forms.Application).GetField("productVersion", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic);
            if (testContext != null)
            {
                string directory = UnitTestProperties.Directory;
                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();
                SellaVia.Data.StructurePosition.PositionTag = "HDB_CALCULATION"; 
                string xlsTestFile = System.IO.Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);
                if (File.Exists(System.IO.Path.Combine(directory, xlsTestFile)))
                {
                    // Swaps the workbook extension for .hdb, so name.xlsx becomes name.hdb in the
                    // same folder.
                    var hdbFile = xlsTestFile.Substring(0, xlsTestFile.LastIndexOf('.')) + ".hdb";
                    // The root is cleared first so the saved HDB file holds only the positions
                    // generated from this workbook.
                    ProFi.Project.ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();
                    ExcelTest.ExcelDataRootGenerator.SaveAsHDB(ProFi.Project.ApplicationServices.getSingletonService<IDataElementService>(), xlsTestFile);
                    ProFi.Project.ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, hdbFile));
                    loadHDBPositions(string.Empty);
                    loadExcPositions(xlsTestFile);
                }
            }
        }

        /// <summary>
        /// Runs once after all tests of the class and tears down the application services created
        /// for them.
        /// </summary>
        [ClassCleanup()]
        public static void ClassInit()
        {
            ProFi.Contracts.ProgramProperties.UseOldBoundProofData = false; //IMPORTANT to let FDB programm know of topping of slab (part of the Position) changes
            ProFi.Project.ApplicationServices.Destroy();
        }

        /// <summary>
        /// Runs before every test to fetch the services Compare relies on. The plus service is
        /// unlocked and enabled, and its private isErrorAsWarning flag is set to true when that
        /// field exists.
        /// </summary>
        [TestInitialize]
        public void MyTestInitialize()
        {
            ViewController = ProFi.Project.ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            CalculationService = ProFi.Project.ApplicationServices.GetInstance().GetService<ProFi.Contracts.ICalculationService>();

            Request = (ProFi.Contracts.IRequestService)(ProFi.Project.ApplicationServices.GetInstance().GetService(typeof(ProFi.Contracts.IRequestService)));
            ViewController.Refresh();
            var plusService = (ProFi.Contracts.IPlusService)(ProFi.Project.ApplicationServices.GetInstance().GetService(typeof(ProFi.Contracts.IPlusService)));
            plusService.WillUnlock(Password.GetPassword());
            plusService.Enabled = true;
            var field = plusService.GetType().GetField("isErrorAsWarning", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            if (field != null)
            {
                field.SetValue(plusService, true);
            }
            OptionsService = ProFi.Project.ApplicationServices.GetInstance().GetService<ProFi.Contracts.IOptionsService>();
        }

        [TestMethod]
        [TestCategory("FDB II (As-Werte)")]
        public void Compare_ETA_NOR()
        {
            Request.Requesting += calculation_Requesting;
           
            // Replaces any answers left from an earlier run with the fixed set used for every
            // position.
            YesNoAnswers.Clear();
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes); //IncreaseRoh muss mit Betonfestigkeit zusammenstimmen
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);
            OptionAnswer = "Cancel";//Abhängigkeit des Verbundes im Stb.+FW. Stb.-Fuge muss manuell für jeden FDB eingetragen werden!!!

            var asserts = new List<AssertFailedException>();
            startBspNr = 1;
            // Without Excel positions the test ends here, and neither the clipboard nor the file
            // is written.
            if (m_excPositionDictionary.Count == 0) return;
            // The range covers position numbers from 1 up to the number of the last dictionary
            // entry. Positions outside it get no output row but are still removed.
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;
            noCalculations = GetCalculationExceptionIDs();
            asValues = new StringBuilder();
            // Iterates a copy of the keys because entries are removed from both dictionaries
            // inside the loop. Each pass handles keys[0] and the finally block drops it, so every
            // key is visited once even when Compare throws.
            var keys = new List<string>(m_excPositionDictionary.Keys);
            if (keys.Count == 0) return;
            do
            {
                string key = keys[0];
                try
                {
                    ExcelPosition excelPosition = m_excPositionDictionary[keys[0]];
                    IBasePosition position = m_hdbPositionDictionary[key];

                    var bsp_nr = excelPosition.PositionNumber;
                    if (bsp_nr >= startBspNr && bsp_nr <= endBspNr)
                        Compare(bsp_nr, position, excelPosition); //TEST FUNCTION
                }
                catch (AssertFailedException ex)
                {
                    // A failed assertion is recorded only when neither AsC nor u0 of the Excel row
                    // equals -1 within 0.0001.
                    if (Math.Abs(m_excPositionDictionary[keys[0]].AsC + 1d) > 0.0001 && Math.Abs(m_excPositionDictionary[keys[0]].u0 + 1d) > 0.0001)
                    {
                        asserts.Add(ex);
                        Console.WriteLine("Assert failed on {0}:\\t{1}", key, ex.Message);
                    }
                }
                finally
                {
                    // The ContainsKey guards cover keys missing from a dictionary. Any exception
                    // other than AssertFailedException still leaves the loop after this cleanup.
                    if (m_hdbPositionDictionary.ContainsKey(key))
                        m_hdbPositionDictionary.Remove(key);
                    if (m_excPositionDictionary.ContainsKey(key))
                        m_excPositionDictionary.Remove(key);
                    keys.RemoveAt(0);
                }
            } while (keys.Count > 0);
            // The collected rows go to the clipboard and to a desktop file, which is deleted first
            // and then written anew.
            Clipboard.SetText(asValues.ToString());
            var asValuesPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "As-Werte ETA-NOR (statisch).txt");
            if (File.Exists(asValuesPath))
                File.Delete(asValuesPath);
            using (var fileStream = new StreamWriter(asValuesPath))
            {
                fileStream.Write(asValues.ToString());
            }
        }

        /// <summary>
        /// Appends one nine-column tab-separated line for position nr: the bond-proof AsProv values
        /// when the calculation yields them, otherwise nine zeros. Numbers listed in noCalculations
        /// are never calculated and always get the zero row.
        /// </summary>
        private void Compare(int nr, IBasePosition position, ExcelPosition excelPosition)
        {
            CalculationEU c2 = null;
            if (!noCalculations.Contains(nr))
            {
                // Assigning the model selects the position that the calculation service starts on.
                ViewController.Model = (SellaVia.Common.IModel)position;
                CalculationService.Start();

                c2 = CalculationService.PririraCalculationStrategy as CalculationEU;

                // When the strategy is not itself a CalculationEU, the static calculation is taken
                // from the multiple-calculation strategy.
                if (c2 == null)
                    c2 = (CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
            }

            var arr = (c2 != null && c2.Arrangement != null) ? c2.Arrangement as LatticeGirderArrangement : null;
            if (c2 != null && arr != null && arr.BondProof != null && arr.BondProof.AsProv != null && arr.BondProof.AsProv.Count > 0)
            {
                string Ast = string.Empty;
                var counter = 0;
                // Skips the second-to-last entry when BoundProofList has fewer items than
                // AsProv.Count - 1. For example, with four AsProv values and two bond proofs,
                // index 2 is dropped, counter ends at 3, and the padding below adds six zeros.
                for (int i = 0; i < arr.BondProof.AsProv.Count; i++)
                {
                    //remove possibly added bond proof for invalid bottom girder 
                    //(in original excel sheet there is no bond proof in this case, even though there are entries in this list)
                    if (!(i == arr.BondProof.AsProv.Count - 2 && c2.BoundProofList.Count < arr.BondProof.AsProv.Count - 1))
                    {
                        Ast += arr.BondProof.AsProv[i];
                        // A tab follows only values with an index below 9.
                        if (i < 9) Ast += "\t";
                        counter++;
                    }
                }
                // Pads with "0" up to nine values, each padded zero followed by a tab; nothing is
                // added once counter reaches 9.
                for (var i = counter; i < 9; i++)
                {
                    Ast += "0";
                    if (i < 9) Ast += "\t";
                }

                asValues.AppendLine(Ast);
            }
            else
            {
                string Ast = string.Empty;
                // With no calculation or no bond-proof values, the row is nine zeros, each
                // followed by a tab.
                for (var i = 0; i < 9; i++)
                {
                    Ast += "0";
                    if (i < 9) Ast += "\t";
                }

                asValues.AppendLine(Ast);
            }
        }
    }
}
