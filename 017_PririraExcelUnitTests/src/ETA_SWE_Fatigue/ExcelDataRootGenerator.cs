using ProFi.Contracts;
using ProFi.Project;
using ExcelDataReader;
using System.Data;
using System.IO;
using System;
using System.Globalization;
using Pririra.Contracts;
using SellaVia.Measurement;

namespace Pririra.ExcelUnitTests.ETA_SWE_Fatigue
{
  public class ExcelDataRootGenerator
  {
    public ExcelDataRootGenerator() : base() { }

    #region Properties
    /// <summary>
    /// Design code copied unchanged into every converted position.
    /// </summary>
    public string DesignCode { get; set; }
    /// <summary>
    /// Both row numbers are 1-based worksheet rows, and the range is inclusive.
    /// </summary>
    public int FirstDataRowNumber { get; set; }
    public int LastDataRowNumber { get; set; }
    /// <summary>
    /// Inclusive count: rows 2 to 11 give 10.
    /// </summary>
    public int DataRowsCount => (LastDataRowNumber - FirstDataRowNumber + 1);

    #endregion Properties

    /// <summary>
    /// Erstellt die HDB Datensätze als Datenbaum
    /// </summary>
    /// <param name="elementService">Datenelement-Service</param>
    /// <param name="xlsPath">Pfad der Excel-Datei</param>
    internal void SaveAsHDB(IDataElementService elementService, string xlsPath)
    {
      // check if excel file exists
      if (File.Exists(xlsPath))
      {
        //create excel file reader
        IExcelDataReader excelReader = ExcelReaderFactory.CreateOpenXmlReader(File.Open(xlsPath, FileMode.Open, FileAccess.Read));
        // The reader is closed right after AsDataSet, which has already loaded every sheet into
        // memory.
        DataSet dataSet = excelReader.AsDataSet();
        excelReader.Close();

        DataTable dataTable0 = dataSet.Tables[0];

        // The DataTable keeps the label row at index 0, so worksheet row 2 maps to index 1.
        var firstNr = FirstDataRowNumber - 1; //Erste Datenzeile (der Allerste ist Spaltenkennung)
        var lastNr = LastDataRowNumber - 1;
        for (var excelRowId = firstNr; excelRowId <= lastNr; excelRowId++)
        {
          // A row number beyond the table throws IndexOutOfRangeException and stops the loop; rows
          // added before it stay in the service.
          var row = dataTable0.Rows[excelRowId];
          elementService.Add(Convert(excelRowId, row, DesignCode));
        }
      }
    }

