/*
 * Holds the parts of a measurement header: a description, an operand, a unit and the unit's
 * symbol, each raising property-changed with cached arguments when it changes. The constructor
 * registers a one-way LambdaBinding from Unit.Symbol to Symbol that wraps the symbol in square
 * brackets, so Symbol is meant to follow Unit rather than be set directly.
 */
using FentaVan.Extensions;
using FentaVan.Formula;
using Hardcodet.Util.Dependencies;
using SellaVia.Measurement;
using System;
using System.ComponentModel;
using System.Linq.Expressions;

namespace ProFi.Windows.ViewModels
{
    /// <summary>
    ///     Used to display a measurement.
    /// </summary>
    public class HeaderViewModel : AbstractBindableViewModel
    {
        #region Fields

        /// <summary>
        /// This evaluates to "Unit.Symbol-&gt;Symbol", the dictionary key under which the
        /// constructor stores the binding. It is protected, so subclasses can look that binding up.
        /// </summary>
        protected const string UnitToSymbolBindingKey = nameof(Unit) + "." + nameof(Symbol) + "->" + nameof(Symbol);

        private static readonly PropertyChangedEventArgs m_descriptionArgs = EventExtensions.CreatePropertyChangedArgs<HeaderViewModel>(o => o.Description);
        private static readonly PropertyChangedEventArgs m_operandArgs = EventExtensions.CreatePropertyChangedArgs<HeaderViewModel>(o => o.Operand);
        private static readonly PropertyChangedEventArgs m_unitArgs = EventExtensions.CreatePropertyChangedArgs<HeaderViewModel>(o => o.Unit);
        private static readonly PropertyChangedEventArgs m_symbolArgs = EventExtensions.CreatePropertyChangedArgs<HeaderViewModel>(o => o.Symbol);

        /// <summary>
        ///     DetailDescription of the measurement.
        /// </summary>
        private string m_description;

        /// <summary>
        ///     The measured operand.
        /// </summary>
        private IOperand m_operand;

        /// <summary>
        ///     The measurement unit.
        /// </summary>
        private MeasurementUnit m_unit;

        /// <summary>
        ///     The symbol of the measurements unit.
        /// </summary>
        private string m_symbol;

        #endregion

        #region Properties

        /// <summary>
        ///     DetailDescription of the measurement.
        /// </summary>
        public string Description
        {
            get => m_description;
            set
            {
                // string.Equals compares ordinally by value, so reassigning equal text raises
                // nothing.
                if (!string.Equals(m_description, value))
                {
                    m_description = value;
                    firePropertyChangedEvent(m_descriptionArgs);
                }
            }
        }

        /// <summary>
        ///     The measured operand.
        /// </summary>
        public IOperand Operand
        {
            get => m_operand;
            set
            {
                // Identity comparison: an equal but separate operand instance still counts as a
                // change.
                if (!ReferenceEquals(m_operand, value))
                {
                    m_operand = value;
                    firePropertyChangedEvent(m_operandArgs);
                }
            }
        }

        /// <summary>
        ///     The measurements unit.
        /// </summary>
        public MeasurementUnit Unit
        {
            get => m_unit;
            set
            {
                // Identity comparison as well, so replacing a unit with an equal copy raises the
                // event and lets the binding re-read its symbol.
                if (!ReferenceEquals(m_unit, value))
                {
                    m_unit = value;
                    firePropertyChangedEvent(m_unitArgs);
                }
            }
        }

        /// <summary>
        ///     The symbol of the measurements unit.
        /// </summary>
        public string Symbol
        {
            get => m_symbol;
            set
            {
                // Reference comparison on strings: the formatting lambda builds a new string on
                // every call, so identical symbol text still counts as a change and raises the
                // event.
                if (!ReferenceEquals(m_symbol, value))
                {
                    m_symbol = value;
                    firePropertyChangedEvent(m_symbolArgs);
                }
            }
        }
        #endregion

        #region Constructors

        public HeaderViewModel()
        {
            // The formatter turns "mm" into "[mm]" and a null symbol into "[]".
            m_bindings.Add(UnitToSymbolBindingKey,
                LambdaBinding.BindOneWay(
                    () => Unit.Symbol,
                    () => Symbol,
                    s => $"[{s}]"
                ));
        }

        #endregion
    }
}
