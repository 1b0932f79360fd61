/*
 * Calculation service contract: a Start method, a Results object, a Calculated event, two VRdBase
 * line loads and a background-calculation switch, plus the delayed-load callback.
 */
using System;
using SellaVia.Common;
using SellaVia.Measurement;
using BrariTor.Calculation;

namespace BrariTor.Services
{
    public interface ICalculationService : IService, IDelayLoadService
    {
        IMeasurementProperty<Lineload> VRdBase_Along { get; }
        IMeasurementProperty<Lineload> VRdBase_Across { get; }
        IResults Results { get; }
        void Start();
        bool IsVrdBaseBackgroundCalculationEnabled { get; set; }
        event EventHandler Calculated;
    }
}
