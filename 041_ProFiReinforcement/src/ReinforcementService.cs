/*
 * Keeps a slab's reinforcement-ratio calculation in step with the current model. When application
 * services finish loading, the service looks up the view controller and attaches itself to it.
 * ModelPropertyChanged reacts to model, input-option and dm changes by re-reading the slab's rho
 * provider. If that provider is a RhoCalculationBase, the service pushes dm and dmY in millimetres
 * and reruns the calculation. A DmY change only updates dmY on the existing calculation, and
 * Dispose detaches from the controller.
 */
using System.ComponentModel;
using ProFi.Contracts;
using SellaVia.Common;
using System;
using ProFi.Project;
using SellaVia.Measurement;

namespace ProFi.Reinforcement
{
	[Service]
	public class ReinforcementService : IReinforcementService, ProFi.Contracts.IService, SellaVia.Common.IService, System.IDisposable, SellaVia.Common.IView
	{
		/// <summary>
		/// Assigned in OnApplicationServiceLoadFinished and cleared on dispose, so SetRohProvider
		/// does nothing before loading finishes.
		/// </summary>
		private ProFi.Contracts.IViewController _ViewController = default;
		private IRho _RohProvider;
		/// <summary>
		/// Non-null only when the slab's rho provider is a RhoCalculationBase; while it is null,
		/// DmY changes are ignored.
		/// </summary>
		private RhoCalculationBase	_RhoCalculation;

		public ReinforcementService()
		{
		}

		public string Name => GetType().Name;

		#region Destruktor
		// Dieser Code wird hinzugefügt, um das Dispose-Muster richtig zu implementieren.
		private bool disposedValue;

		protected virtual void Dispose(bool disposing)
		{
			// Calls after the first do nothing, and disposedValue is set even when disposing is
			// false.
			if (!disposedValue)
			{
				if (disposing)
				{
					if (_ViewController is not null)
					{
						_ViewController.Detach(this);
					}

					this._ViewController = null;
				}
			}
			disposedValue = true;
		}

		// Dieser Code wird hinzugefügt, um das Dispose-Muster richtig zu implementieren.
		public void Dispose()
		{
			// Ändern Sie diesen Code nicht. Fügen Sie oben in "Dispose(bool disposing)" Bereinigungscode ein.
			Dispose(true);
			GC.SuppressFinalize(this);
		}
		#endregion

		public void ModelPropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			switch (e.PropertyName)
			{
				case "IModel":
				case "Slab.ReinforcementInputOptionIndex":
					SetRohProvider();
					break;

				// A dm change sets both depths as SetRohProvider does for the design code (SIA 262 keeps its own dmY).
				case "Slab.dm":
					SetRohProvider();
					break;
				case "Slab.DmY":
					if(_RhoCalculation is not null)
					{
						// The cast assumes an HDBPosition model, since _RhoCalculation is only
						// ever taken from such a model.
						HDBPosition befehl = (HDBPosition)this._ViewController.Model;
						_RhoCalculation.set_dmY(Linear.mm, befehl.Geometry.Slab.DmY.get_Value(Linear.mm));
						_RhoCalculation.RohCalculation();
					}
					break;
				default:
					break;
			}
		}

		void ProFi.Contracts.IService.OnApplicationServiceLoadFinished(IApplicationService sender)
		{
			this._ViewController = sender.GetService<ProFi.Contracts.IViewController>();

			if (this._ViewController is not null)
			{
				this._ViewController.Attach(this);
			}
		}

		private void SetRohProvider()
		{
			// Without a controller or an HDBPosition model, the method returns and leaves any
			// earlier calculation in place.
			HDBPosition? befehl = this._ViewController?.Model as HDBPosition;
			if (befehl is null)
			{
				return;
			}
			_RohProvider = befehl.Geometry.Slab.RhoProvider;
			if (_RohProvider is RhoCalculationBase)
			{
				_RhoCalculation = (RhoCalculationBase)_RohProvider;
				// Under the four SIA 262 variants, dmY comes from the slab's DmY; any other code
				// uses dm for both, e.g. dm 200 mm gives dm = dmY = 200 mm.
				switch (befehl.Common.DesignCode)
				{
					case "SIA 262":
					case "SIA 262 03":
					case "SIA 262:2013":
					case "SIA 262:2013 03":
						_RhoCalculation.set_dm(Linear.mm, befehl.Geometry.Slab.dm.get_Value(Linear.mm));
						_RhoCalculation.set_dmY(Linear.mm, befehl.Geometry.Slab.DmY.get_Value(Linear.mm));
						break;
					default:
						_RhoCalculation.set_dm(Linear.mm, befehl.Geometry.Slab.dm.get_Value(Linear.mm));
						_RhoCalculation.set_dmY(Linear.mm, befehl.Geometry.Slab.dm.get_Value(Linear.mm));
						break;
				}
				// Runs only after both depths are set, so the result uses the new values.
				_RhoCalculation.RohCalculation();
			}
			else
			{
				// Later DmY changes are skipped until a calculating provider is found again.
				_RhoCalculation = null;
			}
		}
	}
}
