namespace ProFi.Options
{
	/// <summary>
	/// Names of the options in the Options section of ProFi.exe.config.
	/// </summary>
	public static class OptionKeys
	{
		public static string IsSearchForProgramUpdates => nameof(IsSearchForProgramUpdates);
		public static string AllowDependencySettings => nameof(AllowDependencySettings);
		public static string CreatePositions => nameof(CreatePositions);
		public static string SetMeasurementsOnDesignCodeChange => nameof(SetMeasurementsOnDesignCodeChange);
		public static string ProgramStartType => nameof(ProgramStartType);
		public static string AlternativeDefaultPrinter => nameof(AlternativeDefaultPrinter);
		public static string LimitZoneC1_0d => nameof(LimitZoneC1_0d);
		public static string DistanceBesideColumn => nameof(DistanceBesideColumn);
		public static string DistanceToFaceOfColumn => nameof(DistanceToFaceOfColumn);
		public static string MaxLatticeGirderLength => nameof(MaxLatticeGirderLength);
		public static string IsGradingOfGirdersAllowed => nameof(IsGradingOfGirdersAllowed);
		public static string ConcreteCoverZeroForCADExport => nameof(ConcreteCoverZeroForCADExport);
		public static string UtilizationProgressBarWidth => nameof(UtilizationProgressBarWidth);
		public static string UtilizationProgressBarHeight => nameof(UtilizationProgressBarHeight);
		public static string UtilizationProgressBarRotation90 => nameof(UtilizationProgressBarRotation90);
		public static string UtilizationProgressBarMargin => nameof(UtilizationProgressBarMargin);
	}
}
