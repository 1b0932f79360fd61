/*
 * Backs the slab input: the concrete class, the concrete cover, slab height and static height as
 * text, a fatigue flag, a design case description, and the fatigue loading case with its three
 * radio buttons. The length setters accept only text that parses as a double. The constructor
 * links FatigueLoadingCase with the buttons. One-way bindings set each button's IsChecked from the
 * case. Weak IsChecked handlers route button changes to OnFatigueLoadingCaseRadioButtonChanged,
 * and m_fatigueLoadingCaseChanging marks the span in which the case setter raises its notice.
 */
using BrariTor.Project;
using System;
using System.Linq.Expressions;
using System.ComponentModel;
using SellaVia.Design;
using SellaVia.Measurement;
using FentaVan.WPF.Controls;
using FentaVan.Windows.ViewModels;
using System.Collections.Generic;
using System.Reflection;

namespace BrariTor.Windows.ViewModels
    {
    public partial class SlabViewModel : AbstractValidationViewModel
        { 
        private EFatigueLoadingCase m_fatigueLoadingCase;
        private bool m_fatigueLoadingCaseChanging;
        private string m_concreteValue;
        private string m_concreteCoverValue;
        private string m_slabHeightValue;
        private string m_staticHeightValue;
        /// <summary>
        /// The symbol of this unit appears in the three length labels; the constructor fixes it to
        /// Linear.cm.
        /// </summary>
        private MeasurementUnit<Linear> _mainLinearUnit;
        bool m_isFatigue;
        private static readonly PropertyChangedEventArgs m_fatigueLoadingCaseArgs =
            EventExtensions.CreatePropertyChangedArgs<SlabViewModel>( p => p.FatigueLoadingCase );

        private static readonly PropertyChangedEventArgs _concreteValueArgs =
            EventExtensions.CreatePropertyChangedArgs<SlabViewModel>( p => p.ConcreteValue );

        private static readonly PropertyChangedEventArgs _concreteCoverValueArgs =
            EventExtensions.CreatePropertyChangedArgs<SlabViewModel>( p => p.ConcreteCoverValue );

        private static readonly PropertyChangedEventArgs _slabHeightValueArgs =
            EventExtensions.CreatePropertyChangedArgs<SlabViewModel>( p => p.SlabHeightValue );

        private static readonly PropertyChangedEventArgs _staticHeightValueArgs =
            EventExtensions.CreatePropertyChangedArgs<SlabViewModel>( p => p.StaticHeightValue );

        private static readonly PropertyChangedEventArgs _isFatigueArgs =
            EventExtensions.CreatePropertyChangedArgs<SlabViewModel>( p => p.IsFatigue );

        private static readonly PropertyChangedEventArgs m_designCaseDescriptionArgs = EventExtensions.CreatePropertyChangedArgs<SlabViewModel>( o => o.DesignCaseDescription );
        private string m_designCaseDescription;

        public SlabViewModel()
            {
            m_concreteValue = string.Empty;
            m_concreteCoverValue = string.Empty;
            m_slabHeightValue = string.Empty;
            m_staticHeightValue = string.Empty;
            _mainLinearUnit = Linear.cm;
            DesignCaseDescription = Properties.Resources.DesignCaseWith;

            NumberOfLoadCyclesChoice = new RadioButtonViewModel<string>()
                {
                Content = Properties.Resources.NumberOfLoadCylces,
                };

            StressRangeChoice = new RadioButtonViewModel<string>()
                {
                Content = Properties.Resources.DamageEquivalentStressRange,
                };

            // The third choice stands for skipping the fatigue check, and its label is fixed
            // German text.
            NoneChoice = new RadioButtonViewModel<string>()
                {
                Content = "Ohne Ermüdungsnachweis (p > 10 kN/m²)",
                };

            // This is a fixed choice list for the concrete class. ConcreteValue is not checked
            // against it, so any string can be stored.
            ConcreteValues = new List<string>()
                {
                "C20/25", "C25/30", "C30/37", "C35/45", "C40/50", "C45/55", "C50/60"
                };

            // The load cycle count is edited as text. Parsing allows the current culture's group
            // separators but no sign or surrounding spaces, so "2,000,000" reads as 2000000 under
            // an English culture while "-5" fails. Display uses N0, which gives back the grouped
            // form.
            NumberOfLoadCycles = ViewModelFactory.CreateContent(
                () => ViewModelFactory.CreateHeader( Properties.Resources.NumberOfLoadCylces
                    , string.Empty, "n", string.Empty ),
                () => ViewModelFactory.CreateTwoWayText<int>(
                s => int.Parse( s, System.Globalization.NumberStyles.AllowThousands ),
                    i => i.ToString( "N0" )
                ) );

            // This is a weak event registration for IsChecked only, so the buttons do not keep
            // this view model alive; all three buttons share one handler.
            PropertyChangedEventManager.AddHandler( NumberOfLoadCyclesChoice,
                OnFatigueLoadingCaseRadioButtonChanged, "IsChecked" );
            PropertyChangedEventManager.AddHandler( StressRangeChoice,
                OnFatigueLoadingCaseRadioButtonChanged, "IsChecked" );
            PropertyChangedEventManager.AddHandler( NoneChoice,
                OnFatigueLoadingCaseRadioButtonChanged, "IsChecked" );

            // Each binding sets one button's IsChecked from FatigueLoadingCase through an equality
            // test, so StressRange gives false, true, false across the three buttons. The getters
            // are found by name through reflection, so renaming a choice property or IsChecked
            // makes GetMethod return null and the constructor throw.
            m_bindings.AddOneWay( () => FatigueLoadingCase,
                Expression.Lambda<Func<bool>>(
                    Expression.Property(
                        Expression.Property(
                            Expression.Constant( this ),
                            typeof( SlabViewModel ).GetMethod( "get_NumberOfLoadCyclesChoice" )
                            ), typeof(ToggleButtonViewModel).GetMethod( "get_IsChecked", BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public, null, new Type[0], null )
                        )
                    ),
                data => data == EFatigueLoadingCase.NumberOfLoadCycles,
                false ).ForceTargetUpdate();

            m_bindings.AddOneWay( () => FatigueLoadingCase,
                Expression.Lambda<Func<bool>>(
                    Expression.Property(
                        Expression.Property(
                            Expression.Constant( this ),
                            typeof( SlabViewModel ).GetMethod( "get_StressRangeChoice" )
                            ), typeof(ToggleButtonViewModel).GetMethod( "get_IsChecked", BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public, null, new Type[0], null )
                        )
                    ),
                data => data == EFatigueLoadingCase.StressRange,
                false ).ForceTargetUpdate();

            m_bindings.AddOneWay( () => FatigueLoadingCase,
                Expression.Lambda<Func<bool>>(
                    Expression.Property(
                        Expression.Property(
                            Expression.Constant( this ),
                            typeof( SlabViewModel ).GetMethod( "get_NoneChoice" )
                            ), typeof(ToggleButtonViewModel).GetMethod( "get_IsChecked", BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public, null, new Type[0], null )
                        )
                    ),
                data => data == EFatigueLoadingCase.None,
                false ).ForceTargetUpdate();
            }

        public string Header { get { return Properties.Resources.Slab; } }

        public string ConcreteText { get { return string.Format( "{0}:", Properties.Resources.Concrete ); } }

        /// <summary>
        /// The length labels append the symbol of _mainLinearUnit in brackets after the resource
        /// text.
        /// </summary>
        public string ConcreteCoverText { get { return string.Format( "{0} [{1}] :", Properties.Resources.ConcreteCover, _mainLinearUnit.Symbol ); } }

        public string SlabHeightText { get { return string.Format( "{0} [{1}] :", Properties.Resources.SlabHeight, _mainLinearUnit.Symbol ); } }

        public string StaticHeightText { get { return string.Format( "{0} [{1}] :", Properties.Resources.StaticHeight, _mainLinearUnit.Symbol ); } }

        public string IsFatigueText { get { return "Ermüdung :"; } }

        public IList<string> ConcreteValues { get; }

        public string ConcreteValue
            {
            get { return m_concreteValue; }
            set
                {
                // The comparison is ordinal and case-sensitive, so "c20/25" counts as a change
                // from "C20/25".
                if( !string.Equals( m_concreteValue, value ) )
                    {
                    m_concreteValue = value;
                    firePropertyChangedEvent( _concreteValueArgs );
                    }
                }
            }

        public string ConcreteCoverValue
            {
            get { return m_concreteCoverValue; }
            set
                {
                double number;
                // Text that does not parse as a double in the current culture, including null and
                // the empty string, is dropped without notice and the old text stays. Parsable
                // text is stored as typed, for example "2,5" under a German culture, and notifies
                // even when it is unchanged.
                if( double.TryParse( value, out number ) )
                    {
                    m_concreteCoverValue = value;
                    firePropertyChangedEvent( _concreteCoverValueArgs );
                    }
                }
            }

        public string SlabHeightValue
            {
            get { return m_slabHeightValue; }
            set
                {
                double number;
                // Follows the same rule as ConcreteCoverValue: only double-parsable text is
                // stored.
                if( double.TryParse( value, out number ) )
                    {
                    m_slabHeightValue = value;
                    firePropertyChangedEvent( _slabHeightValueArgs );
                    }
                }
            }

        public string StaticHeightValue
            {
            get { return m_staticHeightValue; }
            set
                {
                double number;
                // Follows the same rule as ConcreteCoverValue: only double-parsable text is
                // stored.
                if( double.TryParse( value, out number ) )
                    {
                    m_staticHeightValue = value;
                    firePropertyChangedEvent( _staticHeightValueArgs );
                    }
                }
            }

        public bool IsFatigue
            {
            get { return m_isFatigue; }
            set
                {
                if( !Equals( m_isFatigue, value ) )
                    {
                    m_isFatigue = value;
                    firePropertyChangedEvent( _isFatigueArgs );
                    }
                }
            }

        public string DesignCaseDescription
            {
            get { return m_designCaseDescription; }
            set
                {
                // Object Equals on two strings compares their content, so an equal description
                // raises nothing.
                if( !Equals( m_designCaseDescription, value ) )
                    {
                    m_designCaseDescription = value;
                    firePropertyChangedEvent( m_designCaseDescriptionArgs );
                    }
                }
            }

        /// <summary>
        /// The three radio buttons and the load cycle editor are created once in the constructor
        /// and never replaced.
        /// </summary>
        public RadioButtonViewModel<string> NumberOfLoadCyclesChoice { get; }

        public RadioButtonViewModel<string> StressRangeChoice { get; }

        public RadioButtonViewModel<string> NoneChoice { get; }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<int>> NumberOfLoadCycles { get; }

        public EFatigueLoadingCase FatigueLoadingCase
            {
            get { return m_fatigueLoadingCase; }
            set {
                if (!Equals(m_fatigueLoadingCase, value))
                    {
                    // The flag is true only while the notice is being raised and is cleared
                    // afterwards, so code called during the event sees the change as coming from
                    // this setter.
                    m_fatigueLoadingCaseChanging = true;
                    m_fatigueLoadingCase = value;
                    firePropertyChangedEvent(m_fatigueLoadingCaseArgs);
                    m_fatigueLoadingCaseChanging = false;
                    }
                }
            }
        }
    }
