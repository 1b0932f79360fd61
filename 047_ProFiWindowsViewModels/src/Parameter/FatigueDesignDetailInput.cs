/*
 * Builds the fatigue design section of the form: a title, a design case text, two radio buttons
 * that choose between a given number of load cycles and a damage equivalent stress range, and
 * input rows for the minimum and maximum force in kN and for the number of load cycles. The single
 * flag IsNumberOfLoadCycles holds the choice, and both radio buttons are bound two-way to it
 * through a binding collection that this object keeps.
 */
using FentaVan.Bindings;
using FentaVan.Bindings.Storage;
using FentaVan.Extensions;
using FentaVan.Windows.ViewModels;
using SellaVia.Measurement;
using System;
using System.ComponentModel;
using System.Linq.Expressions;

namespace ProFi.Windows.ViewModels.Parameter
{
    public class FatigueDesignDetailInput : AbstractControlViewModel
    {
        #region fields
        private readonly static PropertyChangedEventArgs m_headerArgs = EventExtensions.CreatePropertyChangedArgs<FatigueDesignDetailInput>(o => o.Header);
        private readonly static PropertyChangedEventArgs m_designCaseDescriptionArgs = EventExtensions.CreatePropertyChangedArgs<FatigueDesignDetailInput>(o => o.DesignCaseDescription);
        private readonly static PropertyChangedEventArgs m_isNumberOfLoadCyclesArgs = EventExtensions.CreatePropertyChangedArgs<FatigueDesignDetailInput>(o => o.IsNumberOfLoadCycles);

        private string m_header;
        private string m_designCaseDescription;
        private bool m_isNumberOfLoadCycles;

        private readonly RadioButtonViewModel<string> m_numberOfLoadCyclesChoice;
        private readonly RadioButtonViewModel<string> m_stressRangeChoice;
        private readonly ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> m_min;
        private readonly ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> m_max;
        private readonly ContentViewModel<HeaderViewModel, TwoWayTextViewModel<int>> m_numberOfLoadCycles;

        /// <summary>
        /// Holding the collection in a field keeps the two bindings referenced for as long as this
        /// view model exists.
        /// </summary>
        private readonly BindingCollection m_bindings;
        #endregion

        public FatigueDesignDetailInput()
        {
            // Created first because the bindings added at the end of the constructor are stored in
            // it.
            m_bindings = new BindingCollection();

            Header = Properties.Resources.FatigueDesign;
            DesignCaseDescription = Properties.Resources.DesignCaseWith;

            m_numberOfLoadCyclesChoice = new RadioButtonViewModel<string> { Content = Properties.Resources.GivenNumberOfLoadCycles };
            m_stressRangeChoice = new RadioButtonViewModel<string> { Content = Properties.Resources.DamageEquivalentStressRange };
            // Min and Max share the same layout: a caption, kN as unit, two further header texts,
            // a double editor built with null for both of its converter arguments, and a
            // detail-input creator that returns null.
            m_min = ViewModelFactory.CreateContent<HeaderViewModel, TwoWayTextViewModel<double>>(
                headerCreator: () => ViewModelFactory.CreateHeader("min", Pointload.kN, "V", "Ed,fat"),
                contentCreator: () => ViewModelFactory.CreateTwoWayText<double>(null, null),
                detailInputCreator: () => null);
            m_max = ViewModelFactory.CreateContent<HeaderViewModel, TwoWayTextViewModel<double>>(
                headerCreator: () => ViewModelFactory.CreateHeader("max", Pointload.kN, "V", "Ed,fat"),
                contentCreator: () => ViewModelFactory.CreateTwoWayText<double>(null, null),
                detailInputCreator: () => null);
            // The number of load cycles is an int whose header has an empty unit.
            m_numberOfLoadCycles = ViewModelFactory.CreateContent<HeaderViewModel, TwoWayTextViewModel<int>>(
                headerCreator: () => ViewModelFactory.CreateHeader(Properties.Resources.NumberOfLoadCylces, string.Empty, "n", ""),
                contentCreator: () => ViewModelFactory.CreateTwoWayText<int>(s => int.Parse(s, System.Globalization.NumberStyles.AllowThousands), i => i.ToString("N0")),
                detailInputCreator: () => null);

            // Both bindings are added after the radio buttons exist, because their expressions
            // read NumberOfLoadCyclesChoice and StressRangeChoice.
            m_bindings.AddTwoWay(() => IsNumberOfLoadCycles, () => NumberOfLoadCyclesChoice.IsChecked).ForceTargetUpdate();
            // The converters negate in both directions: checking StressRangeChoice sets
            // IsNumberOfLoadCycles to false, and the flag true maps to StressRangeChoice
            // unchecked, so the two buttons mirror each other.
            m_bindings.AddTwoWay(() => IsNumberOfLoadCycles, () => StressRangeChoice.IsChecked, isNumberOfLoadCycles => !isNumberOfLoadCycles, isStressRange => !isStressRange).ForceTargetUpdate();
        }

        #region properties
        public string Header
        {
            get { return m_header; }
            set
            {
                if (!string.Equals(m_header, value))
                {
                    m_header = value;
                    firePropertyChangedEvent(m_headerArgs);
                }
            }
        }
        public string DesignCaseDescription
        {
            get { return m_designCaseDescription; }
            set
            {
                if (!string.Equals(m_designCaseDescription, value))
                {
                    m_designCaseDescription = value;
                    firePropertyChangedEvent(m_designCaseDescriptionArgs);
                }
            }
        }
        public bool IsNumberOfLoadCycles
        {
            get { return m_isNumberOfLoadCycles; }
            set
            {
                // object.Equals compares the boxed bool values, so setting the same value again
                // raises no event and does not re-drive the bindings.
                if (!object.Equals(m_isNumberOfLoadCycles, value))
                {
                    m_isNumberOfLoadCycles = value;
                    firePropertyChangedEvent(m_isNumberOfLoadCyclesArgs);
                }
            }
        }
        /// <summary>
        /// Getter-only, so the bindings set up in the constructor always point at these same radio
        /// button instances.
        /// </summary>
        public RadioButtonViewModel<string> NumberOfLoadCyclesChoice { get { return m_numberOfLoadCyclesChoice; } }
        public RadioButtonViewModel<string> StressRangeChoice { get { return m_stressRangeChoice; } }
        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> Min { get { return m_min; } }
        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> Max { get { return m_max; } }
        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<int>> NumberOfLoadCycles { get { return m_numberOfLoadCycles; } }
        #endregion
    }
}
