/*
 * Holds the lattice girder input for the view. It has two parallel groups of selection view
 * models, one for the assembling girder and one for the additional girder, plus plain flags and
 * text fields. The constructor builds every selection once and fills it from the enum values or
 * the two static arrays; the list properties are get-only, so the view binds to these instances
 * for the view model's whole lifetime. The flag and text properties raise PropertyChanged with
 * cached args only when their value changes. LatticeGirderDistanceValue differs: it checks only
 * that the text parses.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

using SellaVia.Measurement;

using BrariTor.Windows.ViewModels.Properties;

namespace BrariTor.Windows.ViewModels.LatticeGirder
{
	/// <summary>
	/// Lattice girder input: slab type and joint roughness, the assembling girder (base girder,
	/// spacing, type, height, chords, diagonals), the additional girder and the interim shear
	/// resistances. Heights are listed in whole centimetres, chords and diagonals in whole
	/// millimetres; the spacing is text in centimetres.
	/// </summary>
	public class InputViewModel : AbstractValidationViewModel
	{
		#region static fields
		/// <summary>
		/// Event args are built once per property and reused on every change notification.
		/// </summary>
		private static readonly PropertyChangedEventArgs _isBaseLatticeGirderArgs = EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.IsBaseLatticeGirder);
		private static readonly PropertyChangedEventArgs _isBaseLatticeGirderEnabledArgs = EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.IsBaseLatticeGirderEnabled);
		private static readonly PropertyChangedEventArgs _latticeGirderDistanceValueArgs = EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.LatticeGirderDistanceValue);
		private static readonly PropertyChangedEventArgs _isFatigueArgs = EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.IsFatigue);
		private static readonly PropertyChangedEventArgs _interimOutputVRd_AlongArgs = EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.InterimOutputVRd_Along);
		private static readonly PropertyChangedEventArgs _interimOutputVRd_AcrossArgs = EventExtensions.CreatePropertyChangedArgs<InputViewModel>(p => p.InterimOutputVRd_Across);

		/// <summary>Girder heights in cm, as far as the calculation's angle tables reach (60 to 400 mm).</summary>
		private static readonly int[] _heights = Enumerable.Range(6, 35).ToArray();
		/// <summary>Bar diameters of chords and diagonals in mm.</summary>
		private static readonly int[] _diameters = { 5, 6, 7, 8, 9, 10, 12, 14, 16 };
		#endregion

		public InputViewModel()
		{
			// The slab type list holds every ESlabType value in declaration order; no label
			// function is passed.
			SlabType = new util.ComboBoxViewModel<ESlabType>() { Items = (ESlabType[])Enum.GetValues(typeof(ESlabType)) };

			// Only smooth gets the Smooth text; every other roughness value is labelled Rough.
			SurfaceRoughness = new ContentViewModel<HeaderViewModel, ComboBoxViewModel<ESurfaceRoughness>>
			{
				Header = ViewModelFactory.CreateHeader(Resources.SurfaceRoughness),
				Content = new ComboBoxViewModel<ESurfaceRoughness>(r => r == ESurfaceRoughness.smooth ? Resources.Smooth : Resources.Rough)
				{
					Items = (ESurfaceRoughness[])Enum.GetValues(typeof(ESurfaceRoughness))
				}
			};

			// createTypes is called once per group, so the two groups get separate type view
			// models and can hold different selections; the height and diameter arrays are shared.
			LatticeGirderTypes = createTypes();
			LatticeGirderHeights = new LatticeGirderHeightViewModel() { Items = _heights };
			// Bottom chords, diagonals and top chords all offer the same diameters, from 5 to 16
			// mm.
			LatticeGirderChordsBottom = new LatticeGirderChordViewModel() { Items = _diameters };
			LatticeGirderDiagonals = new LatticeGirderDiagonalsViewModel() { Items = _diameters };
			LatticeGirderChordsTop = new LatticeGirderChordViewModel() { Items = _diameters };

			AdditionalLatticeGirderTypes = createTypes();
			AdditionalLatticeGirderHeights = new LatticeGirderHeightViewModel() { Items = _heights };
			AdditionalLatticeGirderChordsBottom = new LatticeGirderChordViewModel() { Items = _diameters };
			AdditionalLatticeGirderDiagonals = new LatticeGirderDiagonalsViewModel() { Items = _diameters };
			AdditionalLatticeGirderChordsTop = new LatticeGirderChordViewModel() { Items = _diameters };
		}

		#region Texts

		public String Header => Resources.LatticeGirder;

		public String AssemblingLatticeGirderText => Resources.AssemblyLatticeGirder;

		public String AdditionalLatticeGirderText => Resources.AdditionalLatticeGirder;

		public String BaseLatticeGirderText => Resources.BaseLatticeGirder;

		/// <summary>
		/// The label gets the unit symbol in brackets: the resource text, then the symbol of
		/// Linear.cm.
		/// </summary>
		public String LatticeGirderDistanceText => String.Format("{0} [{1}]", Resources.LatticeGirderDistance, Linear.cm.Symbol);

		public String InterimOutputVRdText => String.Format("{0} [{1}]", Resources.InterimOutputVRd, Lineload.kN_m.Symbol);

		#endregion

		#region Properties

		public util.ComboBoxViewModel<ESlabType> SlabType { get; }

		public ContentViewModel<HeaderViewModel, ComboBoxViewModel<ESurfaceRoughness>> SurfaceRoughness { get; }

		public LatticeGirderTypeViewModel LatticeGirderTypes { get; }

		public LatticeGirderHeightViewModel LatticeGirderHeights { get; }

		public LatticeGirderChordViewModel LatticeGirderChordsBottom { get; }

		public LatticeGirderDiagonalsViewModel LatticeGirderDiagonals { get; }

		public LatticeGirderChordViewModel LatticeGirderChordsTop { get; }

		public LatticeGirderTypeViewModel AdditionalLatticeGirderTypes { get; }

		public LatticeGirderHeightViewModel AdditionalLatticeGirderHeights { get; }

		public LatticeGirderChordViewModel AdditionalLatticeGirderChordsBottom { get; }

		public LatticeGirderDiagonalsViewModel AdditionalLatticeGirderDiagonals { get; }

		public LatticeGirderChordViewModel AdditionalLatticeGirderChordsTop { get; }

		public bool IsBaseLatticeGirder
		{
			get { return m_isBaseLatticeGirder; }
			set
			{
				// Only a real change raises PropertyChanged.
				if (m_isBaseLatticeGirder != value)
				{
					m_isBaseLatticeGirder = value;
					this.firePropertyChangedEvent(_isBaseLatticeGirderArgs);
				}
			}
		}

		public bool IsBaseLatticeGirderEnabled
		{
			get { return m_isBaseLatticeGirderEnabled; }
			set
			{
				if (m_isBaseLatticeGirderEnabled != value)
				{
					m_isBaseLatticeGirderEnabled = value;
					this.firePropertyChangedEvent(_isBaseLatticeGirderEnabledArgs);
				}
			}
		}

		/// <summary>
		/// Spacing of the assembling girders in cm. As with the slab's lengths, text that does not
		/// parse as a number is ignored.
		/// </summary>
		public String LatticeGirderDistanceValue
		{
			get { return m_latticeGirderDistanceValue; }
			set
			{
				double dummy;
				// Text that does not parse under the current culture is dropped silently and the
				// old text stays. Empty text also fails to parse, so once a number is set the
				// field cannot be emptied here. Parsed text is stored and announced even when it
				// equals the current value.
				if (Double.TryParse(value, out dummy))
				{
					m_latticeGirderDistanceValue = value;
					this.firePropertyChangedEvent(_latticeGirderDistanceValueArgs);
				}
			}
		}

		public bool IsFatigue
		{
			get { return m_isFatigue; }
			set
			{
				if (m_isFatigue != value)
				{
					m_isFatigue = value;
					this.firePropertyChangedEvent(_isFatigueArgs);
				}
			}
		}

		public String InterimOutputVRd_Along
		{
			get { return m_interimOutputVRd_Along; }
			set
			{
				// The comparison is ordinal and the text is not parsed, so "1.0" after "1" counts
				// as a change.
				if (!String.Equals(m_interimOutputVRd_Along, value))
				{
					m_interimOutputVRd_Along = value;
					this.firePropertyChangedEvent(_interimOutputVRd_AlongArgs);
				}
			}
		}

		public String InterimOutputVRd_Across
		{
			get { return m_interimOutputVRd_Across; }
			set
			{
				if (!String.Equals(m_interimOutputVRd_Across, value))
				{
					m_interimOutputVRd_Across = value;
					this.firePropertyChangedEvent(_interimOutputVRd_AcrossArgs);
				}
			}
		}
		#endregion

		/// <summary>
		/// Returns a new view model on each call, listing every ELatticeGirderType value.
		/// </summary>
		private static LatticeGirderTypeViewModel createTypes()
		{
			return new LatticeGirderTypeViewModel() { Items = (ELatticeGirderType[])Enum.GetValues(typeof(ELatticeGirderType)) };
		}

		#region Member
		private bool m_isBaseLatticeGirder;
		/// <summary>
		/// The base girder option starts enabled, while the base girder flag and fatigue start
		/// false.
		/// </summary>
		private bool m_isBaseLatticeGirderEnabled = true;
		/// <summary>
		/// The text fields start empty rather than null.
		/// </summary>
		private String m_latticeGirderDistanceValue = String.Empty;
		private bool m_isFatigue;
		private String m_interimOutputVRd_Along = String.Empty;
		private String m_interimOutputVRd_Across = String.Empty;
		#endregion
	}
}
