/*
 * Wires the current project's model, reached through the PositionProvider, to the general
 * calculation options panel in the main window's parameter input, as one part of the binding
 * storage. The design code sets the IsLoadDin4149 flag and decides whether its checkbox is shown.
 * That flag then shows or hides the earthquake punching shear row. Numeric fields go both ways
 * through m_valueSIConverter, and the Norwegian material options are taken from the slab's
 * material option list.
 */
using System;
using System.Linq;
using FentaVan.Bindings.Storage;
using ProFi.WPF.Controlls;
using ProFi.Windows.ViewModels.Contracts;
using ProFi.Project;
using ProFi.Contracts;
using SellaVia.Math;
using FentaVan.Windows.ViewModels;
using ProFi.Windows.CommandManagers;
using ProFi.Windows.Dialogs;
using FentaVan.WPF.Controls;
using FentaVan.IO.Dialogs;
using SellaVia.Design;
using SellaVia.Measurement;
using FentaVan.Bindings.Expressions;
using Pririra;
using Pririra.External;
using Pririra.Contracts;
using ProFi.External;
using ProFi.External.Punching;
using SellaVia.WPF.Controlls;
using FentaVan.WPF.Selectors;
using SellaVia.Design.Conditions;
using FentaVan.Formula.Core.Binding;
using FentaVan.Extensions;
using SellaVia.Common;
using ProFi.Project.Extensions;
using SellaVia.Data;
using SellaVia.Update.Signature;

namespace ProFi.Windows.ViewModels
{
    public sealed partial class BindingStorage : BindingCollection
    {
        #region add-Methods

        //**************************************
        //****      Generale Einstellungen  ****
        //**************************************
        private void addGeneralCalculationOptionsBinding(IServiceProvider provider)
        {
            // Both services are resolved once here, and every lambda below captures these locals,
            // so the bindings reach Model and Input through these instances rather than resolving
            // them again.
            PositionProvider positionsProvider = provider.GetService<PositionProvider>();
            MainWindow mainWindow = provider.GetService<MainWindow>();

            // Sets the model flag from the design code: "EC" gives true, and any other code, such
            // as "ETAD", gives false. Both source and target are model properties here.
            AddOneWay<string, bool>(() => positionsProvider.Model.Common.DesignCode,
                                     () => positionsProvider.Model.Loads.StaticLoad.IsLoadDin4149,
                                     (modeldata) => modeldata == "EC",
                                     @"Common.DesignCode");
            // The checkbox header is shown only for "ETAD", where the rule above leaves the flag
            // false. With "EC" the flag is true and the checkbox stays hidden.
            AddOneWay<string, bool>(() => positionsProvider.Model.Common.DesignCode,
                               () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.IsLoadDin4149.Header.IsVisible,
                               (modelData) => modelData == "ETAD",
                               "Common.DesignCode");

            // Two-way, so ticking the checkbox while it is visible writes the flag back into the
            // model.
            AddTwoWay(() => positionsProvider.Model.Loads.StaticLoad.IsLoadDin4149,
                      () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.IsLoadDin4149.Content,
                      "StaticLoad.IsLoadDin4149");
            // Header and content visibility are separate properties, so the earthquake row needs
            // one binding for each; both follow the flag directly.
            AddOneWay(() => positionsProvider.Model.Loads.StaticLoad.IsLoadDin4149,
                      () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.PunchingShearForceEarthquake.Header.IsVisible,
                      "StaticLoad.IsLoadDin4149");
            AddOneWay(() => positionsProvider.Model.Loads.StaticLoad.IsLoadDin4149,
                      () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.PunchingShearForceEarthquake.Content.IsVisible,
                      "StaticLoad.IsLoadDin4149");
            // The model holds SI values; each row shows the unit of its header (kN, N/mm², cm),
            // so both directions convert through it.
            AddTwoWay<double, double>(() => positionsProvider.Model.Loads.StaticLoad.PunchingShearforceEarthquake.ValueSI,
                                      () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.PunchingShearForceEarthquake.Content.Value,
                                      modelData => m_valueSIConverter.FromValueSI(modelData, Pointload.kN),
                                      viewData => m_valueSIConverter.ToValueSI(viewData, Pointload.kN));
            // Bound to SelectedItem rather than Value, so the yield strength is chosen from a list
            // of values in N/mm².
            AddTwoWay<double, double>(() => positionsProvider.Model.Pririra.YieldStrengthFyk.ValueSI,
                                      () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.YieldStrengthFyk.Content.SelectedItem,
                                      modelData => m_valueSIConverter.FromValueSI(modelData, Distributedload.N_mm2),
                                      viewData => m_valueSIConverter.ToValueSI(viewData, Distributedload.N_mm2));
            // The SI unit of length is the metre, so a model value of 0.05 shows as 5 in this cm
            // field, and typing 5 stores 0.05.
            AddTwoWay<double, double>(() => positionsProvider.Model.Geometry.Column.PenetrationDepth.ValueSI,
                                       () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.PenetrationDepth.Content.Value,
                                       modelData => m_valueSIConverter.FromValueSI(modelData, Linear.cm),
                                       viewData => m_valueSIConverter.ToValueSI(viewData, Linear.cm));
            // Picks the NORMaterialOptions entry out of the slab's material options.
            // SingleOrDefault yields null when the list has none and throws when it has more than
            // one.
            AddOneWay<CloneList<IMaterialOption>, NORMaterialOptions>(() => positionsProvider.Model.Geometry.Slab.MaterialOptions.MaterialOptions,
                                                                       () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.NorwegenOptions,
                                                                       modelData =>  modelData.OfType<NORMaterialOptions>().SingleOrDefault(),
                                                                       "Common.DesignCode");
        }

        #endregion
    }
}
