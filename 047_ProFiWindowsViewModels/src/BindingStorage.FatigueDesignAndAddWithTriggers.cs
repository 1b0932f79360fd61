/*
 * Registers the fatigue-design bindings between the position model and the main window's
 * FatigueDesignDetailInput, and supplies the AddOneWay and AddTwoWay overloads used to register
 * them. Each overload creates a node through Add, with the third argument setting direction, then
 * files that node under every trigger path it is given in m_viewControllerTriggers. The design
 * case drives three things: the load-cycle checkbox, whether the cycle field is enabled, and the
 * cycle count itself. The remaining helpers list concrete names for the position's design code,
 * derive a deductible load from slab thickness, and choose the allowed surface roughness values.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using FentaVan.Bindings;
using FentaVan.Bindings.Nodes;
using FentaVan.Bindings.Storage;
using FentaVan.Extensions;
using Pririra.Contracts;
using Pririra.External;
using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Math.Geometry;
using SellaVia.Measurement;
using SellaVia.Update;
using SellaVia.Update.Contracts.Dialogs;
using SellaVia.WPF.Command;
using SellaVia.WPF.Controls;
using ProFi.Contracts;
using ProFi.External;
using ProFi.Project;
using ProFi.Windows.Commands;
using ProFi.Windows.ViewModels.Contracts;
using ProFi.Windows.ViewModels.Parameter;
using ProFi.Windows.ViewModels.Views;
using static ProFi.Windows.Commands.ProFiCommands;

namespace ProFi.Windows.ViewModels
{
    public sealed partial class BindingStorage : BindingCollection
    {
        /// <summary>
        /// Both services are resolved once here and captured by every binding expression below; the
        /// trigger strings are built with nameof, giving paths such as
        /// "Pririra.FatigueDesign.DesignCase".
        /// </summary>
        private void addFatigueDesignDetailInputBinding(IServiceProvider provider)
        {
            var positionsProvider = provider.GetService<PositionProvider>();
            var mainWindow = provider.GetService<MainWindow>();

            // The checkbox is true only for Case1_1Directions, and unchecking it writes
            // Case2_2Directions, so any other design case shows as unchecked and becomes
            // Case2_2Directions if written back.
            AddTwoWay(() => positionsProvider.Model.Pririra.FatigueDesign.DesignCase, () => mainWindow.Input.Parameter.FatigueDesignDetailInput.IsNumberOfLoadCycles, modelData => modelData == EFatigueLoadingCase.Case1_1Directions, viewModelData => viewModelData ? EFatigueLoadingCase.Case1_1Directions : EFatigueLoadingCase.Case2_2Directions, viewControllerTriggers: nameof(HDBPosition.Pririra) + "." + nameof(ProFi.Project.Pririra.FatigueDesign) + "." + nameof(IFatigueDesign.DesignCase));
            // The model holds the forces in SI (N) while the rows' headers show kN, so both
            // directions convert through Pointload.kN.
            AddTwoWay(() => positionsProvider.Model.Pririra.FatigueDesign.Min.ValueSI, () => mainWindow.Input.Parameter.FatigueDesignDetailInput.Min.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Pointload.kN), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Pointload.kN), viewControllerTriggers: nameof(HDBPosition.Pririra) + "." + nameof(ProFi.Project.Pririra.FatigueDesign) + "." + nameof(IFatigueDesign.Min));
            // Max uses the same kN conversion as Min, so a model value and its displayed value
            // differ by the factor Pointload.kN applies.
            AddTwoWay(() => positionsProvider.Model.Pririra.FatigueDesign.Max.ValueSI, () => mainWindow.Input.Parameter.FatigueDesignDetailInput.Max.Content.Value, modelData => m_valueSIConverter.FromValueSI(modelData, Pointload.kN), viewModelData => m_valueSIConverter.ToValueSI(viewModelData, Pointload.kN), viewControllerTriggers: nameof(HDBPosition.Pririra) + "." + nameof(ProFi.Project.Pririra.FatigueDesign) + "." + nameof(IFatigueDesign.Max));
            // No converter is given, so the model property and the view value must share one type
            // and pass through unchanged.
            AddTwoWay(() => positionsProvider.Model.Pririra.FatigueDesign.NumberOfLoadCycles, () => mainWindow.Input.Parameter.FatigueDesignDetailInput.NumberOfLoadCycles.Content.Value, viewControllerTriggers: nameof(HDBPosition.Pririra) + "." + nameof(ProFi.Project.Pririra.FatigueDesign) + "." + nameof(IFatigueDesign.NumberOfLoadCycles));
            // Mirrors the checkbox rule: the cycle field is editable only in Case1_1Directions.
            AddOneWay(() => positionsProvider.Model.Pririra.FatigueDesign.DesignCase, () => mainWindow.Input.Parameter.FatigueDesignDetailInput.NumberOfLoadCycles.Content.IsEnabled, modelData => modelData == EFatigueLoadingCase.Case1_1Directions, viewControllerTriggers: nameof(HDBPosition.Pririra) + "." + nameof(ProFi.Project.Pririra.FatigueDesign) + "." + nameof(IFatigueDesign.DesignCase));
            // Binds model to model: Case2_2Directions sets NumberOfLoadCycles to 2000000, and
            // every other case sets it to 0. For example, switching to Case1_1Directions yields 0
            // until the now-enabled field is edited.
            AddOneWay(() => positionsProvider.Model.Pririra.FatigueDesign.DesignCase, () => positionsProvider.Model.Pririra.FatigueDesign.NumberOfLoadCycles, modelData => modelData == EFatigueLoadingCase.Case2_2Directions ? 2000000 : 0, viewControllerTriggers: nameof(HDBPosition.Pririra) + "." + nameof(ProFi.Project.Pririra.FatigueDesign) + "." + nameof(IFatigueDesign.DesignCase));
        }

        /// <summary>
        /// Passes false to Add for a one-way node. A null or empty trigger array skips
        /// registration, but the node is still returned.
        /// </summary>
        public IBindingNode AddOneWay<T>(Expression<Func<T>> source, Expression<Func<T>> target, params string[] viewControllerTriggers)
        {
            var node = Add(source, target, false);

            if (viewControllerTriggers != null && viewControllerTriggers.Length > 0)
            {
                foreach (var viewControllerTrigger in viewControllerTriggers)
                {
                    m_viewControllerTriggers.Add(viewControllerTrigger, node);
                }
            }

            return node;
        }

        /// <summary>
        /// The forward converter maps each source value to the target type, which lets the source
        /// and target types differ.
        /// </summary>
        public IBindingNode AddOneWay<SourceType, TargetType>(Expression<Func<SourceType>> source, Expression<Func<TargetType>> target, Func<SourceType, TargetType> forwardConverter, params string[] viewControllerTriggers)
        {
            var node = Add(source, target, false, forwardConverter);

            if (viewControllerTriggers != null && viewControllerTriggers.Length > 0)
            {
                foreach (var viewControllerTrigger in viewControllerTriggers)
                {
                    m_viewControllerTriggers.Add(viewControllerTrigger, node);
                }
            }

            return node;
        }

        /// <summary>
        /// Passes true to Add for a two-way node without converters, so both sides share the type
        /// T.
        /// </summary>
        public IBindingNode AddTwoWay<T>(Expression<Func<T>> source, Expression<Func<T>> target, params string[] viewControllerTriggers)
        {
            var node = Add(source, target, true);

            if (viewControllerTriggers != null && viewControllerTriggers.Length > 0)
            {
                foreach (var viewControllerTrigger in viewControllerTriggers)
                {
                    m_viewControllerTriggers.Add(viewControllerTrigger, node);
                }
            }

            return node;
        }

        /// <summary>
        /// The reverse converter carries target edits back to the source and should undo the
        /// forward converter. For example, kN to SI reverses SI to kN in the bindings above.
        /// </summary>
        public IBindingNode AddTwoWay<SourceType, TargetType>(Expression<Func<SourceType>> source, Expression<Func<TargetType>> target, Func<SourceType, TargetType> forwardConverter, Func<TargetType, SourceType> reverseConverter, params string[] viewControllerTriggers)
        {
            var node = Add(source, target, true, forwardConverter, reverseConverter);

            if (viewControllerTriggers != null && viewControllerTriggers.Length > 0)
            {
                foreach (var viewControllerTrigger in viewControllerTriggers)
                {
                    m_viewControllerTriggers.Add(viewControllerTrigger, node);
                }
            }

            return node;
        }

        /// <summary>
        /// Looks up the design code by the position's DesignCode key and casts the result to
        /// DesignCode. Select is deferred, so the names are read from designCode.Concrete only when
        /// the result is enumerated.
        /// </summary>
        private IEnumerable<string> getConcretes(IServiceProvider serviceProvider, PositionProvider positionProvider)
        {
            var designCode = (DesignCode)(serviceProvider.GetService<IDesignCodeService>()[positionProvider.Model.Common.DesignCode]);

            return designCode.Concrete.Select(concrete => concrete.Name);
        }

        /// <summary>
        /// Multiplies 33.75 by the slab thickness in metres; a slab with h = 0.4 m yields 33.75 ×
        /// 0.4 = 13.5.
        /// </summary>
        private Double GetDeductibleLoad(HDBPosition position)
        {
            //see DIN 15018-3:2016-11; chapter 6.5.2.2
            //Danach darf die Schotterlast nach DIN EN 1991-1-1:2010-12 mit einem Wert von höchstens 33,75 kN/m2 in Rechnung gestellt werden.
            return 33.75 * position.Geometry.Slab.h.get_Value(Linear.m);
        }

        /// <summary>
        /// Offers both smooth and rough by default.
        /// </summary>
        private IEnumerable<ESurfaceRoughness> GetSurfaceRoughness(HDBPosition position)
        {
            var surfaceRoughness = new[] { ESurfaceRoughness.smooth, ESurfaceRoughness.rough };

            // All three conditions must hold together (fatigue design on, slab type Slab and
            // design code "ETAD") for rough to be removed.
            if (position.Pririra.IsFatigueDesign && position.Geometry.Slab.SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.Slab && position.Common.DesignCode == "ETAD")
            {
                surfaceRoughness = new[] { ESurfaceRoughness.smooth };
            }

            return surfaceRoughness;
        }
    }
}
