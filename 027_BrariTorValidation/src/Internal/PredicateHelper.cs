/*
 * Builds predicates that check whether a measurement, read in a given unit, lies strictly between
 * two bounds.
 */
using System;
using SellaVia.Measurement;

namespace BrariTor.Validation.Internal
{
    internal static class PredicateHelper
    {
        public static Func<IMeasurementProperty<MeasurementType>, bool> BeInRange<MeasurementType>(MeasurementUnit<MeasurementType> unit, double min, double max) 
            where MeasurementType : MeasurementBase, new()
        { 
            // Both bounds are exclusive: with min 0, a value of exactly 0 fails.
            return new Func<IMeasurementProperty<MeasurementType>, bool>(property => property[unit] > min && property[unit] < max);
        }
    }
}
