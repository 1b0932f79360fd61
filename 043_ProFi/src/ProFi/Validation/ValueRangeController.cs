/*
 * Checks a measured value against a value range and returns an empty string when it lies within
 * the bounds, or a readable message when it does not. Each check overload converts the value and
 * both bounds into the unit the measurement service sets for that quantity, then compares the
 * plain numbers. The message helpers format the value and the bound with that unit's number format
 * and symbol. A separate set of helpers handles unitless doubles with a plain symbol string.
 */
using SellaVia.Measurement;
using ProFi.Project;
using ProFi.Validation.Ressource;

namespace ProFi.Validation
{
    internal class ValueRangeController
    {
        public ValueRangeController(AppMeasureUnit measurementService)
        {
            // The measurement service supplies both the unit each quantity is compared in and the
            // number format for that unit.
            this.MeasurementService = measurementService;
        }

        private AppMeasureUnit MeasurementService { get; set; }

        public string check(Distributedload newValue, IValueRange<Distributedload> range)
        {

            // Value and bounds are converted into the same unit, so ranges given in any unit
            // compare correctly.
            double valNew = newValue.Value(this.MeasurementService.DistributedloadUnit);
            double valMin = range.Min.Value(this.MeasurementService.DistributedloadUnit);
            double valMax = range.Max.Value(this.MeasurementService.DistributedloadUnit);

            // Both bounds are inclusive: with min 0 and max 10, the value 10 returns an empty
            // string and 12 returns getGreaterMessage(12, 10, unit). The lower bound is tested
            // first, and a NaN value fails both tests and counts as in range.
            if (valNew < valMin)
            {
                return getLowerMessage(valNew, valMin, this.MeasurementService.DistributedloadUnit);
            }
            else if (valNew > valMax)
            {
                return getGreaterMessage(valNew, valMax, this.MeasurementService.DistributedloadUnit);
            }
            else
            {
                return string.Empty;
            }
        }

        public string check(Linear newValue, IValueRange<Linear> range)
        {
            // Same pattern as the distributed load check, using the main linear unit.
            double valNew = newValue.Value(this.MeasurementService.MainLinearUnit);
            double valMin = range.Min.Value(this.MeasurementService.MainLinearUnit);
            double valMax = range.Max.Value(this.MeasurementService.MainLinearUnit);

            if (valNew < valMin)
            {
                return getLowerMessage(valNew, valMin, this.MeasurementService.MainLinearUnit);
            }
            else if (valNew > valMax)
            {
                return getGreaterMessage(valNew, valMax, this.MeasurementService.MainLinearUnit);
            }
            else
            {
                return string.Empty;
            }
        }

        public string check(Pointload newValue, IValueRange<Pointload> range)
        {
            // Same pattern, compared and formatted in the point load unit.
            double valNew = newValue.Value(this.MeasurementService.PointloadUnit);
            double valMin = range.Min.Value(this.MeasurementService.PointloadUnit);
            double valMax = range.Max.Value(this.MeasurementService.PointloadUnit);

            if (valNew < valMin)
            {
                return getLowerMessage(valNew, valMin, this.MeasurementService.PointloadUnit);
            }
            else if (valNew > valMax)
            {
                return getGreaterMessage(valNew, valMax, this.MeasurementService.PointloadUnit);
            }
            else
            {
                return string.Empty;
            }
        }

        public string check(Lineload newValue, IValueRange<Lineload> range)
        {
            // Same pattern, compared and formatted in the line load unit.
            double valNew = newValue.Value(this.MeasurementService.LineloadUnit);
            double valMin = range.Min.Value(this.MeasurementService.LineloadUnit);
            double valMax = range.Max.Value(this.MeasurementService.LineloadUnit);

            if (valNew < valMin)
            {
                return getLowerMessage(valNew, valMin, this.MeasurementService.LineloadUnit);
            }
            else if (valNew > valMax)
            {
                return getGreaterMessage(valNew, valMax, this.MeasurementService.LineloadUnit);
            }
            else
            {
                return string.Empty;
            }
        }

