/*
 * Holds the outer punching perimeter results as values tagged with units, and exposes them through
 * the ETA, EC2 and base result interfaces at once. The constructor reads a source
 * IOuterPerimeterResultETA through three views of the same object. It wraps each number with the
 * unit it is taken to be in: lengths in mm, stresses in N/mm², forces in N, line loads in kN/m and
 * the area in mm². Getters pass the matching current unit from the AppMeasureUnit service to
 * get_Value. The coefficient and the perimeter types come back unchanged.
 */
using System;
using SellaVia.Measurement;
using ProFi.Project;
using ProFi.Contracts;
using ProFi.Contracts.Calculation.Perimeter;
using ProFi.Contracts.EnumDictionary;

namespace Pririra.Results
{

    internal class OuterPerimeterResultETA : IOuterPerimeterResultETA<PerimeterType>, IOuterPerimeterResultEC2<PerimeterType>, IOuterPerimeterResultBase
    {
        #region Attributes
        /// <summary>
        /// Source of display units for every getter. NonSerialized keeps it out of binary
        /// serialization, and the constructor assigns it.
        /// </summary>
        [field: NonSerialized]
        private AppMeasureUnit m_measurementService;
        /// <summary>
        /// Available and required lengths, the outer length, and available and required perimeters,
        /// all stored as mm.
        /// </summary>
        private MeasurementBase<Linear, MeasurementUnit<Linear>> m_lsAvailable;
        private MeasurementBase<Linear, MeasurementUnit<Linear>> m_lsReq;
        private MeasurementBase<Linear, MeasurementUnit<Linear>> m_lout;
        private MeasurementBase<Linear, MeasurementUnit<Linear>> m_uAvailable;
        private MeasurementBase<Linear, MeasurementUnit<Linear>> m_uReq;
        /// <summary>
        /// Acting and resisting line loads, stored as kN/m.
        /// </summary>
        private MeasurementBase<Lineload, MeasurementUnit<Lineload>> m_vEdM;
        private MeasurementBase<Lineload, MeasurementUnit<Lineload>> m_vRdCtM;
        /// <summary>
        /// One perimeter classification for the result and one for the critical area.
        /// </summary>
        private PerimeterType m_perimeterType;
        private PerimeterType m_perimeterType_Acrit;
        /// <summary>
        /// Unitless coefficient.
        /// </summary>
        private double m_CRdc_a;
        /// <summary>
        /// Stresses, stored as N/mm².
        /// </summary>
        private MeasurementBase<Distributedload, MeasurementUnit<Distributedload>> m_vRdc_a_m2;
        private MeasurementBase<Distributedload, MeasurementUnit<Distributedload>> m_vmin_a_m2;
        /// <summary>
        /// Forces, stored as N.
        /// </summary>
        private MeasurementBase<Pointload, MeasurementUnit<Pointload>> m_VRdc_a;
        /// <summary>
        /// Critical area, stored as mm².
        /// </summary>
        private MeasurementBase<Surface, MeasurementUnit<Surface>> m_ACrit_lsw;
        private MeasurementBase<Pointload, MeasurementUnit<Pointload>> m_VRdc_aAddDeltaVEd;
        #endregion

