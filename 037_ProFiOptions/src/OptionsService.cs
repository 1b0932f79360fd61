/*
 * Builds the program's option objects from the configuration references and exposes them as typed
 * IOption properties. The constructor loads the reference map once, then each Create call asks the
 * factory for one option by key and hooks its change event, so the service raises PropertyChanged
 * with that key as the property name. The progress bar options are built only when their property
 * is first read. SetValue writes only through the concrete Option<T> class, and ShowDialog shows
 * the options window with this instance as its data context.
 */
using ProFi.Contracts;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Xml;

namespace ProFi.Options
{
	/// <summary>
	/// The program options: the values of the Options section of ProFi.exe.config, each as an
	/// <see cref="Option{T}"/> whose changes its readers see. An option the section lacks starts
	/// with the default of its type.
	/// </summary>
	public class OptionsService : IOptionsService
	{
		/// <summary>
		/// Key-to-reference map from the configuration; it stays null when loading throws an
		/// IOException or XmlException, and is then passed as null to the factory for every option.
		/// </summary>
		private readonly Dictionary<string, IOptionReference> references;
		private readonly OptionFactory factory = new OptionFactory();
		/// <summary>
		/// Backing field of the progress bar options; null until the property is first read.
		/// </summary>
		private IOptionsUtilizationProgressBar optionsUtilizationProgressBar;

		public OptionsService()
		{
			try
			{
				references = OptionsConfigFactory.Create();
			}
			catch (Exception e) when (e is IOException || e is XmlException)
			{
				// Only the message is written out; construction continues, so the service and all
				// its options exist even without a readable configuration.
				Console.WriteLine(e.Message);
			}

			// Each Create both builds the option and subscribes to its change, so every property
			// assigned here forwards its changes through this service.
			IsSearchForProgramUpdates = Create<bool>(OptionKeys.IsSearchForProgramUpdates);
			AllowDependencySettings = Create<bool>(OptionKeys.AllowDependencySettings);
			CreatePositions = Create<ECreatePositionsWith>(OptionKeys.CreatePositions);
			SetMeasurementsOnDesignCodeChange = Create<bool>(OptionKeys.SetMeasurementsOnDesignCodeChange);
			ProgramStartType = Create<Contracts.EnumDictionary.ProgramStartType>(OptionKeys.ProgramStartType);
			AlternativeDefaultPrinter = Create<string>(OptionKeys.AlternativeDefaultPrinter);
			// Options inside these groups come from the same Create, so a change inside a group is
			// raised by this service under the option key, not under the group's property name.
			OptionsCalculation = new OptionCalculation { LimitZoneC1_0d = Create<bool>(OptionKeys.LimitZoneC1_0d) };
			OptionsPririra = new OptionsPririra
			{
				DistanceBesideColumn = Create<double>(OptionKeys.DistanceBesideColumn),
				DistanceToFaceOfColumn = Create<double>(OptionKeys.DistanceToFaceOfColumn),
				MaxLatticeGirderLength = Create<int>(OptionKeys.MaxLatticeGirderLength),
				IsGradingOfGirdersAllowed = Create<bool>(OptionKeys.IsGradingOfGirdersAllowed),
				ConcreteCoverZeroForCADExport = Create<bool>(OptionKeys.ConcreteCoverZeroForCADExport),
			};
			// No option for the 2D and 3D groups goes through Create here, so this service does
			// not forward their changes.
			Options2D = new Options2D();
			Options3D = new Options3D();
		}

		public event PropertyChangedEventHandler PropertyChanged;

		public string Name => GetType().Name;

		public IOption<bool> IsSearchForProgramUpdates { get; }
		public IOption<bool> AllowDependencySettings { get; }
		public IOption<ECreatePositionsWith> CreatePositions { get; }
		public IOption<bool> SetMeasurementsOnDesignCodeChange { get; }
		public IOption<Contracts.EnumDictionary.ProgramStartType> ProgramStartType { get; }
		public IOptions3D Options3D { get; }
		public IOptions2D Options2D { get; }
		public IOption<string> AlternativeDefaultPrinter { get; }
		public IOptionCalculation OptionsCalculation { get; }
		public IOptionsPririra OptionsPririra { get; }

		/// <summary>
		/// Made on first use: its margin is a WPF Thickness.
		/// </summary>
		public IOptionsUtilizationProgressBar OptionsUtilizationProgressBar
		{
			// The ?? assignment builds the group on the first read; later reads return that same
			// instance.
			get { return optionsUtilizationProgressBar ?? (optionsUtilizationProgressBar = CreateOptionsUtilizationProgressBar()); }
		}

		public void SetValue<T>(IOption<T> option, T value)
		{
			// An IOption<T> of any other class is left unchanged, with no error and no message.
			var settable = option as Option<T>;
			if (settable != null)
				settable.Value = value;
		}

		public void ShowDialog()
		{
			// ShowDialog blocks until the window closes; its bindings work against this instance's
			// option properties.
			new OptionsWindow { DataContext = this }.ShowDialog();
		}

		public void OnApplicationServiceLoadFinished(IApplicationService sender)
		{
		}

		public void Dispose()
		{
		}

		private IOptionsUtilizationProgressBar CreateOptionsUtilizationProgressBar()
		{
			return new OptionsUtilizationProgressBar
			{
				WidthOption = Create<float>(OptionKeys.UtilizationProgressBarWidth),
				HeightOption = Create<float>(OptionKeys.UtilizationProgressBarHeight),
				Rotation90Option = Create<bool>(OptionKeys.UtilizationProgressBarRotation90),
				MarginOption = Create<System.Windows.Thickness>(OptionKeys.UtilizationProgressBarMargin),
			};
		}

		/// <summary>
		/// A change of the option is raised again under its name.
		/// </summary>
		private Option<T> Create<T>(string name)
		{
			Option<T> option = factory.create<T>(references, name);
			// The lambda captures name, so listeners receive the option key as PropertyName rather
			// than the C# property name; the handler stays attached for the option's whole
			// lifetime.
			option.PropertyChanged += (s, e) => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
			return option;
		}
	}
}
