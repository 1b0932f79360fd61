/*
 * Describes a range by minimum and maximum, either untyped or typed.
 */
namespace ProFi.Validation
{
    interface IValueRange
    {
        double Min { get; }
        double Max { get; }
    }

    interface IValueRange<T> : IValueRange
    {
        T Min { get; }
        T Max { get; }
    }
}
