/*
 * Builds a tab-separated table of provided reinforcement areas (AsProv) for each position in an
 * Excel workbook, with one line per position. The class initializer converts the workbook into an
 * .hdb data file and fills the two position dictionaries through base-class loaders. The per-test
 * initializer resolves services and unlocks the plus service. The test method then walks the
 * positions in key order and runs each through Compare, which appends its line to the shared
 * builder. The finished text goes to the clipboard and to a text file on the desktop.
 */
using SellaVia.Common;
using ProFi.Contracts;
using SellaVia.Data;
using ProFi.Project;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;
using System.IO;
using System.Collections.Generic;
using System.Linq;
using Pririra.Calculation.ETA;
using Pririra.Calculation.Contracts;

namespace Pririra.ExcelUnitTests.ETA_SWE_Fatigue
{
  [TestClass]
  [Ignore]//goal: As values for Excel to compare with the test reference
  public class CreateAsValuesForExcel : ExcelTest
  {
    /// <summary>
    /// Position numbers for which Compare skips the calculation and writes a line of zeros instead.
    /// </summary>
    private List<int> noCalculations; 
    /// <summary>
    /// Receives one line per compared position; it is written out only after every key has been
    /// processed.
    /// </summary>
    private System.Text.StringBuilder asValues;

    public CreateAsValuesForExcel()
      : base()
    {
    }

    #region init
    [ClassInitialize()]
    public static void ClassInit(TestContext testContext)
    {
      ProgramProperties.UseOldBoundProofData = false;

      Type type = typeof(System.Windows.Forms.Application);
      // Writes the static productName field of Application through reflection, so
      // Application.ProductName reports HDB for the rest of the run; the instance argument is
      // ignored for a static field.
      type.GetField("productName", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic).SetValue(System.Windows.Forms.Application.ProductName, "HDB");
      type.GetField("productVersion", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic);
      if (testContext != null)
      {
        var dataDir = UnitTestProperties.Directory;
        m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
        m_excPositionDictionary = new Dictionary<string, ExcelPosition>();
        StructurePosition.PositionTag = "HDB_CALCULATION";
        // The workbook is looked up under ExcelTests in the unit test directory; if it is absent,
        // both dictionaries stay empty and the test method returns early.
        var xlsPath = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);

        if (File.Exists(Path.Combine(dataDir, xlsPath)))
        {
          var dataService = ApplicationServices.getSingletonService<IDataElementService>();
          // Cleared so the saved file holds only the positions converted from the workbook rows.
          dataService.Root.Clear();

          //Erstellen der hdb Datei
          var xlsName = xlsPath.Substring(0, xlsPath.LastIndexOf('.')) + ".hdb";
          ExcelTest.ExcelDataRootGenerator.SaveAsHDB(dataService, xlsPath);
          dataService.Root.Save(Path.Combine(UnitTestProperties.Directory, xlsName));

          loadHDBPositions(String.Empty);
          loadExcPositions(xlsPath);
        }
      }
    }

    [ClassCleanup()]
    public static void ClassInit()
    {
      ProgramProperties.UseOldBoundProofData = false;
      ApplicationServices.Destroy();
    }
    #endregion

