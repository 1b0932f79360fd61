/*
 * Keeps a position's validation message list in step with its data. Each property change re-checks
 * value ranges, then reruns the rule checks that getAllCheckings supplies, and then announces that
 * the list changed. A range check looks up a property's range, reads the value as the matching
 * measurement type through ValidationValueHelper, and adds or removes an error message under the
 * property's id. Services and the ValueRangeController come from the service container, and range
 * checks need OnServiceContainerChanged to have run with a non-null container, because the
 * controller is created only there.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using SellaVia.Math;
using System.ComponentModel;
using ProFi.Validation.Ressource;
using FentaVan.Extensions;
using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Log;
using EnumDictionary = ProFi.Contracts.EnumDictionary;

namespace ProFi.Validation.Default
{
    internal partial class ValidationKernel : AValidationKernelBase
    {
        protected IPerimeterService PerimeterService { get; set; }
        protected AppMeasureUnit MeasurementService { get; set; }
        protected ProFi.Contracts.IDesignCodeService DesignCodeService { get; set; }
        /// <summary>
        /// Assigned only in OnServiceContainerChanged from the measurement unit, so it stays null
        /// until a container is set and returns to null when the container is removed.
        /// </summary>
        private ValueRangeController ValueRangeController { get; set; }

        public ValidationKernel(IApplicationService applicationService) : base(string.Empty)
        {
            PerimeterService = applicationService.GetService<IPerimeterService>();
            // The as-cast yields null when the registered measurement service is not an
            // AppMeasureUnit.
            MeasurementService = applicationService.GetService<IMeasurementService>() as AppMeasureUnit;
            DesignCodeService = applicationService.GetService<ProFi.Contracts.IDesignCodeService>();
        }

        #region Methods - Events

        protected override void OnPropertyChanged(object sender, PropertyChangedEventArgs args)
        {
            // The switch handles the whole-list rebuilds first. The single-property check and all
            // rule checks after it run for every property name, including the two handled here.
            switch (args.PropertyName)
            {
                case "Common.UnitCase":
                    // Ranges depend on the unit case, so the old set is dropped and reloaded
                    // before every property is checked again against the new set.
                    clearRanges();
                    loadRanges();
                    setMessageValueRange();
                    break;
                case "IsHDBS":
                    // Switching the product family empties the message list; all range checks and
                    // the rule checks below then rebuild it from scratch.
                    Clear();
                    setMessageValueRange();
                    break;
            }
            // In HDBS mode the range keys carry an "HDBS." prefix, so a change to "Height" is
            // checked under "HDBS.Height". The overload ignores a name that has no range key.
            setMessageValueRange(Position.IsHDBS
                              ? $"HDBS.{args.PropertyName}"
                              : args.PropertyName);
            // Rule checks run before fireMessageListChanged, so listeners see range and rule
            // messages together.
            invoke(getAllCheckings());
            fireMessageListChanged();
        }

        protected override IEnumerable<Action> getAllCheckings()
        {
            var actions = new List<Action>();
            // Rule checks apply only to unit cases below 100. For a unit case of 100, for example,
            // the list comes back empty and no rule check runs.
            if (Position.Common.UnitCase < 100)
            {
                actions.Add(setMessagesDmHC);

                actions.Add(setMessageDmMin50PercentHeight);

                actions.Add(setMessageDmHa120);

                actions.Add(setMessagesDmFilligranDistanceBesideColumn);

                actions.Add(setMessagesDmFilligranDistanceToFaceOfColumn);

                actions.Add(setMessageBgreaterFactorA);

                actions.Add(setMessageAgreaterFactorB);

                actions.Add(setMessageAgreaterD);

                actions.Add(setMessageDgreaterSpreadOfInfluence);

                //Only for SIA262
                actions.Add(setMessageSIA262AtoDM);
                actions.Add(setMessageSIA262BtoDM);

                actions.Add(setMessageEdgeDistanceC);
                actions.Add(setMessageEdgeDistanceE);

                actions.Add(setMessageOpeningInColumn);

                actions.Add(setMessageCenterOfColumnWithinOpening);

                actions.Add(setMessagesVEd);
                actions.Add(setMessagesVEdMax);
                actions.Add(setMessagesVEdMaxGreaterVEd);
                actions.Add(setMessagesVEdMinGreaterVEdMax);
                actions.Add(setMessagesVEdMin);

                actions.Add(setMessageEdgeDistanceParallelGap);
                actions.Add(setMessageAssemblingGirderDistance);
                actions.Add(setMessageAssemblingGirderDistanceFatigueDesign);

                actions.Add(setMessageMinVedFat);
                actions.Add(setMessageMaxVedFat);
                actions.Add(setMessageMinMaxVedFat);
            }
            return actions;
        }

        protected override void setMessageValueRange()
        {
            // Re-checks every property that has a registered range, for example after the unit
            // case or the product family changes.
            foreach (var prop in ValueRanges.Keys)
            {
                setMessageValueRange(prop);
            }
        }

        protected virtual void setMessageValueRange(string propertyName)
        {
            var ranges = ValueRanges;
            // A property without a registered range is skipped, and any message already stored for
            // it is left as it is.
            if (ranges.ContainsKey(propertyName))
            {
                var helper = new ValidationValueHelper();
                var range = ranges[propertyName];
                var message = string.Empty;
                // The id keys the message, so a later passing check removes exactly the message
                // that an earlier failing check added.
                var id = helper.getId(propertyName);

                // The range's measurement type selects how the value is read and checked. A range
                // that implements none of these typed interfaces is read as a plain double.
                if (range is IValueRange<Linear>)
                {
                    var value = helper.getValue<Linear>(propertyName, Position);
                    message = ValueRangeController.check(value, range as IValueRange<Linear>);
                } else if (range is IValueRange<Surface>)
                {
                    var value = helper.getValue<Surface>(propertyName, Position);
                    message = ValueRangeController.check(value, range as IValueRange<Surface>);
                } else if (range is IValueRange<PointMoment>)
                {
                    var value = helper.getValue<PointMoment>(propertyName, Position);
                    message = ValueRangeController.check(value, range as IValueRange<PointMoment>);
                } else if (range is IValueRange<Pointload>)
                {
                    var value = helper.getValue<Pointload>(propertyName, Position);
                    message = ValueRangeController.check(value, range as IValueRange<Pointload>);
                } else if (range is IValueRange<Lineload>)
                {
                    var value = helper.getValue<Lineload>(propertyName, Position);
                    message = ValueRangeController.check(value, range as IValueRange<Lineload>);
                } else if (range is IValueRange<Degree>)
                {
                    var value = helper.getValue<Degree>(propertyName, Position);
                    message = ValueRangeController.check(value, range as IValueRange<Degree>);
                }else if (range is IValueRange<Distributedload>)
                {
                    var value = helper.getValue<Distributedload>(propertyName, Position);
                    message = ValueRangeController.check(value, range as IValueRange<Distributedload>);
                }
                else
                {
                    var value = helper.getValue<double>(propertyName, Position);
                    message = ValueRangeController.check(value, range);
                }

                // An empty or null message from the controller means the value lies within its
                // range.
                if (string.IsNullOrEmpty(message))
                {
                    Remove(id);
                }
                else
                {
                    // A range failure is always reported as an error, with no extra detail text.
                    Add(EValidationType.ERROR, id, propertyName, string.Empty, message);
                }
            }
        }

        protected override void OnServiceContainerChanged(IApplicationService serviceContainer)
        {
            base.OnServiceContainerChanged(serviceContainer);
            // A null container clears every service and the controller. Range checks cannot run
            // again until a new container is set.
            if (serviceContainer != null)
            {
                // This direct cast throws InvalidCastException when the measurement service is not
                // an AppMeasureUnit.
                var measureUnit = (AppMeasureUnit)serviceContainer.GetService<IMeasurementService>();
                PerimeterService = serviceContainer.GetService<IPerimeterService>();
                DesignCodeService = serviceContainer.GetService<ProFi.Contracts.IDesignCodeService>();
                MeasurementService = measureUnit;
                // The controller is recreated with the new measurement unit, so range checks are
                // made in this container's units.
                ValueRangeController = new ValueRangeController(measureUnit);
            }
            else
            {
                PerimeterService = null;
                MeasurementService = null;
                DesignCodeService = null;
                ValueRangeController = null;
            }
        }

        #endregion

        /// <summary>
        /// Treats every slab type except Bottom and BottomJoint as a top slab, so any other enum
        /// value counts as top.
        /// </summary>
        protected bool IsTop(EnumDictionary.SlabTyp slapType)
        {
            return slapType != EnumDictionary.SlabTyp.BottomJoint
                   && slapType != EnumDictionary.SlabTyp.Bottom;
        }

        /// <summary>
        /// True when the design code contains "SIA" in any letter case. For example, "sia262"
        /// becomes "SIA262" and matches. DesignCode must not be null, because ToUpper is called on
        /// it.
        /// </summary>
        protected bool DmIsSplitted()
        {
            return Position.Common.DesignCode.ToUpper().Contains("SIA");
        }
    }
}
