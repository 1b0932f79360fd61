/*
 * Groups the detailed bond-proof and shear-design results of one calculation. Only IDetailResults
 * carries the ExpandableObjectConverter attribute.
 */
namespace BrariTor.Calculation
{
    using System.ComponentModel;
    using SellaVia.Measurement;

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface IDetailResults
    {
        #region Properties (public)

        // Public Properties (2) 

        IBondProofDetailResults BondProofDetailResults { get; }

        IShearDesignDetailResults ShearDesignDetailResults { get; }

        #endregion Properties
    }
    /// <summary>
    /// Fatigue counterpart with the same two member names, typed to the fatigue detail interfaces
    /// instead.
    /// </summary>
    public interface IFatigueDetailResults
    {
        #region Properties (public)

        // Public Properties (2) 

        IFatigueBondProofDetailResults BondProofDetailResults { get; }

        IFatigueShearDesignDetailResults ShearDesignDetailResults { get; }

        #endregion Properties
    }
}
