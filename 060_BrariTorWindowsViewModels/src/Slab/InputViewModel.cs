/*
 * Gathers the slab input: a concrete strength class chosen from a fixed list, three lengths kept
 * as text, and a surface roughness combo box. The roughness combo box is filled once in the
 * constructor with every value of ESurfaceRoughness. Length labels add the symbol of the main
 * linear unit in brackets after the resource text. Length setters keep only text that parses as a
 * double; other text is dropped without an event.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq.Expressions;
using System.Windows;

using FentaVan.Windows.ViewModels;

using SellaVia.Measurement;

using BrariTor.Windows.ViewModels.Validation;
using BrariTor.Windows.ViewModels.Properties;
using BrariTor.Windows.ViewModels.Dialog;
using BrariTor.Windows.ViewModels.Project;

namespace BrariTor.Windows.ViewModels.Slab
{
	public class InputViewModel : AbstractValidationViewModel
	{
		#region static fields
		/// <summary>
		/// Cached once per type and reused by the setters, so no new args object is built on each
		/// change.
		/// </summary>
		private static readonly PropertyChangedEventArgs _concreteValueArgs = EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.ConcreteValue);
		private static readonly PropertyChangedEventArgs _concreteCoverValueArgs = EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.ConcreteCoverValue);
		private static readonly PropertyChangedEventArgs _slabHeightValueArgs = EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.SlabHeightValue);
		private static readonly PropertyChangedEventArgs _staticHeightValueArgs = EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.StaticHeightValue);
		#endregion

		public InputViewModel()
		{
			// Choices offered in the concrete selection, in this order; ConcreteValue itself is
			// not checked against this list.
			_concreteValues = new List<String>
			{
				{"C20/25"},
				{"C25/30"},
				{"C30/37"},
				{"C35/45"},
				{"C40/50"},
				{"C45/55"},
				{"C50/60"}
			};

			_surfaceRoughness = new SlabSurfaceRoughnessViewModel();

			// Enum.GetValues returns the values sorted by their numeric value, so the combo box
			// lists them in that order. An ObservableCollection lets the combo box model listen
			// for later additions or removals and rebuild its view.
			ObservableCollection<ESurfaceRoughness> t_surfaceRoughnessCollection = new ObservableCollection<ESurfaceRoughness>();
			foreach (ESurfaceRoughness roughness in Enum.GetValues(typeof(ESurfaceRoughness)))
			{
				t_surfaceRoughnessCollection.Add(roughness);
			}
			_surfaceRoughness.Items = t_surfaceRoughnessCollection;
		}


		#region Properties

		public String Header
		{
			get
			{
				return Resources.Slab;
			}
		}

		public String ConcreteText
		{
			get
			{
				return String.Format("{0}:", Resources.Concrete);
			}
		}

		public String ConcreteCoverText
		{
			get
			{
				// The unit symbol goes in brackets, so with centimetres the label becomes the
				// resource text followed by the cm symbol in brackets and a colon.
				return String.Format("{0} [{1}] :", Resources.ConcreteCover, _mainLinearUnit.Symbol);
			}
		}

		public String JointRoughnessText
		{
			get
			{
				return String.Format("{0}:", Resources.SurfaceRoughness);
			}
		}

		public String SlabHeightText
		{
			get
			{
				return String.Format("{0} [{1}] :", Resources.SlabHeight, _mainLinearUnit.Symbol);
			}
		}

		public String StaticHeightText
		{
			get
			{
				return String.Format("{0} [{1}] :", Resources.StaticHeight, _mainLinearUnit.Symbol);
			}
		}

		public IList<String> ConcreteValues
		{
			get
			{
				return _concreteValues;
			}
		}

		/// <summary>
		/// Der aktuelle Wert des Betons.
		/// </summary>
		public String ConcreteValue
		{
			get
			{
				return m_concreteValue;
			}
			set
			{
				if (!String.Equals(m_concreteValue, value))
				{
					m_concreteValue = value;
					this.firePropertyChangedEvent(_concreteValueArgs);
				}
			}
		}

		/// <summary>
		/// Der aktuelle Wert der Betondeckung.
		/// </summary>
		public String ConcreteCoverValue
		{
			get
			{
				return m_concreteCoverValue;
			}
			set
			{
				// The parsed number is discarded; only the original text is stored. Text that does
				// not parse, such as "abc", an empty string or null, leaves the old value in place
				// and raises no event. Parsing follows the current culture, so the decimal
				// separator accepted depends on the machine's settings. Unlike the concrete
				// setter, valid text raises the event even when it equals the stored value.
				double dummy;
				if (Double.TryParse(value, out dummy))
				{
					m_concreteCoverValue = value;
					this.firePropertyChangedEvent(_concreteCoverValueArgs);
				}
			}
		}

		public SlabSurfaceRoughnessViewModel SurfaceRoughness
		{
			get
			{
				return _surfaceRoughness;
			}
		}

		/// <summary>
		/// Der aktuelle Wert der Deckenstärke.
		/// </summary>
		public String SlabHeightValue
		{
			get
			{
				return m_slabHeightValue;
			}
			set
			{
				double dummy;
				if (Double.TryParse(value, out dummy))
				{
					m_slabHeightValue = value;
					this.firePropertyChangedEvent(_slabHeightValueArgs);
				}
			}
		}

		/// <summary>
		/// Der aktuelle Wert der aktuellen statischen Höhe.
		/// </summary>
		public String StaticHeightValue
		{
			get
			{
				return m_staticHeightValue;
			}
			set
			{
				double dummy;
				if (Double.TryParse(value, out dummy))
				{
					m_staticHeightValue = value;
					this.firePropertyChangedEvent(_staticHeightValueArgs);
				}
			}
		}
		#endregion

		#region Member
		private String m_concreteValue = String.Empty;

		private String m_concreteCoverValue = String.Empty;

		private String m_slabHeightValue = String.Empty;

		private String m_staticHeightValue = String.Empty;

		/// <summary>
		/// Used only to build the label symbols; the stored values are plain text and are never
		/// converted between units.
		/// </summary>
		private MeasurementUnit<Linear> _mainLinearUnit = Linear.cm;
		private IList<String> _concreteValues;

		private readonly SlabSurfaceRoughnessViewModel _surfaceRoughness;

		#endregion

	}
}