        public string check(Surface newValue, IValueRange<Surface> range)
        {
            // Same pattern, compared and formatted in the AsSurface unit of the measurement
            // service.
            double valNew = newValue.Value(this.MeasurementService.AsSurfaceUnit);
            double valMin = range.Min.Value(this.MeasurementService.AsSurfaceUnit);
            double valMax = range.Max.Value(this.MeasurementService.AsSurfaceUnit);

            if (valNew < valMin)
            {
                return getLowerMessage(valNew, valMin, this.MeasurementService.AsSurfaceUnit);
            }
            else if (valNew > valMax)
            {
                return getGreaterMessage(valNew, valMax, this.MeasurementService.AsSurfaceUnit);
            }
            else
            {
                return string.Empty;
            }
        }

        public string check( double newValue, IValueRange range)
        {
            // Unitless values are compared as they are, with no conversion.
            double valNew = newValue;
            double valMin = range.Min;
            double valMax = range.Max;

            if (valNew < valMin)
            {
                // Float ranges print no symbol and all other ranges print "%", e.g. 120 against
                // max 100 gives "120 % ... 100 %". With the empty symbol the formatted value keeps
                // a trailing space.
                return getLowerMessage(valNew, valMin, range is IValueRange<float> ? string.Empty:"%");
            }
            else if (valNew > valMax)
            {
                return getGreaterMessage(valNew, valMax, range is IValueRange<float> ? string.Empty : "%");
            }
            else
            {
                return string.Empty;
            }
        }

        public string check(Degree newValue, IValueRange<Degree> range)
        {
            // Angles are always compared and shown in degrees rather than in a unit from the
            // measurement service.
            double valNew = newValue.Value(Degree.DEG);
            double valMin = range.Min.Value(Degree.DEG);
            double valMax = range.Max.Value(Degree.DEG);

            if (valNew < valMin)
            {
                return getLowerMessage(valNew, valMin, Degree.DEG);
            }
            else if (valNew > valMax)
            {
                return getGreaterMessage(valNew, valMax, Degree.DEG);
            }
            else
            {
                return string.Empty;
            }
        }

        public string check(PointMoment newValue, IValueRange<PointMoment> range)
        {
            // Same pattern, compared and formatted in the point moment unit.
            double valNew = newValue.Value(this.MeasurementService.PointmomentUnit);
            double valMin = range.Min.Value(this.MeasurementService.PointmomentUnit);
            double valMax = range.Max.Value(this.MeasurementService.PointmomentUnit);

            if (valNew < valMin)
            {
                return getLowerMessage(valNew, valMin, this.MeasurementService.PointmomentUnit);
            }
            else if (valNew > valMax)
            {
                return getGreaterMessage(valNew, valMax, this.MeasurementService.PointmomentUnit);
            }
            else
            {
                return string.Empty;
            }
        }

        protected string getLowerMessage(double value, double min, MeasurementUnit unit)
        {
            // Produces "value, relation text, bound"; the relation text comes from the resource
            // class, so the wording follows its localisation.
            return string.Format("{0} {1} {2}", GetFormatValueString(value,unit), ValueRangeRessource.IsLowerThan, GetFormatValueString(min, unit));
        }
        protected string getGreaterMessage(double value, double max, MeasurementUnit unit)
        {
            return string.Format("{0} {1} {2}", GetFormatValueString(value, unit), ValueRangeRessource.IsGreaterThan, GetFormatValueString(max, unit));
        }

        protected string GetFormatValueString(double value, MeasurementUnit unit)
        {
            // The number format comes from the measurement service per unit, followed by the unit
            // symbol.
            return string.Format("{0} {1}", value.ToString(this.MeasurementService.Format(unit)), unit.Symbol);
        }

        protected string getLowerMessage(double value, double min, string symbol)
        {
            return string.Format("{0} {1} {2}", GetFormatValueString(value, symbol), ValueRangeRessource.IsLowerThan, GetFormatValueString(min, symbol));
        }
        protected string getGreaterMessage(double value, double max, string symbol)
        {
            return string.Format("{0} {1} {2}", GetFormatValueString(value, symbol), ValueRangeRessource.IsGreaterThan, GetFormatValueString(max, symbol));
        }

        protected string GetFormatValueString(double value, string symbol)
        {
            // Uses the default double formatting with no unit-specific rounding, unlike the
            // MeasurementUnit overload.
            return string.Format("{0} {1}", value, symbol);
        }
    }
}
