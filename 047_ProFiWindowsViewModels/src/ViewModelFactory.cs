/*
 * Static helpers that build the small view models rows are made of: content rows assembled from
 * three creator delegates, headers carrying a variable-name operand, two-way text fields with
 * default converters, combo boxes, and an optional detail-input button.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Input;
using FentaVan.Extensions;
using FentaVan.Formula;
using FentaVan.Windows.ViewModels;

namespace ProFi.Windows.ViewModels
{
    internal static class ViewModelFactory
    {
        public static ContentViewModel<HeaderType, ContentType> CreateContent<HeaderType, ContentType>(
            Func<HeaderType> headerCreator, Func<ContentType> contentCreator, Func<object> detailInputCreator)
        {
            // All three delegates are checked before any is invoked, so a null one throws without
            // running the others. They then run once each, in header, content, detail order.
            GuardExtensions.ThrowIfNull(() => headerCreator);
            GuardExtensions.ThrowIfNull(() => contentCreator);
            GuardExtensions.ThrowIfNull(() => detailInputCreator);

            var result = new ContentViewModel<HeaderType, ContentType>();

            result.Header = headerCreator.Invoke();
            result.Content = contentCreator.Invoke();
            result.DetailInput = detailInputCreator.Invoke();

            return result;
        }

        /// <summary>
        /// A row whose content is given as a plain object (often none), so that its type is object.
        /// </summary>
        public static ContentViewModel<HeaderType, object> CreateContent<HeaderType>(
            Func<HeaderType> headerCreator, Func<object> contentCreator, Func<object> detailInputCreator)
        {
            return CreateContent<HeaderType, object>(headerCreator, contentCreator, detailInputCreator);
        }

        /// <summary>
        /// When varName and varIndex are left at their empty defaults, they still yield an operand,
        /// one with an empty name and index.
        /// </summary>
        public static HeaderViewModel CreateHeader(string description, string symbol = "", string varName = "", string varIndex = "")
        {
            var header = new HeaderViewModel();
            header.Description = description;
            header.Operand = new VarnameOperand {Name = varName, Index = varIndex};
            header.Symbol = symbol;
            return header;
        }

        /// <summary>
        /// Sets Unit where the other overload sets Symbol, leaving Symbol unset.
        /// </summary>
        public static HeaderViewModel CreateHeader(string description, SellaVia.Measurement.MeasurementUnit unit, string varName = "", string varIndex = "")
        {
            var header = new HeaderViewModel();
            header.Description = description;
            header.Operand = new VarnameOperand {Name = varName, Index = varIndex};
            header.Unit = unit;
            
            return header;
        }

        public static TwoWayTextViewModel<ValueType> CreateTwoWayText<ValueType>(Func<string, ValueType> forwardConverter = null, Func<ValueType, string> reverseConverter = null)
        {
            // Missing converters fall back to OutSource.DefaultConverter for parsing and to
            // ToString for display.
            if (forwardConverter == null)
            {
                forwardConverter = OutSource.DefaultConverter<string, ValueType>;
            }

            if (reverseConverter == null)
            {
                reverseConverter = v => v.ToString();
            }

            return new TwoWayTextViewModel<ValueType>(forwardConverter, reverseConverter);
        }

        public static ComboBoxViewModel<T> CreateComboBox<T>(Func<T, string> itemTextProvider,
                                                       IEnumerable<T> items = null, T selectedItem = default(T))
        {
            // With an enum type and no items, the list is every enum value in the order
            // Enum.GetValues returns, and the default selectedItem is then the zero value. Other
            // types with no items leave Items null.
            if (typeof(T).IsEnum && items == null)
            {
                items = Enum.GetValues(typeof(T)).Cast<T>();
            }

            var comboBox = new ComboBoxViewModel<T>(itemTextProvider)
                           {
                               Items = items,
                               SelectedItem = selectedItem,
                           };

            return comboBox;
        }

        public static FentaVan.Windows.ViewModels.ButtonViewModel CreateDetailInput(ICommand command = null, string imageSource = "pack://application:,,,/Profi.Windows.Controls;component/Images/openWindow.png")
        {
            // Without a command no button is made and null is returned, so the row has no detail
            // input.
            if (command == null)
            {
                return null;
            }

            return new FentaVan.Windows.ViewModels.ButtonViewModel
            {
                Content = new ImageSourceViewModel { Source = imageSource },
                Command = command
            };
        }
    }
}
