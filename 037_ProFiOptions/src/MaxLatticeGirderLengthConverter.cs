using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace ProFi.Options
{
	/// <summary>
	/// Implementiert das IValueConverter-Interface. Konvertiert den Wert der Option <see cref="OptionKeys.MaxLatticeGirderLength"/> von mm in die Haupteinheit für Längen.
	/// </summary>
	internal class MaxLatticeGirderLengthConverter : IValueConverter
	{
		/// <summary>
		/// Gibt eine Instanz es <see cref="MaxLatticeGirderLengthConverter"/> zurück.
		/// </summary>
		public MaxLatticeGirderLengthConverter()
		{
		}

		/// <summary>
		/// Die für die Länge zu verwendende Einheit.
		/// </summary>
		protected MeasurementUnit<Linear> MainLinearUnit
		{
			get
			{
				// The service is looked up on first use and kept. Until it is found, every read
				// retries and centimetres are used.
				if (MeasurementService != null)
					return MeasurementService.MainLinearUnit;

				MeasurementService = ApplicationServices.GetInstance().GetService<IMeasurementService>();
				if (MeasurementService != null)
					return MeasurementService.MainLinearUnit;

				return Linear.cm;
			}
		}

		private IMeasurementService MeasurementService;

		public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
		{
			// Text that is not a number shows as an empty field. Otherwise the millimetre value is
			// converted into the main length unit.
			if (Double.TryParse(value.ToString(), out Double mm))
			{
				mm = MeasurementBase<Linear, MeasurementUnit<Linear>>.Convert(mm, Linear.mm, MainLinearUnit);
				// The "0.###" format keeps up to three decimals, enough to show whole millimetres in metres.
				return mm.ToString("0.###");
			}
			return String.Empty;
		}

		public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
		{
			if (Double.TryParse(value.ToString(), out Double leadInLen))
			{
				leadInLen = MeasurementBase<Linear, MeasurementUnit<Linear>>.Convert(leadInLen, MainLinearUnit, Linear.mm);
				// The stored value is whole millimetres, e.g. 123.46 cm gives 1234.6 mm, stored as
				// 1235.
				return (int)Math.Round(leadInLen, 0);
			}
			// UnsetValue leaves the bound option unchanged when the entry is not a number.
			return DependencyProperty.UnsetValue;
		}
	}
}