    /// <summary>
    /// Fixed defaults are set first, then Art selects the footing, ground-slab or composite-slab
    /// fields. After that come geometry, loads, options, an optional opening and the fatigue data;
    /// later assignments to the same property replace earlier ones.
    /// </summary>
    public HDBPosition Convert(int excelRowId, DataRow row, string designCode)
    {
      HDBPosition hdbPosition = new HDBPosition();
      // The name cell must hold text; a numeric or empty cell fails the cast.
      hdbPosition.Name = (string)row[(int)EColumnIndex.Name];

      //Standardwerte
      hdbPosition.Common.DesignCode = designCode;
      // Convert.ToInt32 rounds a numeric cell and throws on an empty one; the value later selects
      // how a and b map to the column sides.
      hdbPosition.Common.UnitCase = System.Convert.ToInt32(row[(int)EColumnIndex.Fall]);
      hdbPosition.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab;

      //Pririra Part
      hdbPosition.Common.Product = EProduct.Pririra;
      hdbPosition.Pririra.DirectionOfFDB = ProFi.Contracts.ELatticeGirderDirection.Horizontal;
      // Only the exact text Stiel gives Tension; anything else, including an empty cell, gives
      // Compression.
      hdbPosition.Pririra.DirectionOfLoad = (row[(int)EColumnIndex.Lasteinleitung] as string == "Stiel") ? EDirectionOfLoad.Tension : EDirectionOfLoad.Compression;
      hdbPosition.Pririra.DistanceBesideColumn.set_Value(Linear.mm, 39);
      hdbPosition.Pririra.DistanceToFaceOfColumn.set_Value(Linear.mm, 0);
      hdbPosition.Pririra.MaxLatticeGirderLength.set_Value(Linear.mm, 800);
      hdbPosition.Pririra.JointParallelToFDB = false;
      hdbPosition.Pririra.JointPerpendicularToFDB = false;
      hdbPosition.Pririra.UpperLoopOfDiagonals.set_Value(Linear.mm, 50);
      hdbPosition.Pririra.VerificationOfShear = false;

      hdbPosition.Pririra.ParallelAligned = (row[(int)EColumnIndex.ausgerichtet] as string == "ja");
      // Unknown or empty arrangement text falls back to Standard.
      switch (row[(int)EColumnIndex.Anordnung] as string)
      {
        case "parallel2":
          hdbPosition.Pririra.ArrangementStrategy = ProFi.Contracts.EArrangementStrategy.Simple075d;
          break;
        case "orthogonal":
          hdbPosition.Pririra.ArrangementStrategy = ProFi.Contracts.EArrangementStrategy.Crosswise;
          break;
        default:
          hdbPosition.Pririra.ArrangementStrategy = ProFi.Contracts.EArrangementStrategy.Standard;
          break;
      }

      //Beton
      if (row[(int)EColumnIndex.Art] as string == "Einzelfundament")
      {
        hdbPosition.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact;
        hdbPosition.Geometry.Slab.set_SingleFoundationLX(Linear.mm, toDouble(row, EColumnIndex.l_x));
        hdbPosition.Geometry.Slab.set_SingleFoundationLY(Linear.mm, toDouble(row, EColumnIndex.l_y));
        // Soil pressure from load over footprint: V_Ed in MN times 1000 gives kN, divided by lx
        // times ly in m². For example, V_Ed 1.2 with lx = ly = 2000 mm gives 1200 / 4 = 300 kN/m².
        hdbPosition.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.V_Ed) * 1000 / (hdbPosition.Geometry.Slab.get_SingleFoundationLX(Linear.m) * hdbPosition.Geometry.Slab.get_SingleFoundationLY(Linear.m)));
        hdbPosition.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation;
      }
      else if (row[(int)EColumnIndex.Art] as string == "Bodenplatte")
      {
        hdbPosition.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Bottom;
        hdbPosition.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
        hdbPosition.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation;
      }
      else if (row[(int)EColumnIndex.Art] as string == "Elementdecke")
      {
        hdbPosition.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite;
        hdbPosition.Pririra.VerificationOfShear = true;
        // Only glatt gives smooth; an empty cell converts to an empty string and gives rough.
        hdbPosition.Pririra.SurfaceRoughness = (row[(int)EColumnIndex.FugeArt].ToString() == "glatt") ?
          Pririra.Contracts.ESurfaceRoughness.smooth : Pririra.Contracts.ESurfaceRoughness.rough;
        hdbPosition.Pririra.BondProof.DeductibleLoad.set_Value(Distributedload.kN_m2, toDouble(row, EColumnIndex.g_d_Plus_q_d));
        // Enum.Parse needs the cell text to name an ELatticeGirderType member exactly and throws
        // ArgumentException otherwise, an empty cell included.
        hdbPosition.Pririra.BondProof.AssemblingLatticeGirderProperties.Type = (ELatticeGirderType)System.Enum.Parse(typeof(ELatticeGirderType), row[(int)EColumnIndex.Type_MT].ToString());
        hdbPosition.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_MT));
        hdbPosition.Pririra.BondProof.AssemblingLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_d_s));
        hdbPosition.Pririra.BondProof.AssemblingGirderDistance.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_r));
        hdbPosition.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = (ELatticeGirderType)System.Enum.Parse(typeof(ELatticeGirderType), row[(int)EColumnIndex.Type_ZT].ToString());
        hdbPosition.Pririra.BondProof.AdditionalLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_ZT));
        hdbPosition.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.ZT_d_s));
      }

      // Spaces are stripped, so C 30/37 is stored as C30/37.
      hdbPosition.Geometry.Slab.Concrete = System.Convert.ToString(row[(int)EColumnIndex.Beton]).Replace(" ", string.Empty);

      hdbPosition.Geometry.Slab.ReinforcementInputOptionIndex = 0;
      // The ratios are set only when the provider is a rhoSimple; otherwise rho_l and f_cd are not
      // read.
      var rho1 = hdbPosition.Geometry.Slab.RhoProvider as rhoSimple;
      if (rho1 != null)
      {
        double fcd = toDouble(row, EColumnIndex.f_cd);
        // The percent value has two caps: the rounded 0.5 * fcd / (500 / 1.15) * 100, and 2. With
        // fcd 20 the first cap is 2.3, so the limit is 2: rho_l 0.015 gives 1.5 and rho_l 0.03
        // gives 2.
        rho1.Rho = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round((0.5 * fcd / (500 / 1.15)) * 100, 2), 2));
        rho1.RhoY = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round((0.5 * fcd / (500 / 1.15)) * 100, 2), 2));
      }
      hdbPosition.Geometry.Slab.h.set_Value(Linear.mm, toDouble(row, EColumnIndex.h));
      hdbPosition.Geometry.Slab.dm.set_Value(Linear.mm, toDouble(row, EColumnIndex.d_m));

      hdbPosition.Geometry.Column.PenetrationDepth.set_Value(Linear.mm, toDouble(row, EColumnIndex.h_a));
      // Cases 5 to 7 give a square of side a, and case 8 a square of side b with automatic
      // influence. Case 9 swaps a and b with automatic influence, and every other case uses a by
      // b.
      switch (hdbPosition.Common.UnitCase)
      {
        case 5:
        case 6:
        case 7:
          hdbPosition.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
          hdbPosition.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
          break;
        case 8:
          hdbPosition.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
          hdbPosition.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
          hdbPosition.Geometry.Column.IsAutoInfluence = true;
          break;
        case 9:
          hdbPosition.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
          hdbPosition.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
          hdbPosition.Geometry.Column.IsAutoInfluence = true;
          break;
        default:
          hdbPosition.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
          hdbPosition.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
          break;
      }
      hdbPosition.Geometry.Column.c.set_Value(Linear.mm, toDouble(row, EColumnIndex.a_r));
      hdbPosition.Geometry.Column.e.set_Value(Linear.mm, toDouble(row, EColumnIndex.b_r));
      hdbPosition.Geometry.Slab.Co.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_o));
      hdbPosition.Geometry.Slab.Cu.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_u));

      hdbPosition.Loads.StaticLoad.VEd.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed));
      hdbPosition.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
      hdbPosition.Loads.StaticLoad.set_Mx(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_x));
      hdbPosition.Loads.StaticLoad.set_M_Y(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_y));
      // beta is a factor turned into a percent increase: 1.15 gives about 15, while an empty cell
      // reads as 0 and gives -100.
      hdbPosition.Loads.StaticLoad.LoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1) * 100;
      hdbPosition.Loads.DynamicLoad.dynLoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1) * 100;


      hdbPosition.Loads.StaticLoad.IsSigma0Auto = true;

      IPerimeterOption opt = hdbPosition.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>();
      opt.InnerOptions = 0;
      // Any beta_Faktor text containing PSV selects inner option 1; all other text keeps 0.
      if (row[(int)EColumnIndex.beta_Faktor].ToString().Contains("PSV"))
        opt.InnerOptions = 1;
      // Footings keep automatic soil pressure only when sig_0 is below 0.001, which includes an
      // empty cell; other slab types keep it on.
      if (hdbPosition.Geometry.Slab.SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact)
        hdbPosition.Loads.StaticLoad.IsSigma0Auto = toDouble(row, EColumnIndex.sig_0) < 0.001;

      ((ETAOption)hdbPosition.Options.Current).IsSoilPressureIterative = row[(int)EColumnIndex.Iteration].ToString().Contains("iterativ");
      // Contains rather than equality, so any text with ja in it enables the earthquake load.
      hdbPosition.Loads.StaticLoad.IsLoadDin4149 = (row[(int)EColumnIndex.Erdbeben].ToString().Contains("ja"));
      hdbPosition.Loads.StaticLoad.PunchingShearforceEarthquake.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed_Erdbeben));
      hdbPosition.Loads.StaticLoad[Distributedload.kN_m2] = toDouble(row, EColumnIndex.sig_0_Erdbeben);

      #region {ÖFFNUNG}
      // Cleared first so a position ends up with at most this one opening.
      hdbPosition.Geometry.OpeningsList.Clear();
      var dx = toDouble(row, EColumnIndex.d_x);
      var dy = toDouble(row, EColumnIndex.d_y);
      // An opening is added only when dx + dy exceeds 1 cm: empty cells give 0 and no opening, and
      // so do dx 0.5 with dy 0.4.
      if (dx + dy > 1)
      {
        var opening = new Opening();
        opening[Linear.cm] = toDouble(row, EColumnIndex.x_s);
        opening.set_ys(Linear.cm, toDouble(row, EColumnIndex.y_s));
        opening.set_dx(Linear.cm, dx);
        opening.set_dy(Linear.cm, dy);
        hdbPosition.Geometry.OpeningsList.Add(opening);
      }
      #endregion

      // Method is truncated to int: 1 or 1.9 gives the one-direction case, and 2 or more gives the
      // two-direction case. Any value below 1, an empty cell included, turns fatigue design off.
      if ((int)toDouble(row, EColumnIndex.Method) > 0)
      {
        hdbPosition.Pririra.IsFatigueDesign = true;
        hdbPosition.Pririra.FatigueDesign.DesignCase = ((int)toDouble(row, EColumnIndex.Method) == 1)
          ? EFatigueLoadingCase.Case1_1Directions
          : EFatigueLoadingCase.Case2_2Directions;


        // The load cycle count is truncated, so 1.5 becomes 1.
        hdbPosition.Pririra.FatigueDesign.NumberOfLoadCycles = (int)toDouble(row, EColumnIndex.Lastwechselzahl);
        hdbPosition.Pririra.FatigueDesign.Min.set_Value(Pointload.MN, toDouble(row, EColumnIndex.min_Ved));
        hdbPosition.Pririra.FatigueDesign.Max.set_Value(Pointload.MN, toDouble(row, EColumnIndex.max_Ved));
      }
      else
      {
        hdbPosition.Pririra.IsFatigueDesign = false;
      }
      
      return hdbPosition;
    }

    /// <summary>
    /// Overload that maps the enum member to its column position.
    /// </summary>
    private double toDouble(DataRow row, EColumnIndex index)
    {
      return toDouble(row, (int)index);
    }

    /// <summary>
    /// Returns 0.0 for an empty cell, for text that does not parse, and for any exception such as a
    /// missing column, so no numeric cell stops the conversion. Parsing uses the current culture,
    /// so 1,5 reads as 1.5 only where the comma is the decimal separator. NumberStyles.Float
    /// accepts a sign, a decimal point and an exponent, but not thousands separators.
    /// </summary>
    private double toDouble(DataRow row, int index)
    {
      try
      {
        double d;
        if (row[index].GetType() != typeof(System.DBNull) &&
            Double.TryParse(row[index].ToString(), System.Globalization.NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out d))
          return d;
      }
      catch (Exception) { }
      return 0.0;
    }
  }
}
