/*
 * Holds the inner punching perimeter results of one calculation as values tagged with units, so
 * they can be read back in whichever units the application currently uses. The constructor copies
 * every value from another IInnerPerimeterResultETA and wraps each raw number in a MeasurementBase
 * with the unit it is taken to be in: stresses in N/mm², lengths in mm, forces in N and the area
 * in mm². Each getter passes the matching current unit from the shared AppMeasureUnit service to
 * get_Value. Factors and perimeter types are returned unchanged.
 */
using System;
using SellaVia.Measurement;
using ProFi.Project;
using ProFi.Contracts;
using ProFi.Contracts.Calculation.Perimeter;
using ProFi.Contracts.EnumDictionary;

namespace Pririra.Results
{

    internal class InnerPerimeterResultETA : IInnerPerimeterResultETA<PerimeterType>
    {
        /// <summary>
        /// Supplies the display units for every getter. NonSerialized keeps it out of binary
        /// serialization, and the constructor assigns it.
        /// </summary>
        [field: NonSerialized]
        private AppMeasureUnit m_measurementService;
        #region Attributes
        /// <summary>
        /// Stresses, stored with N/mm² attached as their source unit.
        /// </summary>
        private MeasurementBase<Distributedload, MeasurementUnit<Distributedload>> m_vmin_m2;
        /// <summary>
        /// Plain number with no unit, returned as given.
        /// </summary>
        private double m_vmin_Factor;
        private MeasurementBase<Distributedload, MeasurementUnit<Distributedload>> m_vRdc1_m2;
        /// <summary>
        /// Two perimeter classifications: one for the result itself and one for the critical area
        /// ACrit.
        /// </summary>
        private PerimeterType m_perimeterType;
        private PerimeterType m_perimeterType_Acrit;
        /// <summary>
        /// Perimeter lengths and the lengths tied to the critical area, all stored as mm.
        /// </summary>
        private MeasurementBase<Linear, MeasurementUnit<Linear>> m_u0;
        private MeasurementBase<Linear, MeasurementUnit<Linear>> m_u1;
        private MeasurementBase<Linear, MeasurementUnit<Linear>> m_ls_aCrit;
        private MeasurementBase<Linear, MeasurementUnit<Linear>> m_lcrit;
        private MeasurementBase<Linear, MeasurementUnit<Linear>> m_ucrit_ls_aCrit;
        /// <summary>
        /// Resistances, stored as forces in N.
        /// </summary>
        private MeasurementBase<Pointload, MeasurementUnit<Pointload>> m_VRdc;
        private MeasurementBase<Pointload, MeasurementUnit<Pointload>> m_VRdcAddDeltaVEd;
        private MeasurementBase<Pointload, MeasurementUnit<Pointload>> m_VRdmax;
        /// <summary>
        /// Unitless coefficients.
        /// </summary>
        private double m_CRdc;
        private double m_CRdc_VRdMax;
        /// <summary>
        /// Critical area, stored as mm².
        /// </summary>
        private MeasurementBase<Surface, MeasurementUnit<Surface>> m_ACrit;
        #endregion

