/*
 * Combo box model for ESurfaceRoughness that shows smooth and rough as localized resource texts;
 * any other value falls back to the base text, which is the value's default string.
 */
using System;

using FentaVan.Windows.ViewModels;

using BrariTor.Windows.ViewModels.util;
using BrariTor.Windows.ViewModels.Properties;

namespace BrariTor.Windows.ViewModels.Slab
{
	public class SlabSurfaceRoughnessViewModel : ComboBoxViewModel<ESurfaceRoughness>
	{
		#region Public interface

		public SlabSurfaceRoughnessViewModel()
			: base()
		{ }

		#endregion

		#region Protected interface

		protected override String getString(ESurfaceRoughness item)
		{
			switch (item)
			{
				case (ESurfaceRoughness.smooth):
					return Resources.Smooth;
				case (ESurfaceRoughness.rough):
					return Resources.Rough;
				default:
					return base.getString(item);
			}
		}

		#endregion
	}
}
