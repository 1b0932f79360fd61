/*
 * Converts the spreadsheet's ETA-EU positions into HDB data and runs the static calculation on
 * each one. It collects the provided As values of each position as a tab-separated line, then puts
 * all lines on the clipboard and into a text file on the desktop. ClassInit saves the spreadsheet
 * positions, reads them back and fills the HDB and Excel position dictionaries, both keyed by the
 * same names. MyTestInitialize fetches the services and unlocks the Plus service before each test.
 * Compare_ETA_EU then walks the keys and calls Compare, which appends one line per position to the
 * shared asValues builder.
 */
namespace Pririra.ExcelUnitTests.ETA_EU
{
    using Pririra.Calculation.ETA;
    using SellaVia.Common;
    using SellaVia.Data;
    using ProFi.Contracts;
    using ProFi.Project;
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Text;
    using System.Text.RegularExpressions;
    using System.Windows.Forms;

    using Application = System.Windows.Forms.Application;
    using Microsoft.VisualStudio.TestTools.UnitTesting;
    using SellaVia.Measurement;

    [TestClass]
    [Ignore]
    public class CreateAsValuesForExcel: ExcelTest
    {
        /// <summary>
        /// Position numbers for which Compare skips the calculation and writes a line of zeros;
        /// filled from GetCalculationExceptionIDs at the start of the test.
        /// </summary>
        List<int> noCalculations;
        /// <summary>
        /// Gathers one tab-separated line per compared position; it is written out only after every
        /// key has been processed.
        /// </summary>
        StringBuilder asValues;

        public CreateAsValuesForExcel()
        {
        }

        #region Additional test attributes