        #region Constructor / Destructor
        /// <summary>
        /// The service is resolved first, and no member of perimeter is read until the null check
        /// passes. A null perimeter throws ArgumentNullException.
        /// </summary>
        public OuterPerimeterResultETA(
            IApplicationService serviceContainer,
            IOuterPerimeterResultETA<PerimeterType> perimeter)
        {
            m_measurementService = ApplicationServices.GetInstance().GetService<AppMeasureUnit>();

            if (perimeter == null)
            {
                throw new ArgumentNullException("perimeter");
            }

            // These assignments need no cast because IOuterPerimeterResultETA inherits both
            // interfaces. Reading the base values through perimeterBase and PerimeterType through
            // perimeterEC2 selects those interfaces' members, even if the source implements them
            // explicitly.
            IOuterPerimeterResultBase perimeterBase = perimeter;
            IOuterPerimeterResultEC2<PerimeterType> perimeterEC2 = perimeter;

            m_vmin_a_m2 = MeasurementBase<Distributedload, MeasurementUnit<Distributedload>>.Create(perimeter.vmin_a_m2, Distributedload.N_mm2);
            m_vRdc_a_m2 = MeasurementBase<Distributedload, MeasurementUnit<Distributedload>>.Create(perimeter.vRdc_a_m2, Distributedload.N_mm2);
            m_lsAvailable = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(perimeterBase.LsAvailable, Linear.mm);
            m_lsReq = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(perimeterBase.LsReq, Linear.mm);
            m_lout = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(perimeter.lout, Linear.mm);
            m_uAvailable = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(perimeterBase.UAvailable, Linear.mm);
            m_uReq = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(perimeterBase.UReq, Linear.mm);
            // Line loads are taken as kN/m, while the forces and stresses in this constructor are
            // taken in N-based units.
            m_vEdM = MeasurementBase<Lineload, MeasurementUnit<Lineload>>.Create(perimeterBase.VEdM, Lineload.kN_m);
            m_vRdCtM = MeasurementBase<Lineload, MeasurementUnit<Lineload>>.Create(perimeterBase.VRdCtM, Lineload.kN_m);
            m_perimeterType = perimeterEC2.PerimeterType;
            m_perimeterType_Acrit = perimeter.PerimeterType_Acrit;
            // Coefficient copied without a unit.
            m_CRdc_a = perimeter.CRdc_a;
            m_VRdc_a = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Create(perimeter.VRdc_a, Pointload.N);
            m_VRdc_aAddDeltaVEd = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Create(perimeter.VRdc_aAddDeltaVEd, Pointload.N);
            m_ACrit_lsw = MeasurementBase<Surface, MeasurementUnit<Surface>>.Create(perimeter.Acrit_lsw, Surface.mm2);
        }
        #endregion

        #region IOuterPerimeterResultETA
        public double LsAvailable
        {
            // Lengths are read in the current MainLinearUnit on every access.
            get { return m_lsAvailable.get_Value(m_measurementService.MainLinearUnit); }
        }
        public double LsReq
        {
            get { return m_lsReq.get_Value(m_measurementService.MainLinearUnit); }
        }
        /// <summary>
        /// Reads the same stored perimeter as UAvailable, so both return the same number.
        /// </summary>
        public double UAAvailable
        {
            get { return m_uAvailable.get_Value(m_measurementService.MainLinearUnit); }
        }
        public double CRdc_a
        {
            get { return m_CRdc_a; }
        }
        public PerimeterType PerimeterType
        {
            get { return m_perimeterType; }
        }
        public double UAvailable
        {
            get { return m_uAvailable.get_Value(m_measurementService.MainLinearUnit); }
        }
        public double UReq
        {
            get { return m_uReq.get_Value(m_measurementService.MainLinearUnit); }
        }
        public double VEdM
        {
            // Line loads are read in LineloadUnit.
            get { return m_vEdM.get_Value(m_measurementService.LineloadUnit); }
        }
        public double VRdCtM
        {
            get { return m_vRdCtM.get_Value(m_measurementService.LineloadUnit); }
        }
        #endregion
        #region IOuterPerimeterResultETA
        public double vmin_a_m2
        {
            // Stresses are read in DistributedloadUnit.
            get { return m_vmin_a_m2.get_Value(m_measurementService.DistributedloadUnit); }
        }
        public double vRdc_a_m2
        {
            get { return m_vRdc_a_m2.get_Value(m_measurementService.DistributedloadUnit); }
        }
        public double VRdc_a
        {
            // Forces are read in PointloadUnit.
            get { return m_VRdc_a.get_Value(m_measurementService.PointloadUnit); }
        }
        public double Acrit_lsw
        {
            // Area is read in SoilPressureSurfaceUnit, as in the inner result.
            get { return m_ACrit_lsw.get_Value(m_measurementService.SoilPressureSurfaceUnit); }
        }
        public double VRdc_aAddDeltaVEd
        {
            get { return m_VRdc_aAddDeltaVEd.get_Value(m_measurementService.PointloadUnit); }
        }

        public PerimeterType PerimeterType_Acrit
        {
            // Enum value returned unchanged.
            get { return m_perimeterType_Acrit; }
        }

        public double lout
        {
            // lout comes from the ETA interface rather than the base one, but it is read in the
            // same MainLinearUnit as the other lengths.
            get { return m_lout.get_Value(m_measurementService.MainLinearUnit); }
        }
        #endregion
    }
}
