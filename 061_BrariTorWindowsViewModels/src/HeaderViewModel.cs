/*
 * Header view model holding a description, an operand, a measurement unit and a display symbol,
 * each raising its change event when set to a new value. Its constructor registers a one-way
 * binding that derives Symbol from the unit's symbol, so subclasses get the symbol kept in step
 * without wiring it themselves.
 */
using FentaVan.Extensions;
using FentaVan.Formula;
using Hardcodet.Util.Dependencies;
using SellaVia.Measurement;
using System;
using System.ComponentModel;
using System.Linq.Expressions;

namespace BrariTor.Windows.ViewModels {
    public class HeaderViewModel : AbstractBindableDictionaryViewModel {
        /// <summary>
        /// Dictionary key of that binding; subclasses use it to look up or replace the binding, and
        /// a second Add under the same key would throw.
        /// </summary>
        protected const string UnitToSymbolBindingKey = "Unit.Symbol->Symbol";
        private static readonly PropertyChangedEventArgs m_descriptionArgs = EventExtensions.CreatePropertyChangedArgs<HeaderViewModel>(o => o.Description);
        private static readonly PropertyChangedEventArgs m_operandArgs = EventExtensions.CreatePropertyChangedArgs<HeaderViewModel>(o => o.Operand);
        private static readonly PropertyChangedEventArgs m_unitArgs = EventExtensions.CreatePropertyChangedArgs<HeaderViewModel>(o => o.Unit);
        private static readonly PropertyChangedEventArgs m_symbolArgs = EventExtensions.CreatePropertyChangedArgs<HeaderViewModel>(o => o.Symbol);

        /// <summary>Backing store for <see cref="Description"/></summary>
        private string m_description;

        /// <summary>Backing store for <see cref="Operand"/></summary>
        private IOperand m_operand;

        /// <summary>Backing store for <see cref="Unit"/></summary>
        private MeasurementUnit m_unit;

        /// <summary>Backing store for <see cref="Symbol"/></summary>
        private string m_symbol;

        public HeaderViewModel() {
            //Filling the bindings dictionary so that the deriving classes do not have to
            m_bindings.Add(
                UnitToSymbolBindingKey,
                LambdaBinding.BindOneWay(() => Unit.Symbol, () => Symbol, (s) => string.Format("[{0}]", s))
            );
        }

        public string Description {
            get { return m_description; }
            set {
                // string.Equals treats null and empty as different, so going from empty to null
                // raises the event.
                if (!string.Equals(m_description, value)) {
                    m_description = value;
                    firePropertyChangedEvent(m_descriptionArgs);
                }
            }
        }

        public IOperand Operand {
            get { return m_operand; }
            set {
                // Compared by identity, so assigning a different but equal instance still raises
                // the event.
                if (!ReferenceEquals(m_operand, value)) {
                    m_operand = value;
                    firePropertyChangedEvent(m_operandArgs);
                }
            }
        }

        public MeasurementUnit Unit {
            get { return m_unit; }
            set {
                if (!ReferenceEquals(m_unit, value)) {
                    m_unit = value;
                    firePropertyChangedEvent(m_unitArgs);
                }
            }
        }

        public string Symbol {
            get { return m_symbol; }
            set {
                // Compared by reference, so a different string instance with the same text still
                // raises the event.
                if (!ReferenceEquals(m_symbol, value)) {
                    m_symbol = value;
                    firePropertyChangedEvent(m_symbolArgs);
                }
            }
        }
    }
}