        [ClassInitialize]
        public static void ClassInit(TestContext testContext)
        {
            ProFi.Contracts.ProgramProperties.UseOldBoundProofData = false; 

            //set product name to HDB so setup in Excel will save HDB data
            Type type = typeof(Application);
            // Overwrites the static productName field of the Windows Forms Application class by
            // reflection; GetField returns null when no such field exists, and SetValue would then
            // throw.
            FieldInfo fiOwner = type.GetField("productName", BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public);
            fiOwner.SetValue(Application.ProductName, "HDB");
            FieldInfo fiProductName = type.GetField("productVersion", BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public);

            // Without a test context nothing is loaded, and the position dictionaries keep
            // whatever they held before.
            if (testContext != null)
            {
                string path = UnitTestProperties.Directory;
                // The dictionaries are assigned in a static method, so they are shared by all
                // tests of the class and rebuilt here for each class run.
                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();

                //save and load all positions
                StructurePosition.PositionTag = "HDB_CALCULATION";
                string xlsPath = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);

                if (File.Exists(Path.Combine(path, xlsPath)))
                {
                    // Clearing the root first means the saved file holds only the positions
                    // converted from this spreadsheet.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();

                    // Swaps everything after the last dot, e.g. …\Tests.xlsx becomes …\Tests.hdb.
                    string hdbPath = xlsPath.Substring(0, xlsPath.LastIndexOf('.')) + ".hdb";
                    ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), xlsPath);
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, hdbPath));

                    // The HDB positions are read back from the saved data and the Excel positions
                    // from the spreadsheet, so each key can be looked up in both dictionaries.
                    loadHDBPositions(string.Empty);
                    loadExcPositions(xlsPath);
                }
            }
        }

        [ClassCleanup]
        public static void ClassInit()
        {
            ProFi.Contracts.ProgramProperties.UseOldBoundProofData = false; 

            ApplicationServices.Destroy();
        }

        [TestInitialize()]
        public void MyTestInitialize()
        {
            // Services are fetched again before every test, so the inherited properties refer to
            // the instances current at that moment.
            ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));

            ViewController.Refresh();

            IPlusService plusService = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
            // Unlocks Plus with a string built from the current Windows account name before
            // enabling it.
            plusService.WillUnlock(Password.GetPassword());

            //Set Plus enabled for this HDF, to show warnings for profile strength for example
            plusService.Enabled = true;

            //hides warning about FDB II design at nodes < 1/10
            FieldInfo fiCheckClass = plusService.GetType().GetField("isErrorAsWarning", BindingFlags.NonPublic | BindingFlags.Instance);
            // The private field is looked up by name; when it does not exist the flag is left
            // unset and the test continues.
            if (fiCheckClass != null)
            {
                fiCheckClass.SetValue(plusService, true);
            }

            OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
        }

        #endregion

        [TestMethod]
        [TestCategory("FDB II (As-Werte)")]
        [Ignore]
        public void Compare_ETA_EU()
        {
            // Subscribes calculation_Requesting to request events; the table and OptionAnswer
            // below hold the replies prepared for the named prompts.
            Request.Requesting += calculation_Requesting;
            YesNoAnswers.Clear();
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);
            OptionAnswer = "Cancel";


            List<AssertFailedException> assertFails = new List<AssertFailedException>();

            startBspNr = 1;
            // With nothing to compare the test ends here, and no output is written.
            if (m_excPositionDictionary.Count == 0)
            {
                return;
            }
            // Only keys whose number lies between 1 and the PositionNumber of the last dictionary
            // entry are compared.
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;
            noCalculations = GetCalculationExceptionIDs();
            asValues = new StringBuilder();


            // A copy of the keys is walked because entries are removed from both dictionaries
            // inside the loop.
            IList<string> keys = new List<string>(m_excPositionDictionary.Keys);
            if (keys.Count == 0)
            {
                return;
            }
            while (keys.Count > 0)
            {
                string key = keys[0];
                try
                {                    
                    // Takes the first run of one to four digits in the key, e.g. "Pos 12a" gives
                    // 12; a key without digits makes Convert.ToInt16 throw FormatException, which
                    // this catch does not handle.
                    int nr = Convert.ToInt16(Regex.Match(key.ToString(), @"\d\d?\d?\d?").Value);
                    if (nr >= startBspNr && nr <= endBspNr)
                    {
                        Compare(nr, m_hdbPositionDictionary[key], m_excPositionDictionary[keys[0]]);
                    }
                }
                catch (AssertFailedException afe)
                {
                    //bypass test as not defined
                    if (Math.Abs(m_excPositionDictionary[keys[0]].AsC + 1.0) > 0.0001 & Math.Abs(m_excPositionDictionary[keys[0]].u0 + 1.0) > 0.0001)
                    {
                        // A failure is kept only when neither AsC nor u0 equals -1 within 0.0001;
                        // -1 in either spreadsheet value marks the case as not defined.
                        assertFails.Add(afe);
                        Console.WriteLine("Assert failed on {0}:\\t{1}", key, afe.Message);
                    }
                }
                finally
                {
                    // Entries are removed whatever the outcome of Compare, so no key is compared
                    // twice.
                    if (m_hdbPositionDictionary.ContainsKey(key))
                    {
                        m_hdbPositionDictionary.Remove(key);
                    }
                    if (m_excPositionDictionary.ContainsKey(key))
                    {
                        m_excPositionDictionary.Remove(key);
                    }

                    // Dropping the head key in finally makes the loop shrink even when Compare
                    // throws.
                    keys.RemoveAt(0);
                }
            }

            // The same text goes to the clipboard and to the desktop file.
            System.Windows.Forms.Clipboard.SetText(asValues.ToString());  
            string saveFileName = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "As-Werte ETA-EU (statisch).txt");
            // An existing file is removed first, so the file holds only this run's lines.
            if (File.Exists(saveFileName))
            {
                File.Delete(saveFileName);
            }
            using (StreamWriter outputFile = new StreamWriter(saveFileName))
                outputFile.Write(asValues.ToString());
        }

        /// <summary>
        /// Appends one tab-separated line for a position to asValues. The line holds the AsProv
        /// values of the lattice girder bond proof padded with zeros to nine cells, or nine zeros
        /// when the position is excluded or yields no bond proof data.
        /// </summary>
        private void Compare(int nr, IBasePosition position, ExcelPosition excelPosition)
        {
            global::Pririra.Calculation.ETA.CalculationEU calculation = null;

            //use error flag to suppress calculation and assertment on specific positions
            if (!noCalculations.Contains(nr))
            {
                // The model must be set before Start so that the calculation runs on this
                // position.
                ViewController.Model = (SellaVia.Common.IModel)position;
                CalculationService.Start();

                // The ETA-EU calculation is either the strategy itself or the static part of a
                // multi-case strategy; the explicit cast throws InvalidCastException if the
                // strategy is neither.
                calculation = CalculationService.PririraCalculationStrategy as global::Pririra.Calculation.ETA.CalculationEU;
                if (calculation == null)
                {
                    calculation = ((global::Pririra.Calculation.Contracts.IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as global::Pririra.Calculation.ETA.CalculationEU;
                }
            }

            LatticeGirderArrangement arrangement = calculation != null && calculation.Arrangement != null ? calculation.Arrangement as LatticeGirderArrangement : null;

            if (calculation != null && arrangement != null && arrangement.BondProof != null && arrangement.BondProof.AsProv != null && arrangement.BondProof.AsProv.Count > 0)
            {
                string row = string.Empty;
                int counter = 0;
                for (int i = 0; i < arrangement.BondProof.AsProv.Count; i++)
                {
                    // The entry at index Count-2 is written only when BoundProofList has at least
                    // Count-1 items, e.g. with five AsProv values and three bound proofs, index 3
                    // is dropped and four values are written.
                    if (i !=  arrangement.BondProof.AsProv.Count - 2 || calculation.BoundProofList.Count >= arrangement.BondProof.AsProv.Count - 1)
                    { 
                        row += arrangement.BondProof.AsProv[i].ToString();
                        // Values at indexes 0 to 8 are each followed by a tab.
                        if (i < 9)
                        {
                            row += "\t";
                        }
                        counter++;
                    }
                }
                // Pads from the written count up to nine cells; continuing the example, counter 4
                // adds five zeros.
                for (int j = counter; j< 9; j++)
                {
                    row += "0";
                    if (j < 9)
                    {
                        row += "\t";
                    }
                }
                asValues.AppendLine(row);
            }
            else
            {
                // Excluded positions and positions without bond proof data still get a line of
                // nine zeros, so every compared position yields exactly one line.
                string row = string.Empty;
                for (int j = 0; j < 9; j++)
                {
                    row += "0";
                    if (j < 9)
                    {
                        row += "\t";
                    }
                }
                asValues.AppendLine(row);
            }


        }
    }
}
