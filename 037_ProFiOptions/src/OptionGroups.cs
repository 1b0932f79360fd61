using ProFi.Contracts;
using System.Windows;

namespace ProFi.Options
{
	/// <summary>
	/// Options of the calculation.
	/// </summary>
	internal class OptionCalculation : IOptionCalculation
	{
		public IOption<bool> LimitZoneC1_0d { get; internal set; }
	}

	/// <summary>
	/// Defaults of new lattice-girder positions, lengths in mm.
	/// </summary>
	internal class OptionsPririra : IOptionsPririra
	{
		public IOption<double> DistanceBesideColumn { get; internal set; }
		public IOption<double> DistanceToFaceOfColumn { get; internal set; }
		public IOption<int> MaxLatticeGirderLength { get; internal set; }
		public IOption<bool> IsGradingOfGirdersAllowed { get; internal set; }
		public IOption<bool> ConcreteCoverZeroForCADExport { get; internal set; }
	}

	/// <summary>
	/// Options of the plan; no option of it is read.
	/// </summary>
	internal class Options2D : IOptions2D
	{
	}

	/// <summary>
	/// Options of the 3D view; no option of it is read.
	/// </summary>
	internal class Options3D : IOptions3D
	{
	}

	/// <summary>
	/// Size, turn and margin of the utilization bars; the group is itself the option's value.
	/// </summary>
	internal class OptionsUtilizationProgressBar : IOptionsUtilizationProgressBar
	{
		public object Value => this;
		public IOption<float> WidthOption { get; internal set; }
		public IOption<float> HeightOption { get; internal set; }
		public IOption<bool> Rotation90Option { get; internal set; }
		public IOption<Thickness> MarginOption { get; internal set; }
	}
}