        #region Constructor / Destructor
        /// <summary>
        /// The service is fetched before the null check, so nothing on perimeter is read until the
        /// check has passed. A null perimeter throws ArgumentNullException.
        /// </summary>
        public InnerPerimeterResultETA(
            IApplicationService serviceContainer,
            IInnerPerimeterResultETA<PerimeterType> perimeter)
        {
            m_measurementService = ApplicationServices.GetInstance().GetService<AppMeasureUnit>();

            if (perimeter == null)
            {
                throw new ArgumentNullException("perimeter");
            }

            m_vmin_m2 = MeasurementBase<Distributedload, MeasurementUnit<Distributedload>>.Create(perimeter.vmin_m2, Distributedload.N_mm2);
            m_vRdc1_m2 = MeasurementBase<Distributedload, MeasurementUnit<Distributedload>>.Create(perimeter.vRdc1_m2, Distributedload.N_mm2);
            m_ls_aCrit = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(perimeter.ls_ACrit, Linear.mm);
            m_ucrit_ls_aCrit = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(perimeter.ucrit_ls_ACrit, Linear.mm);
            m_lcrit = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(perimeter.lcrit, Linear.mm);
            m_VRdc = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Create(perimeter.VRdc, Pointload.N);
            m_VRdcAddDeltaVEd = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Create(perimeter.VRdcAddDeltaVEd, Pointload.N);
            m_VRdmax = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Create(perimeter.VRdmax, Pointload.N);
            m_perimeterType = perimeter.PerimeterType;
            m_perimeterType_Acrit = perimeter.PerimeterType_Acrit;
            // Each Create call tags the source number with its assumed unit. For example, a source
            // u0 of 1500 is stored as 1500 mm, and reading u0 while MainLinearUnit is mm returns
            // 1500.
            m_u0 = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(perimeter.u0, Linear.mm);
            m_u1 = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(perimeter.u1, Linear.mm);
            // Factors and coefficients carry no unit, so they are copied as plain doubles.
            m_vmin_Factor = perimeter.vmin_Factor;
            m_CRdc = perimeter.CRdc;
            m_CRdc_VRdMax = perimeter.CRdc_VRdMax;
            m_ACrit = MeasurementBase<Surface, MeasurementUnit<Surface>>.Create(perimeter.ACrit, Surface.mm2);
        }

        /// <summary>
        /// Protected accessor used by most getters. lcrit reads the backing field instead, which
        /// holds the same instance.
        /// </summary>
        protected AppMeasureUnit MeasurementService
        {
            get { return m_measurementService; }
            private set { m_measurementService = value; }
        }
        #endregion

        #region IInnerPerimeterResultETA
        public double vmin_m2
        {
            // The unit is looked up on every read rather than fixed at construction, so the result
            // follows the service's current DistributedloadUnit.
            get { return m_vmin_m2.get_Value(MeasurementService.DistributedloadUnit); }
        }
        public double vmin_Factor
        {
            // Returned as stored, with no unit conversion.
            get { return m_vmin_Factor; }
        }
        public double vRdc1_m2
        {
            get { return m_vRdc1_m2.get_Value(MeasurementService.DistributedloadUnit); }
        }
        public double ls_ACrit
        {
            // Lengths are read in MainLinearUnit.
            get { return m_ls_aCrit.get_Value(MeasurementService.MainLinearUnit); }
        }
        public double u0
        {
            get { return m_u0.get_Value(MeasurementService.MainLinearUnit); }
        }
        public double ucrit_ls_ACrit
        {
            get { return m_ucrit_ls_aCrit.get_Value(MeasurementService.MainLinearUnit); }
        }
        public double u1
        {
            get { return m_u1.get_Value(MeasurementService.MainLinearUnit); }
        }
        public double VRdc
        {
            // Forces are read in PointloadUnit.
            get { return m_VRdc.get_Value(MeasurementService.PointloadUnit); }
        }
        public double VRdcAddDeltaVEd
        {
            get { return m_VRdcAddDeltaVEd.get_Value(MeasurementService.PointloadUnit); }
        }
        public double VRdmax
        {
            get { return m_VRdmax.get_Value(MeasurementService.PointloadUnit); }
        }
        /// <summary>
        /// Enum value returned unchanged.
        /// </summary>
        public PerimeterType PerimeterType
        {
            get { return m_perimeterType; }
        }
        public double CRdc
        {
            get { return m_CRdc; }
        }
        public double CRdc_VRdMax
        {
            get { return m_CRdc_VRdMax; }
        }
        public double ACrit
        {
            // The area is read in SoilPressureSurfaceUnit, the only surface unit this class uses.
            get { return m_ACrit.get_Value(MeasurementService.SoilPressureSurfaceUnit); }
        }
        public PerimeterType PerimeterType_Acrit
        {
            get { return m_perimeterType_Acrit; }
        }
        public double lcrit
        {
            // Reads m_measurementService directly instead of going through MeasurementService;
            // both refer to the same instance.
            get { return m_lcrit.get_Value(m_measurementService.MainLinearUnit); }
        }
        #endregion
    }
}
