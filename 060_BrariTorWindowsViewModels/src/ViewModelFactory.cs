/*
 * Static helpers that build preset view-models: header/content pairs, headers with a symbol or
 * unit and a variable-name operand, two-way text view-models with default converters, and combo
 * boxes. When no item list is given for an enum type, the combo box is filled with that enum's
 * values.
 */
using FentaVan.Extensions;
using FentaVan.Formula;

using SellaVia.Measurement;

using System;
using System.Collections.Generic;
using System.Linq;

namespace BrariTor.Windows.ViewModels
{
    internal static class ViewModelFactory
    {
        public static ContentViewModel<HeaderType, ContentType> CreateContent<HeaderType, ContentType>(Func<HeaderType> headerCreator, Func<ContentType> contentCreator)
        {
            // Both creators are checked before either runs; each is then invoked once, header
            // first.
            GuardExtensions.ThrowIfNull(() => headerCreator);
            GuardExtensions.ThrowIfNull(() => contentCreator);
            return new ContentViewModel<HeaderType, ContentType>()
            {
                Header = headerCreator.Invoke(),
                Content = contentCreator.Invoke()
            };
        }

        /// <summary>
        /// All optional parts default to empty strings; this overload sets Symbol, while the unit
        /// overload sets Unit instead.
        /// </summary>
        public static HeaderViewModel CreateHeader(string description, string symbol = "", string varName = "", string varIndex = "")
        {
            return new HeaderViewModel()
            {
                Description = description,
                Operand = new VarnameOperand()
                {
                    Name = varName,
                    Index = varIndex
                },
                Symbol = symbol
            };
        }

        public static HeaderViewModel CreateHeader(string description, MeasurementUnit unit, string varName = "", string varIndex = "")
        {
            return new HeaderViewModel()
            {
                Description = description,
                Operand = new VarnameOperand()
                {
                    Name = varName,
                    Index = varIndex
                },
                Unit = unit
            };
        }

        public static TwoWayTextViewModel<ValueType> CreateTwoWayText<ValueType>(Func<string, ValueType> forwardConverter = null, Func<ValueType, string> reverseConverter = null)
        {
            // The forward default is OutSource.DefaultConverter. The reverse default calls
            // ToString, so a null value throws NullReferenceException.
            if (forwardConverter == null) forwardConverter = OutSource.DefaultConverter<string, ValueType>;
            if (reverseConverter == null) reverseConverter = (v) => { return v.ToString(); };
            return new TwoWayTextViewModel<ValueType>(forwardConverter, reverseConverter);
        }

        public static ComboBoxViewModel<T> CreateComboBox<T>(Func<T, string> itemTextProvider, IEnumerable<T> items = null, T selectedItem = default)
        {
            // Only an enum type with no items gets every value of the enum; explicit items are
            // kept as given. selectedItem defaults to default(T), e.g. 0 for an enum.
            if (typeof(T).IsEnum && items == null) items = Enum.GetValues(typeof(T)).Cast<T>();
            return new ComboBoxViewModel<T>(itemTextProvider)
            {
                Items = items,
                SelectedItem = selectedItem
            };
        }
    }
}