    #region local methods
    [TestInitialize()]
    public void MyTestInitialize()
    {
      ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
      CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
      Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));
      ViewController.Refresh();

      IPlusService Plus = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
      Plus.WillUnlock(Password.GetPassword());
      Plus.Enabled = true;
      // Turns on the plus service's private isErrorAsWarning flag; if no such field exists, the
      // step is skipped silently rather than failing.
      var safeFieldInfo = Plus.GetType().GetField("isErrorAsWarning", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
      if (safeFieldInfo != null)
      {
        safeFieldInfo.SetValue(Plus, true);
      }

      OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
    }
    #endregion

    [IgnoreAttribute]
    [TestMethod()]
    [TestCategory("FDB II (As-Werte)")]
    public void Compare_ETA_SWE_FatigueDesign()
    {
      // The handler and the preset answers are registered before any calculation starts in
      // Compare.
      Request.Requesting += new IRequesting.RequestingEventHandler(calculation_Requesting);
      YesNoAnswers.Clear();
      YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
      YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
      YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);

      YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
      YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);
      OptionAnswer = "Cancel";

      var errors = new List<AssertFailedException>();

      startBspNr = 1;
      // With no Excel positions there is nothing to write, and Last() below would throw on an
      // empty dictionary.
      if (m_excPositionDictionary.Count == 0) return;
      // The range runs from 1 to the position number of the last enumerated entry.
      endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;

      noCalculations = GetCalculationExceptionIDs();

      asValues = new System.Text.StringBuilder();

      // Keys are copied because entries are removed from both dictionaries while the loop runs.
      IList<string> keys = new List<string>(m_excPositionDictionary.Keys);
      if (keys.Count == 0) return;

      while (keys.Count > 0)
      {
        string key = keys[0];
        try
        {
          // Both dictionaries must share keys: a missing hdb key throws KeyNotFoundException,
          // which is not caught here and ends the test, though the finally block still runs.
          ExcelPosition excPosition = m_excPositionDictionary[keys[0]];
          IBasePosition hdbPosition = m_hdbPositionDictionary[key];
          var posNr = excPosition.PositionNumber;
          if (posNr >= startBspNr && posNr <= endBspNr)
            Compare(posNr, hdbPosition, excPosition);
        }
        catch (AssertFailedException ex)
        {
          // A failure is recorded only when neither AsC nor u0 is -1 within 0.0001; for example,
          // AsC = -1.0 drops the failure without a message.
          if (Math.Abs(m_excPositionDictionary[keys[0]].AsC + 1.0) > 0.0001 & Math.Abs(m_excPositionDictionary[keys[0]].u0 + 1.0) > 0.0001)
          {
            errors.Add(ex);
            Console.WriteLine("Assert failed on {0}:\\t{1}", key, ex.Message);
          }
        }
        finally
        {
          if (m_hdbPositionDictionary.ContainsKey(key)) m_hdbPositionDictionary.Remove(key);
          if (m_excPositionDictionary.ContainsKey(key)) m_excPositionDictionary.Remove(key);
          keys.RemoveAt(0);
        }

      }

      // Clipboard.SetText needs an STA thread and throws when no line was appended.
      System.Windows.Forms.Clipboard.SetText(asValues.ToString());
      // Any existing file of this name is deleted and rewritten, so earlier output is replaced.
      string filename = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "As-Werte ETA-SWE (Ermüdung).txt");
      if (File.Exists(filename))
        File.Delete(filename);
      using (StreamWriter outputFile = new StreamWriter(filename))
      {
        outputFile.Write(asValues.ToString());
      }
    }

    /// <summary>
    /// Appends one line to asValues, unless the calculation throws first. The line holds the
    /// dynamic calculation's provided areas, padded with zeros to nine tab-separated columns. It
    /// holds nine zeros when the position is excluded, has no static lattice girder arrangement, or
    /// has an empty static AsProv.
    /// </summary>
    private void Compare(int nr, IBasePosition position, ExcelPosition excelPosition)
    {
      CalculationEU hdbCalculation = null;
      CalculationEU hdbCalculationDynamic = null;
      if (!noCalculations.Contains(nr))
      {
        ViewController.Model = (SellaVia.Common.IModel)position;
        CalculationService.Start();

        // A plain CalculationEU strategy leaves the dynamic calculation null; any other strategy
        // is cast to the multiple-calculation types, and that cast throws InvalidCastException if
        // it does not match.
        hdbCalculation = CalculationService.PririraCalculationStrategy as CalculationEU;
        if (hdbCalculation == null)
        {
          hdbCalculation = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
          hdbCalculationDynamic = ((MultipleCalculation)CalculationService.PririraCalculationStrategy).DynamicCalculation as CalculationEU;
        }
      }

      LatticeGirderArrangement hdbStaticArrangement = (hdbCalculation != null && hdbCalculation.Arrangement != null) ? hdbCalculation.Arrangement as LatticeGirderArrangement : null;
      LatticeGirderArrangement hdbArrangement = (hdbCalculationDynamic != null && hdbCalculationDynamic.Arrangement != null) ? hdbCalculationDynamic.Arrangement as LatticeGirderArrangement : null;

      // The static arrangement only gates the output; the values come from the dynamic
      // arrangement, so a static result without a dynamic one yields nine zeros.
      if (hdbCalculation != null && hdbStaticArrangement != null)
      {
        if (hdbStaticArrangement.BondProof != null && hdbStaticArrangement.BondProof.AsProv != null && hdbStaticArrangement.BondProof.AsProv.Count > 0)
        {
          var asLine = String.Empty;
          int asi = 0;
          var dynArray = new List<double>();
          if (hdbArrangement?.BondProof?.AsProv != null)
          {
            var dynLength = hdbArrangement.BondProof.AsProv.Count();
            for (int i = 0; i < dynLength; i++)
            {
              dynArray.Add(hdbArrangement.BondProof.AsProv[i]);
            }
          }
          // dynArray is non-empty only when hdbArrangement and its bond proof exist, so the
          // condition below dereferences them only when they are set.
          for (int i = 0; i < dynArray.Count; i++)
          {
            // The second-to-last value is dropped only when the bond proof has an intermediate
            // part and BoundProofList has fewer than Count - 1 entries; for example, five values
            // with three bound proofs skip index 3.
            if (!hdbArrangement.BondProof.HasIntermediatePart || i != dynArray.Count - 2 || (hdbCalculationDynamic.BoundProofList.Count >= dynArray.Count - 1))
            {
              asLine += dynArray[i].ToString();
              if (i < 9) asLine += "\t";
              asi++;
            }
          }
          // Pads to nine columns: after four values asi is 4, so zeros fill columns 5 to 9, each
          // followed by a tab.
          for (int i = asi; i < 9; i++)
          {
            asLine += "0";
            if (i < 9)
              asLine += "\t";
          }

          asValues.AppendLine(asLine);
          return;
        }
      }

      // Fallback line of nine zeros, each followed by a tab.
      var emptyAsLine = String.Empty;
      for (int i = 0; i < 9; i++)
      {
        emptyAsLine += "0";
        if (i < 9)
          emptyAsLine += "\t";
      }
      asValues.AppendLine(emptyAsLine);
    }
  }
}
