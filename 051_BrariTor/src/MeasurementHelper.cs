/*
 * Creates a new MeasurementType and casts it through object to the generic measurement base; a
 * type not deriving from that base fails with InvalidCastException at run time.
 */
using SellaVia.Measurement;

namespace BrariTor
{
    public static class MeasurementHelper
    {
        #region Methods (public)

        // Public Methods (1) 

        public static MeasurementBase<MeasurementType, MeasurementUnit<MeasurementType>> Create<MeasurementType>() where MeasurementType : MeasurementBase, new()
        {
            return (MeasurementBase<MeasurementType, MeasurementUnit<MeasurementType>>)(object)new MeasurementType();
        }

        #endregion Methods
    }
}
