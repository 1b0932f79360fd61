using System;
using System.Linq;
using FentaVan.Bindings.Storage;
using FentaVan.Extensions;
using Pririra.Contracts;
using SellaVia.Data;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Contracts.EnumDictionary;
using ProFi.Modelling.Contracts;
using ProFi.Windows.ViewModels.Contracts;

namespace ProFi.Windows.ViewModels
{
  public sealed partial class BindingStorage : BindingCollection
  {
    /// <summary>
    /// The values of the input area's main rows (position, slab, column), each in the unit its header shows. A
    /// typed value reaches the position; a position chosen in the explorer, or a change that the view controller
    /// reports under a trigger, fills the rows again.
    /// </summary>
    private void addInputBinding(IServiceProvider provider)
    {
      PositionProvider positionsProvider = provider.GetService<PositionProvider>();
      MainWindow mainWindow = provider.GetService<MainWindow>();

      // Position: its name, shown in the explorer, and the number of columns.
      AddTwoWay(() => positionsProvider.Model.Text, () => mainWindow.Input.Position.Description.Content.Text);
      AddTwoWay(() => positionsProvider.Model.Common.Count, () => mainWindow.Input.Position.Count.Content.Value, "Common.Count");

      // Slab. The lengths raise their own names, lower case for the covers.
      AddTwoWay(() => positionsProvider.Model.Geometry.Slab.h.ValueSI, () => mainWindow.Input.Slab.Height.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.cm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.cm), "Slab.h");
      AddTwoWay(() => positionsProvider.Model.Geometry.Slab.dm.ValueSI, () => mainWindow.Input.Slab.StaticHeight.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.cm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.cm), "Slab.dm");
      AddTwoWay(() => positionsProvider.Model.Geometry.Slab.Co.ValueSI, () => mainWindow.Input.Slab.ConcreteCoverTop.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.cm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.cm), "Slab.co");
      AddTwoWay(() => positionsProvider.Model.Geometry.Slab.Cu.ValueSI, () => mainWindow.Input.Slab.ConcreteCoverBottom.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.cm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.cm), "Slab.cu");
      // The concretes of the position's design code come first, so that the selection below finds its item. The
      // source is the position itself, which a missing position does not break: the list is never null.
      AddOneWay(() => positionsProvider.Model, () => mainWindow.Input.Slab.Concrete.Content.Items, modelData => modelData == null ? Enumerable.Empty<string>() : getConcretes(provider, positionsProvider), "Common.DesignCode");
      AddTwoWay(() => positionsProvider.Model.Geometry.Slab.Concrete, () => mainWindow.Input.Slab.Concrete.Content.SelectedItem, "Slab.Concrete");
      // The ratio [%] is the one of the ratio input (rhoSimple), which the slab holds behind RhoProvider; the row
      // shows the provider's ratio, and a typed ratio goes to the ratio input only (the row is enabled for it alone).
      AddOneWay(() => positionsProvider.Model.Geometry.Slab.RhoProvider, () => mainWindow.Input.Slab.DegreeOfReinforcement.Content.Value, modelData => modelData.GetRoh(), "rhoSimple.Rho", "Slab.ReinforcementInputOptionIndex");
      mainWindow.Input.Slab.DegreeOfReinforcement.Content.AddHandler((sender, args) =>
      {
        if (positionsProvider.Model?.Geometry.Slab.RhoProvider is ProFi.Project.rhoSimple ratio)
        {
          ratio.Rho = mainWindow.Input.Slab.DegreeOfReinforcement.Content.Value;
        }
      }, "Value");

      // Column
      AddTwoWay(() => positionsProvider.Model.Loads.StaticLoad.VEd.ValueSI, () => mainWindow.Input.Column.DesignLoad.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Pointload.kN), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Pointload.kN), "StaticLoad.VEd");
      // The column type belongs to the SIA 262 calculation options, which the design code puts into the static
      // load's options; a type chosen goes to them.
      AddOneWay(() => positionsProvider.Model.Loads.StaticLoad.CalcOptions, () => mainWindow.Input.Column.ColumnType.Content.SelectedItem, getColumnType, "SIA262CalcOption.ColumnType", "SIA2622013CalcOption.ColumnType", "Common.DesignCode", "Common.UnitCase");
      mainWindow.Input.Column.ColumnType.Content.AddHandler((sender, args) =>
      {
        var calcOptions = positionsProvider.Model?.Loads.StaticLoad.CalcOptions;
        var columnType = mainWindow.Input.Column.ColumnType.Content.SelectedItem;
        if (calcOptions?.GetCalcOption<ProFi.Project.SIA262CalcOption>() is ProFi.Project.SIA262CalcOption sia262)
        {
          sia262.ColumnType = columnType;
        }
        if (calcOptions?.GetCalcOption<ProFi.Project.SIA2622013CalcOption>() is ProFi.Project.SIA2622013CalcOption sia2622013)
        {
          sia2622013.ColumnType = columnType;
        }
      }, "SelectedItem");
      // The column cases are those of the ribbon (1 to 10) and the stud-rail case; the list comes before the
      // selection, which would otherwise fall back to the first item and write it to the position.
      var columnCases = Enumerable.Range(1, 10).Select(unitCase => (EUnitCase)unitCase).Concat(new[] { EUnitCase.SI }).ToList();
      AddOneWay(() => positionsProvider.Model, () => mainWindow.Input.Column.ColumnCase.Content.Items, modelData => columnCases);
      AddTwoWay(() => positionsProvider.Model.Common.UnitCase, () => mainWindow.Input.Column.ColumnCase.Content.SelectedItem, modelData => (EUnitCase)modelData, viewModelData => (int)viewModelData, "Common.UnitCase");
      AddTwoWay(() => positionsProvider.Model.Geometry.Column.a.ValueSI, () => mainWindow.Input.Column.WidthA.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.cm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.cm), "Column.a");
      AddTwoWay(() => positionsProvider.Model.Geometry.Column.b.ValueSI, () => mainWindow.Input.Column.WidthB.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.cm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.cm), "Column.b");
      // The edge distance parallel to a is c, the one parallel to b is e (a / 2 + c and b / 2 + e reach the edge).
      AddTwoWay(() => positionsProvider.Model.Geometry.Column.c.ValueSI, () => mainWindow.Input.Column.EdgeDistanceParallelA.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.cm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.cm), "Column.c");
      AddTwoWay(() => positionsProvider.Model.Geometry.Column.e.ValueSI, () => mainWindow.Input.Column.EdgeDistanceParallelB.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.cm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.cm), "Column.e");
      // The position holds the load increase in percent; the row shows the factor 1 + percent / 100.
      AddTwoWay(() => positionsProvider.Model.Loads.StaticLoad.LoadIncreasePercent, () => mainWindow.Input.Column.LoadIncreaseFactor.Content.Value, modelData => 1.0 + modelData / 100.0, viewModelData => Math.Round((viewModelData - 1.0) * 100.0, m_valueSIConverter.RoundDigit), "StaticLoad.LoadIncreasePercent");
    }

    /// <summary>
    /// The rows of the FDB II calculation options (a detail input of the parameter page), each in the unit its
    /// header shows.
    /// </summary>
    private void addFdbCalculationOptionsDetailInputBinding(IServiceProvider provider)
    {
      PositionProvider positionsProvider = provider.GetService<PositionProvider>();
      MainWindow mainWindow = provider.GetService<MainWindow>();

      AddTwoWay(() => positionsProvider.Model.Pririra.UpperLoopOfDiagonalsInputOption, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.UpperLoopsOfDiagonalsInputOption.Content.SelectedItem, "Pririra" + "." + nameof(ProFi.Project.Pririra.UpperLoopOfDiagonalsInputOption));
      AddTwoWay(() => positionsProvider.Model.Pririra.UpperLoopOfDiagonals.ValueSI, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.UpperLoopsOfDiagonals.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.mm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.mm), "Pririra" + "." + nameof(ProFi.Project.Pririra.UpperLoopOfDiagonals));
      AddTwoWay(() => positionsProvider.Model.Pririra.MaxLatticeGirderLength.ValueSI, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.MaxLatticeGirderLength.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.cm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.cm), "Pririra" + "." + nameof(ProFi.Project.Pririra.MaxLatticeGirderLength));
      AddTwoWay(() => positionsProvider.Model.Pririra.ArrangeFdbIIConstructively, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.IsFdbIIArrangementConstructive.IsChecked, "Pririra" + "." + nameof(ProFi.Project.Pririra.ArrangeFdbIIConstructively));
      AddTwoWay(() => positionsProvider.Model.Pririra.ArrangementStrategy, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.ArrangementOfFdb.Content.SelectedItem, "Pririra" + "." + nameof(ProFi.Project.Pririra.ArrangementStrategy));
      AddTwoWay(() => positionsProvider.Model.Pririra.ElementStaggering, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.ElementStaggering.IsChecked, "Pririra" + "." + nameof(ProFi.Project.Pririra.ElementStaggering));
      AddTwoWay(() => positionsProvider.Model.Pririra.ParallelAligned, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.ParallelAligned.IsChecked, "Pririra" + "." + nameof(ProFi.Project.Pririra.ParallelAligned));
      AddTwoWay(() => positionsProvider.Model.Pririra.DiameterLongitudinalReinforcement.ValueSI, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.DiameterLongitudinalReinforcement.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.mm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.mm), "Pririra" + "." + nameof(ProFi.Project.Pririra.DiameterLongitudinalReinforcement));
      AddTwoWay(() => positionsProvider.Model.Pririra.DiameterTransverseReinforcement.ValueSI, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.DiameterTransverseReinforcement.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.mm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.mm), "Pririra" + "." + nameof(ProFi.Project.Pririra.DiameterTransverseReinforcement));
      // The row's caption is the yield strength of FDB II, so it is that one, not the general fyk.
      AddTwoWay(() => positionsProvider.Model.Pririra.YieldStrengthFykFDBII.ValueSI, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.YieldStrengthFyk.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Distributedload.N_mm2), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Distributedload.N_mm2), "Pririra" + "." + nameof(ProFi.Project.Pririra.YieldStrengthFykFDBII));
      AddTwoWay(() => positionsProvider.Model.Pririra.DistanceBesideColumn.ValueSI, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.DistanceBesidesColumn.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.mm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.mm), "Pririra" + "." + nameof(ProFi.Project.Pririra.DistanceBesideColumn));
      AddTwoWay(() => positionsProvider.Model.Pririra.DistanceToFaceOfColumn.ValueSI, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.DistanceToFaceOfColumn.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.mm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.mm), "Pririra" + "." + nameof(ProFi.Project.Pririra.DistanceToFaceOfColumn));
    }

    /// <summary>
    /// The rows of the bond-proof dialog (a detail input of the parameter page), each in the unit its header shows.
    /// The girder table holds only captions, so it has no value to bind.
    /// </summary>
    private void addBondProofDetailInputBinding(IServiceProvider provider)
    {
      PositionProvider positionsProvider = provider.GetService<PositionProvider>();
      MainWindow mainWindow = provider.GetService<MainWindow>();

      // A change inside the bond proof reaches the view controller as "Pririra.BondProof.<name>".
      AddTwoWay(() => positionsProvider.Model.Pririra.BondProof.LatticeGirderHeightsFreelySelectable, () => mainWindow.Input.Parameter.BondProofDetailInput.HeightsFreelySelectable.IsChecked, "Pririra" + "." + nameof(ProFi.Project.Pririra.BondProof) + "." + nameof(IBondProofPririra.LatticeGirderHeightsFreelySelectable));
      AddTwoWay(() => positionsProvider.Model.Pririra.BondProof.AssemblingGirderDistance.ValueSI, () => mainWindow.Input.Parameter.BondProofDetailInput.AssemblingGirderDistance.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.mm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.mm), "Pririra" + "." + nameof(ProFi.Project.Pririra.BondProof) + "." + nameof(IBondProofPririra.AssemblingGirderDistance));
      AddTwoWay(() => positionsProvider.Model.Pririra.BondProof.DeductibleLoad.ValueSI, () => mainWindow.Input.Parameter.BondProofDetailInput.DeductibleLoad.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Distributedload.kN_m2), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Distributedload.kN_m2), "Pririra" + "." + nameof(ProFi.Project.Pririra.BondProof) + "." + nameof(IBondProofPririra.DeductibleLoad));
      // The roughnesses that the position allows (they follow its fatigue design, slab type and design code) come
      // before the selection, which would otherwise fall back to the first item and write it to the position.
      AddOneWay(() => positionsProvider.Model, () => mainWindow.Input.Parameter.BondProofDetailInput.SurfaceRoughness.Content.Items, modelData => modelData == null ? Enumerable.Empty<ESurfaceRoughness>() : GetSurfaceRoughness(modelData), "Pririra" + "." + nameof(ProFi.Project.Pririra.IsFatigueDesign), "Slab.SlabType", "Common.DesignCode");
      AddTwoWay(() => positionsProvider.Model.Pririra.SurfaceRoughness, () => mainWindow.Input.Parameter.BondProofDetailInput.SurfaceRoughness.Content.SelectedItem, "Pririra" + "." + nameof(ProFi.Project.Pririra.SurfaceRoughness));
      // No list of joint widths is stated, so the combo box keeps its items; its selection carries the width in mm.
      AddTwoWay(() => positionsProvider.Model.Pririra.JointWidth.ValueSI, () => mainWindow.Input.Parameter.BondProofDetailInput.JointWidth.Content.SelectedItem, modelData => m_valueSIConverter.FromValueSI(modelData, Linear.mm), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Linear.mm), "Pririra" + "." + nameof(ProFi.Project.Pririra.JointWidth));
    }

    private static ProFi.Project.ColumnTypeKeSIA getColumnType(ProFi.Project.HDBCalcOptions calcOptions)
    {
      return calcOptions.GetCalcOption<ProFi.Project.SIA262CalcOption>()?.ColumnType
             ?? calcOptions.GetCalcOption<ProFi.Project.SIA2622013CalcOption>()?.ColumnType
             ?? ProFi.Project.ColumnTypeKeSIA.InnerColumn;
    }
  }
}
